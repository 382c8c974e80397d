Option Explicit On

Imports System.IO
Imports DevExpress
Imports DigitalPro.shootUtil
Imports DigitalPro.dpUtil

Namespace DigitalPro
''' <summary>
''' Holds the submission folder helpers, the settings for one submission, and the enums that name
''' submission kinds and export formats.
''' </summary>
Public Module Submissions

    'The preferences for creating submissions

	Public Structure DP_Submission_Settings
        Dim sName As String             'The name of the submission
		Dim sDescription As String      'Any description of the submission
		Dim bBatch As Boolean           'True if running as a batch
		Dim lResize As Integer
		Dim lDPI As Integer
		Dim lSharpenAmount As Integer
		Dim fSharpenRadius As Single
		Dim lSharpenThreshhold As Integer
		Dim iEXIF As Short
        Dim eFormat As DP_Image_Format
        Dim bWeb As Boolean
        Dim iThumbnailSize As Short
        Dim bPreview As Boolean
        Dim iRows As Short
        Dim iCols As Short
        Dim sWebTemplate As String
        Dim sConvertToProfile As String
        Dim sWatermark As String
        Dim bZipFile As Boolean
        Dim lQuality As Integer
        Dim bSharpenAdaptive As Boolean
        Dim bInterpolateLanczos As Boolean
        Dim bAutoLevel As Boolean
        Dim bMagicColor As Boolean
        Dim bPortraitMagic As Boolean
        Dim SubmitRaw As String         'Logic for submitting RAW
        Dim sDestinationFolder As String
        Dim bUseSampleImage As Boolean
        Dim bUseFirstImage As Boolean
        Dim Units As String
        Dim MaxWidth As Integer
        Dim MaxHeight As Integer
        Dim fontWatermark As System.Drawing.Font
        Dim fontColor As System.Drawing.Color
        Dim AddDropShadow As Boolean
    End Structure

    ''' <summary>
    ''' Creates the folder if it is missing, adds it to the Submissions group of the project bar and
    ''' counts it in gStats. fMain and gStats must already exist.
    ''' </summary>
    Public Function AddSubmission(ByRef sDirName As String) As XtraNavBar.NavBarItem

        Dim fGroup As XtraNavBar.NavBarGroup
        Dim dInfo As DirectoryInfo

        fGroup = fMain.cProjects.Groups(fMain.DP_GROUP_SUBMISSIONS)

        If Not (Directory.Exists(sDirName)) Then
            'create directory
            dInfo = Directory.CreateDirectory(sDirName)
        Else
            dInfo = New DirectoryInfo(sDirName)
        End If

        'add this project to the group
        AddSubmission = Shoots.ItemCreate(fMain.cProjects, fGroup, dInfo, fMain.dp_IMAGE_INDEX_SUBMISSIONS, True)

        ' True refreshes the Submissions label when the stats window is visible.
        gStats.AddSubmission(True)

    End Function

    ''' <summary>
    ''' Uses the configured submissions folder when it exists. Otherwise it falls back to a
    ''' Submissions folder under the working folder, creating it if needed. Example: working folder
    ''' Work gives Work\Submissions.
    ''' </summary>
    Public Function getSubmissionsDir() As String

        'get the submissions directory
        If Directory.Exists(dpSettings_Renamed.sSubmissionDir) Then
            getSubmissionsDir = dpSettings_Renamed.sSubmissionDir
        Else
            ' The fallback path is computed once and kept, so a later change of the working folder
            ' does not move it.
            If (pSubmissionsDir = "") Then
                pSubmissionsDir = Path.Combine(dpSettings_Renamed.sWorkingDir, "Submissions")
            End If
            If Not (Directory.Exists(pSubmissionsDir)) Then
                Dim dInfo As DirectoryInfo
                'create directory
                dInfo = Directory.CreateDirectory((pSubmissionsDir))
            End If
            getSubmissionsDir = pSubmissionsDir
            ' Stores the fallback in the settings so later calls take the first branch.
            dpSettings_Renamed.sSubmissionDir = pSubmissionsDir
        End If

    End Function

    'Identify a submission type
    Public Enum DP_Submission
        ''' <summary>
        ''' Members are numbered from 0 in declaration order, so inserting or reordering one
        ''' renumbers every member after it.
        ''' </summary>
        DP_Submission_Custom
        DP_Submission_PowerPoint_1024
        DP_Submission_PowerPoint_800
        DP_Submission_Web
    End Enum

    'Enumeration of different File format export possibilities
    Public Enum DP_Image_Format
        ''' <summary>
        ''' Same rule as above: members are numbered from 0, so order fixes each value.
        ''' </summary>
        DP_EXIF_JPEG    'Keep the original (expect) JPEG with EXIF data
        DP_TIFF_RGB     'Convert to TIFF RGB
        DP_PSD          'Convert to PSD
        DP_PNG          'Convert to PNG
        DP_J2K          'Convert to J2K (requires payment)
        DP_TIFF_CMYK    'Convert to CMYK TIFF Image
        DP_TIFF_CMYK_COMPRESSED
        DP_TIFF_RGB_COMPRESSED
        DP_TGA          'Convert to TGA
    End Enum

    Private pSubmissionsDir As String
End Module
End Namespace
