' Declares the state of a partial image-search form: a date range set by pickers with enabling
' check boxes, a category tree, a results grid shown as cards, a preview viewer and a status bar.
' It also holds the collections and filter criteria that the search works on. The constructor
' builds the base XtraForm and then the designer layout. Dispose frees the designer's component
' container before handing off to the base class. Option Strict Off lets this file use late
' binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.Data
Imports DevExpress.XtraPrinting

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.Codec
Imports SkySoftware.ShellObjects
Imports System.Drawing.Printing
Imports System.Messaging

Namespace DigitalPro
Partial Friend Class frmFindImage
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Windows Form Designer generated code "
    Public Sub New()
        ' The base XtraForm must be constructed before InitializeComponent creates and adds child
        ' controls to it.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, so managed components are released
        ' only then and not during finalization.
        If Disposing Then
            ' The container stays Nothing when the designer created no components that need it, so
            ' it is checked before use.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not Disposing is set, so the form's own handles are freed
        ' in both cases.
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnFind As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDisplay As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' Public fields with leading underscores and index suffixes form numbered control groups such
    ''' as Frame1 and Label1.
    ''' </summary>
    Public WithEvents _Frame1_0 As DevExpress.XtraEditors.GroupControl
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents _Label1_5 As System.Windows.Forms.Label
    Public WithEvents _Label1_4 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Frame2_1 As DevExpress.XtraEditors.GroupControl
    ''' <summary>
    ''' The check box decides whether the upper date bound applies, because a DateTimePicker always
    ''' holds some date.
    ''' </summary>
    Public WithEvents chkCalendarTo As System.Windows.Forms.CheckBox
    Friend WithEvents ctlCalendarTo As System.Windows.Forms.DateTimePicker
    Public WithEvents _Frame2_0 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ctlCalendarFrom As System.Windows.Forms.DateTimePicker
    Public WithEvents chkCalendarFrom As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnClear As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents treeCategories As DevExpress.XtraTreeList.TreeList
    Friend WithEvents PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents PersistentRepository2 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents gridImagesControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents btnViewCaptions As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' The card view belongs to gridImagesControl, so the thumbnail results appear as cards.
    ''' </summary>
    Friend WithEvents gridThumbs As DevExpress.XtraGrid.Views.Card.CardView = New DevExpress.XtraGrid.Views.Card.CardView(gridImagesControl)
    Friend WithEvents boxPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents PersistentRepository3 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barStatus As DevExpress.XtraBars.Bar
    Friend WithEvents lblStatus As DevExpress.XtraBars.BarStaticItem
#End Region 

    ''' <summary>
    ''' Keywords and categories are Public, so code outside the form can read or assign them.
    ''' </summary>
    Public keywords As DevExpress.Xpo.XPCollection
    Public categories As DevExpress.Xpo.XPCollection

    Dim cImages As DevExpress.Xpo.XPCollection ' The collection of images resulting from the search


    ''' <summary>
    ''' Nothing here means no search criteria have been set yet.
    ''' </summary>
    Dim criteriaSearch As DevExpress.Data.Filtering.CriteriaOperator = Nothing  ' Refers to the search performed



    Dim Default_Report_Path As String = ""
    Dim mvar_ReportPath As String
    Dim m_CurRow As Integer

    ''' <summary>
    ''' The check-box editor is created along with the form and can be assigned to grid columns.
    ''' </summary>
    Dim repCheckEdit As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

 

    ''' <summary>
    ''' These are column indexes 0 through 11 of the result grid, which gives twelve columns.
    ''' </summary>
    Const find_column_filetitle As Integer = 0
    Const find_column_capturedate As Integer = 1
    Const find_column_model As Integer = 2
    Const find_column_tone As Integer = 3
    Const find_column_wb As Integer = 4
    Const find_column_priority As Integer = 5
    Const find_column_caption As Integer = 6
    Const find_column_city As Integer = 7
    Const find_column_state As Integer = 8
    Const find_column_country As Integer = 9
    Const find_column_location As Integer = 10
    Const find_column_fullpath As Integer = 11
    ''' <summary>
    ''' The maximum is the index of the last column, fullpath (11), not the count. A loop from 0 to
    ''' find_column_max therefore visits all twelve columns.
    ''' </summary>
    Const find_column_max As Integer = 11
    Const GRID_VERTICAL As Integer = 370

End Class
End Namespace
