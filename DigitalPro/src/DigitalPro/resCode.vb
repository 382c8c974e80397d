' Starts the application and holds process-wide state: Main registers logging and exception
' handlers, sets trace mode from the command line, builds the image cache and splash form, and
' gates startup on the license. It then creates the main form and statistics, runs the message
' loop, and after the loop returns it saves a setting, cleans the cache, disconnects the database
' and closes the Canon SDK. AddSubmission reads fMain and gStats, so it depends on Main having
' assigned them. tracePrint reads bTraceMode, and both error handlers consult bExiting to treat
' exceptions as shutdown noise.
Option Explicit On

Imports DevExpress.XtraEditors
Imports DigitalPro.dpImaging

Namespace DigitalPro
Module resCode
    ''' <summary>
    ''' When True, both error handlers only log the exception message instead of reporting it
    ''' through dpEx.
    ''' </summary>
    Public bExiting As Boolean = False
     ''' <summary>
     ''' Assigned in Main only after the splash and license step, so code that uses fMain.cProjects
     ''' must not run before that.
     ''' </summary>
     Public fMain As frmMain
     Public fSplash As frmSplash
	Public bTraceMode As Boolean
	''' <summary>
	''' Created right after the main form, before dpImaging.Init, and used by AddSubmission to count
	''' new submissions.
	''' </summary>
	Public gStats As Stats

    ''' <summary>
    ''' Windows Forms requires the single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        'This allows you to start a timer.  By either using dpLog("here") in various places in the code
        'you can also trace the execution of a segment of code.

        dpStartTicks()

        'See if we are running a load card.
        Call dpUtil.LoadCard.Init(Command)

        'Log to the log file that we are beginning the main routine
        dpLog("BEGINNING OF MAIN SUBROUTINE", "", True)

        'Using the waitdialogform.  Set the reference to that object to the form we want.
        Dim fWaitDlg As New DevExpress.Utils.WaitDialogForm("Loading Cache")
        ' The wait dialog stays up only until the command line has been read and is disposed
        ' before iniCode.IniInit.
        fWaitDlg.Text = "Starting DigitalPro"
        fWaitDlg.SetCaption("Loading Cache")
        fWaitDlg.Show()

        'Log that we should be after the main subroutine
        dpLog("AFTER STARTING OF MAIN SUBROUTINE", "", True)
		' These handlers are added before the rest of startup so that failures later in Main are
		' logged.
		Dim App As AppDomain = AppDomain.CurrentDomain
		AddHandler App.UnhandledException, AddressOf dpErrorHandler

		'Logging for .NET assemblies
		AddHandler App.AssemblyLoad, AddressOf dpAssemblyLoad
		AddHandler App.AssemblyResolve, AddressOf dpAssemblyResolve
		AddHandler Application.ThreadException, AddressOf dpThreadErrorHandler

		' Failures while logging diagnostics are swallowed so they can never stop startup.
		Try
            dpLogAppInfo(App)
        Catch e As Exception
        End Try


		' Any exception from startup or the message loop reaches the outer handler, and the
		' Finally block closes the Canon SDK in every case.
		Try

            'Deterimine whether the software is trace mode or regular mode.
            If Command() <> "" Then
                'We expect only 1 command
                If LCase(Command()) = "trace" Then
                    'We are in trace mode
                    Call XtraMessageBox.Show("Turning Trace mode on, check dpevent.log for trace. Command line: " & Command())
                    ' LCase makes the match case-insensitive, so "TRACE" also turns trace mode on.
                    Call TraceMode(True)
                Else
                    ' Any other command text, such as a load card argument, leaves trace mode off.
                    Call TraceMode(False)
                End If
            Else
                Call TraceMode(False)
            End If

            dpLog("After reading command line", "", True)

            fWaitDlg.Dispose()
            'Initialize the IniCode
            Call iniCode.IniInit()

            Call tracePrint("Before init of imgview")
            Try
                ' A failure here is reported but startup continues, which leaves pubImages
                ' unassigned.
                frmMain.pubImages = New clImgView
            Catch ex As Exception
                dpEx(ex, "Initializing ImgView for Pub Images.", True)
            End Try

            dpLog("Before init of cache", "", False)

            pubCache = New clICache

            Call tracePrint("before creating Splash form")
            fSplash = New frmSplash

            Call tracePrint("Before Splash form load")

            ' The license is read once and picks one of three paths: licensed full version shows
            ' the splash modelessly, licensed demo shows it modally, and unlicensed opens the
            ' buy-now page and then shows it modally.
            SPLicense.Licensed = SPLicense.ReadLicenseInfo

            If (True = SPLicense.Licensed) AndAlso False = SPLicense.DemoVersion Then
                Try
                    fSplash.init()
                Catch ex As Exception
                    dpEx(ex, "Exception in initializing Splash form.", True)
                End Try
                fSplash.Show()
                dpDoEvents()
            ElseIf (True = SPLicense.Licensed) Then
                Try
                Catch ex As Exception
                    dpEx(ex, "Exception in initializing Splash form.", True)
                End Try
                Try
                    ' ShowDialog blocks, so the main form is not created until the user closes the
                    ' splash.
                    fSplash.ShowDialog()
                Catch ex As Exception
                    dpEx(ex, "Failed to show the Splash screen", True)
                End Try
                dpDoEvents()
            Else
                If Not (fSplash Is Nothing) Then
                    Try
                        Call SPLicense.CallBuyNowURL(fSplash.Handle.ToInt32)
                    Catch ex As Exception
                        dpEx(ex, "Unable to call buy now url", False)
                    End Try
                End If
                ' In the unlicensed path the demo button is disabled and hidden before the modal
                ' splash opens.
                fSplash.cmdDemo.Enabled = False
                fSplash.cmdDemo.Visible = False
                fSplash.ShowDialog()
            End If

            dpLog("After init of cache", "", False)

            fMain = New frmMain

            dpLog("before creating stats", "", False)
            gStats = New Stats

            Call tracePrint("Before imginit()")
            ' Imaging is initialized before fMain.Init runs.
            Call dpImaging.Init()

            fMain.Init()

            fSplash.Hide()

            Call tracePrint("Before loading main")

            Try
                'Run the main form
                fMain.Show()
                ' Run blocks until the main form closes, and the shutdown steps below start only
                ' after that.
                System.Windows.Forms.Application.Run(fMain)
            Catch ex As Exception
                dpEx(ex, "Windows error. Please re-start " & SPLicense.AppName, True)
            End Try

            Try
                'save settings
                If (dpSettings_Renamed.bJPEGRaw = True) Then
                    ' SaveSetting stores the flag in the registry as "1" or "0".
                    Call SaveSetting(SPLicense.RegName, "Settings", "JPEG_RAW", "1")
                Else
                    Call SaveSetting(SPLicense.RegName, "Settings", "JPEG_RAW", "0")
                End If

                ' This inner Try lets a cache cleanup failure be logged without skipping the
                ' database disconnect.
                Try
                    'If the pubCache is assigned then you can clean out the cache.
                    If Not pubCache Is Nothing Then
                        Call pubCache.CleanCache()
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error cleaning cache", False)
                End Try

                ' The database is disconnected only when a session was opened.
                If Not DPDB.dbSession Is Nothing Then
                    dpLog("Before disconnecting database", "", True)
                    DPDB.dbSession.Disconnect()
                    dpLog("After disconnecting database", "", True)
                End If
            Catch ex As Exception
                dpEx(ex, "Error purging deleted objects or disconnecting.", False)

                If dpIsGALNORIA() Then
                    Call XtraMessageBox.Show("GALNORIA: There are orphan objects in your DigitalPro image catalog. Please run the Catalog->Tools->Compact & Repair command the next time you use DigitalPro.")
                End If
            End Try

            Call tracePrint("DigitalPro Ending!")

        Catch ex As Exception
            dpEx(ex, ("in Main Window Loop"), True)
        Finally
            ' Because this sits in Finally, the Canon SDK is closed even when the main loop threw
            ' an exception.
            Try
                'Close the virtual images used by the Canon SDK
                clCanon.Close()
            Catch ex As Exception
                dpEx(ex, "Failed closing Canon SDK", False)
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' The argument is only read, even though it is passed ByRef.
    ''' </summary>
    Private Sub TraceMode(ByRef bMode As Boolean)
        If bMode Then
            'We are in trace mode instead of normal mode
            bTraceMode = True
        Else
            bTraceMode = False
        End If
    End Sub
    ''' <summary>
    ''' Every message is logged. In trace mode the last argument to dpLog is True, and otherwise it
    ''' is False.
    ''' </summary>
    Public Sub tracePrint(ByRef sString As String)

        If bTraceMode Then
            'If we are in trace mode this information goes to the Event Log
            dpLog("Tracing event", sString, True)
        Else
            dpLog("Trace event: ", sString, False)
        End If
    End Sub

    ''' <summary>
    ''' A thread abort, recognized by its exact message text, is only logged. Other exceptions are
    ''' reported through dpEx unless the app is exiting or the runtime is terminating; in those
    ''' cases only the message is logged.
    ''' </summary>
    Public Sub dpErrorHandler(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        Dim e As Exception = CType(args.ExceptionObject, Exception)
        Try
            If e.Message = "Thread was being aborted." Then
                dpLog("Got an error for aborting a thread", "", False)
            Else
                If Not (bExiting) AndAlso Not (args.IsTerminating) Then
                    dpEx(e, "Unhandled exception", False)
                Else
                    dpLog("Exception during exit: ", e.Message, True)
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Error in Error Handler!", False)
        End Try
    End Sub

    ''' <summary>
    ''' Receives exceptions raised on the Windows Forms UI thread and uses the same exit check as
    ''' dpErrorHandler.
    ''' </summary>
    Public Sub dpThreadErrorHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Try
            If Not (bExiting) Then
                dpEx(e.Exception, "Unhandled Thread Exception", False)
            Else
                dpLog("Thread exception during exit: ", e.Exception.Message, True)
            End If
        Catch Ex As Exception
            dpEx(Ex, "Error in Thread error Handler", False)
        End Try

    End Sub


    ''' <summary>
    ''' Writes the domain's name, base directory, config file, every loaded assembly and each
    ''' module's path to the log. The per-assembly Try keeps one GetModules failure from ending the
    ''' listing.
    ''' </summary>
    Private Sub dpLogAppInfo(ByVal dDomain As System.AppDomain)
        With dDomain
            dpLog("Application info for: ", .FriendlyName, True)
            dpLog("Base Directory", .BaseDirectory, True)
            dpLog("Config file: ", .SetupInformation.ConfigurationFile, True)
            dpLog("Before listing Assemblies", "", True)
            Dim assem As System.Reflection.Assembly
            For Each assem In .GetAssemblies
                dpLog("Assembly: ", assem.FullName, True)
                Try
                    Dim mods As System.Reflection.Module() = assem.GetModules(False)
                    Dim fMod As System.Reflection.Module
                    For Each fMod In mods
                        dpLog("Module ->   : ", fMod.FullyQualifiedName, True)
                    Next
                Catch Ex As Exception
                    dpEx(Ex, "In Assembly Load Trace", False)
                End Try
            Next
            dpLog("After listing Assemblies", "", True)
        End With
    End Sub

    ''' <summary>
    ''' Assemblies whose full name contains "TempAssembly" are skipped without logging. Otherwise
    ''' the location is appended directly after the name, with no separator.
    ''' </summary>
    Public Sub dpAssemblyLoad(ByVal sender As Object, ByVal eargs As AssemblyLoadEventArgs)
        Try
            Dim sName As String = eargs.LoadedAssembly.FullName
            If InStr(sName, "TempAssembly") > 0 Then
                Exit Sub
            End If

            dpLog("Assembly Load: ", sName & eargs.LoadedAssembly.Location, True)

            dpLog("After Assembly Load Trace", "", True)
        Catch Ex As Exception
            dpEx(Ex, "In Assembly Load Trace", False)
        End Try

    End Sub

    ''' <summary>
    ''' The handler only logs the request, writing UNKNOWN for an empty name, and returns Nothing,
    ''' so the runtime's normal load failure follows.
    ''' </summary>
    Public Function dpAssemblyResolve(ByVal sender As Object, ByVal eargs As ResolveEventArgs) As System.Reflection.Assembly
        Dim strName As String
        dpLog("Assembly Resolve has been called", "", True)
        If eargs.Name = "" Then
            strName = "UNKNOWN"
        Else
            strName = eargs.Name

        End If
        dpLog("Assembly Unable to Resolve: ", strName, True)
        Return Nothing
    End Function
End Module
End Namespace
