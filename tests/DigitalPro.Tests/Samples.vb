Imports System.Drawing.Imaging

Namespace DigitalPro
''' <summary>
''' Sample images made for the tests: JPEGs with an EXIF block (make, model, capture date), plain
''' TIFFs and RAW files with an embedded JPEG preview, each a solid colour so that pixel counts are known.
''' </summary>
Friend Module Samples

    ''' <summary>
    ''' Writes a solid-colour JPEG with EXIF Make, Model and DateTimeOriginal; with bGps, also a GPS
    ''' IFD: 48 deg 48' N, 2 deg 18' E (48.8, 2.3), 35 m above sea level, 7 satellites.
    ''' </summary>
    Friend Function MakeJpeg(ByVal sPath As String, ByVal width As Integer, ByVal height As Integer, ByVal fill As Color, ByVal captured As Date, _
                             Optional ByVal sMake As String = "NIKON CORPORATION", Optional ByVal sModel As String = "NIKON D2X", Optional ByVal bGps As Boolean = False) As String
        Dim jpeg() As Byte
        Using bmp As Bitmap = Solid(width, height, fill), ms As New MemoryStream
            bmp.Save(ms, ImageFormat.Jpeg)
            jpeg = ms.ToArray()
        End Using
        Dim exif() As Byte = ExifSegment(sMake, sModel, captured.ToString("yyyy:MM:dd HH:mm:ss"), bGps)
        ' SOI, then the APP1 EXIF segment, then the encoder's segments (its own APP0 included).
        Using fs As New FileStream(sPath, FileMode.Create)
            fs.Write(jpeg, 0, 2)
            fs.Write(exif, 0, exif.Length)
            fs.Write(jpeg, 2, jpeg.Length - 2)
        End Using
        Return sPath
    End Function

    ''' <summary>Writes a solid-colour TIFF.</summary>
    Friend Function MakeTiff(ByVal sPath As String, ByVal width As Integer, ByVal height As Integer, ByVal fill As Color) As String
        Using bmp As Bitmap = Solid(width, height, fill)
            bmp.Save(sPath, ImageFormat.Tiff)
        End Using
        Return sPath
    End Function

    ''' <summary>
    ''' Writes a TIFF-based RAW file as a camera does: IFD0 names colour-filter-array sensor data
    ''' (none is stored) and points to its embedded JPEG preview, a MakeJpeg image.
    ''' </summary>
    Friend Function MakeRaw(ByVal sPath As String, ByVal width As Integer, ByVal height As Integer, ByVal fill As Color, ByVal captured As Date) As String
        Dim preview() As Byte = File.ReadAllBytes(MakeJpeg(sPath, width, height, fill, captured))
        Using fs As New FileStream(sPath, FileMode.Create), w As New BinaryWriter(fs)
            w.Write(New Byte() {&H49, &H49, &H2A, 0}) : w.Write(8)
            w.Write(CShort(5))
            Entry(w, &H100, 4, 1, width)
            Entry(w, &H101, 4, 1, height)
            Entry(w, &H106, 3, 1, 32803)
            Entry(w, &H201, 4, 1, 8 + 2 + 5 * 12 + 4)
            Entry(w, &H202, 4, 1, preview.Length)
            w.Write(0)
            w.Write(preview)
        End Using
        Return sPath
    End Function

    Private Function Solid(ByVal width As Integer, ByVal height As Integer, ByVal fill As Color) As Bitmap
        Dim bmp As New Bitmap(width, height, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(fill)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' An APP1 segment: "Exif", a little-endian TIFF header, IFD0 (Make, Model, the EXIF IFD
    ''' pointer, with bGps the GPS IFD pointer), the EXIF IFD (DateTimeOriginal), the GPS IFD, then
    ''' the strings and rationals after the IFDs.
    ''' </summary>
    Private Function ExifSegment(ByVal sMake As String, ByVal sModel As String, ByVal sDate As String, ByVal bGps As Boolean) As Byte()
        Dim make() As Byte = System.Text.Encoding.ASCII.GetBytes(sMake & vbNullChar)
        Dim model() As Byte = System.Text.Encoding.ASCII.GetBytes(sModel & vbNullChar)
        Dim dt() As Byte = System.Text.Encoding.ASCII.GetBytes(sDate & vbNullChar)
        Dim n0 As Integer = If(bGps, 4, 3)
        Dim ifd0 As Integer = 8, ifd0Size As Integer = 2 + n0 * 12 + 4
        Dim exifIfd As Integer = ifd0 + ifd0Size, exifSize As Integer = 2 + 1 * 12 + 4
        Dim gpsIfd As Integer = exifIfd + exifSize, gpsSize As Integer = If(bGps, 2 + 7 * 12 + 4, 0)
        Dim dataAt As Integer = gpsIfd + gpsSize
        Dim rationals As Integer = dataAt + make.Length + model.Length + dt.Length
        Dim tiff As New MemoryStream
        Dim w As New BinaryWriter(tiff)
        w.Write(New Byte() {&H49, &H49, &H2A, 0}) : w.Write(ifd0)
        w.Write(CShort(n0))
        Entry(w, &H10F, 2, make.Length, dataAt)
        Entry(w, &H110, 2, model.Length, dataAt + make.Length)
        Entry(w, &H8769, 4, 1, exifIfd)
        If bGps Then Entry(w, &H8825, 4, 1, gpsIfd)
        w.Write(0)
        w.Write(CShort(1))
        Entry(w, &H9003, 2, dt.Length, dataAt + make.Length + model.Length)
        w.Write(0)
        If bGps Then
            ' Refs and satellites are short ASCII held in the entry; latitude, longitude and altitude
            ' are rationals after the strings.
            w.Write(CShort(7))
            Entry(w, 1, 2, 2, AscW("N"c))
            Entry(w, 2, 5, 3, rationals)
            Entry(w, 3, 2, 2, AscW("E"c))
            Entry(w, 4, 5, 3, rationals + 24)
            Entry(w, 5, 1, 1, 0)
            Entry(w, 6, 5, 1, rationals + 48)
            Entry(w, 8, 2, 2, AscW("7"c))
            w.Write(0)
        End If
        w.Write(make) : w.Write(model) : w.Write(dt)
        If bGps Then
            For Each v As Integer In New Integer() {48, 1, 48, 1, 0, 1, 2, 1, 18, 1, 0, 1, 35, 1}
                w.Write(v)
            Next
        End If
        w.Flush()
        Dim body() As Byte = tiff.ToArray()
        Dim seg As New MemoryStream
        Dim len As Integer = 2 + 6 + body.Length
        seg.Write(New Byte() {&HFF, &HE1, CByte(len >> 8), CByte(len And &HFF)}, 0, 4)
        seg.Write(New Byte() {&H45, &H78, &H69, &H66, 0, 0}, 0, 6)
        seg.Write(body, 0, body.Length)
        Return seg.ToArray()
    End Function

    Private Sub Entry(ByVal w As BinaryWriter, ByVal tag As Integer, ByVal type As Short, ByVal count As Integer, ByVal value As Integer)
        w.Write(CUShort(tag)) : w.Write(type) : w.Write(count) : w.Write(value)
    End Sub
End Module
End Namespace
