Imports System.ComponentModel
Imports SkySoftware.FileView
Imports SkySoftware.ShComboBoxControl
Imports SkySoftware.ShellObjects


Namespace DigitalPro
Partial Friend Class frmLoadCardWiz
	Inherits DevExpress.XtraEditors.XtraForm

	''' <summary>
	''' The controls are declared WithEvents so that event handlers can bind to them through Handles
	''' clauses.
	''' </summary>
	Public WithEvents chkSubFolder As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents lblInstructions As System.Windows.Forms.Label
	Public WithEvents txtSubFolder As System.Windows.Forms.TextBox
	Friend WithEvents lblResults As System.Windows.Forms.Label
	Friend WithEvents pictureSuccess As System.Windows.Forms.PictureBox
	Friend WithEvents pgComplete As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents pgTransfer As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents SystemDrives As SkySoftware.ShComboBoxControl.ShComboBox
	Friend WithEvents DeviceFolders As SkySoftware.FolderViewControl.FolderView
	Friend WithEvents chkFoundCards As DevExpress.XtraEditors.CheckedListBoxControl
	Friend WithEvents btnUseActiveMemory As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents lblProgress As System.Windows.Forms.Label
	Friend WithEvents txtCopyrightCredit As DevExpress.XtraEditors.TextEdit
	Friend WithEvents btnSelectFolders As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents ctlProgress As DevExpress.XtraEditors.ProgressBarControl
	Friend WithEvents btnSetActiveMemory As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents lblLexar As System.Windows.Forms.Label
	Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
	Friend WithEvents ShellNotifyIcon1 As SkySoftware.ShellObjects.ShellNotifyIcon
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents btnPatternHelp As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents wizLoadCard As ActiproSoftware.Wizard.Wizard
	Public WithEvents chkCopyImages As DevExpress.XtraEditors.CheckEdit
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents _lblCard_0 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents pgCardLocation As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents pgGetDestination As ActiproSoftware.Wizard.WizardPage
	Public WithEvents frameImportOptions As DevExpress.XtraEditors.GroupControl
	Public WithEvents btnFilingLocation As DevExpress.XtraEditors.SimpleButton
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents _optAddToShoot_2 As System.Windows.Forms.RadioButton
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lblLoadAction As System.Windows.Forms.Label
	Public WithEvents txtNewShootName As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents ctlShootCombo As System.Windows.Forms.ComboBox
	Public WithEvents _optAddToShoot_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optAddToShoot_0 As System.Windows.Forms.RadioButton
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents lblStats As System.Windows.Forms.Label
	Public WithEvents lblFilingLocation As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents WizardPage1 As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents btnCustomCaption As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents pgOtherOptions As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents pgCaption As ActiproSoftware.Wizard.WizardPage
	Friend WithEvents txtImageCaption As System.Windows.Forms.TextBox

	'---------------------------------------------------
	'  Declarations
	Dim sGetPhotoDirectory As String
	Dim sGetPhotoDrive As String
	Dim sGetPhotoDirectoryOnly As String
	Dim sMoveCopyCard As String
	''' <summary>
	''' This flag starts False for each new instance of the form.
	''' </summary>
	Dim LCFinished As Boolean = False
	Dim ImageCount As Integer
	Dim FilingDestination As String

	Private shellBalloon As dpUtil.ShellBalloon

	''' <summary>
	''' The field stays Nothing until statistics are assigned to it.
	''' </summary>
	Private CardLoadStats As Background.BackgroundLoadCard.LoadingStats = Nothing

	' these constants control the behavior of the wizard

	Private Const MY_COMPUTER_TEXT As String = "My Computer"
	Private Const READERS_TEXT As String = "Readers and Removables:"
	Private Const TEXT_ENTIRE_CARD As String = "Return to List of Readers"
	Private Const TEXT_SELECT_FOLDERS As String = "Select Individual Folders"

	'---------------------------------------------------
	'  DriveLetters
    Dim mvar_DriveLetter As String                      'Active DL
    ''' <summary>
    ''' The collection is keyed by the letter itself, so a letter can be looked up or removed by its
    ''' text.
    ''' </summary>
    Dim mvar_DriveLetterList As Collection = New Collection()    'list of DL's


    ''' <summary>
    ''' If ChangeCurrent is False and a current drive already exists, the current drive and the
    ''' saved setting are left alone and only the list grows. For example, with D: current,
    ''' SetDrive("E:", False) keeps D: and adds E:. VB treats a Nothing string as equal to "", so
    ''' the first call always sets the current drive.
    ''' </summary>
    Friend Sub SetDrive(ByVal DriveLetter As String, Optional ByVal ChangeCurrent As Boolean = True)
        'allow the caller to specify if we change the current DL - the drive is always set when it hasn't been set before
        If ChangeCurrent = False AndAlso mvar_DriveLetter <> "" Then GoTo AddDL
        mvar_DriveLetter = DriveLetter
        ' SaveSetting writes the letter to the user's registry settings under the application
        ' name, section Defaults, key load_card_drive.
        Call SaveSetting(SPLicense.RegName, "Defaults", "load_card_drive", DriveLetter)
AddDL:
        Call AddDriveLetter(DriveLetter)
    End Sub
    'maitain the list of DL's
    Friend Sub AddDriveLetter(ByVal Letter As String)
        ' The letter is used as the key, and Collection.Add raises an ArgumentException for a key
        ' it already holds. Each letter can therefore be added only once, and calling SetDrive
        ' twice with the same letter fails here.
        mvar_DriveLetterList.Add(Letter, Letter)
    End Sub

    Friend Sub RemoveDriveLetter(ByVal Letter As String)
        If Letter Is Nothing Then Exit Sub
        ' Collection.Remove raises an exception when the key is absent. Only a Nothing argument is
        ' screened out beforehand.
        mvar_DriveLetterList.Remove(Letter)
    End Sub

    Friend Function DriveLetterListCount() As Integer
        Return mvar_DriveLetterList.Count()
    End Function

    Friend Function DriveLetterFirst() As String
        If mvar_DriveLetterList.Count > 0 Then
            ' VB Collection indexes start at 1, so this returns the earliest added letter still in
            ' the list.
            Return mvar_DriveLetterList.Item(1)
        Else
            Return Nothing
        End If
    End Function

    '---------------------------------------------------
    '  Credit and Copyright

    Dim Credit As String = ""
    Dim Copyright As String = ""

    '---------------------------------------------------
    '  pointers to Active Memory for this 'run'
    Dim mvar_ourAM As ActiveMemory

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'IsLoaded is true even when the form has closed so this flag is required to detect the form being closed & the reason why
    Private bLoadCancel As Boolean
    Private bCustomCaption As Boolean
    Private bSelectFolders As Boolean = False
    Private bClosing As Boolean = False
    Dim CardLoadThread As Background.BackgroundLoadCard
    ''' <summary>
    ''' The structure is created when the form is created. ReadActiveMemory fills its IPTC fields
    ''' from the card.
    ''' </summary>
    Friend customCaptionStruct As imageDB.ImageMetaStruct = New imageDB.ImageMetaStruct(DPDB.dbSession)
    Friend Const DP_LOADCARD_FINISHED As Integer = -100
    Friend Const DP_LOADCARD_CANCELLED As Integer = -101

    ''' <summary>
    ''' A SortedList keeps its entries ordered by key.
    ''' </summary>
    Private cfFileList As New SortedList()

    ''' <summary>
    ''' The ActiveMemory object is created on first use and reused afterwards. If creation throws,
    ''' the error is logged, Nothing is returned, and the field stays empty, so the next access
    ''' tries again.
    ''' </summary>
    Private ReadOnly Property ourAM() As ActiveMemory
        Get
            If Not (mvar_ourAM Is Nothing) Then
                Return mvar_ourAM
            End If
            Try
                mvar_ourAM = New ActiveMemory
                Return mvar_ourAM
            Catch exp As Exception
                dpEx(exp, "Unable to create active memory", False)
                Return Nothing
            End Try
        End Get
    End Property


    Function ReadActiveMemory(ByVal pDriveLetter As String) As String
        ' Because a Nothing string compares equal to "", both Nothing and "" are replaced here by
        ' index 0 of GetPath().
        If pDriveLetter = "" Then pDriveLetter = GetPath()(0)
        Dim bOK As Boolean
        Dim szStatus As String = ""
        ' These checks apply to the substituted value. If GetPath gives no usable drive, the
        ' function returns Nothing before touching Active Memory.
        If pDriveLetter Is Nothing Then Return Nothing
        If pDriveLetter = "" Then Return Nothing

        Try
            bOK = ourAM.init(pDriveLetter) 'attempt to open AM
            If bOK = True Then
                dpLog("opened Active Memory on drive: ", pDriveLetter, True)
                ' An empty status means nothing usable was read. The form fields are then left
                ' unchanged and "" is returned.
                szStatus = ourAM.ReadCard 'read the AM
                If szStatus <> "" Then
                    '1-source, 2-total pics, 3-total sets
                    txtCopyrightCredit.Text = ourAM.Copyright + ", " + ourAM.Credit
                    'check to see if we have a preselected caption in the AM - over-write any loaded captions!
                    If ourAM.Caption <> "" Then txtImageCaption.Text = ourAM.Caption

                    ' IPTC is created only when missing. Each card value is copied only when it is
                    ' non-empty, so a blank card field keeps whatever caption, city, state or
                    ' country was already in the structure.
                    If customCaptionStruct.IPTC Is Nothing Then customCaptionStruct.IPTC = New imageDB.IPTCData(DPDB.dbSession)
                    If ourAM.Caption <> "" Then
                        customCaptionStruct.IPTC.Caption = ourAM.Caption
                    End If
                    If ourAM.City <> "" Then
                        customCaptionStruct.IPTC.City = ourAM.City
                    End If
                    If ourAM.State <> "" Then
                        customCaptionStruct.IPTC.State = ourAM.State
                    End If
                    If ourAM.Country0 <> "" Then
                        customCaptionStruct.IPTC.Country_0 = ourAM.Country0
                    End If
                    If ourAM.Country1 <> "" Then
                        customCaptionStruct.IPTC.Country_1 = ourAM.Country1
                    End If
                    Return szStatus
                End If
                ' "" means the drive was tried but either gave no data or could not be opened.
                ' Nothing means there was no drive or an exception was caught.
                Return ""
            End If
            dpLog("unable to open Active Memory on drive: ", pDriveLetter, True)
            Return ""
        Catch excep As System.Exception
            dpEx(excep, "Failed to open drive for active memory", False)
        Finally
            ' Close runs on every exit path, including the Return statements inside the Try block.
            ourAM.Close()
        End Try
        ' This line is reached only after an exception has been caught and logged.
        Return Nothing
    End Function

    Function WriteActiveMemory(ByVal pDriveLetter As String) As Boolean

        ' As in ReadActiveMemory, both Nothing and "" fall back to index 0 of GetPath().
        If pDriveLetter = "" Then pDriveLetter = GetPath()(0)

        Dim bOK As Boolean

        If pDriveLetter Is Nothing Then Return False
        If pDriveLetter = "" Then Return False

        Try
            bOK = ourAM.init(pDriveLetter) 'attempt to open AM
            If bOK = True Then
                dpLog("opened Active Memory (for writing) on drive: ", pDriveLetter, True)
                ourAM.Copyright = Copyright
                ourAM.Credit = Credit
                ourAM.Caption = txtImageCaption.Text
                ' The result reflects whether WriteCard reported success.
                If ourAM.WriteCard = True Then
                    Return True
                End If
                Return False
            Else
                dpLog("unable to open Active Memory on drive: ", pDriveLetter, True)
                Return False
            End If
        Catch excep As System.Exception
            dpEx(excep, "Failed to open drive for active memory", False)
        Finally
            ourAM.Close()
        End Try
        ' This line is reached only after an exception, so a failed write always returns False.
        Return False
    End Function

    #Region "Form Event Functions"
    ''' <summary>
    ''' A non-empty Drive argument becomes the current drive directly. Otherwise GetDrive supplies
    ''' one.
    ''' </summary>
    Public Sub New(Optional ByVal Drive As String = "")
        MyBase.New()
        '''
        '''    If we pass in a drive - don't ask which drive to use!
        '''
        InitializeComponent()
        ' Reading Handle makes WinForms create the combo box's native window now, rather than when
        ' it is first shown.
        Dim lComboHwnd As IntPtr = ctlShootCombo.Handle()

        If Drive = "" Then Drive = GetDrive()
        ' If no drive can be found, SetDrive is not called, and both the current drive and the
        ' list stay empty.
        If Drive <> "" Then SetDrive(Drive)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer's component container is released only on an explicit Dispose call, not
        ' during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
End Namespace
