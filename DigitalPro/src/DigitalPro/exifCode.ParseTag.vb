' Decodes one metadata tag, read through a DPEXIFCtrl, into fields of an ImageMetaData record.
' ParseTag is called once the control is positioned on a tag, with the tag's code in lCode, its
' type in lType and its directory in ifd. A Select Case on the code picks a reader helper such as
' exifString, exifShort, exifLong or exifRationalLoad, then copies or converts the value into
' eStruct, mostly into eStruct.EXIF. Some codes are honoured only in a given IFD, file kind or
' DP.dpIsDJC mode, and a few write diagnostic text to txtMisc. Unlisted codes and listed codes
' with no body are ignored, errors go to DP.dpEx, and the function always returns an empty string.
Imports DPEXIFLib

Imports DigitalPro.dpUtil
Imports DigitalPro.imageDB

Namespace DigitalPro
Partial Module exifCode

	''' <summary>
	''' All results leave through the ByRef eStruct and txtMisc; txtMisc is written only by the
	''' &amp;H132, &amp;HD, &amp;HF and &amp;H8B cases, and lType is read only by &amp;H132.
	''' </summary>
	Private Function ParseTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As String
		Try
			' lRet holds the last helper's return value; some cases then use it as a length or as
			' a nonzero success flag.
			Dim lRet As Integer = 100

			Dim nCT As Short
			Dim nOritation As Short
			Dim nS32 As Integer
			Dim nISO As Short
			' VB array bounds are inclusive, so TMPBuffer holds TMPBufferSize + 1 = 261 bytes,
			' indexed 0 to 260.
			Const TMPBufferSize As Int32 = 260
			Dim nLen As Int32
			Dim TMPBuffer(TMPBufferSize) As Byte
			Dim nJPEG As Integer
			Dim nDJCOffset As Integer
			Dim thisE As eRational
			Dim sWB As String = ""
			Dim nHue As Integer
			Dim sString As String = ""
			Dim i As Integer

			' Every case below dereferences eStruct.EXIF, so the record is created on first use,
			' bound to the current database session.
			If IsNothing(eStruct.EXIF) Then eStruct.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession())

			Select Case lCode
				Case EXIF_TAG_EXPOSURE ' 0x829a    ' RATIONAL
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lShutter)
					Call ExifPrint("Shutter: " & Str(eStruct.EXIF.lShutter.Numerator) & " over " & Str(eStruct.EXIF.lShutter.Denominator), 0)
				Case EXIF_TAG_SHUTTER_SPEED ' 0x9201    ' RATIONAL
					thisE = New eRational

					Try
						lRet = exifRationalLoad(ctlEXIF, ifd, thisE)
						' The APEX shutter value is stored as a power of two, so the exposure
						' becomes 1 / 2^(N/D), or 2^(-N/D) / 1 when N/D is negative. For example,
						' 7/1 gives 1/128 s. If the load or the maths throws, the shutter is set
						' to 0/1.
						Dim dTv As Double = thisE.Numerator / thisE.Denominator
						If dTv >= 0 Then
							eStruct.EXIF.lShutter.Numerator = 1
							eStruct.EXIF.lShutter.Denominator = Math.Pow(2, dTv)
						Else
							eStruct.EXIF.lShutter.Numerator = Math.Pow(2, -dTv)
							eStruct.EXIF.lShutter.Denominator = 1
						End If

					Catch ex As Exception
						eStruct.EXIF.lShutter.Numerator = 0
						eStruct.EXIF.lShutter.Denominator = 1
					End Try
				Case EXIF_TAG_FLASH ' 0x9209    '  SHORT
					lRet = exifLong(ctlEXIF, ifd, eStruct.EXIF.FlashStandardMode)
				Case EXIF_TAG_FSTOP '0x829d      	 ' RATIONAL
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lFStop)
					Call ExifPrint("fStop: " & Str(eStruct.EXIF.lFStop.Numerator) & " over " & Str(eStruct.EXIF.lFStop.Denominator), 0)
				Case EXIF_TAG_PROGRAM ' 0x8822    ' SHORT, not required by spec.
					lRet = exifShort(ctlEXIF, ifd, eStruct.EXIF.Program, -1)
				Case EXIF_TAG_TIME_ORIG    '0x9003    ' ASCII
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.DateTime)
					' CaptureDate is derived from the raw date text, so it follows whatever string
					' exifString returned.
					eStruct.CaptureDate = DP.dpMakeDate(eStruct.EXIF.DateTime)
					Call ExifPrint("Found Date: " & eStruct.EXIF.DateTime, 0)

				Case EXIF_TAG_EXP_COMP    '0x9204    '	 RATIONAL
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lEComp)
					Call ExifPrint("Ecomp: " & Str(eStruct.EXIF.lEComp.Numerator) & " over " & Str(eStruct.EXIF.lEComp.Denominator), 0)
				Case EXIF_TAG_MAX_AP   '0x9205    ' RATIONAL
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lMaxAperture)
				Case EXIF_TAG_METER_MODE    '0x9207    ' SHORT
					lRet = exifShort(ctlEXIF, ifd, eStruct.EXIF.MeteringMode, -1)
					Call ExifPrint("Metering Mode: " & Str(eStruct.EXIF.MeteringMode), 0)

				Case EXIF_TAG_FOCAL    ' 0x920a    ' RATIONAL
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lFocal)
					Call ExifPrint("Focal length: " & Str(eStruct.EXIF.lFocal.Numerator) & " over " & Str(eStruct.EXIF.lFocal.Denominator), 0)

				Case EXIF_TAG_ORIG_SUBSEC ' 0x9291    ' ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.SubSecond)
					' Val gives 0 for empty, non-numeric or all-zero text, and all of those become
					' "00"; for example, " 45" becomes "45" once trimmed.
					If Val(eStruct.EXIF.SubSecond) <> 0 Then
						eStruct.EXIF.SubSecond = Trim(eStruct.EXIF.SubSecond)
					Else
						eStruct.EXIF.SubSecond = "00"
					End If
				Case EXIF_TAG_EXIF_COLOR_SPACE '0xa001 ' short
					lRet = exifShort(ctlEXIF, ifd, eStruct.EXIF.iColorSpace, -1)
					Call ExifPrint("Color space is: " & Str(eStruct.EXIF.iColorSpace), 0)

				Case EXIF_TAG_PIXELX ' 0xa002    ' SHORT
					' Pixel dimensions may be stored as SHORT or LONG, so the tag type picks the
					' reader. A SHORT is read into nCT first and then widened into Width.
					If ctlEXIF.GetTagType = TagTypes.ttSHORT Then
						lRet = exifShort(ctlEXIF, ifd, nCT, -1)
						eStruct.Width = nCT
					Else
						lRet = exifLong(ctlEXIF, ifd, eStruct.Width)
					End If
				Case EXIF_TAG_PIXELY    '0xa003 ' SHORT
					If ctlEXIF.GetTagType = TagTypes.ttSHORT Then
						lRet = exifShort(ctlEXIF, ifd, nCT, -1)
						eStruct.Height = nCT
					Else
						lRet = exifLong(ctlEXIF, ifd, eStruct.Height)
					End If
				' Cases with no body still match, so their codes are skipped just like Case Else;
				' VB cases never fall through into the next one.
				Case &H1
				Case &H2
					lRet = exifLong(ctlEXIF, ifd, nS32)

					' Small values are stored as they are. Larger ones depend on byte order: for
					' little-endian data, 13107200 \ 65536 gives 200, and otherwise the top bits
					' are masked off, so 33000 And &H7FFF gives 232.
					If (nS32 < 32000) Then
						eStruct.EXIF.NikonISO = nS32
					Else
						If (ctlEXIF.GetTagByteOrder <> DPEXIFLib.ByteOrderTypes.boLittleEndian) Then
							eStruct.EXIF.NikonISO = nS32 And &H7FFF
						Else
							eStruct.EXIF.NikonISO = nS32 \ 65536
						End If
					End If
				Case &HA0, &H1D ' ASCII serial number
					Dim sTemp As String = ""
					' This reads from IFD_MAKERNOTE whatever ifd was passed in, and the result is
					' trimmed and cut to at most 32 characters.
					lRet = exifString(ctlEXIF, IFD_Type.IFD_MAKERNOTE, sTemp)
					eStruct.EXIF.SerialNumberString = Left(Trim(sTemp), 32)
				Case EXIF_TAG_USER_COMMENT 'in TIFF/EP standard' 0x9286  ' can be up to 64Kb long....  
					Dim sTemp As String = ""
					lRet = exifString(ctlEXIF, ifd, sTemp)
					'User comment first 8 bytes specify encoding, so we're AssciiEncoded...
					' so skip/ignore those bytes for now, and simply look for the NULL terminator...
					If lRet > 8 Then
						For i = 8 To lRet - 1
							If Asc(sTemp.Chars(i)) > 0 And Asc(sTemp.Chars(i)) < 255 Then
								sString &= sTemp.Chars(i)
							Else
								Exit For
							End If
						Next i
						eStruct.EXIF.OwnerName = sString
					End If
				Case &H91 ' byte stream
					Dim sTemp As String = ""
					lRet = exifString(ctlEXIF, ifd, sTemp)

					' The byte at index 44 is used if it lies strictly between 0 and 255,
					' otherwise the byte at index 121 if the string is long enough. Either way the
					' distance is 10^(b/40), so b = 80 gives 100.
					If lRet > 45 Then
						If Asc(sTemp.Chars(44)) > 0 AndAlso Asc(sTemp.Chars(44)) < 255 Then
							eStruct.EXIF.NikonDistance = 10 ^ (Asc(sTemp.Chars(44)) / 40)
						ElseIf sTemp.Length > 121 Then
							If Asc(sTemp.Chars(121)) > 0 AndAlso Asc(sTemp.Chars(121)) < 255 Then
								eStruct.EXIF.NikonDistance = 10 ^ (Asc(sTemp.Chars(121)) / 40)
							End If
						End If
					End If
				Case EXIF_TAG_ISO '0x8827 ' SHORT
					lRet = exifShort(ctlEXIF, ifd, nISO, -1)
					eStruct.EXIF.ISO = nISO
				Case EXIF_TAG_ORIENTATION ' SHORT - for some reason, orientaiton and Rotaiton flag have being used interchangably, need this fix for Canon 20D to make all things work)
					lRet = exifShort(ctlEXIF, ifd, nOritation, -1)

					eStruct.EXIF.Orientation = nOritation

					' Only values 8, 6 and 2 produce a nonzero Rotation. 8 gives 90, 6 or 2 gives
					' 270, and every other value gives 0.
					Select Case nOritation
						Case 8
							eStruct.Rotation = 90
						Case 6, 2
							eStruct.Rotation = 270
						Case 0, 1
							eStruct.Rotation = 0
						Case Else
							eStruct.Rotation = 0
					End Select

				Case &HE01 ' otherwise known as ' raw orientation' 
					Dim sCode As String = ""
					lRet = exifString(ctlEXIF, ifd, sCode)

					' Only in DP.dpIsDJC mode, the character at index 18 sets RawRotation. "d"
					' through "p" give 90 and "q" gives 270, while "c" and any other character
					' leave RawRotation as it was.
					If DP.dpIsDJC() Then
						If lRet > 0 Then
							Select Case Asc(sCode(18))
								Case Asc("c") ' Landscape
								Case Asc("d"), Asc("e"), Asc("f"), Asc("g"), Asc("h"), Asc("i"), Asc("j"), Asc("k"), Asc("l"), Asc("m"), Asc("n"), Asc("o"), Asc("p") 'portrait from lt. Side
									eStruct.RawRotation = 90
								Case Asc("q") ' Portrait from rt. side
									eStruct.RawRotation = 270
							End Select
						End If
					End If
				Case EXIF_TAG_COPYRIGHT ' 0x8298 '
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Copyright)
				Case &H13B ' artist
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Artist)
				Case &H10E 'ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Description)

				Case &H3 'asscii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Color)
					Call ExifPrint("Image Color: " & eStruct.EXIF.Color, 0)
				Case &H8D 'ascii'
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.ColorSpace)
					Call ExifPrint("Image Color space: " & eStruct.EXIF.ColorSpace, 0)
				Case &H90  'ascii'
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.LightSource)
					Call ExifPrint("Image Lightsource: " & eStruct.EXIF.LightSource, 0)
				Case &H4 'ascii'
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Quality)
					Call ExifPrint("Image Quality: " & eStruct.EXIF.Quality, 0)
				Case &H22  ' short
					lRet = exifShort(ctlEXIF, ifd, eStruct.EXIF.DLight, -1)
					Call ExifPrint("Image DLight: " & eStruct.EXIF.DLight, 0)
				Case &H81 ' ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Tone)
					Call ExifPrint("Image Tone: " & eStruct.EXIF.Tone, 0)
				Case &H5 ' ascii called WbCt in Sample file
					lRet = exifString(ctlEXIF, ifd, sWB)

					' The text is read into the local sWB first and then copied into the record
					' field.
					eStruct.EXIF.WB = sWB  ' for the Db...
					Call ExifPrint("Image WB: " & eStruct.EXIF.WB, 0)
				Case &HB ' short...
					lRet = exifShort(ctlEXIF, ifd, eStruct.EXIF.WBAdj, -1)
					Call ExifPrint("Image WB Adjustment: " & Str(eStruct.EXIF.WBAdj), 0)
				Case &H6 ' ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Sharpen)
					Call ExifPrint("Image Sharpening: " & eStruct.EXIF.Sharpen, 0)
				Case &H7 ' ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.FocusMode)
					Call ExifPrint("Image focus mode: " & eStruct.EXIF.FocusMode, 0)
				Case &H8 ' ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.FlashMode)
					Call ExifPrint("Image flash mode: " & eStruct.EXIF.FlashMode, 0)
				Case &H9 ' ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.FlashSetting)
					Call ExifPrint("Image flash setting: " & eStruct.EXIF.FlashSetting, 0)

				Case &H88  ' short
					lRet = exifAFSensor(ctlEXIF, ifd, eStruct.EXIF.AFPos, eStruct)
				Case &H10F  'ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Make)
					Call ExifPrint("Camera Make: " & eStruct.EXIF.Make, 0)
				Case &H110  'ascii
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.Model)
					Call ExifPrint("Camera Model: " & eStruct.EXIF.Model, 0)
				Case &H11A  'RATIONAL
				Case &H11B
				Case &H128
				Case &H131
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.CameraVersion)
				Case &H132
					' The line ends with vbLf followed by vbCr, and the text is built by exifOther
					' from the tag's type.
					txtMisc = "Tag: " & Str(lCode) & " " & exifOther(ctlEXIF, ifd, lType) & vbLf & vbCr
				Case &H84
					' Four rationals come from the same tag, each with a different fourth argument
					' (0, 2, 4 and 6). lRet keeps only the last call's result.
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lFocalMin, 0)
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lFocalMax, 2)
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lApMaxWide, 4)
					lRet = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lApMaxLong, 6)
				Case &H83 ' short
					lRet = exifShort(ctlEXIF, ifd, eStruct.EXIF.LensType, 0)
				Case EXIF_TAG_VERSION
				Case EXIF_TAG_DATE_DIGITIZED ' '0x9004
				Case &H9101
				Case &H9102
				Case EXIF_TAG_MAKER_NOTE
				Case EXIF_TAG_DATE_ORIG_SUBSEC ' '0x9292 ' ascii
				Case EXIF_TAG_DATE_DIGI_SUBSEC ' '0x9293 ' ascii
				Case &HA000
				Case &HA005
				Case EXIF_TAG_FILE_SOURCE ' '0xa300
				Case &HA302
				Case &HA302

				Case &HC ' array of 4 rationals
					lRet = exifBiasArray(ctlEXIF, ifd, eStruct)
				Case &H97
					lRet = exifHiddenInfo(ctlEXIF, ifd, eStruct)

				Case &H8E
					lRet = exifBalanceArray(ctlEXIF, ifd, eStruct.EXIF.aColorBalance)
				Case &H201
					If ifd = IFD_Type.IFD_NIKON_THUMB Then
						lRet = exifLong(ctlEXIF, ifd, nJPEG)
						' A thumbnail offset is stored relative to the maker note, so
						' MakerNoteOffset is added to it.
						eStruct.EXIF.TurboOff = nJPEG + ctlEXIF.MakerNoteOffset
					ElseIf ifd = IFD_Type.IFD_NIKON_JPEG Then
						lRet = exifLong(ctlEXIF, ifd, nDJCOffset)
						' For the one camera matched by IsCamera, the JPEG offset gets
						' MakerNoteOffset added. For other cameras the offset is taken as it is
						' and replaces JPEGOff only when it is larger, so repeated tags can only
						' raise it.
						If eStruct.IsCamera("NIKON CORPORATION", "NIKON D70", "Ver.1.00") Then
							eStruct.EXIF.JPEGOff = nDJCOffset + ctlEXIF.MakerNoteOffset
						Else
							If nDJCOffset > eStruct.EXIF.JPEGOff Then
								eStruct.EXIF.JPEGOff = nDJCOffset
							End If
						End If
					End If
				Case &H111 ' in IFD_IMAGE  only....
					If ifd = IFD_Type.IFD_IMAGE Then
						' These two codes are used only in IFD_IMAGE for CR2 files. The helper's
						' return is discarded through Call, so lRet keeps its earlier value.
						If eStruct.IsCR2 Then
							Call exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboOff)
						End If
					End If
				Case &H117
					If ifd = IFD_Type.IFD_IMAGE Then
						If eStruct.IsCR2 Then
							Call exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboLen)
						End If
					End If
				Case &H202
					If ifd = IFD_Type.IFD_NIKON_THUMB Then
						lRet = exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboLen)
					ElseIf ifd = IFD_Type.IFD_NIKON_JPEG Then
						lRet = exifLong(ctlEXIF, ifd, nLen)
						' As with JPEGOff, JPEGLen keeps the largest length seen across tags.
						If nLen > eStruct.EXIF.JPEGLen Then
							eStruct.EXIF.JPEGLen = nLen
						End If
					End If
				Case &HD
					If DP.dpIsDJC() Then
						' In DP.dpIsDJC mode the raw bytes are listed in txtMisc, each one
						' formatted as text and preceded by "::".
						lRet = exifBytes(ctlEXIF, ifd, TMPBuffer)
						If lRet > 0 Then
							txtMisc = "Tag13, Bytes: "
							For i = 0 To lRet - 1
								txtMisc &= "::" & Format(TMPBuffer(i), "")
							Next i
						End If
					End If
				Case &HE
					lRet = exifEDiffShort(ctlEXIF, ifd, nCT)
					' The short is scaled by 1/12, so nCT = -6 gives lEDiff = -6/12, which is
					' -0.5. The field is set only when the helper returns nonzero.
					If lRet Then
						eStruct.EXIF.lEDiff.Numerator = nCT
						eStruct.EXIF.lEDiff.Denominator = 12
					End If
				Case &H12
					lRet = exifEDiffShort(ctlEXIF, ifd, nCT)
					If lRet Then
						eStruct.EXIF.lFComp.Numerator = nCT
						eStruct.EXIF.lFComp.Denominator = 12
					End If
				Case &H17
					lRet = exifString(ctlEXIF, ifd, sString)

					If lRet Then
						' The denominator is the code of the third character, or 6 when that
						' character is missing or zero. The numerator comes from SignedChar of the
						' first character, and only when the string is longer than 2.
						If sString.Length > 2 AndAlso Asc(sString.Chars(2)) > 0 Then
							eStruct.EXIF.lFComp_D = Asc(sString.Chars(2))
						Else
							eStruct.EXIF.lFComp_D = 6  ' just default to 6
						End If
						If (sString.Length > 2) Then
							eStruct.EXIF.lFComp_N = SignedChar(sString.Chars(0))
						End If
					End If

				Case &HF
					If DP.dpIsDJC() Then
						lRet = exifBytes(ctlEXIF, ifd, TMPBuffer)
						If lRet > 0 Then
							txtMisc = "Tag15, Bytes: "
							For i = 0 To lRet - 1
								txtMisc &= "::" & Format(TMPBuffer(i), "")
							Next i
						End If
					End If
				Case &H8B ' this seems to be used to store Fcomp & Ecomp bytes.....
					If DP.dpIsDJC() Then
						lRet = exifBytes(ctlEXIF, ifd, TMPBuffer)
						If lRet > 0 Then
							txtMisc = "Tag139, Bytes: "
							For i = 0 To lRet - 1
								txtMisc &= "::" & Format(TMPBuffer(i), "")
							Next i
						End If
					End If

				Case &H92
					lRet = exifLong(ctlEXIF, ifd, nHue)
					If lRet Then
						' Values above 33000 are taken to sit in the upper 16 bits, so 327680 \
						' 65536 gives 5. Hue is stored only when the result lies in 0 to 99.
						If nHue > 33000 Then nHue = nHue \ 65536
						If nHue >= 0 And nHue < 100 Then eStruct.EXIF.Hue = nHue
					End If
				Case &H95
					lRet = exifString(ctlEXIF, ifd, eStruct.EXIF.NR)
				Case Else

			End Select

		Catch ex As Exception
			' Any exception from the cases above is reported together with the IFD and the tag
			' code. Fields assigned before the failure keep their new values.
			DP.dpEx(ex, "Error parsing image data in IFD: " & Str(ifd) & _
			 " for code: " & Str(lCode), False)
		End Try
		Return ""

	End Function
End Module
End Namespace
