' Declares the controls and editing state of a DevExpress user control for editing IPTC image
' metadata: layout groups and items, text, date and lookup editors, WinForms combo boxes, and
' keyword add/remove buttons. The constructor builds the designer controls with
' InitializeComponent before calling InitControls, so InitControls can rely on every control
' already existing. Dispose releases the components container only for an explicit dispose, then
' runs the base dispose inside a Try so a failure is reported through dpEx instead of being
' thrown. Module-level flags and two ImageMetaData fields hold the editor's state for its other
' methods.
Option Strict Off
Option Explicit On

Namespace DigitalPro
Partial Public Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public WithEvents lblIPTCSpecialInstructions As System.Windows.Forms.ComboBox
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem31 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutGroupXMPViewer As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem34 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem26 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem27 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem39 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents layoutGroupCreatorInfo As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem25 As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' Public event with the standard EventHandler signature, so a hosting form can subscribe to
    ''' changes in the creator address.
    ''' </summary>
    Public Event CreatorAddressChanged As EventHandler
    Friend WithEvents txtIPTCCreatorEmailWork As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCCreatorURLWork As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblIPTCGenre As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCUsageTerms As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lookupEditSubject As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents layoutMainGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem28 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ctlIPTCDateTime As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txtIPTCLocation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents tabGroupIPTCData As DevExpress.XtraLayout.TabbedControlGroup
    Public WithEvents lblIPTCByline As System.Windows.Forms.ComboBox
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Public WithEvents lblIPTCByTitle As System.Windows.Forms.ComboBox
    Friend WithEvents LayoutControlItem30 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem29 As DevExpress.XtraLayout.LayoutControlItem
    Public WithEvents cmbPriority As System.Windows.Forms.ComboBox
    Public WithEvents btnRemoveKeyword As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbRating As System.Windows.Forms.ComboBox
    Public WithEvents btnAddKeyword As DevExpress.XtraEditors.SimpleButton
    Public WithEvents _lblComments_29 As System.Windows.Forms.Label
    Public WithEvents lblIPTCCity As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCKeywords As System.Windows.Forms.Label
    Public WithEvents txtIPTCCaption As System.Windows.Forms.TextBox
    Public WithEvents lblIPTCState As System.Windows.Forms.ComboBox
    Friend WithEvents layoutGroupImageData As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lookupEditScene As DevExpress.XtraEditors.LookUpEdit
    Public WithEvents lblIPTCObjectName As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCountry0 As System.Windows.Forms.ComboBox
    Friend WithEvents TreeListColumn2 As DevExpress.XtraTreeList.Columns.TreeListColumn

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent must run first; calling InitControls before it would reach controls that
    ''' are still Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        InitControls()
    End Sub

    ''' <summary>
    ''' When Disposing is False, the components container is left alone and only the base dispose
    ''' runs.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Wrapping only the base call means the components container is already released even if
        ' the base dispose throws; the exception is passed to dpEx with a message and False.
        Try
            MyBase.Dispose(Disposing)
        Catch ex As Exception
            dpEx(ex, "Failed trying to dispose IPTC Edit control", False)
        End Try
    End Sub


    ''' <summary>
    ''' Declared as Short, so it fits the 16-bit integer range; its value is 20.
    ''' </summary>
    Private Const DP_IPTC_MAX_FIELDS As Short = 20
    ''' <summary>
    ''' Two placeholder texts tell an absent date apart from one the user can set by clicking.
    ''' </summary>
    Private Const DP_IPTC_NO_DATE As String = "(no IPTC date)"
    Private Const DP_IPTC_NO_DATE_EDIT As String = "(click to set IPTC date)"

    Dim ctlEdited As Control
    Dim strEdited As String

    Dim bEditing As Boolean

    ''' <summary>
    ''' Explicitly starts False, the same as the Boolean default, like the other flags declared
    ''' here.
    ''' </summary>
    Dim bSettingData As Boolean = False
    Dim bEdited As Boolean
    Dim bEditedKeywords As Boolean
    Dim bEditedCategories As Boolean
    Dim bReadOnly As Boolean
    Dim bWriteLists As Boolean
    Dim oldEStruct As imageDB.ImageMetaData
    Dim newEstruct As imageDB.ImageMetaData
    Dim mImage As clImage
    ''' <summary>
    ''' Friend rather than private, so other code in the same assembly can read or set it; it starts
    ''' False.
    ''' </summary>
    Friend bInit As Boolean = False
    ''' <summary>
    ''' Unlike the other Boolean flags here, this one starts True.
    ''' </summary>
    Dim SetIPTCOnType As Boolean = True
    ''' <summary>
    ''' A variable, not a Const, so it can be reassigned at run time; the trailing backslash lets a
    ''' subkey or value name be appended directly without adding a separator.
    ''' </summary>
    Dim DP_IPTC_LAYOUT_REGISTRY_PATH As String = "Software\Pro Shooters\DigitalPro\IPTCLayout4131\"


End Class
End Namespace
