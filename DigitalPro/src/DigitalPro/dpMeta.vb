Option Strict Off
Option Explicit On

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Metadata
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Codec.Tiff


Namespace DigitalPro
''' <summary>
''' Holds one image's metadata collections in memory. For TIFF files it also keeps the open source
''' stream and first directory until SafeSave or Close.
''' </summary>
Friend Class dpMeta

    Friend JPEGMarkers As Atalasoft.Imaging.Metadata.JpegMarkerCollection
    Friend EXIFTags As Atalasoft.Imaging.Metadata.ExifCollection
    Friend IPTCTags As Atalasoft.Imaging.Metadata.IptcCollection
    Friend TIFFTags As Atalasoft.Imaging.Metadata.TiffTagCollection
    Friend PSTags As Atalasoft.Imaging.Metadata.PhotoshopResourceCollection
    Friend COMTags As Atalasoft.Imaging.Metadata.ComTextCollection
    Friend XMPData() As Byte
    Friend XMPDocument As System.xml.XmlDocument
    Friend SupportsIPTC As Boolean = False
    Private mvar_FileName As String
    Private mvar_clImage As clImage

    Private mvar_tiffFile As Atalasoft.Imaging.Codec.Tiff.TiffFile
    Private mvar_tiffDirectory As Atalasoft.Imaging.Codec.Tiff.TiffDirectory
    Private mvar_tiffFS As System.IO.FileStream
    Private mvar_LeaveOpen As Boolean

#Region "Helpers"
    ''' <summary>
    ''' PURPOSE: If the value has changed, then update the new value.
    '''          This code originally had a purpose for the batch app. No longer certain it is needed.
    '''
    '''          For this to work, the value variable that is passed CANNOT be a property defined in a class. 
    '''          It must be a member variable actually in the class in order to work. 
    '''
    ''' PARAMETERS: source - Variable holding potential new value
    '''             target - Variable to be updated, passed by reference
    '''
    ''' RETURNS: none; changed values replace the old values if input value
    ''' </summary>
    Public Shared Sub FieldUpdate(ByVal source As String, ByRef target As String, ByVal Batch As Boolean)
        ' In batch mode a Nothing or empty source leaves target unchanged, so blank batch fields
        ' never erase values. Otherwise an empty string does overwrite target: with source "" and
        ' target "Paris", target becomes "".
        If Batch = True Then
            If Not (source Is Nothing) Then
                If source <> "" Then
                    target = String.Copy(source)
                End If
            End If
        Else
            If Not (source Is Nothing) Then
                target = String.Copy(source)
            End If
        End If
    End Sub


#End Region

    'default constructor
    Public Sub New(ByVal OurImage As clImage)
        ' Reads use MetaPath, while SafeSave and the NEF test for EXIF use sFullPath. The two
        ' paths can differ.
        mvar_FileName = OurImage.MetaPath
        mvar_clImage = OurImage
    End Sub

#Region "dpMeta Subs and Functions"
    Friend Shared Function Open(ByRef ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal FileName As String) As Integer
        Try
            'Open the EXIF parser: 
            If ctlexif Is Nothing Then
                ctlexif = New DPEXIFLib.DPEXIFCtrlClass
            End If

            Return ctlexif.Open(FileName)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to open image for metadata: " + FileName)
            ' False converts to 0 here, so callers see 0 for both a caught failure and a control
            ' result of 0.
            Return False
        End Try
    End Function

    Private Sub SafeAdd(ByVal tFrom As Atalasoft.Imaging.Metadata.ExifCollection, _
                         ByVal tTo As Atalasoft.Imaging.Metadata.ExifCollection, _
                         ByVal ID As Atalasoft.Imaging.Metadata.ExifTagID)

        ' Only a tag in the Exif IFD is copied, and it is always added to the Exif IFD of tTo.
        Dim t As Atalasoft.Imaging.Metadata.ExifTag = tFrom.LookupTag(ID, ExifTagIfd.Exif)
        If Not (t Is Nothing) Then
            tTo.Add(New Atalasoft.Imaging.Metadata.ExifTag(ID, ExifTagIfd.Exif, t.Data, t.Type))
        End If
    End Sub

    Friend Sub Close()
        ' The stream is closed before the directory is disposed. Neither field is set to Nothing
        ' afterwards.
        If Not mvar_tiffFS Is Nothing Then
            mvar_tiffFS.Close()
        End If
        If Not mvar_tiffDirectory Is Nothing Then
            mvar_tiffDirectory.Dispose()
        End If
    End Sub


    Friend Function GetStandardTags() As Boolean

        'First, parse the JPEG markers (for the metadata explorer):
        JPEGMarkers = New Atalasoft.Imaging.Metadata.JpegMarkerCollection(mvar_FileName)

        'parse EXIF data if it's available:
        '-------------------------
        '-------------------------
        Try

            'read the EXIF data directly from the image file: 
            Dim mvarEXIFParser As New Atalasoft.Imaging.Metadata.ExifParser
            Dim newExifCollection As Atalasoft.Imaging.Metadata.ExifCollection
            Dim t As Atalasoft.Imaging.Metadata.ExifTag
            If DP.dpIsNEF(mvar_clImage.sFullPath) Then
                'need to handle NEF 
                newExifCollection = mvarEXIFParser.ParseFromImage(mvar_FileName)

                EXIFTags = New Atalasoft.Imaging.Metadata.ExifCollection

                'add all of the values that don't include the makernote to the 
                '   tags we've saved
                For Each t In newExifCollection

                    Try
                        DP.dpLog("Found tag with IFD: " + t.Ifd.ToString + " & ID: " + t.Id.ToString + " & Desc: " + t.ToString, "", False)

                        If (t.Id = ExifTagID.MakerNote) Then
                            DP.dpLog("Skipped Makernote tag", "", False)
                        Else
                            EXIFTags.Add(New Atalasoft.Imaging.Metadata.ExifTag(t.Id, t.Ifd, t.Data, t.Type))
                        End If

                    Catch Ex As Exception
                        DP.dpEx(Ex, "Failed transferring tag: " & t.Id, False)
                    End Try
                Next t
            Else
                Try
                    ' A parse failure leaves EXIFTags Nothing. SetDPI, SetSize and
                    ' RemoveOrientation then do nothing and return False.
                    EXIFTags = mvarEXIFParser.ParseFromImage(mvar_FileName)
                Catch ex As Exception
                    EXIFTags = Nothing
                End Try
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Unable to parse EXIF data from filename: " + mvar_FileName, False)
        End Try
        '-------------------------

        'next handle the data for clXMP
        '------------------------
        '------------------------
        Try
            mvar_clImage.LoadXMP()
            Dim XMPcopier As clXMP
            If Not mvar_clImage.Meta.XMP Is Nothing AndAlso Not mvar_clImage.Meta.XMP.RawData Is Nothing Then
                XMPcopier = New clXMP
                ' This writes the catalogue values into the XMP read from the file before
                ' XMPDocument takes it over, so later saves carry the edited values.
                XMPcopier.WriteToXMP(mvar_clImage.Meta, mvar_clImage.Meta.XMP.RawData)
                XMPDocument = mvar_clImage.Meta.XMP.RawData
            End If

            If Not XMPDocument Is Nothing Then
                Dim mvar_xmpString As String = XMPDocument.OuterXml
                ' The XMP text is buffered as UTF-8 bytes, so non-ASCII characters are kept.
                XMPData = System.Text.Encoding.UTF8.GetBytes(mvar_xmpString)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Unable to get XMP data from filename: " + mvar_FileName, False)
        End Try
        '-------------------------

        '-------------------------
        '-------------------------
        '-------------------------
        Try
            'get the iptc data
            If DP.dpIsNEF(mvar_FileName) Then
                ' For NEF files, IPTC comes from the catalogue metadata in mvar_clImage.Meta, not
                ' from the file. SupportsIPTC is set True only on this path.
                IPTCTags = New Atalasoft.Imaging.Metadata.IptcCollection

                exifCode.exifTransferIPTCData(mvar_clImage.Meta, IPTCTags)
                SupportsIPTC = True

            Else
                Dim mvarIPTCParser As New Atalasoft.Imaging.Metadata.IptcParser
                Try
                    ' If this read fails, IPTCTags keeps its earlier value, which is Nothing on a
                    ' fresh instance.
                    IPTCTags = mvar_clImage.GetIPTCfromFile(mvar_FileName)
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to load IPTC data for: " + mvar_FileName, False)
                    mvarIPTCParser = Nothing
                    SupportsIPTC = False
                End Try
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failure loading iptc data for image: " + mvar_FileName + " for processing.", False)
        End Try
        '-------------------------
        '-------------------------

        'rebuild the raw tiffIFD array from the original file:
        '------------------------
        '------------------------
        '------------------------
        If DP.dpIsTIFF(mvar_FileName) Then
            Try
                Dim newTiffTags As New Atalasoft.Imaging.Metadata.TiffTagCollection

                If DP.dpIsGALNORIA() Then
                    DP.dpLog("GC Memory before Getting Tags: ", System.GC.GetTotalMemory(False).ToString, False)
                End If

                ' The stream is kept in mvar_tiffFS and is not closed in this method. Close or
                ' SafeSave closes it.
                mvar_tiffFS = New System.IO.FileStream(mvar_FileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                mvar_tiffFile = New TiffFile
                mvar_tiffFile.Read(mvar_tiffFS)
                'Note - for MultiTiff files, the backgrounds are set up with directory 0, 
                '   but the pages aren't. Also, for Tiff files this will always be ZERO,
                '   but for NEF or other RAW files (multipage) then slice value must change
                mvar_tiffDirectory = mvar_tiffFile.Images(0)
                TIFFTags = mvar_tiffDirectory.Tags

                'Get the ExifTags - do not update Tiff Tags here because I still need to get the IPTC data
                If Not EXIFTags Is Nothing Then
                    ' This attaches EXIFTags to the directory that SafeSave writes back.
                    mvar_tiffDirectory.ExifTags = EXIFTags
                End If

                If TIFFTags Is Nothing Then
                Else
                    If mvar_tiffDirectory.Tags Is Nothing Then
                    Else

                    End If
                End If

            Catch ex As Exception
                DP.dpEx(ex, "Unable to parse TIFFTags data from filename: " + mvar_FileName, False)
            Finally
            End Try
        End If
        '------------------------

        'parse the COM markers
        'READ the COMTEXT from the image file:
        '-------------
        Try
            Dim mvarComTextParser As New Atalasoft.Imaging.Metadata.ComTextParser
            COMTags = mvarComTextParser.ParseFromImage(mvar_FileName)
        Catch ex As Exception
            DP.dpEx(ex, "Unable to parse COM data from filename: " + mvar_FileName, False)
        End Try
        '-------------
        'parse the Photoshop Resources (where IPTC (OLD) is hidden:
        'READ the PS resources from the image file:

        Try
            Dim mvarPSParser As New Atalasoft.Imaging.Metadata.PhotoshopResourceParser
            PSTags = mvarPSParser.ParseFromImage(mvar_FileName)

        Catch ex As Exception
            DP.dpEx(ex, "Unable to read photoshop resources from : " + mvar_FileName, False)
        End Try
    End Function

    Friend Function UpdateStandardTags(ByVal newMeta As imageDB.ImageMetaData) As Boolean
        'updated from new datamodel class
        'note that this function is internal to the class and cannot set the images meta data directly (see UpdatingImageMeta)

        'BUILDING THE NEW iptc SECTION
        '-----------------------------
        'This is the format that adheres to the iptc naming pattern. There is also a spot in the jpeg header
        '   where this is contained, but that section of the jpg is structured and have to figure out where
        '   to install it.

        If (IPTCTags Is Nothing) AndAlso Not (newMeta.IPTC Is Nothing) Then
            IPTCTags = New Atalasoft.Imaging.Metadata.IptcCollection
        End If

        If Not IPTCTags Is Nothing AndAlso Not newMeta.IPTC Is Nothing Then
            exifCode.exifTransferIPTCData(newMeta, IPTCTags)
        End If

        '33723 is the tifftag for IPTC data set (in Tiff 6) and we already added the tifftag structure
        '  to the collection just after reading it from the original jpg or tiff file.
        If Not mvar_tiffDirectory Is Nothing AndAlso Not IPTCTags Is Nothing AndAlso IPTCTags.Count > 0 Then
            'if we save the iptc tags with this tag and a datablock then the system will automatically
            '    save typemarker, etc for the datablocks and set the correct length marker in the photoshop
            '    section.
            mvar_tiffDirectory.Tags.Add(New Atalasoft.Imaging.Metadata.TiffTag(33723, IPTCTags.CreateIptcDataBlock(), TiffTagDataType.Byte))
        End If

        'BUILDING THE xmp Information
        '----------------------
        '----------------------
        '----------------------
        '----------------------
        Dim XMPcopier As clXMP
        Try
            ' If Meta.XMP is Nothing this line throws. The Catch logs it and XMPDocument stays
            ' Nothing.
            If XMPDocument Is Nothing AndAlso (mvar_clImage.Meta.XMP.XMPSegmentDate <> Nothing) Then
                XMPcopier = New clXMP
                ' A new segment is seeded only when the file had no XMP and the catalogue holds an
                ' XMP segment date.
                XMPDocument = clXMP.XMPSeed()
                XMPcopier.WriteToXMP(mvar_clImage.Meta, XMPDocument)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failed to create XMP segment for file annotation", False)
        End Try
        '---------------

        '700 is the tifftag for the xmp data set and we already added the tifftag structure
        '  to the collection just after reading it from the original jpg or tiff file.
        If Not mvar_tiffDirectory Is Nothing AndAlso Not XMPDocument Is Nothing Then
            Dim mvar_xmpString As String = XMPDocument.OuterXml
            ' The same UTF-8 encoding applies here, so captions and keywords reach tag 700 intact.
            Dim mvar_xmpDataBlock() As Byte = System.Text.Encoding.UTF8.GetBytes(mvar_xmpString)
            mvar_tiffDirectory.Tags.Add(New Atalasoft.Imaging.Metadata.TiffTag(700, mvar_xmpDataBlock, TiffTagDataType.Byte))
        End If

        If Not newMeta.XMP Is Nothing Then

        End If

    End Function

    Friend Function SafeSave(Optional ByVal bClose As Boolean = True) As Boolean

        Dim sFname As String
        Dim mvar_targetFile As String

        Dim tmpFS As IO.FileStream
        sFname = mvar_clImage.sFullPath

        Try


            'get a new temp file name, then save the meta-data and the file to that:
            mvar_targetFile = DP.dpTempFile(DP.dpExt(sFname), System.IO.Path.GetDirectoryName(sFname))

            If DP.dpIsTIFF(sFname) Then
                'need to write the updated Tiff.IFD back to the tiff File:
                '-----------------------------
                If Not mvar_tiffFile Is Nothing Then
                    Try
                        If IO.File.Exists(mvar_targetFile) Then
                            'if the temp file exists, then delete it
                            Try
                                System.IO.File.Delete(mvar_targetFile)
                            Catch ex As Exception
                                DP.dpEx(ex, "Can't delete tempfile: " + mvar_targetFile, False)
                                Return False
                            End Try
                        End If

                        'create a new empty file to write to
                        tmpFS = New IO.FileStream(mvar_targetFile, IO.FileMode.Create, IO.FileAccess.Write)

                        Try
                            'write the memory objects to file (using STREAMS):
                            mvar_tiffFile.Save(tmpFS)

                            'close the existing file and replace with new
                            mvar_tiffFS.Close()
                            ' Once the original is deleted, a failure in File.Move leaves the
                            ' saved data only in mvar_targetFile.
                            System.IO.File.Delete(sFname)
                            ' The temp stream has to be closed before File.Move can rename the
                            ' file onto the original path.
                            tmpFS.Close()
                            System.IO.File.Move(mvar_targetFile, sFname)
                            Return True

                        Catch ex As Exception
                            DP.dpEx(ex, "Failed to save TIFF data to: " + mvar_targetFile, False)
                            If DP.dpIsGALNORIA() Then
                                DP.dpLog("GC Memory Exception Safe Save: ", System.GC.GetTotalMemory(False).ToString, False)
                            End If
                            Return False
                        Finally
                            ' The Finally closes the source stream even on success. After
                            ' SafeSave, mvar_tiffFS can no longer be read, whatever bClose is set
                            ' to.
                            If Not tmpFS Is Nothing Then
                                tmpFS.Close()
                            End If
                            If Not mvar_tiffFS Is Nothing Then
                                mvar_tiffFS.Close()
                            End If
                        End Try

                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to save TIFF temp file: " + mvar_targetFile + " for: " + sFname, False)
                    End Try
                End If
            Else
                'everything else (jpeg)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Error in Safe Save", False)
        End Try

    End Function

    ''' <summary>Tries to remove the memory copy of the tag so as not to confuse Atalasoft!</summary>
    ''' <returns></returns>
    Friend Function RemoveOrientation() As Boolean

        Dim Tag As ExifTag
        Dim o_orient As UInt16

        If Not EXIFTags Is Nothing Then
            'Remove the Orientation tag:
            Tag = EXIFTags.LookupTag(ExifTagID.Orientation, ExifTagIfd.Exif)
            If Tag Is Nothing Then
                Tag = EXIFTags.LookupTag(ExifTagID.Orientation, ExifTagIfd.Primary)
            End If
            If Not Tag Is Nothing Then
                ' Tag.Data must be a boxed UInt16. Any other boxed type makes DirectCast throw
                ' InvalidCastException, which is not caught here.
                If DirectCast(Tag.Data, UInt16).ToString <> "0" Then
                    o_orient = DirectCast(Tag.Data, UInt16)

                    ' A value of 0 or 1 leaves the tag in place and returns False. True means only
                    ' that the tag was actually removed from EXIFTags.
                    If o_orient.ToString = "1" Then
                        Return False
                    Else
                        Try
                            EXIFTags.Remove(Tag)
                            Return True
                        Catch ex As Exception
                            DP.dpEx(ex, "Unable to remove the Orientation tag!", False)
                            Return False
                        End Try
                    End If
                End If
            End If
        End If
        Return False

    End Function

    ''' <summary>Set the image DPI in the metadata</summary>
    ''' <remarks>If a DPI tag doesn't already exist then create it and add it</remarks>
    Friend Function SetDPI(ByVal newDPI As Integer) As Boolean
        Dim blnChanged As Boolean = False
        If Not EXIFTags Is Nothing Then

            'DPI is in the JPEG and TIFF header(s):
            Try
                Dim tFound As ExifTag

                tFound = EXIFTags.LookupTag(ExifTagID.XResolution, ExifTagIfd.Exif)
                If tFound Is Nothing Then tFound = EXIFTags.LookupTag(ExifTagID.XResolution, ExifTagIfd.Primary)

                Dim tFound1 As ExifTag
                tFound1 = EXIFTags.LookupTag(ExifTagID.YResolution, ExifTagIfd.Exif)
                If tFound1 Is Nothing Then tFound1 = EXIFTags.LookupTag(ExifTagID.YResolution, ExifTagIfd.Primary)

                ' For example, 300 becomes the rational 300/1, and the same object is written to
                ' both XResolution and YResolution.
                Dim newDPI_R As New Rational(newDPI, 1)
                If tFound Is Nothing Then
                    ' Missing resolution tags are created in the Primary IFD, but the search above
                    ' tries the Exif IFD first.
                    tFound = New ExifTag(ExifTagID.XResolution, ExifTagIfd.Primary, newDPI_R, TiffTagDataType.Rational)
                    EXIFTags.Add(tFound)
                    blnChanged = True
                Else
                    Try
                        tFound.Data = newDPI_R
                        blnChanged = True
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to update DPI tag!", False)
                        Return False
                    End Try
                End If

                If tFound1 Is Nothing Then
                    tFound1 = New ExifTag(ExifTagID.YResolution, ExifTagIfd.Primary, newDPI_R, TiffTagDataType.Rational)
                    EXIFTags.Add(tFound1)
                    blnChanged = True
                Else
                    ' If this Y update fails, the method returns False even though XResolution may
                    ' already hold the new value.
                    Try
                        tFound1.Data = newDPI_R
                        blnChanged = True
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to update DPI tag!", False)
                        Return False
                    End Try
                End If

            Catch Ex As Exception
                DP.dpEx(Ex, "Failed to set dpi", False)
            End Try
        End If

        Return blnChanged

    End Function

    ''' <summary>Set the image pixel width / height in the metadata</summary>
    ''' <remarks>If a dimension tag doesn't already exist then create it and add it</remarks>
    Friend Function SetSize(ByVal width As Integer, ByVal height As Integer) As Boolean
        Dim blnChanged As Boolean = False

        If Not EXIFTags Is Nothing Then

            'Dimensions should be in the Exif header(s)
            Dim newWidth As Object
            Dim newHeight As Object
            Dim dimType As TiffTagDataType = TiffTagDataType.Short

            ' Sizes that fit in 16 bits are stored as Short; larger sizes are stored as Long.
            If width > Short.MaxValue OrElse height > Short.MaxValue Then
                newWidth = width
                newHeight = height
                dimType = TiffTagDataType.Long
            Else
                newWidth = CShort(width)
                newHeight = CShort(height)
            End If

            Dim tFound As ExifTag
            Dim tFound1 As ExifTag

            tFound = EXIFTags.LookupTag(ExifTagID.PixelXDimension, ExifTagIfd.Exif)
            If tFound Is Nothing Then tFound = EXIFTags.LookupTag(ExifTagID.PixelXDimension, ExifTagIfd.Primary)

            tFound1 = EXIFTags.LookupTag(ExifTagID.PixelYDimension, ExifTagIfd.Exif)
            If tFound1 Is Nothing Then tFound1 = EXIFTags.LookupTag(ExifTagID.PixelYDimension, ExifTagIfd.Primary)

            If tFound Is Nothing Then
                ' Missing dimension tags are created in the Exif IFD with the type chosen above.
                tFound = New ExifTag(ExifTagID.PixelXDimension, ExifTagIfd.Exif, newWidth, dimType)
                EXIFTags.Add(tFound)
                blnChanged = True
            Else
                Try
                    tFound.Data = newWidth
                    blnChanged = True
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to update Width tag!", False)
                    Return False
                End Try

            End If

            If tFound1 Is Nothing Then
                tFound1 = New ExifTag(ExifTagID.PixelYDimension, ExifTagIfd.Exif, newHeight, dimType)
                EXIFTags.Add(tFound1)
                blnChanged = True
            Else
                Try
                    tFound1.Data = newHeight
                    blnChanged = True
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to update Height tag!", False)
                    Return False
                End Try
            End If
            Return blnChanged

        End If

        Return False

    End Function

#End Region
End Class
End Namespace
