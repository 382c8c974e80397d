' Shared module-level services for the whole application: global settings in dpSettings_Renamed,
' string lock objects, display and layout constants, Win32 imports, and helpers that launch files
' in external programs, name temp and copy files, read per-folder filing info, parse EXIF and IPTC
' date strings, restore list selections and control defaults from the registry, and log. Registry
' access goes through GetSetting/SaveSetting with SPLicense.RegName as the application name.
' Errors flow into dpEx, which writes through dpLog. dpLog opens its file on first use in
' sWorkingDir, and its timestamps come from dpSeconds, which expects dpStartTicks to have run
' first.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports DigitalPro.imageDB
Imports System.Threading
Imports System.IO

Namespace DigitalPro
Partial Module DP
    Public DPDB As clDB
    ' MAIN CONSTANTS FOR THIS PROJECT
    Public Const PHOTOSHOP_SCRIPTING_VERSION_STRING As String = "Photoshop CS3"
    ''' <summary>
    ''' SyncLock target for dpLog's file setup and writes. The lock identity is the string instance,
    ''' and equal string literals are interned into one object, so any other SyncLock on the same
    ''' literal text shares this lock.
    ''' </summary>
    Public LOGLOCK As String = "LOGLOCK"
    Public Exiting As Boolean = False
    Public MetaSaveLock As String = "METASAVELOCK"
    ''' <summary>
    ''' ThreadStatic gives each thread its own copy of MetaSaveCount, so an increment on one thread
    ''' is not seen by any other thread.
    ''' </summary>
    <ThreadStatic()> _
    Public MetaSaveCount As Integer = 0
    Public MetaIPTCLock As String = "METAIPTCLOCK"
    Public MetaLoadLock As String = "METALOADLOCK"
    Public KEYWORDSAVELOCK As String = "KEYWORDSAVELOCK"
    Public CategorySaveLock As String = "CATEGORYSAVELOCK"

    ' HELP CONTANTS
    Public Const HELP_FORM_TRAVEL As Short = 387
    ''' <summary>
    ''' Every HELP_FORM_ constant, including HELP_FORM_TRAVEL above, holds 387, so all forms pass
    ''' the same value.
    ''' </summary>
    Public Const HELP_FORM_MAIN As Short = 387
    Public Const HELP_FORM_FILING As Short = 387
    Public Const HELP_FORM_LOADCARD As Short = 387
    Public Const HELP_FORM_OPTIONS As Short = 387
    Public Const HELP_FORM_PREVIEW As Short = 387
    Public Const HELP_FORM_PRINT As Short = 387
    Public Const HELP_FORM_PROPERTIES As Short = 387

    ' LOUPE CONSTANTS
    Public Const DP_LOUPE_WIDTH As Integer = 300
    Public Const DP_LOUPE_HEIGHT As Integer = 200

    'LAYOUT CONSTANTS
    Friend Const dpLayoutSuffix As String = "layout"
    Friend Const dpLayoutVersion As String = "4301"
    Public Const DP_DEFAULT_LAYOUT_FILE As String = "DigitalPro Default.layout"
    ''' <summary>
    ''' dpDefaultLayout chooses among these three resolution-specific files by primary-screen
    ''' height. DP_DEFAULT_LAYOUT_FILE is not one of its choices.
    ''' </summary>
    Public Const DP_DEFAULT_LAYOUT_FILE_600 As String = "DigitalPro Default 800x600.layout"
    Public Const DP_DEFAULT_LAYOUT_FILE_768 As String = "DigitalPro Default 1024x768.layout"
    Public Const DP_DEFAULT_LAYOUT_FILE_1200 As String = "DigitalPro Default 1600x1200.layout"
    Public dpLoadProcessing As Boolean
    'CRITERA CONSTANTS

    Public Const SELECTED_ON As Short = 1
    Public Const SELECTED_OFF As Short = -1
    Public Const SELECTED_DONT_CARE As Short = 0


    'DROP DOWN WORKS
    Public Const DP_ADD_TO_LIST As String = "...add to list"
    ''' <summary>
    ''' Loupe shape is kept as a Boolean: False means rectangle and True means ellipse.
    ''' </summary>
    Public Const LOUPE_RECTANGLE As Boolean = False
    Public Const LOUPE_ELLIPSE As Boolean = True


    ' Expire Date
    Public Const EXPIRE_DATE As String = "3/31/03"
    Public Const DP_DEFAULT_SLIDESHOW_TIMER_ADVANCE As Decimal = 10

    Public Const NO_IMAGE As Object = Nothing
    Public oImmediateImage As clImage
    Public Const DP_DK_SHORT As String = "YOUR-DK-SHORT-KEY"
    Private Const DP_PRODUCT_CODE As String = "DP3"

    ' WINDOW POSITION CONSTANTS
    Public Const SWP_NOMOVE As Short = 2
    ''' <summary>
    ''' Values for the SetWindowPos import below. SWP_NOSIZE (1) and SWP_NOMOVE (2) can be Or-ed
    ''' into wFlags to keep the current size and position. HWND_TOPMOST (-1), HWND_NOTOPMOST (-2) or
    ''' HWND_TOP (0) go in hWndInsertAfter to change z-order.
    ''' </summary>
    Public Const SWP_NOSIZE As Short = 1
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2
    Public Const HWND_TOP As Short = 0
    Public Const DRAG_START As Short = 50

    'DK2 MODIFICATIONS
    Public PreviewInUse As String = ""


    ' DEFAULTS STRUCTURE
    Public Structure dpSettings
        ''' <summary>
        ''' dpSettings is a value type. dpSettings_Renamed is the shared instance, and code that
        ''' receives it must take it ByRef, as dpLoadGlyphPref does; otherwise its changes land on a
        ''' copy.
        ''' </summary>
        Public ImageDisplayQuality As dpImageQuality
        Public EnableBackGroundDisplay As String
        Public LQPreview As String
        Public UseJPEGStamps As Boolean
        Public UseCaching As Short
        Public sColorCorrect As String
        Public sICC_D1X_MODE1 As String
        Public sICC_D1X_MODE2 As String
        Public sICC_D1 As String
        Public sICC_Other As String
        Public sICC_D1_RAW As String
        Public sICC_D1X_RAW As String
        Public sICC_D1H_RAW As String
        Public sICC_MONITOR As String
        Public sICC_WEB As String
        Public sICC_PRINTER As String
        Public sICC_WORKING As String
        Public sICC_1D As String
        ''' <summary>
        ''' Backing field for sWorkingDir. It stays empty until the first non-empty set or the first
        ''' read.
        ''' </summary>
        Private mvar_WorkingDir As String
        ''' <summary>
        ''' Write-once path. The setter is ignored once a value is stored. If nothing was set, the
        ''' getter stores Application.StartupPath on its first read. So a read before the settings
        ''' are loaded fixes the working directory to the startup folder for the rest of the run.
        ''' </summary>
        Public Property sWorkingDir() As String
            Get
                If mvar_WorkingDir Is Nothing OrElse mvar_WorkingDir = "" Then
                    mvar_WorkingDir = System.Windows.Forms.Application.StartupPath
                    Return System.Windows.Forms.Application.StartupPath
                End If
                Return mvar_WorkingDir
            End Get
            Set(ByVal Value As String)
                If mvar_WorkingDir Is Nothing OrElse mvar_WorkingDir = "" Then
                    mvar_WorkingDir = Value
                End If
            End Set
        End Property
        Public sShootDir As String
        Public sSubmissionDir As String
        Public sOfflineDir As String
        Public sPreviewDir As String
        Public sCacheDir As String
        Public sTemplateDir As String
        Public sProfileDir As String
        Public sFileCabinetDir As String
        Public sFileCabinetMulti As String
        Public JPEGQuality As Integer
        Public JPEGQualityWeb As Integer
        Public LTFont As System.Drawing.Font
        Public iPreviewWidth As Integer
        Public iPreviewHeight As Integer
        Public iSlideshowWidth As Integer
        Public iSlideshowHeight As Integer
        Public bAutoCatalog As Boolean
        Public bIPTCSync As Boolean
        Public bJPEGRaw As Boolean
        Public bUseIntelJPEGDecoder As Boolean
        Public bUseCanon As Boolean
        Public bDisplaySubCategories As Boolean
        Public bLoadCardExpress As Boolean
        Public bUseRecycleBin As Boolean
        Public bDelayedWrite As Boolean
        Public bGlyphEXIF As Boolean
        Public bGlyphIPTC As Boolean
        Public bGlyphGPS As Boolean
        Public bGlyphLog As Boolean
        Public bGlyphFlash As Boolean
        Public bGlyphEComp As Boolean
        Public bGlyphTone As Boolean
        Public bGlyphAudio As Boolean
        Public bGlyphRaw As Boolean
        Public bGlyphXMP As Boolean
        Public bDisplayRatings As Boolean
        Public bUpdatePriority As Boolean
    End Structure
    ''' <summary>
    ''' The single shared settings instance. sWorkingDir, the preview and slideshow sizes, LQPreview
    ''' and ImageDisplayQuality are read from it by the helpers below.
    ''' </summary>
    Public dpSettings_Renamed As dpSettings
    Public currentImageInfo As ImageMetaData
    Public bBackgroundDisplay As Boolean
    Public bBackgroundDisplaying As Boolean

    ''' <summary>
    ''' Milliseconds that RunFileEditor sleeps, between two message pumps, after it launches an
    ''' external editor.
    ''' </summary>
    Private Const EDITOR_WAIT As Integer = 2000
    Private Const PROCESS_PAUSE As Integer = 500
    ''' <summary>
    ''' Last skin that SetSkin applied. SetSkin reapplies it when called with no name.
    ''' </summary>
    Private mvar_SkinName As String
    ''' <summary>
    ''' Set by dpLog after its one-time log setup, so later calls go straight to writing.
    ''' </summary>
    Private sInit As Boolean


    'RESOLUTION SETTINGS
    Public Enum dpVersion
        ''' <summary>
        ''' Implicit numbering gives NONE 0, DEMO 1, STANDARD 2 and PRO 3, and DEBUG is pinned at 9.
        ''' SPLicense.ReadLicenseInfo ends by assigning PRO or STANDARD to SPLicense.Version.
        ''' </summary>
        DP_VERSION_NONE = 0
        DP_VERSION_DEMO
        DP_VERSION_STANDARD
        DP_VERSION_PRO
        DP_VERSION_DEBUG = 9
    End Enum

    ''' <summary>
    ''' dpSetPreviewSizes gives Higher and Maximum the same larger caps and gives Normal smaller
    ''' ones.
    ''' </summary>
    Public Enum dpImageQuality
        Normal = 0
        Higher
        Maximum
    End Enum

    ''' <summary>
    ''' ANSI kernel32 profile functions for INI-style files; the Private variants take an explicit
    ''' file name. The Get calls take nSize as the buffer length and return the number of characters
    ''' copied.
    ''' </summary>
    Public Declare Function GetProfileInt Lib "kernel32" Alias "GetProfileIntA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Short) As Short
    Public Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Short) As Short
    Public Declare Function WriteProfileString Lib "kernel32" Alias "WriteProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String) As Short
    Public Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Short, ByVal lpFileName As String) As Short
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpApplicationName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    Public Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Function GetPrivateProfileSectionNames Lib "kernel32" Alias "GetPrivateProfileSectionNamesA" (ByVal lpBuffer As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpApplicationName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Takes the SWP_ flags and HWND_ insert-after values defined above.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' Runs Application.DoEvents so the UI keeps painting during long work. Handlers for queued
    ''' events can run inside this call, so callers must tolerate re-entry. Exceptions are logged
    ''' without a dialog.
    ''' </summary>
    Public Sub dpDoEvents()
        Try
            ' Processes all Windows messages currently in the message queue.
            System.Windows.Forms.Application.DoEvents()
            Return
        Catch ex As System.Exception
            dpEx(ex, "Error in DoEvents", False)
        End Try
    End Sub
    Friend ReadOnly Property dpVersionNumber() As String
        Get
            Try
                If mvar_dpVersionNumber Is Nothing Then
                    mvar_dpVersionNumber = CStr((FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart)) & "." & CStr((FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart))
                End If
                Return mvar_dpVersionNumber
            Catch ex As Exception
                dpEx(ex, "Failed to get version", False)
                Return "4.3.4"
            End Try
        End Get
    End Property
    Private mvar_dpVersionNumber As String

    ''' <summary>
    ''' With PSMode, runs the configured editor path from PSUtil.PS.PSPath on the quoted file, or
    ''' uses the shell Edit verb when no path is set. Without PSMode, it tries the Edit verb first
    ''' and uses the editor path only when RunFile returned Nothing. Every path returns Nothing, so
    ''' callers never get a Process to wait on.
    ''' </summary>
    Friend Function RunImage(ByVal FileName As String, ByVal PSMode As Boolean) As System.Diagnostics.Process

        'Identifies the app (such as Photoshop) that is in use
        'based on the path to the  application on this machine
        'and launches that app using its special scripting command,
        'or uses a shell sequence to tell Windows to do it.
        'If PSMode set True to invoke as script, if False to edit file directly

        ' NOTE: this one we always check photoshop path first.
        If PSMode Then
            If PSUtil.PS.PSPath <> "" Then
                ' Chr(34) wraps the file name in quotes so a path containing spaces reaches the
                ' program as a single argument.
                Shell((PSUtil.PS.PSPath & " " & Chr(34) & FileName & Chr(34)), AppWinStyle.NormalFocus)
            Else
                'Just try to open it with whatever default editor.
                RunFile(FileName, False, "Edit")
            End If
        Else
            Dim tRunFolder As Diagnostics.Process
            tRunFolder = RunFile(FileName, False, "Edit")
            If tRunFolder Is Nothing Then
                If PSUtil.PS.PSPath <> "" Then
                    Shell((PSUtil.PS.PSPath & " " & Chr(34) & FileName & Chr(34)), AppWinStyle.NormalFocus)
                End If
            End If
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Opens a path through ShellExecute with a null verb, which selects the default action, and
    ''' parents it to the light table window. It returns ShellExecute's raw result code; under the
    ''' Win32 convention, values above 32 mean success.
    ''' </summary>
    Friend Function RunFolder(ByVal Path As String) As Integer
        Dim tHandle As Integer
        ' Requires the main form's light table to exist, because its window handle becomes the
        ' parent for any shell UI.
        tHandle = fMain.cLightTable.Handle.ToInt32
        Dim tEmpty As String
        Dim tEdit As String
        Dim tOpen As String = Nothing
        tEdit = Nothing
        tEmpty = Nothing
        ' A null verb selects the default action, shown in a normal window.
        Return ShellExecute(tHandle, tOpen, Path, tEdit, tEmpty, SW_SHOWNORMAL)
    End Function

    ''' <summary>
    ''' Hands off to RunFileEditor with no editor. The default Verb here is Nothing, not "Open", so
    ''' a bare RunFile(x) takes the ShellExecute branch and returns Nothing rather than a Process.
    ''' </summary>
    Friend Function RunFile(ByVal Filename As String, Optional ByVal Blocking As Boolean = False, Optional ByVal Verb As String = Nothing, Optional ByVal WinState As AppWinStyle = AppWinStyle.NormalFocus) As Process
        'Runs a file with its default register application
        'This should be used when you just want to play the file whatever it is
        Return RunFileEditor(Nothing, Filename, Blocking, Verb, WinState)
    End Function
    ''' <summary>
    ''' Two paths. With an explicit editor, it forces the Open verb, runs the quoted editor on the
    ''' quoted file through RunShellExecute from the working directory, waits EDITOR_WAIT (2000 ms)
    ''' between message pumps, and returns Nothing. Without an editor, the verb "Open" uses
    ''' Process.Start to return a Process, and any other verb goes through RunShellExecute with "0"
    ''' as the parameter text and returns Nothing.
    ''' </summary>
    Friend Function RunFileEditor(ByVal Editor As String, ByVal FileName As String, Optional ByVal Blocking As Boolean = False, Optional ByVal Verb As String = "Open", Optional ByVal WinState As AppWinStyle = AppWinStyle.NormalFocus) As Process
        If Not Editor Is Nothing Then
            Verb = "Open"
            dpLog("Launching: " & Editor & " on file: " & FileName, "")
            RunShellExecute(Verb, Chr(34) & Editor & Chr(34), Chr(34) & FileName & Chr(34), dpSettings_Renamed.sWorkingDir, AppWinStyle.NormalFocus)
            dpDoEvents()
            ' The sleep gives the editor time to start before control returns. The DoEvents calls
            ' on either side process queued UI messages before and after the 2000 ms block.
            Sleep(EDITOR_WAIT)
            dpDoEvents()
            Return Nothing
        Else
            Try
                ' Uses .NET framework with Verb of "Open" to
                ' launch orner of default app for file type.

                If Verb = "Open" Then
                    ' Process.Start with a bare file name opens it in its associated application.
                    ' It returns Nothing when no new process is started, for example when a
                    ' running instance takes the file.
                    Return System.Diagnostics.Process.Start(FileName)
                Else
                    ' Here we use the shell execute to do more complex commands such as verb="Edit, or "print" etc.
                    ' This uses the shell system to figure out what to do and how to do it.
                    RunShellExecute(Verb, FileName, CStr(0), dpSettings_Renamed.sWorkingDir, AppWinStyle.NormalFocus)
                    Return Nothing
                End If

            Catch ex As Exception
                dpEx(ex, "Error launching file: " & FileName, False)
                Return Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the item at index as text. It returns "" for a Nothing item, or when the lookup
    ''' throws (for example an index out of range), and that failure is logged without a dialog.
    ''' </summary>
    Public Function GetItemString(ByVal ourList As System.Windows.Forms.ListBox, ByVal index As Integer) As String
        Try
            Dim Tmp As Object
            Tmp = ourList.Items.Item(index)
            If Tmp IsNot Nothing Then
                Return CStr(Tmp)
            Else
                Return ""
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get item from listbox", False)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' ComboBox overload with the same lookup, fallback and logging as the ListBox version.
    ''' </summary>
    Public Function GetItemString(ByVal ourList As System.Windows.Forms.ComboBox, ByVal index As Integer) As String
        Try
            Dim Tmp As Object
            Tmp = ourList.Items.Item(index)
            If Tmp IsNot Nothing Then
                Return CStr(Tmp)
            Else
                Return ""
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get item from listbox", False)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Baseline counter value and ticks per second. dpStartTicks sets them and dpSeconds reads
    ''' them.
    ''' </summary>
    Private m_DPTicks As Long
    Private m_DPFrequency As Long

    ' DP TIMERS
    Public Sub dpStartTicks()
        ' dpStartTicks records the current performance-counter value as the baseline for
        ' dpSeconds. If the reported frequency is 0, it substitutes 1000 and warns, so the
        ' division in dpSeconds has a nonzero divisor.
        Dim bFlag As Boolean
        bFlag = QueryPerformanceCounter(m_DPTicks)
        If bFlag = False Then
            MsgBox("Failed to get HP Counter on this system")
            Return
        End If
        bFlag = QueryPerformanceFrequency(m_DPFrequency)
        If m_DPFrequency = 0 Then
            m_DPFrequency = 1000
            MsgBox("Got 0 for counter frequency")
        End If
    End Sub
    ''' <summary>
    ''' Elapsed seconds since dpStartTicks, computed as (current - baseline) / frequency. For
    ''' example, a baseline of 1,000,000 and a reading of 3,500,000 at 1,000,000 ticks per second
    ''' gives 2.5. A non-positive counter reading returns the fixed value 1000, and an exception
    ''' returns the default 0.
    ''' </summary>
    Public Function dpSeconds() As Double
        Dim lResult, lCurrent As Long
        Try

            QueryPerformanceCounter(lCurrent)
            If lCurrent > 0 Then
                lResult = (lCurrent - m_DPTicks)
                dpSeconds = lResult / m_DPFrequency
            Else
                dpSeconds = 1000
            End If
        Catch ex As Exception
            dpEx(ex, "Error in tick count")
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' For a VB Collection, removes items from the end. Collections are 1-based, so Remove(count)
    ''' always drops the last item until the count reaches 0. Any other object is late-bound to a
    ''' RemoveAll method, which it must have.
    ''' </summary>
    Public Sub dpClearCollection(ByRef tmpCollect As Object, ByRef bContents As Boolean)
        If TypeOf tmpCollect Is Collection Then
            While tmpCollect.count > 0
                If bContents Then
                    Dim oItem As Object
                    oItem = tmpCollect.Item(tmpCollect.count)
                    oItem = Nothing
                End If
                tmpCollect.Remove(tmpCollect.count)
            End While
        Else
            tmpCollect.RemoveAll()
        End If
    End Sub


    ''' <summary>
    ''' Integer-divides twips by the current horizontal twips-per-pixel. At 96 DPI that factor is
    ''' 15, so 1440 twips gives 96 pixels and 20 twips gives 1, with the fraction dropped.
    ''' </summary>
    Public Function TWIPsToPixels(ByVal lTWIPS As Integer) As Integer
        Return CInt(lTWIPS \ VB6.TwipsPerPixelX())
    End Function
    ''' <summary>
    ''' Process-wide modal flag, written by dpSetModal and read by dpInModal. Nothing resets it
    ''' automatically, so whoever sets it must clear it.
    ''' </summary>
    Private m_bModal As Boolean
    Public Function dpInModal() As Boolean
        Return m_bModal
    End Function
    Public Sub dpSetModal(ByVal bModal As Boolean)
        m_bModal = bModal
    End Sub


    ''' <summary>
    ''' Case-insensitive prefix test between Contents and each string in Collect; empty Contents
    ''' returns False. Normally either string may be the prefix of the other, so item "c:\photos"
    ''' matches both "c:\photos\trip" and "c:\pho". With TopLevel, a Contents longer than the item
    ''' is compared over its full length and cannot match. That leaves only a Contents equal to, or
    ''' a prefix of, the item.
    ''' </summary>
    Friend Function CollectionContainsFolder(ByVal Collect As ArrayList, ByVal Contents As String, Optional ByVal TopLevel As Boolean = False) As Boolean
        Dim ItemVal As String
        If Contents Is Nothing OrElse Contents = "" Then Return False
        For Each ItemVal In Collect
            If ItemVal = "" Then
                If Contents = "" Then Return True
            Else
                Dim nLength As Integer
                If Len(Contents) > Len(ItemVal) AndAlso TopLevel Then
                    nLength = Len(Contents)
                Else
                    nLength = Math.Min(Len(Contents), Len(ItemVal))
                End If
                If Left(LCase(ItemVal), Math.Min(Len(Contents), Len(ItemVal))) = Left(LCase(Contents), nLength) Then Return True
            End If
        Next ItemVal
        Return False
    End Function

    ''' <summary>
    ''' Same removal loop as dpClearCollection: tail-first removal for a Collection, otherwise a
    ''' late-bound RemoveAll.
    ''' </summary>
    Public Sub CollectionClear(ByRef cOne As Object)
        If TypeOf cOne Is Collection Then
            While cOne.count > 0
                cOne.Remove(cOne.count)
            End While
        Else
            cOne.RemoveAll()
        End If
    End Sub

    ''' <summary>
    ''' Clears cTwo, then walks the array returned by cOne.Items(), which is late-bound, so cOne
    ''' must expose Items. dpFolder and clImage entries are added through dpImageAdd, keyed by their
    ''' lIndex padded by dpKey, so cTwo must be a SortedList for them. Two entries with the same
    ''' lIndex make SortedList.Add throw.
    ''' </summary>
    Public Sub dpCollectionCopy(ByRef cOne As Object, ByRef cTwo As Object)
        cTwo.clear()
        Dim smartItems As Object
        smartItems = cOne.Items()

        Dim oAdd As Object
        Dim r As Integer
        For r = LBound(smartItems) To UBound(smartItems)
            oAdd = smartItems(r)
            If TypeOf oAdd Is dpFolder Or TypeOf oAdd Is clImage Then
                dpImageAdd(cTwo, oAdd, dpKey(oAdd.lIndex))
            Else
                cTwo.Add(oAdd)
            End If
        Next r

    End Sub

    ''' <summary>
    ''' Key first, value second. SortedList.Add throws ArgumentException when the key is already
    ''' present.
    ''' </summary>
    Public Sub dpImageAdd(ByRef dpCollection As SortedList, ByRef oAdd As Object, ByRef sKey As String)
        dpCollection.Add(sKey, oAdd)
    End Sub
    ''' <summary>
    ''' Zero-pads to six digits, so 42 becomes "000042". String keys then sort in numeric order in a
    ''' SortedList while values stay between 0 and 999,999.
    ''' </summary>
    Function dpKey(ByRef lKey As Integer) As String
        dpKey = Format(lKey, "000000")
    End Function
    ''' <summary>
    ''' Takes the file-name part and cuts it at the first dot, not the last. "IMG_01.edit.jpg" gives
    ''' "IMG_01", and a name with no dot comes back whole.
    ''' </summary>
    Public Function dpGetFilePrefix(ByVal sFileName As String) As String
        Dim lChar, lPt As Integer
        Dim sTmp As String = System.IO.Path.GetFileName(sFileName)
        lChar = InStr(1, sTmp, ".")
        If lChar > 0 Then
            lPt = CInt(lChar - 1)
            dpGetFilePrefix = Left(sTmp, lPt)
        Else
            dpGetFilePrefix = sTmp
        End If
    End Function
    ''' <summary>
    ''' Reports the legacy Err object (number and description) for the named routine. It shows a
    ''' message box only when dpIsDJC is true, and it always logs with bForce, so the line is
    ''' written whatever the trace settings. Any failure inside is swallowed.
    ''' </summary>
    Public Sub dpError(ByVal sModule As String)
        Dim v As Integer
        Try
            If dpIsDJC() Then v = DevExpress.XtraEditors.XtraMessageBox.Show(Application.ProductName & " error in routine: " & sModule & ". Error #: " & Str(Err.Number) & ", with description: " & Err.Description)
            dpLog(Application.ProductName & " error in routine: " & sModule & ". Error #: " & Str(Err.Number) & ", with description: " & Err.Description, "", True)
        Catch ex As Exception
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Shows the exception message only when dpIsDJC is true. Nothing is logged here.
    ''' </summary>
    Public Sub dpDebugError(ByVal sText As String, ByVal ex As Exception)
        If dpIsDJC() Then
            Dim v As Integer
            v = DevExpress.XtraEditors.XtraMessageBox.Show(VB6.GetEXEName() & " error: " & sText & " Info: " & ex.Message)
        End If
    End Sub
    ''' <summary>
    ''' Removes every space. LicenseValidate uses it for its second attempt, for example "AB CD"
    ''' becomes "ABCD".
    ''' </summary>
    Private Function Squeeze(ByVal Input As String) As String
        Return Replace(Input, " ", "")
    End Function
    ''' <summary>
    ''' Builds a unique temp path. GetTempFileName creates an empty .tmp file in the system temp
    ''' folder. With a suffix, that file is deleted and its last three characters are replaced, so
    ''' "C:\Temp\tmp4A2.tmp" with "log" becomes "C:\Temp\tmp4A2.log". The path is returned only as a
    ''' name; the file exists only when no suffix and no usable folder were given.
    ''' </summary>
    Public Function dpTempFile(ByVal sSuffix As String, Optional ByVal sFolder As String = "") As String
        Dim sTemp As String
        If sFolder = "" OrElse Not System.IO.Directory.Exists(sFolder) Then
            sTemp = System.IO.Path.GetTempFileName()
        Else
            ' Only the generated name is reused. The .tmp file that GetTempFileName just created
            ' is deleted, so nothing exists yet at the path in sFolder.
            Dim sSysTemp As String = System.IO.Path.GetTempFileName
            sTemp = System.IO.Path.Combine(sFolder, System.IO.Path.GetFileName(sSysTemp))
            Try
                System.IO.File.Delete(sSysTemp)
            Catch ex As Exception
            End Try
        End If
        If sSuffix = "" Then
            Return sTemp
        End If
        Try
            If System.IO.File.Exists(sTemp) Then System.IO.File.Delete(sTemp)
        Catch ex As Exception
        End Try
        ' Drops the last three characters ("tmp") and appends sSuffix, so the suffix must be
        ' passed without a dot.
        Return Left(Trim(sTemp), Len(Trim(sTemp)) - 3) & sSuffix
    End Function
    ''' <summary>
    ''' Names a sibling of sFilename with "-dptemp" before the extension, appending "-1" while that
    ''' name exists. "a.jpg" gives "a-dptemp.jpg", then "a-dptemp-1.jpg", then "a-dptemp-1-1.jpg".
    ''' No file is created. The result is "" if the path functions throw.
    ''' </summary>
    Public Function dpLocalTempFile(ByVal sFilename As String) As String
        Dim sDir As String
        Dim sExt As String
        Dim sNoExt As String
        sDir = System.IO.Path.GetDirectoryName(sFilename)
        sExt = System.IO.Path.GetExtension(sFilename)
        sNoExt = System.IO.Path.GetFileNameWithoutExtension(sFilename)
        Try
            Dim sResult As String
            sResult = System.IO.Path.Combine(sDir, sNoExt & "-dptemp" & sExt)
            While System.IO.File.Exists(sResult)
                sResult = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(sResult), System.IO.Path.GetFileNameWithoutExtension(sResult) & "-1" & sExt)
            End While
            Return sResult
        Catch ex As Exception
            dpEx(ex, "Unable to create local temp file", False)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Converts the LQPreview setting, stored as text, by comparing it with "True". Every other
    ''' value, including empty, gives False.
    ''' </summary>
    Public Function dpLQPreview() As Boolean
        If dpSettings_Renamed.LQPreview = "True" Then
            dpLQPreview = True
        Else
            dpLQPreview = False
        End If
    End Function
    ''' <summary>
    ''' Checks whether the path ends with either of the two per-folder info file names, dpinfo.txt
    ''' or dirinfo.txt, ignoring case.
    ''' </summary>
    Public Function dpIsInfoFile(ByRef sFilePath As String) As Boolean
        If LCase(Right(sFilePath, Len("dpinfo.txt"))) = LCase("dpinfo.txt") Then
            Return True
        ElseIf LCase(Right(sFilePath, Len("dirinfo.txt"))) = LCase("dirinfo.txt") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Tries "&lt;prefix&gt;-1.&lt;ext&gt;", "&lt;prefix&gt;-2.&lt;ext&gt;" and so on up to 9999 in
    ''' sDir, and stops at the first name that does not exist. The prefix comes from dpGetFilePrefix
    ''' (up to the first dot) and the extension from dpExt (lower-cased), so "SHOT.JPG" with
    ''' "SHOT-1.jpg" present gives "SHOT-2.jpg".
    ''' </summary>
    Public Function dpMakeName(ByVal sDir As String, ByVal sFile As String) As String
        'Return a name that can be copied into the passed directory base on teh original filename.
        Dim sResult As String = ""
        Dim lVarSeq As Integer
        For lVarSeq = 1 To 9999
            sResult = System.IO.Path.Combine(sDir, dpGetFilePrefix(sFile) & "-" & Format(lVarSeq, "") & "." & dpExt(sFile))
            If System.IO.File.Exists(sResult) Then
            Else
                Exit For
            End If
        Next lVarSeq
        If sResult = "" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Unable to find a unique name for file: " & sFile & " in folder: " & sDir & ".", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Reads Prefix and SequenceNumber from the [Filing] section of dpinfo.txt in sDir through
    ''' iniKeyGet, falling back to the passed defaults when the file is absent. The ByRef parameters
    ''' receive new StringBuilders rather than having text appended to the caller's builders. The
    ''' prefix is trimmed and the number is not. Exceptions are caught silently.
    ''' </summary>
    Public Sub dpGetFilingInfo(ByVal sDir As String, ByRef sPrefix As System.Text.StringBuilder, ByVal sDefPrefix As String, ByRef sNumber As System.Text.StringBuilder, ByVal sDefNumber As String)
        'Get the filing info respecting the other columns
        Dim sFullPath As String
        Dim eE As Exception
        Try
            sFullPath = System.IO.Path.Combine(sDir, "dpinfo.txt")
            If System.IO.File.Exists(sFullPath) Then
                sPrefix = New System.Text.StringBuilder(Trim(iniKeyGet(sFullPath, "Filing", "Prefix", sDefPrefix)))
                sNumber = New System.Text.StringBuilder(iniKeyGet(sFullPath, "Filing", "SequenceNumber", sDefNumber))
            Else
                sPrefix = New System.Text.StringBuilder(sDefPrefix)
                sNumber = New System.Text.StringBuilder(sDefNumber)
            End If
        Catch ex As Exception
            eE = ex
        End Try
    End Sub
    ''' <summary>
    ''' Writes only the non-empty values into the [Filing] section of dpinfo.txt. It then sets the
    ''' file's attributes to Hidden alone, replacing any others such as ReadOnly. Any exception,
    ''' including a missing file when both values were empty, is caught silently.
    ''' </summary>
    Friend Sub dpSetFilingInfo(ByVal sDir As String, ByVal sPrefix As String, ByVal sNumber As String)
        Dim sFullPath As String
        Dim eE As Exception
        Dim fFileInfo As System.IO.FileInfo
        Try
            sFullPath = System.IO.Path.Combine(sDir, "dpinfo.txt")
            If sPrefix <> "" Then
                iniKeySet(sFullPath, "Filing", "Prefix", sPrefix)
            End If
            If sNumber <> "" Then
                iniKeySet(sFullPath, "Filing", "SequenceNumber", sNumber)
            End If
            fFileInfo = New System.IO.FileInfo(sFullPath)
            fFileInfo.Attributes = IO.FileAttributes.Hidden
        Catch ex As Exception
            eE = ex
        End Try
    End Sub

    ''' <summary>
    ''' Expects the EXIF layout "YYYY:MM:DD hh:mm:ss": characters 1-10 hold the date and 12-19 the
    ''' time. The date's colons become dashes, and CDate parses "&lt;time&gt; &lt;date&gt;" with the
    ''' time first. Empty input, or anything CDate rejects, jumps to L0 and returns Now().
    ''' </summary>
    Public Function dpMakeDate(ByRef sDateTime As String) As Date
        'Takes a date and time string and makes it into a date in US format.
        Dim sDate, sTime As String
        On Error GoTo L0
        If sDateTime Is Nothing OrElse sDateTime = "" Then Return Now()
        sDate = Mid(sDateTime, 1, 10)
        sTime = Mid(sDateTime, 12, 8)
        Dim sTemp As String
        sTemp = Replace(sDate, ":", "-")
        Dim sCombo As String = sTime & " " & sTemp
        Return CDate(sCombo)
L0:
        Return Now()
    End Function
    ''' <summary>
    ''' Rebuilds IPTC Creation_Date "CCYYMMDD" as "MM-DD-CCYY". When Creation_Time is set, its first
    ''' six digits are appended as "hh:mm:ss", and the text is parsed with CDate. Any failure,
    ''' including an offset part that does not parse, returns Now().
    ''' </summary>
    Public Function dpMakeDateFromIPTC(ByRef eStruct As ImageMetaData) As Date
        Try
            Dim sTempDate As String = Mid(eStruct.IPTC.Creation_Date, 5, 2) & "-" & Mid(eStruct.IPTC.Creation_Date, 7, 2) & "-" & Mid(eStruct.IPTC.Creation_Date, 1, 4)
            If eStruct.IPTC.Creation_Time IsNot Nothing AndAlso eStruct.IPTC.Creation_Time <> "" Then sTempDate &= " " & Mid(eStruct.IPTC.Creation_Time, 1, 2) & ":" & Mid(eStruct.IPTC.Creation_Time, 3, 2) & ":" & Mid(eStruct.IPTC.Creation_Time, 5, 2)
            Dim oTime As Date
            Dim oReturn As Date = CDate(sTempDate)
            ' A "-" at character 7 marks a zone offset "hhmm" in characters 8-11. Parsed as a time
            ' of day, its OADate is a fraction of a day, so subtracting it moves the result back
            ' by that offset; "143000-0500" gives 09:30:00. Any other character at position 7
            ' takes the next branch, which adds the offset instead.
            If eStruct.IPTC.Creation_Time IsNot Nothing AndAlso eStruct.IPTC.Creation_Time <> "" AndAlso Mid(eStruct.IPTC.Creation_Time, 7, 1) = "-" Then
                Dim tOADate As Double = oReturn.ToOADate
                oTime = CType(Mid(eStruct.IPTC.Creation_Time, 8, 2) & ":" & Mid(eStruct.IPTC.Creation_Time, 10, 2), Date)
                oReturn = Date.FromOADate(tOADate - oTime.ToOADate)
            ElseIf eStruct.IPTC.Creation_Time IsNot Nothing AndAlso eStruct.IPTC.Creation_Time <> "" Then
                Dim tOADate As Double = oReturn.ToOADate
                oTime = CType(Mid(eStruct.IPTC.Creation_Time, 8, 2) & ":" & Mid(eStruct.IPTC.Creation_Time, 10, 2), Date)
                oReturn = Date.FromOADate(tOADate + oTime.ToOADate)
            Else
                oReturn = Date.FromOADate(oReturn.ToOADate)
            End If
            Return oReturn
        Catch ex As Exception
            Return Now()
        End Try
    End Function

    ''' <summary>
    ''' Reads the saved text for sSection/sKey under SPLicense.RegName and selects the first item
    ''' whose text equals it exactly. Nothing changes when no value is saved or no item matches.
    ''' </summary>
    Public Sub dpRestoreList(ByRef oList As System.Windows.Forms.ListBox, ByRef sSection As String, ByRef sKey As String)
        Dim sTemp As String
        sTemp = GetSetting(SPLicense.RegName, sSection, sKey, "")
        If sTemp = "" Then Exit Sub
        Dim i As Integer
        For i = 0 To oList.Items.Count - 1
            If CStr(oList.Items(i)) = sTemp Then
                oList.SelectedIndex = i
                Exit For
            End If
        Next i
    End Sub
    ''' <summary>
    ''' ComboBox overload with the same lookup and first-match selection as the ListBox version.
    ''' </summary>
    Public Sub dpRestoreList(ByRef oList As System.Windows.Forms.ComboBox, ByRef sSection As String, ByRef sKey As String)
        Dim sTemp As String
        sTemp = GetSetting(SPLicense.RegName, sSection, sKey, "")
        If sTemp = "" Then Exit Sub
        Dim i As Integer
        For i = 0 To oList.Items.Count - 1
            If CStr(oList.Items(i)) = sTemp Then
                oList.SelectedIndex = i
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Compares the trimmed text of every item with the trimmed term; the loop does not stop, so
    ''' the last match wins. If nothing matches, the untrimmed term is appended and its new index
    ''' returned. With items {"a","b"}, " b " returns 1, and "c" is appended at index 2.
    ''' </summary>
    Function dpAddUniqueItem(ByVal sTerm As String, ByRef cmbBox As System.Windows.Forms.ListBox) As Integer
        Dim lWhere As Integer
        Dim i As Integer
        lWhere = -1
        If cmbBox.Items.Count > 0 Then
            For i = 0 To cmbBox.Items.Count - 1
                If Trim(GetItemString(cmbBox, i)) = Trim(sTerm) Then
                    lWhere = i
                End If
            Next i
        End If
        If lWhere = -1 Then
            lWhere = cmbBox.Items.Count
            cmbBox.Items.Insert(lWhere, sTerm)
        End If
        Return lWhere
    End Function

    ''' <summary>
    ''' ComboBox overload with the same trimmed search and append-at-end behaviour as the ListBox
    ''' version.
    ''' </summary>
    Function dpAddUniqueItem(ByVal sTerm As String, ByRef cmbBox As System.Windows.Forms.ComboBox) As Integer
        Dim lWhere As Integer
        Dim i As Integer
        lWhere = -1
        If cmbBox.Items.Count > 0 Then
            For i = 0 To cmbBox.Items.Count - 1
                If Trim(GetItemString(cmbBox, i)) = Trim(sTerm) Then
                    lWhere = i
                End If
            Next i
        End If
        If lWhere = -1 Then
            lWhere = cmbBox.Items.Count
            cmbBox.Items.Insert(lWhere, sTerm)
        End If
        Return lWhere
    End Function
    ''' <summary>
    ''' Shows sMsg in a message box only when dpIsDJC is true; otherwise it does nothing.
    ''' </summary>
    Public Sub djcPrint(ByRef sMsg As String)
        If dpIsDJC() Then DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, "djcPrint", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' True when the licensed user name equals one fixed text or contains a fixed substring. If
    ''' reading the name throws, the error is logged and the function returns the Boolean default,
    ''' False.
    ''' </summary>
    Friend Function IsLiberty() As Boolean
        Try
            If SPLicense.UserName = "VARDEN BETA TEST LICENSE" Then Return True
            If InStr(SPLicense.UserName, "Varden") > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            dpEx(ex, "Error checking for Liberty support.", False)
        End Try
    End Function

    ''' <summary>
    ''' Compares SPLicense.UserName with two fixed names. The result gates the message boxes in
    ''' djcPrint, dpDebugError, dpPanic and dpError, and makes dpLog write every line.
    ''' </summary>
    Public Function dpIsDJC() As Boolean
        If SPLicense.UserName = "Robin K. Example" OrElse SPLicense.UserName = "Robin Example" Then Return True
        Return False
    End Function
    ''' <summary>
    ''' True when dpIsMoose is true or the user name equals one fixed name.
    ''' </summary>
    Public Function dpIsTEST() As Boolean
        If dpIsMoose() Then Return True
        Select Case SPLicense.UserName

            Case "Robin K. Example"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Shows sMsg only when the licensed user name contains a fixed substring.
    ''' </summary>
    Public Sub moosePrint(ByRef sMsg As String)
        If InStr(SPLicense.UserName, "Lark T") > 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, "moosePrint", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' An empty name reuses the last applied skin and returns False if there is none. "XP",
    ''' "Office2003" and "Flat" map to built-in DevExpress looks. Any other name goes to
    ''' SetSkinStyle on the main form and, when it is open, the preview window. On success the name
    ''' is saved under Settings/Skin, remembered, and FixLAF runs. An exception is logged and the
    ''' function returns False.
    ''' </summary>
    Public Function SetSkin(Optional ByVal SkinName As String = "") As Boolean
        If SkinName Is Nothing OrElse SkinName = "" Then
            SkinName = mvar_SkinName
        End If
        If SkinName Is Nothing OrElse SkinName = "" Then
            Return False
        End If
        Try
            Select Case SkinName
                Case "XP"
                    fMain.lafDefault.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                    fMain.lafDefault.LookAndFeel.SetWindowsXPStyle()
                    fMain.lafDefault.LookAndFeel.UseWindowsXPTheme = True
                Case "Office2003"
                    fMain.lafDefault.LookAndFeel.SetOffice2003Style()
                Case "Flat"
                    fMain.lafDefault.LookAndFeel.SetFlatStyle()
                Case Else
                    If fMain Is Nothing Then
                    Else
                        fMain.lafDefault.LookAndFeel.SetSkinStyle(SkinName)
                    End If
                    If fMain.fImagePreview IsNot Nothing Then fMain.fImagePreview.LookAndFeel.SetSkinStyle(SkinName)
            End Select
            SaveSetting(SPLicense.RegName, "Settings", "Skin", SkinName)
            mvar_SkinName = SkinName
            fMain.FixLAF()
            Return True
        Catch ex As Exception
            dpEx(ex, "Unable to set skin to: " & SkinName, False)
        End Try
    End Function

    ''' <summary>
    ''' True when the user name contains a fixed substring or dpIsDJC is true. dpLog writes every
    ''' line while this holds.
    ''' </summary>
    Public Function dpIsMoose() As Boolean
        If InStr(SPLicense.UserName, "Lark T") > 0 OrElse dpIsDJC() Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Equality ignoring case and surrounding spaces, so " Abc" matches "abc ".
    ''' </summary>
    Public Function dpMatchString(ByRef s1 As String, ByRef s2 As String) As Boolean
        If LCase(Trim(s1)) = LCase(Trim(s2)) Then
            dpMatchString = True
        Else
            dpMatchString = False
        End If
    End Function

    ''' <summary>
    ''' Reads the pixel at the rounded X and Y from the displayed image and posts "R: nnn G: nnn B:
    ''' nnn" to the status bar through backSetStatus; each channel is padded to three digits. It
    ''' returns quietly when there is no viewer or no image, or when dpImaging.IsValid rejects the
    ''' image. Errors are logged without a dialog.
    ''' </summary>
    Public Sub dpEyeDropper(ByVal tPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer, _
            ByVal X As Single, ByVal Y As Single)
        Dim pColor As System.Drawing.Color
        Dim sTmp, sTmp2 As String
        pColor = New System.Drawing.Color
        Try
            If tPreview Is Nothing OrElse tPreview.Image Is Nothing Then
                Exit Sub
            ElseIf dpImaging.IsValid(tPreview.Image) Then
            Else
                Exit Sub
            End If
            pColor = tPreview.Image.GetPixelColor(CInt(X), CInt(Y))
            sTmp = ""
            sTmp2 = ""
            backSetStatus(sTmp, sTmp2, "R: " & Format(pColor.R, "000") & " G: " & Format(pColor.G, "000") & " B: " & Format(pColor.B, "000"), False, False)
        Catch ex As Exception
            dpEx(ex, "Error getting pixel color", False)
        End Try
    End Sub
    Public Function dpUseIndexer() As Boolean
        Return False
    End Function
    Public Function dpOSSort(ByRef bDesired As Boolean) As Boolean
        Return bDesired
    End Function
    ''' <summary>
    ''' dpGetUserInfo fills every field of this structure except sAddress2 and sCopyright.
    ''' </summary>
    Public Structure userInfo
        Public sUserName As String
        Public sBusinessName As String
        Public sAddress1 As String
        Public sAddress2 As String
        Public sCity As String
        Public sState As String
        Public sZip As String
        Public sCopyright As String
        Public sURL As String
        Public sTel As String
        Public sEmail As String
    End Structure
    ''' <summary>
    ''' Loads each field from the Options registry section. The name defaults to the licensed user
    ''' name, and the other fields default to prompt text. The Integer result is never set, so
    ''' callers receive 0.
    ''' </summary>
    Public Function dpGetUserInfo(ByRef tInfo As userInfo) As Integer
        ' This is a stub function which will be used soon to add features to support
        ' embedding of information about users, hash keys, usage files, etc.


        tInfo.sUserName = GetSetting(SPLicense.RegName, "Options", "user_info_name", SPLicense.UserName)
        tInfo.sBusinessName = GetSetting(SPLicense.RegName, "Options", "business_name", "enter your Business in options")
        tInfo.sAddress1 = GetSetting(SPLicense.RegName, "Options", "street_address", "enter your address in options")
        tInfo.sCity = GetSetting(SPLicense.RegName, "Options", "city", "<enter your city in options>")
        tInfo.sState = GetSetting(SPLicense.RegName, "Options", "state", "<enter your state in Options>")
        tInfo.sZip = GetSetting(SPLicense.RegName, "Options", "zipcode", "<enter your zip in Options>")
        tInfo.sTel = GetSetting(SPLicense.RegName, "Options", "creator_work_tel", "<enter your telephone number in Options>")
        tInfo.sURL = GetSetting(SPLicense.RegName, "Options", "creator_work_url", "<enter your web site in Options>")
        tInfo.sEmail = GetSetting(SPLicense.RegName, "Options", "creator_work_email", "<enter your email in Options>")
    End Function
    Public Function dpHasBackground() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Central exception sink. A ThreadAbortException, direct or inner, gets one log line and
    ''' nothing more. Anything else writes the message, stack, source and inner-exception details,
    ''' all with bForce so they always reach the log. A dialog appears only when bDisplay is set,
    ''' and it shows the inner message when there is one. An outer Try swallows any failure inside,
    ''' so the handler does not throw back into its caller.
    ''' </summary>
    Public Sub dpEx(ByVal ex As Exception, ByVal sModule As String, Optional ByVal bDisplay As Boolean = True)
        ' Exception handler
        Try
            If TypeOf (ex) Is System.Threading.ThreadAbortException Then
                dpLog("Thread aborted: " & ex.Message, "", True)
                Exit Sub
            End If
            If ex.InnerException IsNot Nothing AndAlso TypeOf (ex.InnerException) Is System.Threading.ThreadAbortException Then
                dpLog("Thread aborted (innter): " & ex.Message, "", True)
                Exit Sub
            End If
            dpLog("****** Error: " & sModule & " with explanation: " & ex.Message, "", True)
            Try
                If ex.StackTrace IsNot Nothing Then
                    dpLog("****** Stack: ", ex.StackTrace.ToString, True)
                Else
                    dpLog("****** No Stack Trace", "", True)
                End If
            Catch ex2 As Exception
            End Try
            Try
                If ex.Source IsNot Nothing Then
                    dpLog("****** Source: ", ex.Source.ToString, True)
                Else
                    dpLog("****** No Source", "", True)
                End If
            Catch ex2 As Exception
                dpLog("****** No Source", "", True)
            End Try
            Try
                If ex.InnerException IsNot Nothing Then
                    dpLog("====== Inner: " & ex.InnerException.Message, "", True)
                    If ex.InnerException.StackTrace IsNot Nothing Then dpLog("====== Stack: " & ex.InnerException.StackTrace.ToString, "", True)
                    If ex.InnerException.Source IsNot Nothing Then dpLog("====== Source: " & ex.InnerException.Source.ToString, "", True)
                End If
            Catch ex2 As Exception
            End Try

            ' Messages starting with "Thread" are only logged, never shown.
            If bDisplay AndAlso Not (ex.Message Is Nothing) AndAlso Left(ex.Message, 6) <> "Thread" Then
                If ex.InnerException Is Nothing Then
                    MessageBox.Show("Error: " & sModule & " with explanation: " & ex.Message, "A DigitalPro Error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf ex.InnerException IsNot Nothing Then
                    MessageBox.Show("Error: " & sModule & " with explanation: " & ex.InnerException.Message, "A DigitalPro Error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch ex2 As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Case-insensitive key, so "C:\A" and "c:\a" give the same value. Distinct paths can share a
    ''' hash, so equal keys don't prove equal paths.
    ''' </summary>
    Public Function dpPathKey(ByVal sPath As String) As Integer
        Dim sLower As String = LCase(sPath)
        Return sLower.GetHashCode
    End Function
    ''' <summary>
    ''' Writes one log line and sets up the log file on its first call. Setup, under LOGLOCK, uses
    ''' sWorkingDir when that folder exists and otherwise the startup folder, truncates dpevent.log
    ''' there, and wraps the writer in a synchronized TextWriter. After setup only the filtered
    ''' WriteLine runs.
    ''' </summary>
    Public Sub dpLog(ByVal sKey As String, Optional ByVal sValue As String = "", Optional ByVal bForce As Boolean = False)
        ' Static locals persist across calls, so the writer opened on the first call is reused for
        ' the life of the process.
        Static sWorkingDir As String
        Static oFile As StreamWriter
        Static oSyncFile As TextWriter
        Static lInsideMe As Int32 = 0
        Try
            ' Non-blocking re-entry guard. If another dpLog call is active on any thread, this
            ' call returns at once without writing. It also breaks the dpLog to dpEx to dpLog loop
            ' when logging itself fails.
            If Interlocked.CompareExchange(lInsideMe, 1, 0) = 1 Then Exit Sub
            SyncLock LOGLOCK
                Try
                    If Not sInit Then
                        If dpSettings_Renamed.sWorkingDir IsNot Nothing AndAlso Directory.Exists(dpSettings_Renamed.sWorkingDir) Then
                            sWorkingDir = dpSettings_Renamed.sWorkingDir
                        Else
                            sWorkingDir = Application.StartupPath
                        End If
                        Try
                            ' This should close any existing dpEvents.
                            oFile = New StreamWriter(System.IO.Path.Combine(sWorkingDir, "dpevent.log"), False)
                            oFile.Write("BEGIN LOG FILE")
                            oFile.Flush()
                            oFile.AutoFlush = True
                        Catch ex As Exception
                            DevExpress.XtraEditors.XtraMessageBox.Show("Error in error logging routine. This usually means that there are two copies of DigitalPro running. Try rebooting and re-starting just one copy. Error: " & ex.ToString)
                            Dim dResult As Windows.Forms.DialogResult
                            ' Answering No ends the process with End. Yes opens a fresh ".log"
                            ' temp file in the same folder through dpTempFile.
                            dResult = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to continue with a second instance of: " & Application.ProductName & "?", "Second Copy of DigitalPro?", MessageBoxButtons.YesNo)
                            If dResult = Windows.Forms.DialogResult.No Then
                                End
                            Else
                                oFile = New StreamWriter(dpTempFile("log", sWorkingDir))
                                oFile.AutoFlush = True
                            End If
                        End Try
                        If oFile Is Nothing Then
                            DevExpress.XtraEditors.XtraMessageBox.Show("Unable to establish log file in folder: " & sWorkingDir)
                        End If
                        Try
                            ' TextWriter.Synchronized wraps the writer so each WriteLine is
                            ' serialized across threads.
                            oSyncFile = TextWriter.Synchronized(oFile)
                        Catch ex As Exception
                            DevExpress.XtraEditors.XtraMessageBox.Show("Failed to sync log: " & ex.Message)
                        End Try
                        ' Set whatever the outcome above, so setup is attempted once per process.
                        sInit = True
                        oSyncFile.WriteLine("Beginning log at: " & Now().ToString & " of DigitalPro Version: " & CStr((FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart)) & "." & CStr((FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart)) & "." & CStr((FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart)) & "." & CStr((FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FilePrivatePart)))
                    End If
                    ' Lines are kept only for the users recognised by dpIsDJC or dpIsMoose, when
                    ' resCode.bTraceMode is on, or when the caller passes bForce. Each line starts
                    ' with dpSeconds to three decimals and the thread's Name, which is empty for
                    ' an unnamed thread.
                    If dpIsDJC() OrElse dpIsMoose() OrElse resCode.bTraceMode OrElse bForce Then
                        Try
                            oSyncFile.WriteLine(Format(dpSeconds(), "##0,000.000") & "s, ID: " & Thread.CurrentThread.Name & " :: " & sKey & " :: " & sValue)
                        Catch ex As Exception
                            DevExpress.XtraEditors.XtraMessageBox.Show("Failed to write log text: " & sValue)
                        End Try
                    End If
                Catch e As Exception
                End Try
            End SyncLock
        Catch ex As Exception
            dpEx(ex, "Failed in DPLOG", False)
        Finally
            Interlocked.Exchange(lInsideMe, 0)
        End Try
    End Sub

    Public Sub dpUpgrade(ByVal sText As String)
        DevExpress.XtraEditors.XtraMessageBox.Show(sText)
    End Sub
    ''' <summary>
    ''' Packs the colour with alpha 0, giving 0x00RRGGBB; (255, 128, 0) gives 0x00FF8000, which is
    ''' 16744448. With alpha 0, ToArgb is never negative, so the UInt32 conversion succeeds. A
    ''' component outside 0-255 makes FromArgb throw.
    ''' </summary>
    Public Function dpColor(ByVal iRed As Short, ByVal iGreen As Short, ByVal iBlue As Short) As UInteger
        Return System.Convert.ToUInt32(System.Drawing.Color.FromArgb(0, iRed, iGreen, iBlue).ToArgb)
    End Function
    ''' <summary>
    ''' Creates the whole path, including missing parent folders. It returns True when the folder
    ''' already exists or was created, and False after showing an error when creation fails.
    ''' </summary>
    Public Function dpMkDir(ByVal sPath As String) As Boolean
        If Not System.IO.Directory.Exists(sPath) Then
            Try
                System.IO.Directory.CreateDirectory(sPath)
                Return True
            Catch ex As Exception
                dpEx(ex, "Can not create entire path: " & sPath & ". Perhaps the volume is not mounted?")
                Return False
            End Try
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Shows the current thread's Name with the text, only when dpIsDJC is true.
    ''' </summary>
    Public Sub dpPanic(ByVal s As String)
        If dpIsDJC() Then DevExpress.XtraEditors.XtraMessageBox.Show("Panic on thread: " & System.Threading.Thread.CurrentThread.Name & " text: " & s)
    End Sub
    ''' <summary>
    ''' Compares the last three characters of FileInfo.Extension, which includes the dot, with
    ''' sExtension, ignoring case. ".jpeg" yields "peg", so sExtension must be a three-letter
    ''' extension given without its dot.
    ''' </summary>
    Public Function dpIsExt(ByVal sFilename As String, ByVal sExtension As String) As Boolean
        Dim oInfo As System.IO.FileInfo = New System.IO.FileInfo(sFilename)
        If LCase(Right(oInfo.Extension, 3)) = LCase(sExtension) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Lower-cased extension without its dot, so "A.JPG" gives "jpg". A name with no extension
    ''' gives "", and so does a failure, which is also logged with a dialog.
    ''' </summary>
    Public Function dpExt(ByVal sFilename As String) As String
        Try
            Dim sRaw As String
            sRaw = System.IO.Path.GetExtension(sFilename)
            If sRaw <> "" Then
                sRaw = Replace(sRaw, ".", "")
            End If
            Return LCase(sRaw)
        Catch ex As Exception
            dpEx(ex, "Getting file extension for: " & sFilename)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Deletes a preview file. Files over 6,000,000 bytes are deleted only after the user confirms.
    ''' Returns True when the file was deleted or did not exist, and False when the delete was
    ''' refused, declined or failed. Finally clears PreviewInUse on every path through the Try.
    ''' </summary>
    Public Function dpSafeDelete(ByVal sPreviewPath As String) As Boolean
        If System.IO.File.Exists(sPreviewPath) Then
            ' PreviewInUse holds the path currently being deleted, so a call for the same path
            ' during that delete returns False instead of deleting it twice.
            If PreviewInUse = sPreviewPath Then Return False
            Try
                PreviewInUse = sPreviewPath
                Dim oInfo As New System.IO.FileInfo(sPreviewPath)
                If oInfo.Length > 6000000 Then
                    Dim dResult As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show("Image preview: " & sPreviewPath & " is over 6,000,000 bytes. If this is really a preview you want deleted, please press yes.", "Delete Preview?", MessageBoxButtons.YesNo)
                    If dResult = DialogResult.Yes Then
                        oInfo.Delete()
                        Return True
                    Else
                        Return False
                    End If
                Else
                    oInfo.Delete()
                    Return True
                End If
            Catch ex As Exception
                dpEx(ex, "Unable to safely delete preview: " & sPreviewPath, False)
                Return False
            Finally
                PreviewInUse = ""
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Searches the captions of the list's current item links. If none equals sFolder exactly,
    ''' sFolder is added to the Strings collection.
    ''' </summary>
    Public Sub dpUniqueAdd(ByVal cList As DevExpress.XtraBars.BarListItem, ByVal sFolder As String)

        Dim bFound As Boolean
        Dim lCount As Integer
        For lCount = 0 To cList.ItemLinks.Count - 1
            If cList.ItemLinks(lCount).Caption = sFolder Then
                bFound = True
                Exit For
            End If
        Next lCount
        If Not bFound Then
            cList.Strings.Add(sFolder)
        End If
    End Sub
    ''' <summary>
    ''' Per-user layout file: the licensed name with dots replaced by underscores, plus ".layout".
    ''' "A.B" gives "A_B.layout", and an empty name gives "User Default.layout".
    ''' </summary>
    Function dpUserLayoutName() As String
        If Not SPLicense.UserName = "" Then
            dpUserLayoutName = Replace(SPLicense.UserName, ".", "_") & ".layout"
        Else
            dpUserLayoutName = "User Default" & ".layout"
        End If
    End Function
    ''' <summary>
    ''' Chooses by primary-screen height, inside a "layouts" folder under the working directory: up
    ''' to 750 picks the 800x600 file, 751-1100 the 1024x768 file, and anything taller the 1600x1200
    ''' file. A 1050-pixel-tall screen gets the 1024x768 layout. The file's existence is not
    ''' checked.
    ''' </summary>
    Function dpDefaultLayout() As String
        Dim sPath As String
        sPath = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")
        Dim lHeight As Integer
        lHeight = Screen.PrimaryScreen.Bounds.Height
        If (lHeight >= 0 AndAlso lHeight <= 750) Then
            sPath = System.IO.Path.Combine(sPath, DP_DEFAULT_LAYOUT_FILE_600)
        ElseIf (lHeight >= 751 AndAlso lHeight <= 1100) Then
            sPath = System.IO.Path.Combine(sPath, DP_DEFAULT_LAYOUT_FILE_768)
        Else
            sPath = System.IO.Path.Combine(sPath, DP_DEFAULT_LAYOUT_FILE_1200)
        End If
        Return sPath

    End Function
    ''' <summary>
    ''' Turns every dot into "+" and appends "." plus the suffix, so the original extension stays
    ''' visible: "img.01.jpg" with "xmp" gives "img+01+jpg.xmp".
    ''' </summary>
    Public Function dpSafeName(ByVal sOriginal As String, ByVal sSuffix As String) As String
        Dim sTemp As String
        sTemp = Replace(sOriginal, ".", "+", 1, Len(sOriginal), Microsoft.VisualBasic.CompareMethod.Text)

        Return sTemp & "." & sSuffix
    End Function

    ''' <summary>
    ''' Higher and Maximum set previews to three quarters of the primary screen, capped at
    ''' 1600x1200, and slideshows to the full screen, capped at 2000x1300. Normal uses two thirds,
    ''' capped at 1280x960, and caps slideshows at 1600x1200. On a 1920x1080 screen, Normal gives a
    ''' 1280x720 preview and a 1600x1080 slideshow, and Higher gives 1440x810 and 1920x1080. Integer
    ''' division drops fractions.
    ''' </summary>
    Public Sub dpSetPreviewSizes()
        ' Make the preview size approx 1/2 of the dimensions of the screen.
        ' and % of height approaching 1600x1200 at the max.
        ' Making bigger capture probably requires changing to using a workspace viewer for the preview.
        Select Case dpSettings_Renamed.ImageDisplayQuality
            Case dpImageQuality.Higher, dpImageQuality.Maximum
                dpSettings_Renamed.iPreviewWidth = Math.Min(1600, Screen.PrimaryScreen.Bounds.Width * 3 \ 4)
                dpSettings_Renamed.iPreviewHeight = Math.Min(1200, Screen.PrimaryScreen.Bounds.Height * 3 \ 4)
                dpSettings_Renamed.iSlideshowWidth = Math.Min(2000, Screen.PrimaryScreen.Bounds.Width)
                dpSettings_Renamed.iSlideshowHeight = Math.Min(1300, Screen.PrimaryScreen.Bounds.Height)
            Case dpImageQuality.Normal
                dpSettings_Renamed.iPreviewWidth = Math.Min(1280, Screen.PrimaryScreen.Bounds.Width * 2 \ 3)
                dpSettings_Renamed.iPreviewHeight = Math.Min(960, Screen.PrimaryScreen.Bounds.Height * 2 \ 3)
                dpSettings_Renamed.iSlideshowWidth = Math.Min(1600, Screen.PrimaryScreen.Bounds.Width)
                dpSettings_Renamed.iSlideshowHeight = Math.Min(1200, Screen.PrimaryScreen.Bounds.Height)
        End Select

    End Sub

    'The following sub routines set the cursor back and forth between two states a waiting symbol which can take a while
    'to work (resouce hung) and a ready state. The wait state should be used while the program is engaged in remote or
    'long stablishment transfer. the ready state should be returned to as soon as possible. The two seperate subs disengage the
    'user related mouse action with the system action
    Public Sub dpCursorWait()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Sub dpCursorNormal()
        Cursor.Current = Cursors.Default
    End Sub


    ' CORE FILE TYPES

    Function dpIsJPG(ByVal sFileName As String) As Boolean
        ' Checks the last three letters of the lower-cased extension from dpExt. ".JPG" and ".jpg"
        ' match; ".jpeg", which ends in "peg", does not.
        If LCase(Right(dpExt(sFileName), 3)) = "jpg" Then
            dpIsJPG = True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "tif" Then
            dpIsJPG = False
        Else
            dpIsJPG = False
        End If
    End Function
    Function dpIsNEF(ByVal sFileName As String) As Boolean
        ' Same three-letter test as dpIsJPG, matching only an extension ending in "nef".
        If LCase(Right(dpExt(sFileName), 3)) = "nef" Then
            Return True
        ElseIf LCase(Right(dpExt(sFileName), 3)) = "crw" Then
            Return False
        Else
            Return False
        End If
    End Function
    Function dpIsTIFF(ByVal sFileName As String) As Boolean
        ' Same three-letter test, matching "tif". ".tiff" ends in "iff" and does not match.
        If LCase(Right(dpExt(sFileName), 3)) = "tif" Then
            dpIsTIFF = True
        Else
            dpIsTIFF = False
        End If
    End Function

    ''' <summary>
    ''' Reads each Display/InfoIcon_* registry value through dpCheckToBool into the settings passed
    ''' ByRef. Every icon defaults to checked except Log, which defaults to unchecked.
    ''' </summary>
    Public Sub dpLoadGlyphPref(ByRef oSettings As dpSettings)
        oSettings.bGlyphEXIF = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_EXIF", "Checked"))
        oSettings.bGlyphIPTC = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_IPTC", "Checked"))
        oSettings.bGlyphGPS = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_GPS", "Checked"))
        oSettings.bGlyphLog = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_Log", "UnChecked"))
        oSettings.bGlyphTone = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_Tone", "Checked"))
        oSettings.bGlyphFlash = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_Flash", "Checked"))
        oSettings.bGlyphEComp = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_EComp", "Checked"))
        oSettings.bGlyphAudio = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_Audio", "Checked"))
        oSettings.bGlyphRaw = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_Raw", "Checked"))
        oSettings.bGlyphXMP = dpCheckToBool(GetSetting(SPLicense.RegName, "Display", "InfoIcon_XMP", "Checked"))

    End Sub

    ''' <summary>
    ''' Only the exact texts "Checked", "1" and "True" count as true. Anything else, such as
    ''' "UnChecked", "0" or empty, is False.
    ''' </summary>
    Public Function dpCheckToBool(ByVal sTmp As String) As Boolean
        If sTmp = "Checked" OrElse sTmp = "1" OrElse sTmp = "True" Then Return True
        Return False
    End Function
    Public Sub dpLegalComment(ByVal i As Integer)

        'Gericault les chevaux de la Marie de Medicis s 11-55 normal 6 or 2 minutes 3 minutes for color  1901-1905
    End Sub

    ''' <summary>
    ''' Restores a control from the Defaults registry section. The key is "&lt;form
    ''' name&gt;_&lt;control name&gt;_Checked" or "_Text", the same key SetDefault writes; form
    ''' fLoad with chkExpress reads "fLoad_chkExpress_Checked". Check boxes default to "False" when
    ''' sDefault is empty, and the text becomes a Boolean by implicit conversion. The control must
    ''' already sit on its form, since the key uses TopLevelControl.Name. Other control types are
    ''' left unchanged.
    ''' </summary>
    Public Sub GetDefault(ByVal tControl As Object, Optional ByVal sDefault As String = "")
        If TypeOf tControl Is DevExpress.XtraEditors.CheckEdit Then
            Dim sTrueDefault As String
            If sDefault = "" Then
                sTrueDefault = "False"
            Else
                sTrueDefault = sDefault
            End If
            DirectCast(tControl, DevExpress.XtraEditors.CheckEdit).Checked = GetSetting(SPLicense.RegName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Checked", sTrueDefault)
        ElseIf TypeOf tControl Is DevExpress.XtraEditors.TextEdit Then
            DirectCast(tControl, DevExpress.XtraEditors.TextEdit).Text = GetSetting(SPLicense.RegName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Text", sDefault)
        ElseIf TypeOf tControl Is System.Windows.Forms.CheckBox Then
            Dim sTrueDefault As String
            If sDefault = "" Then
                sTrueDefault = "False"
            Else
                sTrueDefault = sDefault
            End If
            DirectCast(tControl, System.Windows.Forms.CheckBox).Checked = GetSetting(SPLicense.RegName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Checked", sTrueDefault)
        ElseIf TypeOf tControl Is System.Windows.Forms.TextBox Then
            DirectCast(tControl, System.Windows.Forms.TextBox).Text = GetSetting(SPLicense.RegName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Text", sDefault)
        End If
    End Sub

    ''' <summary>
    ''' Saves the control's current state under the same key scheme that GetDefault reads, storing
    ''' Checked as "True" or "False" through ToString. Failures are logged without a dialog.
    ''' </summary>
    Public Sub SetDefault(ByVal tControl As Object)
        Try
            If TypeOf tControl Is DevExpress.XtraEditors.CheckEdit Then
                SaveSetting(SPLicense.RegName, "Defaults", DirectCast(tControl, DevExpress.XtraEditors.CheckEdit).TopLevelControl.Name & "_" & DirectCast(tControl, DevExpress.XtraEditors.CheckEdit).Name & "_Checked", DirectCast(tControl, DevExpress.XtraEditors.CheckEdit).Checked.ToString)
            ElseIf TypeOf tControl Is DevExpress.XtraEditors.TextEdit Then
                SaveSetting(SPLicense.RegName, "Defaults", DirectCast(tControl, DevExpress.XtraEditors.TextEdit).TopLevelControl.Name & "_" & DirectCast(tControl, DevExpress.XtraEditors.TextEdit).Name & "_Text", DirectCast(tControl, DevExpress.XtraEditors.TextEdit).Text)
            ElseIf TypeOf tControl Is System.Windows.Forms.CheckBox Then
                SaveSetting(SPLicense.RegName, "Defaults", DirectCast(tControl, System.Windows.Forms.CheckBox).TopLevelControl.Name & "_" & DirectCast(tControl, System.Windows.Forms.CheckBox).Name & "_Checked", DirectCast(tControl, System.Windows.Forms.CheckBox).Checked.ToString)
            ElseIf TypeOf tControl Is System.Windows.Forms.TextBox Then
                SaveSetting(SPLicense.RegName, "Defaults", DirectCast(tControl, System.Windows.Forms.TextBox).TopLevelControl.Name & "_" & DirectCast(tControl, System.Windows.Forms.TextBox).Name & "_Text", DirectCast(tControl, System.Windows.Forms.TextBox).Text)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to set default settings in load card.", False)
        End Try
    End Sub

    ' OPTION SETTINGS
    Public gbEND As Boolean

    ''' <summary>
    ''' Reads Options/sKey and converts the text to Boolean implicitly. "True", "False" and numeric
    ''' text convert; other text throws InvalidCastException.
    ''' </summary>
    Public Function GetOption(ByVal sKey As String, ByVal sDefault As String) As Boolean
        Return GetSetting(SPLicense.RegName, "Options", sKey, sDefault)
    End Function
    Public Sub SetOption(ByVal sKey As String, ByVal sValue As String)
        SaveSetting(SPLicense.RegName, "Options", sKey, sValue)
    End Sub
    ''' <summary>
    ''' Stores the Boolean as "True" or "False", which GetOption and dpCheckToBool both read back
    ''' correctly.
    ''' </summary>
    Public Sub SetOption(ByVal sKey As String, ByVal sValue As Boolean)
        SaveSetting(SPLicense.RegName, "Options", sKey, sValue.ToString)
    End Sub
    ''' <summary>
    ''' Path of the "My Shots" folder under sShootDir. It stays Nothing until
    ''' CreateDefaultShootFolder runs.
    ''' </summary>
    Private mvar_DefaultShootFolder As String
    ''' <summary>
    ''' Makes sure sShootDir\My Shots exists and records its path. When sShootDir exists, a failure
    ''' to create the subfolder is logged and shown. When sShootDir is missing, both levels are
    ''' created without a handler, so a failure there propagates to the caller.
    ''' </summary>
    Friend Sub CreateDefaultShootFolder()
        If System.IO.Directory.Exists(dpSettings_Renamed.sShootDir) Then
            Dim tDirInfo As New System.IO.DirectoryInfo(dpSettings_Renamed.sShootDir)
            mvar_DefaultShootFolder = System.IO.Path.Combine(dpSettings_Renamed.sShootDir, "My Shots")
            If System.IO.Directory.Exists(mvar_DefaultShootFolder) Then
                'Nothing else to do.
                Exit Sub
            End If
            Try
                System.IO.Directory.CreateDirectory(mvar_DefaultShootFolder)
            Catch ex As Exception
                dpEx(ex, "Error attempting to create Shoots folder: " & System.IO.Path.Combine(dpSettings_Renamed.sShootDir, "My Shots"))
            End Try
        Else
            System.IO.Directory.CreateDirectory(dpSettings_Renamed.sShootDir)
            Dim tDirInfo As New System.IO.DirectoryInfo(dpSettings_Renamed.sShootDir)
            mvar_DefaultShootFolder = System.IO.Path.Combine(dpSettings_Renamed.sShootDir, "My Shots")
            System.IO.Directory.CreateDirectory(mvar_DefaultShootFolder)
        End If
    End Sub
    Friend Function DefaultShootFolder() As String
        Return mvar_DefaultShootFolder
    End Function

    ''' <summary>
    ''' Calls backgroundCreatePreviewThread for sDir. When bRecurse is set, it then walks every
    ''' subfolder depth-first, posting a status line as each one finishes. An exception from
    ''' GetDirectories, such as access denied, propagates and ends the walk.
    ''' </summary>
    Friend Sub CreateThumbnails(ByVal sDir As String, Optional ByVal bRecurse As Boolean = True)
        backgroundCreatePreviewThread(sDir, False, -1, -1)
        If Not bRecurse Then Exit Sub
        Dim diInfo As System.IO.DirectoryInfo
        diInfo = New System.IO.DirectoryInfo(sDir)
        Dim diMyFolder As System.IO.DirectoryInfo
        For Each diMyFolder In diInfo.GetDirectories
            CreateThumbnails(diMyFolder.FullName, bRecurse)
            backSetStatus("Finished generating thumbnails for: ", diMyFolder.FullName, "", True, False)
        Next diMyFolder
    End Sub

    ''' <summary>
    ''' Weighted mean of the indices, using the array values as weights, which is the centre of a
    ''' histogram. Counts {0,2,2} give (1*2 + 2*2) / 4 = 1.5, which CInt rounds half-to-even to 2.
    ''' An all-zero array gives 0/0, and converting that result throws OverflowException.
    ''' </summary>
    Friend Function dpAverage(ByVal arrayIn() As Integer) As Integer
        Dim lCount As Long
        Dim lWeighted As Long
        Dim i As Integer
        For i = arrayIn.GetLowerBound(0) To arrayIn.GetUpperBound(0)
            lWeighted = lWeighted + arrayIn(i) * i
            lCount = lCount + arrayIn(i)
        Next i
        Return CInt(lWeighted / lCount)
    End Function

    ''' <summary>
    ''' Lower-cased path helpers so paths can serve as case-insensitive keys. GetBasePath drops only
    ''' the extension, so "C:\Pics\A.JPG" becomes "c:\pics\a".
    ''' </summary>
    Friend Class LPath
        Public Shared Function GetBasePath(ByVal sFile As String) As String
            Return System.IO.Path.Combine(LCase(System.IO.Path.GetDirectoryName(sFile)), LCase(System.IO.Path.GetFileNameWithoutExtension(sFile)))
        End Function
        Public Shared Function GetFileName(ByVal sFile As String) As String
            Return LCase(System.IO.Path.GetFileName(sFile))
        End Function
        ''' <summary>
        ''' An empty or Nothing input returns "" instead of reaching Path.GetFullPath, which throws
        ''' on an empty string.
        ''' </summary>
        Public Shared Function GetFullPath(ByVal sFile As String) As String
            If sFile Is Nothing OrElse sFile = "" Then
                Return ""
            Else
                Return LCase(Trim(System.IO.Path.GetFullPath(sFile)))
            End If
        End Function
        Public Shared Function GetDirectoryName(ByVal sFile As String) As String
            Return LCase(System.IO.Path.GetDirectoryName(sFile))
        End Function
        Public Shared Function GetExtension(ByVal sFile As String) As String
            Return LCase(System.IO.Path.GetExtension(sFile))
        End Function
    End Class

    Friend Class SoundClass
        Public Const SND_SYNC As Integer = 0
        Public Const SND_ASYNC As Integer = 1
        Public Const SND_FILENAME As Integer = 131072
        Public Const SND_RESOURCE As Integer = 262148
        Public Declare Auto Function PlaySound Lib "winmm.dll" (ByVal name As String, ByVal hmod As Integer, ByVal flags As Integer) As Integer
        Public Shared Sub PlaySoundFile(ByVal filename As String)
            ' SND_FILENAME Or SND_ASYNC treats the name as a file path and returns at once while
            ' the sound plays.
            PlaySound(filename, 0, SND_FILENAME Or SND_ASYNC)
        End Sub
    End Class
End Module
End Namespace
