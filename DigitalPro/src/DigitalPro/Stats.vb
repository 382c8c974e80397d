Imports System.IO

Namespace DigitalPro
''' <summary>
''' Keeps image and folder counts. Only NLoaded, NDeleted, NFiled, NSubmitted and dateReset are
''' saved in the registry. NShoots, NSubmissions, NActive and NUnfiled are rebuilt by Update.
''' </summary>
Class Stats
    Private mvarNLoaded As Integer
    Private mvarNFiled As Integer
    Private mvarNDeleted As Integer
    Private mvarNSubmitted As Integer
    ''' <summary>
    ''' This field and mvarNFCImages are neither saved nor recounted by Update. They change only
    ''' through their property setters.
    ''' </summary>
    Private mvarNFCFolders As Integer
    Private mvarNFCImages As Integer
    Private mvarNSubmissions As Integer
    Private mvarNShoots As Integer
    Private mvarNUnfiled As Integer
    Private mvarNActive As Integer
    Private mvardateReset As Date

#Region "Initialization Code"
    ''' <summary>
    ''' Marks when the saved counts were last cleared: Reset_Renamed sets it to Now, and when no
    ''' value is stored it takes the time the instance was created.
    ''' </summary>
    Friend Property dateReset() As Date
        Get
            dateReset = mvardateReset
        End Get
        Set(ByVal Value As Date)
            mvardateReset = Value
        End Set
    End Property

    ''
    ' Class_Initialize
    ' Initialization of Stats Module
    Private Sub Class_Initialize_Renamed()
        ' Val reads the saved text back. Missing values default to "0", and a missing reset date
        ' defaults to the current time.
        Me.NLoaded = Val(GetSetting(SPLicense.RegName, "Stats", "NLoaded", "0"))
        Me.NDeleted = Val(GetSetting(SPLicense.RegName, "Stats", "NDeleted", "0"))
        Me.NFiled = Val(GetSetting(SPLicense.RegName, "Stats", "NFiled", "0"))

        Me.NSubmitted = Val(GetSetting(SPLicense.RegName, "Stats", "NSubmitted", "0"))
        ' The stored text comes from Format in Class_Terminate_Renamed and is parsed here by
        ' CDate. Both follow the current regional date settings.
        Me.dateReset = CDate(GetSetting(SPLicense.RegName, "Stats", "dateReset", CStr(Now)))
    End Sub

    ''' <summary>
    ''' Each instance loads the saved totals as soon as it is created, and writes them back only
    ''' from Finalize.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        ' Str puts a leading space before positive numbers, which Val ignores when reading back.
        SaveSetting(SPLicense.RegName, "Stats", "NLoaded", Str(NLoaded))
        SaveSetting(SPLicense.RegName, "Stats", "NDeleted", Str(NDeleted))
        SaveSetting(SPLicense.RegName, "Stats", "NFiled", Str(NFiled))
        SaveSetting(SPLicense.RegName, "Stats", "NSubmitted", Str(NSubmitted))
        SaveSetting(SPLicense.RegName, "Stats", "dateReset", Format(Me.dateReset))
    End Sub

    ''' <summary>
    ''' The garbage collector runs Finalize at a time it chooses. Counts changed during a session
    ''' therefore reach the registry only then, not as each change happens.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
    End Sub
#End Region

#Region "Update Code"
    ''' <summary>
    ''' Zeroes the rebuilt counts, then recounts them from the shoot and submission folders with no
    ''' label refresh.
    ''' </summary>
    Public Sub Update()
        ' Zeroing first lets repeated calls give the same totals instead of adding to the previous
        ' ones.
        Me.NShoots = 0
        Me.NSubmissions = 0
        Me.NActive = 0
        Me.NUnfiled = 0

        ' The wait cursor stays up while the folders are scanned and is restored at the end of the
        ' method.
        Cursor.Current = Cursors.WaitCursor
        Dim shootdirs As DirectoryInfo()
        Dim subdirs As DirectoryInfo()
        Dim adir As DirectoryInfo
        Dim dspec As String

        ' If the shoot folder does not exist, NShoots and NUnfiled stay at zero from the reset
        ' above.
        If Directory.Exists(dpSettings_Renamed.sShootDir) Then
            dspec = dpSettings_Renamed.sShootDir
            adir = New DirectoryInfo(dspec)
            ' GetDirectories returns only the immediate subfolders. Each one that
            ' dpUtil.Files.DirectoryValid accepts counts as one shoot, and folders nested deeper
            ' are not counted separately.
            shootdirs = adir.GetDirectories
            For Each adir In shootdirs
                If dpUtil.Files.DirectoryValid(adir.FullName) Then
                    gStats.AddShoot(False)
                    ' GetFiles with no pattern counts every file directly inside the shoot folder,
                    ' whatever its type. Files in its subfolders are not included.
                    gStats.AddUnfiled(adir.GetFiles().Length, False)
                End If
            Next
        End If

        Dim submissionDir As String
        ' Can create the submissions folder as a side effect.
        submissionDir = getSubmissionsDir()

        ' A missing submissions folder leaves NSubmissions and NActive at zero.
        If Directory.Exists(submissionDir) Then
            dspec = submissionDir
            adir = New DirectoryInfo(dspec)
            subdirs = adir.GetDirectories
            For Each adir In subdirs
                If dpUtil.Files.DirectoryValid(adir.FullName) Then
                    gStats.AddSubmission(False)
                    ' Active images are counted the same way as unfiled ones: every file directly
                    ' inside each accepted submission folder.
                    gStats.AddActive(adir.GetFiles().Length, False)
                End If
            Next
        End If

        ' Restores the cursor set at the start of Update.
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region "Properties"
    Public Property NActive() As Integer
        Get
            NActive = mvarNActive
        End Get
        Set(ByVal Value As Integer)
            mvarNActive = Value
        End Set
    End Property

    Public Property NUnfiled() As Integer
        Get
            NUnfiled = mvarNUnfiled
        End Get
        Set(ByVal Value As Integer)
            mvarNUnfiled = Value
        End Set
    End Property


    Public Property NShoots() As Integer
        Get
            NShoots = mvarNShoots
        End Get
        Set(ByVal Value As Integer)
            mvarNShoots = Value
        End Set
    End Property

    Public Property NSubmissions() As Integer
        Get
            NSubmissions = mvarNSubmissions
        End Get
        Set(ByVal Value As Integer)
            mvarNSubmissions = Value
        End Set
    End Property

    Public Property NFCImages() As Integer
        Get
            NFCImages = mvarNFCImages
        End Get
        Set(ByVal Value As Integer)
            mvarNFCImages = Value
        End Set
    End Property


    Public Property NFCFolders() As Integer
        Get
            NFCFolders = mvarNFCFolders
        End Get
        Set(ByVal Value As Integer)
            mvarNFCFolders = Value
        End Set
    End Property

    Public Property NSubmitted() As Integer
        Get
            NSubmitted = mvarNSubmitted
        End Get
        Set(ByVal Value As Integer)
            mvarNSubmitted = Value
        End Set
    End Property
    Public Property NDeleted() As Integer
        Get
            NDeleted = mvarNDeleted
        End Get
        Set(ByVal Value As Integer)
            mvarNDeleted = Value
        End Set
    End Property
    Public Property NFiled() As Integer
        Get
            NFiled = mvarNFiled
        End Get
        Set(ByVal Value As Integer)
            mvarNFiled = Value
        End Set
    End Property
    Public Property NLoaded() As Integer
        Get
            NLoaded = mvarNLoaded
        End Get
        Set(ByVal Value As Integer)
            mvarNLoaded = Value
        End Set
    End Property
#End Region

#Region "Functions related to updating"
    Public Sub CreateSubmission()
    End Sub

    ''' <summary>
    ''' With bUpdate True, the labels are rewritten only while the stats form is visible. Otherwise
    ''' only the counts change.
    ''' </summary>
    Public Sub ImageSubmit(ByRef bUpdate As Boolean)
        Me.NSubmitted = Me.NSubmitted + 1
        If (bUpdate) Then
            If resCode.fMain.fStats.Visible Then
                ' Str adds no thousands separators, unlike the "###,###" format used for the
                ' active and unfiled labels.
                resCode.fMain.fStats.lblNSubmitted.Text = Str(Me.NSubmitted)
            End If
        End If
        ' Each submitted image also raises the active count by one.
        Call Me.AddActive(1, bUpdate)
    End Sub

    ''' <summary>
    ''' Filing changes only NFiled, which PKeeper does not read, so the keeper caption redrawn here
    ''' keeps its value.
    ''' </summary>
    Public Sub ImageFile(ByRef bUpdate As Boolean)
        Me.NFiled = Me.NFiled + 1
        If bUpdate Then
            If resCode.fMain.fStats.Visible Then
                resCode.fMain.fStats.lblNFiled.Text = Str(Me.NFiled)
                resCode.fMain.fStats.lblPKeeper.Text = PKeeperCaption()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Example: 200 loaded and 50 deleted gives 0.75, shown as "75%". A negative result is shown as
    ''' "N/A".
    ''' </summary>
    Public Function PKeeperCaption() As String

        Dim pKeep As Double
        ' PKeeper returns either -1 or a fraction above 0 and below 1. This means the test below
        ' separates exactly the "N/A" case.
        pKeep = PKeeper()
        If pKeep >= 0 Then
            PKeeperCaption = Format(pKeep, "##%")
        Else
            PKeeperCaption = "N/A"
        End If

    End Function

    Public Function PKeeper() As Double
        ' Returns -1 when nothing has been loaded or deletions are not fewer than loads, which
        ' also keeps the division away from zero.
        If Me.NLoaded > 0 And Me.NLoaded > Me.NDeleted Then
            ' In VB the / operator returns a Double, so 50 / 200 gives 0.25 rather than 0, and the
            ' result here is 0.75.
            PKeeper = 1 - (gStats.NDeleted / gStats.NLoaded)
        Else
            PKeeper = -1
        End If
    End Function

    ''' <summary>
    ''' Each deletion lowers the keeper ratio. For example, 4 loaded and 1 deleted shows "75%", and
    ''' one more deletion shows "50%".
    ''' </summary>
    Public Sub ImageDelete(ByRef bUpdate As Boolean)

        Me.NDeleted = Me.NDeleted + 1

        If bUpdate Then
            If (resCode.fMain.fStats.Visible) Then

                resCode.fMain.fStats.lblNDeleted.Text = Str(Me.NDeleted)
                resCode.fMain.fStats.lblPKeeper.Text = PKeeperCaption()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first load after a reset, with nothing deleted, turns the caption from "N/A" into
    ''' "100%", since 1 - 0/1 = 1.
    ''' </summary>
    Public Sub ImageLoad(ByRef bUpdate As Boolean)

        Me.NLoaded = Me.NLoaded + 1

        If bUpdate Then
            If (resCode.fMain.fStats.Visible) Then
                resCode.fMain.fStats.lblNLoaded.Text = Str(Me.NLoaded)
                resCode.fMain.fStats.lblPKeeper.Text = PKeeperCaption()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Update calls this with False so a full recount does not redraw the label once per folder.
    ''' </summary>
    Public Sub AddSubmission(ByRef bUpdate As Boolean)
        Me.NSubmissions = Me.NSubmissions + 1
        If bUpdate Then
            If resCode.fMain.fStats.Visible Then
                ' The "###" format turns zero into an empty label.
                resCode.fMain.fStats.lblNSubmissions.Text = Format(Me.NSubmissions, "###")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Update calls this with False in the same way, once for each accepted shoot folder.
    ''' </summary>
    Public Sub AddShoot(ByRef bUpdate As Boolean)
        Me.NShoots = Me.NShoots + 1
        If bUpdate Then
            If resCode.fMain.fStats.Visible Then
                resCode.fMain.fStats.lblNShoots.Text = Format(Me.NShoots, "###")
            End If
        End If
    End Sub

    ''' <summary>
    ''' lCount is added as given. Update passes a folder's file count, and a count of zero leaves
    ''' the total unchanged.
    ''' </summary>
    Public Sub AddUnfiled(ByRef lCount As Integer, ByRef bUpdate As Boolean)
        Me.NUnfiled = Me.NUnfiled + lCount
        If bUpdate Then
            If resCode.fMain.fStats.Visible Then
                ' Example: 1234567 is shown as "1,234,567", and zero as an empty label.
                resCode.fMain.fStats.lblNUnfiled.Text = Format(Me.NUnfiled, "###,###")
            End If
        End If
    End Sub

    ''' <summary>
    ''' ImageSubmit calls this with 1 and its own bUpdate flag, and Update calls it with each
    ''' submission folder's file count.
    ''' </summary>
    Public Sub AddActive(ByRef lCount As Integer, ByRef bUpdate As Boolean)
        Me.NActive = Me.NActive + lCount
        If bUpdate Then
            If resCode.fMain.fStats.Visible Then
                resCode.fMain.fStats.lblNActive.Text = Format(Me.NActive, "###,###")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clears only the saved counts and restarts the reset date. The rebuilt counts and the labels
    ''' are left as they are.
    ''' </summary>
    Public Sub Reset_Renamed()

        ' These four counts and dateReset are the values written by Class_Terminate_Renamed. The
        ' cleared values therefore reach the registry only when the instance is finalized.
        Me.NDeleted = 0
        Me.NFiled = 0
        Me.NSubmitted = 0

        Me.NLoaded = 0

        ' Setting the reset date to Now makes it the start of the new counting period that the
        ' saved totals cover.
        Me.dateReset = Now

    End Sub
#End Region
End Class
End Namespace
