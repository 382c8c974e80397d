' Declares the controls and working state of a DevExpress form for submission settings: image
' conversion options (resize, DPI, sharpening, format, sRGB, watermark), a destination folder or
' submission choice, web page thumbnail layout, and progress, stop and save buttons. The
' constructor wraps InitializeComponent with the IsInitializing flag. Dispose releases the
' components container before the base form. The remaining fields hold run flags, web gallery
' options, a submission settings array and the watermark font and color.
Option Strict Off
Option Explicit On

Namespace DigitalPro
Partial Friend Class frmSubmission
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Windows Form Designer generated code"
    ''' <summary>
    ''' Set True just before InitializeComponent and False right after, so it is True only while the
    ''' designer builds the controls. Event code that reads it can tell setup-time events from user
    ''' changes.
    ''' </summary>
    Private IsInitializing As Boolean
    Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' Reassigning one of these fields moves those handlers to the new control.
    ''' </summary>
    Public WithEvents btnImageList As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnStop As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblProgress As System.Windows.Forms.Label
    Public WithEvents Frame6 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnSaveSubmission As DevExpress.XtraEditors.SimpleButton
    Public WithEvents cmbSubmissions As System.Windows.Forms.ComboBox
    Public WithEvents Frame5 As DevExpress.XtraEditors.GroupControl
    Public WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lstWebTemplates As System.Windows.Forms.ComboBox
    Public WithEvents txtColumns As System.Windows.Forms.TextBox
    Public WithEvents txtRows As System.Windows.Forms.TextBox
    Public WithEvents chkPreview As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtThumbnailSize As System.Windows.Forms.TextBox
    Public WithEvents _btnFolderLocation_2 As DevExpress.XtraEditors.SimpleButton
    Public WithEvents chkWebPages As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lblColumns As System.Windows.Forms.Label
    Public WithEvents lblRows As System.Windows.Forms.Label
    Public WithEvents lblThumbnailSize As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame4 As DevExpress.XtraEditors.GroupControl
    Public WithEvents _optDest_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optDest_2 As System.Windows.Forms.RadioButton
    Public WithEvents ctlSubmissions As System.Windows.Forms.ComboBox
    Public WithEvents _txtDestFolder_1 As System.Windows.Forms.TextBox
    Public WithEvents _btnFolderLocation_1 As DevExpress.XtraEditors.SimpleButton
    Public WithEvents Frame3 As DevExpress.XtraEditors.GroupControl
    Public WithEvents txtWatermark As System.Windows.Forms.TextBox
    Public WithEvents chkConvertsRGB As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtSharpenThreshhold As System.Windows.Forms.TextBox
    Public WithEvents txtSharpenRadius As System.Windows.Forms.TextBox
    Public WithEvents chkConvertFormat As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkDPI As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtMaxSize As System.Windows.Forms.TextBox
    Public WithEvents chkResize As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lstFileFormats As System.Windows.Forms.ListBox
    Public WithEvents txtDPI As System.Windows.Forms.TextBox
    Public WithEvents chkConvert As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtSharpenAmount As System.Windows.Forms.TextBox

    ''' <summary>
    ''' A SortedList keeps its entries ordered by key, and adding a key that is already present
    ''' throws. The field is Nothing until something assigns it.
    ''' </summary>
    Dim mvarCollection As System.Collections.SortedList

    Public Sub New()
        MyBase.New()
        IsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        IsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True on an explicit Dispose call. Only then is the components container
        ' released. The base form's Dispose runs in both cases.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' The array is declared without a size, so it is Nothing until assigned. Code that reads it
    ''' must handle that case.
    ''' </summary>
    Dim SubmissionTemplateArray() As Submissions.DP_Submission_Settings
    ''' <summary>
    ''' Created together with the form, so it is never Nothing during the form's lifetime.
    ''' </summary>
    Private pWebOptions As New frmWebGallery.WebGalleryOptions

    ''' <summary>
    ''' A compile-time constant, so changing the compression level requires a rebuild.
    ''' </summary>
    Private Const DP_ZIP_COMPRESSION_LEVEL As Integer = 4
    ''' <summary>
    ''' Both flags start as False.
    ''' </summary>
    Private bCancel As Boolean
    Private bRunning As Boolean

    ''' <summary>
    ''' The font starts as Nothing and the color as Color.Empty until they are assigned.
    ''' </summary>
    Private p_WatermarkFont As System.Drawing.Font
    Private p_WatermarkFontColor As System.Drawing.Color
End Class
End Namespace
