Imports System.Threading

Namespace DigitalPro
''' <summary>
''' The program as a test meets it: started behind the licence as Sub Main goes on after it
''' (IniInit, the light table's clImgView, the preview cache, the splash form, frmMain, Stats,
''' dpImaging.Init, fMain.Init, Show), on one STA thread with its own message loop, once for the
''' whole run. Message boxes the program raises are answered by a watchdog and recorded, so none
''' blocks a test and a test can see them.
''' </summary>
Friend Module TestApp
    Private uiThread As Thread
    Private ReadOnly started As New ManualResetEvent(False)
    Private startError As Exception

    ''' <summary>Text of each message box the watchdog closed, in order.</summary>
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>The answer the watchdog gives the next message boxes.</summary>
    Friend MessageAnswer As DialogResult = DialogResult.OK

    ''' <summary>A folder of the test run's own under the (fresh) home folder.</summary>
    Friend Function TestFolder(ByVal sName As String) As String
        Dim sPath As String = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "dptest"), sName)
        If Directory.Exists(sPath) Then Directory.Delete(sPath, True)
        Directory.CreateDirectory(sPath)
        Return sPath
    End Function

    ''' <summary>Starts the program once; later calls return at once. Throws what the start threw.</summary>
    Friend Sub Start()
        SyncLock started
            If uiThread Is Nothing Then
                ' A file cabinet chosen beforehand, as the first-run setup would store it.
                SaveSetting("DigitalPro3", "Options", "file_cabinet_dir", TestFolder("cabinet"))
                uiThread = New Thread(AddressOf Run)
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.IsBackground = True
                uiThread.Start()
            End If
        End SyncLock
        If Not started.WaitOne(TimeSpan.FromMinutes(5)) Then Throw New TimeoutException("The program did not start")
        If startError IsNot Nothing Then Throw New Exception("The program failed to start", startError)
    End Sub

    Private Sub Run()
        Try
            dpStartTicks()
            iniCode.IniInit()
            frmMain.pubImages = New clImgView
            dpImaging.pubCache = New clICache
            fSplash = New frmSplash
            fMain = New frmMain
            gStats = New Stats
            dpImaging.Init()
            fMain.Init()
            fMain.Show()
            Dim watchdog As New System.Windows.Forms.Timer
            watchdog.Interval = 100
            AddHandler watchdog.Tick, AddressOf AnswerMessageBoxes
            watchdog.Start()
        Catch ex As Exception
            startError = ex
        End Try
        started.Set()
        Application.Run()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, also inside a modal loop: closes each message box with MessageAnswer.
    ''' </summary>
    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In New ArrayList(Application.OpenForms)
            If f.Visible AndAlso f.GetType.Name.IndexOf("MessageBox", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Dim sText As String = f.Text
                For Each c As Control In f.Controls
                    sText &= " | " & c.Text
                Next
                SyncLock Messages
                    Messages.Add(sText)
                End SyncLock
                f.DialogResult = MessageAnswer
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Runs an action on the program's UI thread and waits for it.</summary>
    Friend Sub OnUI(ByVal action As Action)
        fMain.Invoke(action)
    End Sub

    Friend Function OnUI(Of T)(ByVal f As Func(Of T)) As T
        Return CType(fMain.Invoke(f), T)
    End Function

    ''' <summary>Lets the UI thread work through what is queued (paints, timers, posted calls).</summary>
    Friend Sub Settle(Optional ByVal milliseconds As Integer = 500)
        Thread.Sleep(milliseconds)
        OnUI(Sub() Application.DoEvents())
    End Sub
End Module

''' <summary>
''' The tests that drive the running program share it: it starts before the first of them and
''' closes after the last, the way Sub Main ends (main window closed, settings saved, cache
''' cleaned, catalog disconnected).
''' </summary>
<CollectionDefinition("Program")> Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

Public Class ProgramFixture
    Implements IDisposable

    Public Sub New()
        TestApp.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.OnUI(Sub()
                         fMain.Close()
                         SaveSetting(SPLicense.RegName, "Settings", "JPEG_RAW", If(dpSettings_Renamed.bJPEGRaw, "1", "0"))
                         If dpImaging.pubCache IsNot Nothing Then dpImaging.pubCache.CleanCache()
                         If DPDB.dbSession IsNot Nothing Then DPDB.dbSession.Disconnect()
                         Application.ExitThread()
                     End Sub)
        ' Mono's WinForms finalizes controls' paint buffers through the X display: let that happen
        ' while the display is still there, not at process exit.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Class
End Namespace
