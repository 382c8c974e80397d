Imports System.Drawing.Imaging

Namespace DigitalPro
''' <summary>
''' Sample images made for the tests: JPEGs with an EXIF block (make, model, capture date), plain
''' TIFFs and RAW files with an embedded JPEG preview, each a solid colour so that pixel counts are known.
''' </summary>
Friend Module Samples

    ''' <summary>Writes a solid-colour JPEG with EXIF Make, Model and DateTimeOriginal.</summary>
    Friend Function MakeJpeg(ByVal sPath As String, ByVal width As Integer, ByVal height As Integer, ByVal fill As Color, ByVal captured As Date, _
                             Optional ByVal sMake As String = "NIKON CORPORATION", Optional ByVal sModel As String = "NIKON D2X") As String
        Dim jpeg() As Byte
        Using bmp As Bitmap = Solid(width, height, fill), ms As New MemoryStream
            bmp.Save(ms, ImageFormat.Jpeg)
            jpeg = ms.ToArray()
        End Using
        Dim exif() As Byte = ExifSegment(sMake, sModel, captured.ToString("yyyy:MM:dd HH:mm:ss"))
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
    ''' pointer) and the EXIF IFD (DateTimeOriginal), the strings after the IFDs.
    ''' </summary>
    Private Function ExifSegment(ByVal sMake As String, ByVal sModel As String, ByVal sDate As String) As Byte()
        Dim make() As Byte = System.Text.Encoding.ASCII.GetBytes(sMake & vbNullChar)
        Dim model() As Byte = System.Text.Encoding.ASCII.GetBytes(sModel & vbNullChar)
        Dim dt() As Byte = System.Text.Encoding.ASCII.GetBytes(sDate & vbNullChar)
        Dim ifd0 As Integer = 8, ifd0Size As Integer = 2 + 3 * 12 + 4
        Dim exifIfd As Integer = ifd0 + ifd0Size, exifSize As Integer = 2 + 1 * 12 + 4
        Dim dataAt As Integer = exifIfd + exifSize
        Dim tiff As New MemoryStream
        Dim w As New BinaryWriter(tiff)
        w.Write(New Byte() {&H49, &H49, &H2A, 0}) : w.Write(CInt(ifd0))
        w.Write(CShort(3))
        Entry(w, &H10F, 2, make.Length, dataAt)
        Entry(w, &H110, 2, model.Length, dataAt + make.Length)
        Entry(w, &H8769, 4, 1, exifIfd)
        w.Write(0)
        w.Write(CShort(1))
        Entry(w, &H9003, 2, dt.Length, dataAt + make.Length + model.Length)
        w.Write(0)
        w.Write(make) : w.Write(model) : w.Write(dt)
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
