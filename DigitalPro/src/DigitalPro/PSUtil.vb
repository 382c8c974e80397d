' Connects the application to Photoshop and to up to four user-configured external editors. It
' finds the Photoshop executable, keeps editor names and paths in saved settings and mirrors them
' onto toolbar button captions. Single images open either by launching an executable or through
' the Photoshop COM scripting object. Batch conversion opens each image through an "Adobe Camera
' Raw" open action, optionally reusing settings captured once from a sample image, then resizes
' and saves it as JPEG or TIFF. All state is shared: the cached executable path, the editor table,
' and the COM object with its two flags, which every Photoshop call reaches through the PSApp
' property.
Imports Photoshop

Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Reflection
Imports DigitalPro.dpImaging

Namespace DigitalPro
Module PSUtil

    ''' <summary>
    ''' Holds only Shared members, so every caller sees the same cached path, editor table and
    ''' Photoshop connection.
    ''' </summary>
    Public Class PS
        ''' <summary>
        ''' Cache behind PSPath; it is trusted only while the file it names exists, otherwise the
        ''' getter searches again.
        ''' </summary>
        Private Shared m_PSPath As String
        Public Structure Editor
            Public Name As String
            Public Location As String
        End Structure
        ''' <summary>
        ''' Declares indices 0 to 5, but InitEditor and the caption updates in SetEditorName use
        ''' slots 1 to 4 only.
        ''' </summary>
        Private Shared m_Editors(5) As Editor
        ''' <summary>
        ''' Set once the first attempt to create the COM object has run, whether or not it
        ''' succeeded.
        ''' </summary>
        Shared bPSInit As Boolean = False
        ''' <summary>
        ''' Once True, PSApp returns Nothing for the rest of the process; nothing in this class sets
        ''' it back to False.
        ''' </summary>
        Shared bScriptingFailed As Boolean = False

        Shared sPSObject As String = "Photoshop.Application"

        ''' <summary>
        ''' Accessed directly only by the PSApp property; other members read PSApp so the connection
        ''' is checked first.
        ''' </summary>
        Public Shared m_PSApp As Photoshop.Application

        ''' <summary>
        ''' A slot counts as defined only if its stored path exists on disk right now; an unset slot
        ''' (Nothing) and a deleted executable both give "". An index above 5 throws, uncaught.
        ''' </summary>
        Friend Shared Function GetEditorLocation(ByVal Index As Integer) As String
            If Not System.IO.File.Exists(m_Editors(Index).Location) Then
                'if the editor at this index is not defined, return ""
                Return ""
            Else
                'otherwise, return the location of the editor at this index
                Return m_Editors(Index).Location
            End If
        End Function

        ''' <summary>
        ''' Stores the path without checking it, because GetEditorLocation and GetEditorName check
        ''' existence on every read.
        ''' </summary>
        Friend Shared Sub SetEditorLocation(ByVal Index As Integer, ByVal Value As String)
            'set the editor location at the passed index
            m_Editors(Index).Location = Value
        End Sub

        ''' <summary>
        ''' The name is gated by the location, so a slot with a saved name but a missing executable
        ''' still reports "".
        ''' </summary>
        Friend Shared Function GetEditorName(ByVal Index As Integer) As String
            If Not System.IO.File.Exists(m_Editors(Index).Location) Then
                'if the editor at this index is not defined, return ""
                Return ""
            Else
                'otherwise, return the name of the editor at this index
                Return m_Editors(Index).Name
            End If
        End Function

        ''' <summary>
        ''' Opens the conversion form without blocking and returns at once; the form receives the
        ''' list of images to convert.
        ''' </summary>
        Friend Shared Sub BatchConvertImages(ByVal ImageCollection As clImgView)
            'convert ImageCollection
            'get the selected items
            Dim imgCollection As New SortedList
            Dim ConvertForm As frmConvertRaw

            ' GetSelected fills the passed list rather than returning one.
            ImageCollection.GetSelected(imgCollection)

            ' With nothing selected, every image from frmMain.pubImages is converted instead.
            If imgCollection.Count <= 0 Then
                'no items selected
                frmMain.pubImages.GetAll(imgCollection, True)
            End If

            ConvertForm = New frmConvertRaw
            ConvertForm.Images = imgCollection
            ConvertForm.Show()
        End Sub

        Friend Shared Sub SetEditorName(ByVal Index As Integer, ByVal Value As String)
            ' An empty name is ignored, so the slot keeps its previous name and the button
            ' captions stay as they are.
            If Value = "" Then Exit Sub
            Try
                'set the editor name at the passed index
                m_Editors(Index).Name = Value
                ' Only slots 1 to 4 have buttons. Any other index stores the name and changes no
                ' caption. Each slot updates three buttons: two on the light table and one on the
                ' main form.
                Select Case Index
                    Case 1
                        fMain.cLightTable.btnEditEditor1.Caption = Value
                        fMain.cLightTable.btnImageEditRawEditor1.Caption = Value
                        fMain.btnLaunchEditor1.Caption = Value
                    Case 2
                        fMain.cLightTable.btnEditEditor2.Caption = Value
                        fMain.cLightTable.btnImageEditRawEditor2.Caption = Value
                        fMain.btnLaunchEditor2.Caption = Value
                    Case 3
                        fMain.cLightTable.btnEditEditor3.Caption = Value
                        fMain.cLightTable.btnImageEditRawEditor3.Caption = Value
                        fMain.btnLaunchEditor3.Caption = Value
                    Case 4
                        fMain.cLightTable.btnEditEditor4.Caption = Value
                        fMain.cLightTable.btnImageEditRawEditor4.Caption = Value
                        fMain.btnLaunchEditor4.Caption = Value
                End Select
            Catch ex As Exception
                ' Any failure is logged and not rethrown, including an index outside the array,
                ' because the array write is inside the Try.
                DP.dpEx(ex, "Failed to set editor name", False)
            End Try
        End Sub

        ''' <summary>
        ''' Resolves the Photoshop executable path, returning "" when no candidate exists. The
        ''' result is cached in m_PSPath.
        ''' </summary>
        Public Shared Property PSPath() As String
            Get
                ' A cached path is returned only if the file still exists. An empty or stale cache
                ' falls through to a full search.
                If m_PSPath Is Nothing OrElse m_PSPath = "" Then
                    'do nothing, just find it.
                ElseIf IO.File.Exists(m_PSPath) Then
                    'don't bother looing anymore
                    Return m_PSPath
                End If

                ' A saved setting takes priority. Each fixed candidate below replaces the current
                ' value only when that value does not exist, so the first existing file wins.
                m_PSPath = GetSetting(SPLicense.RegName, "Settings", "PhotoShopLocation", "")

                If m_PSPath = "" Then
                    m_PSPath = "C:\program files\adobe\Photoshop CS2\Photoshop.exe"
                End If

                If m_PSPath = "" Then
                    m_PSPath = "C:\program files\adobe\Photoshop CS\Photoshop.exe"
                End If

                If Not IO.File.Exists(m_PSPath) Then
                    m_PSPath = "C:\program files\adobe\Photoshop 7.0\Photoshop.exe"
                End If

                If Not IO.File.Exists(m_PSPath) Then
                    m_PSPath = "C:\program files\adobe\Photoshop 6.0\Photoshp.exe"
                End If

                If Not IO.File.Exists(m_PSPath) Then
                    m_PSPath = "C:\program files\adobe\Photoshop Elements 2\PhotoshpElements.exe"
                End If

                If Not IO.File.Exists(m_PSPath) Then
                    'try elements 3
                    m_PSPath = "C:\program files\adobe\Photoshop Elements 3.0\Photoshop Elements 3.0.exe"
                End If

                'see if the drive letter has been changed from C:
                If Not IO.File.Exists(m_PSPath) AndAlso System.IO.Path.GetPathRoot(System.Windows.Forms.Application.StartupPath) <> "" Then
                    Dim path2 As String = System.IO.Path.GetPathRoot(System.Windows.Forms.Application.StartupPath)
                    m_PSPath = IO.Path.Combine(path2, "program files\adobe\Photoshop CS\Photoshop.exe")
                    If Not IO.File.Exists(m_PSPath) Then
                        m_PSPath = IO.Path.Combine(path2, "program files\adobe\Photoshop 7.0\Photoshop.exe")
                    End If
                    If Not IO.File.Exists(m_PSPath) Then
                        m_PSPath = IO.Path.Combine(path2, "program files\adobe\Photoshop 6.0\Photoshp.exe")
                    End If
                    If Not IO.File.Exists(m_PSPath) Then
                        m_PSPath = IO.Path.Combine(path2, "program files\adobe\Photoshop Elements 3.0\Photoshop Elemenets 3.0.exe")
                    End If
                    If Not IO.File.Exists(m_PSPath) Then
                        m_PSPath = IO.Path.Combine(path2, "program files\adobe\Photoshop Elements 2\PhotoshpElements.exe")
                    End If
                End If

                ' When nothing was found, m_PSPath is left holding the last candidate tried.
                ' Because that file does not exist, the next read searches again instead of
                ' returning it.
                If IO.File.Exists(m_PSPath) Then
                    Return m_PSPath
                End If

                ' Callers treat "" as "no Photoshop found", e.g. InitEditor skips setting up
                ' editor slot 1.
                Return ""
            End Get
            Set(ByVal Value As String)
                ' An empty value reloads the saved setting, with a fixed default, instead of
                ' clearing the path. Neither branch writes the settings store, and the getter
                ' re-checks existence anyway.
                If Value = "" Then
                    m_PSPath = GetSetting(SPLicense.RegName, "Settings", "PhotoShopLocation", "C:\program files\adobe\Photoshop CS\Photoshop.exe")
                Else
                    m_PSPath = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loads editor slots 1 to 4 from settings and pushes their names through SetEditorName, so
        ''' the button captions change at the same time. A slot whose location is saved as
        ''' "(default)" or not saved at all is left untouched.
        ''' </summary>
        Friend Shared Sub InitEditor()
            'get editor locations
            Dim EditorLocation As String = GetSetting(SPLicense.RegName, "Settings", "EditorLocation1", "(default)")
            Dim EditorName As String
            ' With no saved location, slot 1 falls back to the detected Photoshop and saves both
            ' its location and name, so later starts take the Else branch.
            If EditorLocation = "(default)" Then
                'PhotoShop
                EditorLocation = PSPath
                If EditorLocation IsNot Nothing AndAlso EditorLocation <> "" Then
                    SetEditorLocation(1, EditorLocation)
                    ' The name comes from the file name, e.g. "C:\program files\adobe\Photoshop
                    ' CS2\Photoshop.exe" gives "Photoshop".
                    SetEditorName(1, IO.Path.GetFileNameWithoutExtension(EditorLocation))
                    SaveSetting(SPLicense.RegName, "Settings", "EditorName1", IO.Path.GetFileNameWithoutExtension(EditorLocation))
                    SaveSetting(SPLicense.RegName, "Settings", "EditorLocation1", EditorLocation)
                End If
            Else
                SetEditorLocation(1, EditorLocation)
                ' With a saved location, slot 1's name is always derived from the path, and any
                ' saved EditorName1 is not read.
                SetEditorName(1, IO.Path.GetFileNameWithoutExtension(EditorLocation))
            End If
            EditorLocation = GetSetting(SPLicense.RegName, "Settings", "EditorLocation2", "(default)")
            If EditorLocation <> "(default)" Then
                SetEditorLocation(2, EditorLocation)
                ' Slots 2 to 4 use their saved names, falling back to "Editor N" when a location
                ' exists but no name was saved.
                EditorName = GetSetting(SPLicense.RegName, "Settings", "EditorName2", "Editor 2")
                SetEditorName(2, EditorName)
            End If
            EditorLocation = GetSetting(SPLicense.RegName, "Settings", "EditorLocation3", "(default)")
            If EditorLocation <> "(default)" Then
                SetEditorLocation(3, EditorLocation)
                EditorName = GetSetting(SPLicense.RegName, "Settings", "EditorName3", "Editor 3")
                SetEditorName(3, EditorName)
            End If
            EditorLocation = GetSetting(SPLicense.RegName, "Settings", "EditorLocation4", "(default)")
            If EditorLocation <> "(default)" Then
                SetEditorLocation(4, EditorLocation)
                EditorName = GetSetting(SPLicense.RegName, "Settings", "EditorName4", "Editor 4")
                SetEditorName(4, EditorName)
            End If
        End Sub

        ''' <summary>
        ''' Returns the live COM object or Nothing. Every read costs at least one cross-process call
        ''' (Version), so members that read PSApp several times probe Photoshop each time.
        ''' </summary>
        Public Shared Property PSApp() As Photoshop.Application
            Get
                ' Short-circuits after a failed reconnect, so later calls do not keep retrying a
                ' broken install.
                If bScriptingFailed Then
                    Return Nothing
                End If
                ' First use, or the object was cleared: create it. If creation fails, the user is
                ' shown a message box and m_PSApp stays Nothing. bScriptingFailed stays False on
                ' this path, so the next read tries again and shows the message again.
                If bPSInit = False OrElse m_PSApp Is Nothing Then
                    'instantiate the application Object
                    Try
                        Try
                            m_PSApp = New Photoshop.Application()
                        Catch ex As Exception
                            DevExpress.XtraEditors.XtraMessageBox.Show("Unable to find correct scriptable version of Photoshop. For batch conversion, DigitalPro supports Photoshop CS3")
                            DP.dpEx(ex, "Failed to find Photoshop Objects", False)
                        End Try

                        ' bPSInit is set even when creation failed above, and then whatever
                        ' m_PSApp holds, possibly Nothing, is returned.
                        bPSInit = True
                        Return m_PSApp
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to access Photoshop. It may be opened to a dialog box or not correctly installed.", False)
                        'it failed the first time, don't let it again
                        bScriptingFailed = True
                        Return Nothing
                    End Try

                End If

                'if it hasn't failed before, retry
                Try
                    ' Reading Version checks that the existing COM object still answers, e.g.
                    ' after the user closed Photoshop. If it does not, one fresh object is created
                    ' before giving up for good.
                    Dim sPSVersion As String = m_PSApp.Version
                    Return m_PSApp
                Catch ex As Exception
                    Try
                        m_PSApp = New Photoshop.Application
                        Return m_PSApp
                    Catch ex2 As Exception

                        DP.dpEx(ex2, "Unable to access Photoshop. It may be opened to a dialog box or not correctly installed.", False)
                        'it failed the first time, don't let it again
                        bScriptingFailed = True
                        Return Nothing
                    End Try

                End Try

            End Get
            Set(ByVal Value As Photoshop.Application)
                ' Replaces the object without touching bPSInit or bScriptingFailed, so a Nothing
                ' assigned here is re-created on the next read unless scripting has already
                ' failed.
                m_PSApp = Value
            End Set
        End Property

        ''' <summary>
        ''' Opens one image for editing. It returns -111 only when reading PSApp throws. Every other
        ''' path, including a failed open, ends with the Integer default of 0, so callers cannot
        ''' tell success from a document that failed to open.
        ''' </summary>
        Public Shared Function OpenImage(ByVal FileName As String, ByVal iMode As Short, ByVal iRotate As Short, Optional ByVal bRaw As Boolean = False) As Integer
            Try
                ' Raw files and installs that UseScripting rejects are launched as a separate
                ' process instead of being scripted. If DP.RunImage throws, the file is handed to
                ' DP.RunFile.
                If IsRawPath(FileName) OrElse Not UseScripting() Then
                    'don't open Photoshop since raw import may not be available.
                    Try
                        DP.dpLog("Launching Photoshop with path: ", PSPath & " " & FileName, True)
                        DP.RunImage(FileName, True)
                    Catch ex As Exception
                        DP.RunFile(FileName, False, Nothing, AppWinStyle.NormalFocus)
                    End Try

                    Exit Function
                End If

                Try
                    Dim oPS As Photoshop.Application = Nothing
                    Dim bReady As Boolean
                    Dim oDoc As Document

                    Try
                        oPS = PSApp
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to launch Photoshop Application", True)
                        Return -111
                    End Try


                    bReady = False
                    ' A Nothing object means PSApp has given up or creation failed, so the image
                    ' is launched the same way as the non-scripted branch.
                    If oPS Is Nothing Then
                        'must have failed. Just use dpRun
                        DP.dpLog("Launching 2nd Photoshop with path: ", PSPath & " " & FileName, True)
                        DP.RunImage(FileName, True)
                        Exit Function
                    Else
                        ' Photoshop is made visible and brought forward before the open, so any
                        ' dialog the open raises appears in front.
                        oPS.Visible = True
                        ActivatePS()
                        bReady = True

                        Try
                            ' This reads the PSApp property again rather than oPS, which repeats
                            ' the Version check before the open.
                            oDoc = PSApp.Open(FileName)
                        Catch ex6 As Exception
                            oDoc = Nothing
                        End Try

                        If oDoc Is Nothing Then
                            Return 0
                        Else
                            ' Rotation is applied only to a document that opened; see AutoRotate
                            ' for when the angle is used.
                            AutoRotate(FileName, oDoc, iRotate)
                        End If

                        oPS.Visible = True
                        ActivatePS()
                    End If
                Catch ex As Exception
                    ' Any scripting failure after the object was obtained falls back to launching
                    ' the image as a file.
                    DP.dpLog("Launching Ex Photoshop with path: ", PSPath & " " & FileName, True)
                    DP.RunImage(FileName, True)
                End Try


            Catch ex As Exception
                DP.dpEx(ex, "Unable to launch Photoshop from location: " & PSPath & " with image: " & FileName, True)
            End Try

        End Function
        ''' <summary>
        ''' can DigitalPro slide images into Photoshop
        ''' the function is TRUE if the Photoshop version is CS. It is false for anything else. 
        ''' </summary>
        ''' <returns>
        ''' TRUE - DigitalPro will attempt to drop images into Photoshop CS. 
        ''' FALSE - DigitalPro will launch the appropriate Photoshop; Elements or Photoshop 7.
        ''' </returns>
        Friend Shared Function UseScripting() As Boolean
            ' The decision rests only on the executable's file name. Any path containing
            ' "photoshp.exe" or "element", or one that does not exist, is refused. A name
            ' containing "photoshop.exe", such as "...\Photoshop CS2\Photoshop.exe", is accepted,
            ' and any other editor is refused. Each PSPath read here may search the disk again.
            If InStr(1, Microsoft.VisualBasic.LCase(PSPath), "photoshp.exe") > 0 _
                    OrElse InStr(1, Microsoft.VisualBasic.LCase(PSPath), "element") > 0 OrElse Not System.IO.File.Exists(PSPath) Then
                Return False
            End If

            If InStr(1, Microsoft.VisualBasic.LCase(PSPath), "photoshop.exe") > 0 Then
                Return True ' use the scripting
            End If

            Return False

        End Function

        ''' <summary>
        ''' Opens a raw file in one of three ways, chosen by version and bBatch. Version below 8
        ''' uses a plain Open. Non-batch launches the executable with the file as its argument and
        ''' returns Nothing. Batch runs the Camera Raw dialog once and then reopens the file with
        ''' the chosen settings.
        ''' </summary>
        Private Shared Function OpenRawImage(ByVal PSApp As Photoshop.Application, ByVal FilePath As String, Optional ByVal bBatch As Boolean = False) As Photoshop.Document
            Dim idNull As Integer
            Dim idAs As Integer
            Dim idOpenFormat As Integer
            Dim oDoc As Photoshop.Document = Nothing

            ' Action descriptors key their entries by numeric type IDs that the running Photoshop
            ' converts from four-character codes and string IDs. These three IDs are reused for
            ' building and reading the open descriptors.
            idNull = PSApp.CharIDToTypeID("null")
            idAs = PSApp.CharIDToTypeID("As  ")
            idOpenFormat = PSApp.StringIDToTypeID("Adobe Camera Raw")
            Try
                If PSApp Is Nothing Then
                    DP.dpLog("No Photoshop Object", "", True)
                    Return Nothing
                End If

                ' PSVersion returns 0 when it cannot read the version, so a failed read also takes
                ' this plain-open path.
                If PSVersion() < 8 Then
                    'photoshop 7 cannot be programmed to use raw importer.
                    ActivatePS()
                    Try
                        oDoc = PSApp.Open(FilePath)
                    Catch ex As Exception
                        oDoc = Nothing
                    End Try
                    Return oDoc
                End If

                Dim oOpenOptions As New Photoshop.RawFormatOpenOptions()
                With oOpenOptions
                    .BitsPerChannel = 8
                End With
                If bBatch = False Then
                    'bring it up in PS.
                    ActivatePS()
                    Try
                        If PSPath <> "" Then
                            ' The non-batch path never assigns oDoc, so this returns Nothing even
                            ' when the launch works; the image is left for the user in the
                            ' launched application.
                            Shell(PSPath & " " & FilePath, AppWinStyle.NormalFocus)
                        Else
                            Shell(FilePath, AppWinStyle.NormalFocus)
                        End If


                        Return oDoc

                    Catch ex3 As Exception
                        Try
                            DP.RunImage(FilePath, True)
                        Catch ex4 As Exception
                            Shell(FilePath, AppWinStyle.NormalFocus)
                        End Try

                        Return Nothing
                    End Try
                End If

                Dim oDescriptor As New Photoshop.ActionDescriptor()
                Dim oDescriptor2 As New Photoshop.ActionDescriptor()
                oDescriptor.PutPath(idNull, FilePath)

                Dim oResults As Photoshop.ActionDescriptor
                Dim oResults2 As Photoshop.ActionDescriptor
                Dim oSettings As New Photoshop.ActionDescriptor()

                oResults2 = New Photoshop.ActionDescriptor
                ' The first open shows every dialog, including Camera Raw, and blocks until the
                ' user finishes. The results carry the settings chosen under the "As" key.
                oResults = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), oDescriptor, Photoshop.PsDialogModes.psDisplayAllDialogs)

                If oResults.HasKey(idAs) Then
                    oResults2 = oResults.GetObjectValue(idAs)
                End If

                Dim Doc As Document

                Doc = PSApp.ActiveDocument

                ' The preview document from the first open is discarded unsaved, and the file is
                ' reopened below with the captured settings and no dialogs.
                Doc.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)

                oDescriptor2.PutPath(idNull, FilePath)
                oDescriptor2.PutObject(idAs, idOpenFormat, oResults2)
                oResults = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), oDescriptor2, Photoshop.PsDialogModes.psDisplayNoDialogs)


                Return PSApp.ActiveDocument
            Catch ex As Exception
                DP.dpEx(ex, "Failure launching Raw image using Photoshop", True)

                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Converts every image in Images and returns how many failed, where any non-zero result
        ''' from ConvertImage counts as one failure. When bUseSampleImage is set, Camera Raw
        ''' settings are captured once, interactively, and applied to every image. Otherwise
        ''' SampleSettings stays Nothing and each raw open carries no explicit settings object.
        ''' </summary>
        Friend Shared Function ConvertImages(ByVal Images As SortedList, ByVal Conversion As Submissions.DP_Submission_Settings, ByVal ProgCallback As frmConvertRaw.ProgressCallback) As Integer
            'passed a list of clImage objects and a conversion to make.

            'figure out if there's already a sample image settings
            'retrieve the settings for that image and convert all of the images like that one
            Dim SampleSettings As Photoshop.ActionDescriptor = Nothing

            Dim iFails As Integer = 0
            ProgCallback.Invoke("Starting image conversion.", 0)

            ' GetConversionSettings blocks on Photoshop's dialog, so the progress callback sits at
            ' 0 until the user confirms.
            If Conversion.bUseSampleImage Then
                Dim SampleImage As clImage
                Dim SampleImagePath As String

                If Conversion.bUseFirstImage Then


                    ' Takes the first entry in the SortedList's key order, so the list must hold
                    ' at least one image here. A companion raw file, when HasRaw reports one, is
                    ' preferred over the image itself.
                    SampleImage = DirectCast(Images.GetByIndex(0), clImage)
                    If SampleImage.HasRaw(False) <> "" Then
                        'its a raw image
                        SampleImagePath = SampleImage.HasRaw(False)
                    Else
                        SampleImagePath = SampleImage.sFullPath
                    End If
                Else
                    'dont open a raw image - let Photoshop choose the default image.
                    SampleImagePath = ""
                End If
                ActivatePS()
                'get the image settings to use. This will throw up a dialog and block until the dialog is finished.

                SampleSettings = GetConversionSettings(SampleImagePath)

            End If

            Dim iImageCount As Integer = 0

            ' Progress is reported before each image as a share of the total: with 8 images the
            ' third reports 2 / 8 * 100 = 25. The final report is 87.5, not 100.
            For Each img As clImage In Images.Values


                If img.IsRaw() Then
                    ProgCallback.Invoke("Converting Raw image: " & img.sTitle, iImageCount / Images.Count * 100)
                ElseIf img.HasRaw(False) <> "" Then
                    ProgCallback.Invoke("Converting Raw image: " & System.IO.Path.GetFileName(img.HasRaw(False)), iImageCount / Images.Count * 100)
                Else
                    ProgCallback.Invoke("Converting other image: " & img.sTitle, iImageCount / Images.Count * 100)

                End If

                If ConvertImage(img, SampleSettings, Conversion) <> 0 Then
                    iFails = iFails + 1
                End If
                iImageCount += 1
            Next

            Return iFails
        End Function

        ''' <summary>
        ''' Opens one image, fits it to the size limits and saves it under the destination folder.
        ''' It returns 0 on success, -100 if Photoshop does not answer a Version read, -200 if no
        ''' active document exists after a raw open, and -300 for any other exception.
        ''' </summary>
        Private Shared Function ConvertImage(ByVal tImage As clImage, ByVal dRawDialog As Photoshop.ActionDescriptor, ByVal Conversion As Submissions.DP_Submission_Settings) As Integer
            Dim DocUnits As PsUnits
            ' A blank or unrecognised unit name leaves DocUnits at the enum's zero value. That
            ' value is still passed to FitImage.
            If Conversion.Units <> "" Then
                Select Case Conversion.Units
                    Case "Pixels"
                        DocUnits = PsUnits.psPixels
                    Case "Inches"
                        DocUnits = PsUnits.psInches
                    Case "Centimeters"
                        DocUnits = PsUnits.psCM
                End Select
            End If

            Dim oDesc As New Photoshop.ActionDescriptor

            Dim idNull, idAs As Integer
            Dim idOpenFormat As Integer

            idNull = PSApp.CharIDToTypeID("null")
            idAs = PSApp.CharIDToTypeID("As  ")
            idOpenFormat = PSApp.StringIDToTypeID("Adobe Camera Raw")

            Dim PSVer As Integer
            Try
                ' PSVer itself is not read later; the Version call here mainly confirms that the
                ' COM object answers before any work starts.
                PSVer = CInt(Val(Left(PSApp.Version, 1)))
            Catch ex As Exception
                DP.dpEx(ex, "Unable to activate Photoshop Application Object", True)
                Return -100
            End Try

            Dim oDoc As Photoshop.Document
            Dim oResults, oResults2 As Photoshop.ActionDescriptor
            Dim sPSImage, fImage, ImageName As String

            Try
                Dim ext As String

                ext = ""

                ' The file actually opened is the companion raw file when HasRaw reports one. The
                ' output name is always built from sFullPath, e.g. sFullPath "IMG_0042.CRW" saved
                ' as JPEG becomes "IMG_0042.jpg" in sDestinationFolder.
                If Not tImage.HasRaw(False) = "" Then
                    fImage = tImage.HasRaw(False)
                Else
                    fImage = tImage.sFullPath
                End If
                'rename the image type extension
                Select Case Conversion.eFormat
                    Case Submissions.DP_Image_Format.DP_EXIF_JPEG
                        ext = System.IO.Path.GetFileNameWithoutExtension(tImage.sFullPath) & ".jpg"

                    Case Submissions.DP_Image_Format.DP_TIFF_CMYK, _
                                Submissions.DP_Image_Format.DP_TIFF_CMYK_COMPRESSED, Submissions.DP_Image_Format.DP_TIFF_RGB, _
                                Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED
                        ext = System.IO.Path.GetFileNameWithoutExtension(tImage.sFullPath) & ".tif"

                End Select
                ImageName = System.IO.Path.Combine(Conversion.sDestinationFolder, ext)

                oDesc.PutPath(idNull, fImage)
                ' With no sample settings the open descriptor holds only the path, so no explicit
                ' Camera Raw settings object is passed.
                If Not dRawDialog Is Nothing Then
                    oDesc.PutObject(idAs, idOpenFormat, dRawDialog)
                End If
                ' Raw images go through the action-based open with dialogs suppressed, so a batch
                ' runs unattended. That action returns a descriptor, not a document, so the result
                ' is taken from ActiveDocument.
                If tImage.IsRaw() OrElse tImage.HasRaw(False) <> "" Then
                    oResults = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), oDesc, Photoshop.PsDialogModes.psDisplayNoDialogs)
                    Try
                        oDoc = PSApp.ActiveDocument
                    Catch ex As Exception
                        DP.dpEx(ex, "Document closed before we could convert", False)
                        oDoc = Nothing
                        Return -200
                    End Try
                Else
                    oDoc = PSApp.Open(tImage.sFullPath)
                End If
                ' Resizing runs only when at least one limit is positive; a limit of 0 means that
                ' side is unconstrained.
                If Conversion.MaxHeight > 0 OrElse Conversion.MaxWidth > 0 Then
                    FitImage(oDoc, Conversion.MaxWidth, Conversion.MaxHeight, DocUnits, Conversion.lDPI)
                End If

                If Not oDoc Is Nothing Then
                    ' The destination folder is created on demand, so a missing folder does not
                    ' fail the save.
                    If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(ImageName)) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(ImageName))
                    End If
                    Select Case Conversion.eFormat
                        Case Submissions.DP_Image_Format.DP_EXIF_JPEG
                            Dim oJpegSaveOptions As New Photoshop.JPEGSaveOptions()
                            With oJpegSaveOptions
                                .FormatOptions = PsFormatOptionsType.psStandardBaseline
                                .EmbedColorProfile = True
                                .Quality = Conversion.lQuality
                            End With

                            oDoc.SaveAs(ImageName, oJpegSaveOptions)

                        Case Submissions.DP_Image_Format.DP_TIFF_RGB, Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED
                            Dim oTiffSaveOptions As New Photoshop.TiffSaveOptions
                            With oTiffSaveOptions
                                .EmbedColorProfile = True
                                .Layers = False
                                ' Plain RGB TIFF is written uncompressed; the compressed variant
                                ' uses LZW.
                                If Conversion.eFormat = Submissions.DP_Image_Format.DP_TIFF_RGB Then
                                    .ImageCompression = PsTiffEncodingType.psNoTIFFCompression
                                Else
                                    .ImageCompression = PsTiffEncodingType.psTiffLZW
                                End If
                            End With
                            oDoc.SaveAs(ImageName, oTiffSaveOptions)
                    End Select


                    'close the document.
                    oDoc.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failure in converting image: " & tImage.sFullPath, True)
                Return -300
            End Try

            Return 0

        End Function

        ''' <summary>
        ''' Runs an interactive open, with a file only when FilePath is given, and returns the
        ''' Camera Raw settings the user chose, taken from the "As" entry of the action result. When
        ''' the open action throws, an empty descriptor is returned rather than Nothing, so callers
        ''' still attach a settings object.
        ''' </summary>
        Private Shared Function GetConversionSettings(Optional ByVal FilePath As String = "") As Photoshop.ActionDescriptor
            Dim oDoc As Photoshop.Document

            Dim oDesc As New Photoshop.ActionDescriptor
            Dim idNull, idAs As Integer
            Dim idOpenFormat As Integer

            idNull = PSApp.CharIDToTypeID("null")
            idAs = PSApp.CharIDToTypeID("As  ")
            idOpenFormat = PSApp.StringIDToTypeID("Adobe Camera Raw")

            If FilePath <> "" Then
                oDesc.PutPath(idNull, FilePath)
            End If

            Dim oResults As Photoshop.ActionDescriptor = Nothing
            Dim oResults2 As Photoshop.ActionDescriptor
            ' An empty descriptor is also returned when the result carries no "As" entry.
            oResults2 = New Photoshop.ActionDescriptor

            Try
                oResults = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), oDesc, Photoshop.PsDialogModes.psDisplayAllDialogs)
            Catch ex As Exception
                DP.dpEx(ex, "Failed getting sample image settings", True)
                Return oResults2
            End Try


            If Not oResults Is Nothing Then
                If oResults.HasKey(idAs) Then
                    oResults2 = oResults.GetObjectValue(idAs)
                End If
            End If

            ' Assumes the open left a document active; the preview is closed unsaved because only
            ' its settings are kept.
            oDoc = PSApp.ActiveDocument

            oDoc.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)

            If Not oResults2 Is Nothing Then
                Return oResults2
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Resizes a document in place to fit MaxWidth by MaxHeight, keeping its aspect ratio. The
        ''' limits are read in DocUnits and DocDPI is passed as the new resolution.
        ''' </summary>
        Private Shared Sub FitImage(ByVal oDoc As Photoshop.Document, ByVal MaxWidth As Integer, ByVal MaxHeight As Integer, ByVal DocUnits As Photoshop.PsUnits, ByVal DocDPI As Integer)
            Dim OrigUnit As Photoshop.PsUnits = PSApp.Preferences.RulerUnits
            Dim resampleMethod As PsResampleMethod = PsResampleMethod.psBicubic

            ' Limits above 100 inches or 250 centimetres are treated as invalid, and the image is
            ' left unresized without any log entry.
            If DocUnits = PsUnits.psInches AndAlso (MaxWidth > 100 OrElse MaxHeight > 100) Then
                'not valid conversion
                Exit Sub
            ElseIf DocUnits = PsUnits.psCM AndAlso (MaxWidth > 250 OrElse MaxHeight > 250) Then
                Exit Sub
            End If

            Try
                ' Photoshop reports Width and Height in its current ruler units, so the units are
                ' switched to DocUnits for the measurement and resize. The Finally block always
                ' restores the user's original units, even after a failure.
                PSApp.Preferences.RulerUnits = DocUnits
                Dim size As Size = fitSize(oDoc.Width, oDoc.Height, MaxWidth, MaxHeight)
                oDoc.ResizeImage(size.Width, size.Height, DocDPI, resampleMethod)
            Catch ex As Exception
                DP.dpEx(ex, "Failed to resize image in Photoshop", True)
            Finally
                PSApp.Preferences.RulerUnits = OrigUnit
            End Try
        End Sub


        ''' <summary>
        ''' Scales the width and height so they touch the tighter limit, keeping the aspect ratio.
        ''' For example, 3000x2000 with limits 1200x1200 compares 2000/3000 with 1200/1200, fits to
        ''' the width with factor 0.4 and gives 1200x800. Smaller images are enlarged the same way,
        ''' e.g. 600x400 also becomes 1200x800.
        ''' </summary>
        Friend Shared Function fitSize(ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iMaxW As Integer, ByVal iMaxH As Integer) As Size
            Dim MatchToHeight As Boolean
            ' A non-positive limit means that side is free, so the other side decides. At least
            ' one limit must be positive, or the factor comes out zero or negative.
            If iMaxW <= 0 Then
                'no width limit, fit to the height
                MatchToHeight = True
            ElseIf iMaxH <= 0 Then
                'no height limit, fit to the width
                MatchToHeight = False
            ElseIf iHeight / iWidth > iMaxH / iMaxW Then
                MatchToHeight = True
            Else
                MatchToHeight = False
            End If

            Dim factor As Double
            If MatchToHeight Then
                factor = iMaxH / iHeight
            Else
                factor = iMaxW / iWidth
            End If

            ' Size takes Integers, so the Double results are converted implicitly, with rounding.
            Return New Size(iWidth * factor, iHeight * factor)
        End Function
        ''' <summary>
        ''' Brings an already running Photoshop window forward. The window is found by exact class
        ''' name and title through the Win32 FindWindow lookup, so a window with any other title is
        ''' not matched.
        ''' </summary>
        Private Shared Sub ActivatePS()
            Dim handle As Integer

            Try

                Dim ClassName, WindowName As String
                ClassName = "Photoshop"
                WindowName = "Adobe Photoshop"

                handle = winCode.FindWindow(ClassName, WindowName)
                ' FindWindow returns 0 when no window matches, and then nothing happens.
                If handle = 0 Then
                    Exit Sub
                End If

                ' Restoring first un-minimises the window, because bringing a minimised window to
                ' the foreground leaves it minimised.
                winCode.ShowWindow(handle, winCode.SW_RESTORE)
                winCode.SetForeGroundWindow(handle)
            Catch ex As Exception
                DP.dpEx(ex, "Failed to activate Photoshop", False)

            End Try
        End Sub

        ''' <summary>
        ''' Version 7 always rotates, even by 0. Later versions rotate only for a non-zero iRotate,
        ''' and earlier versions or an unreadable version (0) never rotate. The angle is negated, so
        ''' an iRotate of 90 calls RotateCanvas(-90). Each PSVersion call probes Photoshop again.
        ''' </summary>
        Private Shared Sub AutoRotate(ByVal FileName As String, ByVal docRef As Document, ByVal iRotate As Integer)
            'now handle rotation
            If PSVersion() = 7 OrElse
                    (PSVersion() > 7 AndAlso iRotate <> 0) Then
                docRef.RotateCanvas(-1 * iRotate) 'did not check the input / output mode of Photoshop
            End If
        End Sub

        ''' <summary>
        ''' Takes only the first character of the version string, so "9.0.2" yields 9. A failed read
        ''' is logged and returns 0, which every caller's version comparison treats as an old
        ''' version.
        ''' </summary>
        Private Shared Function PSVersion() As Integer
            Try
                Return CInt(Val(Left(PSApp.Version, 1)))
            Catch ex As Exception
                DP.dpEx(ex, "Failed to get Photoshop Version number.", True)
                Return 0
            End Try
        End Function
    End Class

End Module
End Namespace
