' Declares the EXIF-related enums and small value classes used by the exifCode module. It also
' implements exifRemoveOrientation, which opens a file with a DPEXIF control and walks its tags
' looking for the orientation tag. When that tag's value exceeds 1, the function rewrites it to 1
' and saves the file. The control is a Static local, shared by every call, and is always closed in
' Finally. That close is what makes the reuse possible.
Imports System, System.IO
Imports System.Runtime.InteropServices
Imports DPEXIFLib
Namespace DigitalPro
Partial Module exifCode

    'Internal Enums and classes
    'Rational (fraction) as two integers, Numerator and Denominator
    Public Enum ByteOrder
        ''' <summary>
        ''' The Intel/Motorola names follow the TIFF/EXIF convention for little-endian and
        ''' big-endian data.
        ''' </summary>
        Intel = 0
        Motorola
    End Enum

    Public Enum CameraType As Integer
        Nikon_Old = 0
        Nikon_New
    End Enum

    ''' <summary>
    ''' Entries 0–9 take consecutive values. The two Canon entries are pinned to 100 and 101 so they
    ''' cannot collide with those.
    ''' </summary>
    Public Enum ExposureProgram As Short
        EP_Unknown = 0
        EP_Manual
        EP_Normal
        EP_Aperture
        EP_Shutter
        EP_Creative
        EP_Action
        EP_Portrait
        EP_Landscape
        EP_Undefined
        CanonBW = 100
        CanonAuto = 101
    End Enum

    ''' <summary>
    ''' IFD_IMAGE through IFD_NIKON_CAPTURE_JPEG run from 0 to 9, and IFD_IPTC is fixed at 14, so
    ''' the values are not contiguous.
    ''' </summary>
    Public Enum IFD_Type As Short
        IFD_IMAGE = 0
        IFD_THUMBNAIL
        IFD_EXIF
        IFD_UNKNOWN
        IFD_GPS
        IFD_MAKERNOTE
        IFD_NIKON_CCD
        IFD_NIKON_THUMB
        IFD_NIKON_JPEG
        IFD_NIKON_CAPTURE_JPEG
        IFD_IPTC = 14
    End Enum
    Public Structure eICCStruct
        Public cD1Profile As String
        Public cD1X_Mode1_Profile As String
        Public cD1X_Mode2_Profile As String
        Public cD1H_Mode1_Profile As String
        Public cD1H_Mode2_Profile As String
        Public c1D_Profile As String
        Public cOtherProfile As String
        Public cWorkingProfile As String
        Public NEFLinear As String
    End Structure
    Public Class eRational
        Friend Numerator As Integer
        Friend Denominator As Integer
        ''' <summary>
        ''' Stores the value in thousandths, so anything past three decimals is rounded away. For
        ''' example, 2.5 becomes 2500/1000 and 0.0004 becomes 0/1000.
        ''' </summary>
        Friend Sub FromFloat(ByVal pSingle As Single)
            Numerator = CInt(pSingle * 1000)
            Denominator = 1000
        End Sub
    End Class

    Public Class GPSInfo
        Friend Degrees As New eRational
        Friend Minutes As New eRational
        Friend Seconds As New eRational
    End Class

    Public Class GPSTime
        Friend Hours As New eRational
        Friend Minutes As New eRational
        Friend Seconds As New eRational
    End Class

    Public Class BiasArray
        Friend RBias As Single
        Friend GBias As Single
        Friend BBias As Single
        Friend OBias As Single

        Friend RDefault As Single
        Friend GDefault As Single
        Friend BDefault As Single
        Friend ODefault As Single

        ''' <summary>
        ''' Only the red, green and blue biases come from the caller. OBias and all four defaults
        ''' start at 1.0.
        ''' </summary>
        Public Sub New(ByVal tr As Single, ByVal tg As Single, ByVal tb As Single)
            RBias = tr
            GBias = tg
            BBias = tb
            OBias = 1.0
            RDefault = 1.0
            GDefault = 1.0
            BDefault = 1.0
            ODefault = 1.0
        End Sub
    End Class
    Public Class ColorBalanceArray
        Friend VOne As Single
        Friend VTwo As Single
        Friend VThree As Single
        Friend VFour As Single
    End Class

    Public Function exifRemoveOrientation(ByVal Filename As String) As Integer
        ' Static means a single control instance is created on the first call and reused by every
        ' later call. Close in the Finally block leaves it ready for the next Open.
        Static Exifctrl As New DPEXIFLib.DPEXIFCtrl


        Dim iRet, iOsiz, iTagCode As Integer
        Dim iRetries As Integer
        Dim bGetNext As Boolean
        Dim pnImg As Short

        Try
            iRet = Exifctrl.Open(Filename)

            ' A zero result means there is no first tag, so the loop is skipped entirely.
            iRet = Exifctrl.FirstTag
            If iRet <> 0 Then
                ' Loop through the tags...and find the data for orientation

                bGetNext = True
                iRetries = 0

                ' The retry count caps the walk at 1000 tags, so a tag chain that never ends
                ' cannot hang the call.
                While (bGetNext AndAlso iRetries < 1000)
                    iRetries += 1
                    iTagCode = Exifctrl.GetTagCode
                    iOsiz = Exifctrl.GetTagType
                    iOsiz = Exifctrl.GetTagSize
                    If (iTagCode = EXIF_TAG_ORIENTATION) Then
                        Dim StringView As String
                        Dim dwRead As Integer
                        Dim lChar(256) As Char
                        dwRead = 256
                        StringView = New [String]("0"c, 256)
                        iRet = exifShort(Exifctrl, IFD_Type.IFD_IMAGE, pnImg, 0)
                        ' Only a result above 1 leads to a rewrite, so a file whose tag already
                        ' reads 1 is left unsaved.
                        iRet = Exifctrl.GetTagDataShort(0, 1) ' Size in bytes is returned in iRet
                        If iRet > 1 Then
                            ' 1 is the EXIF orientation value for an unrotated image. Only a
                            ' positive result triggers the save and ends the search.
                            iRet = Exifctrl.ModifyTagShort(1)
                            If iRet > 0 Then
                                DigitalPro.dpUtil.Files.SafeSave(Exifctrl, Filename)
                                Exit While
                            End If
                        End If
                    End If
                    ' The walk stops as soon as NextTag returns 0.
                    bGetNext = Exifctrl.NextTag(8) <> 0
                End While
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error removing orientation tag on submission", False)
        Finally
            ' Close runs on success, on exception and on early exit alike, which releases the file
            ' for the shared control.
            Exifctrl.Close()
        End Try
    End Function
End Module
End Namespace
