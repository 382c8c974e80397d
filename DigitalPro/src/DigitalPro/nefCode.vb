' Builds a grid of colour patches in an in-memory raw buffer and writes it into a file. NEFPaint
' sizes the module buffer, calls NEFStripePaint once per red and green pair to fill consecutive
' stripes, asks for confirmation, and writes the buffer at a fixed offset. NEFStripePaint depends
' on NEFPaint having set nefbuf and rowBytes first.
Namespace DigitalPro
Public Module nefCode
    Const ROW_LENGTH As Integer = 2012
    Const IMAGE_HEIGHT As Integer = 1324
    Const SEGMENTS_PER_ROW As Integer = 503
    Const PATCHES_PER_ROW As Integer = 64
    Const PATCH_WIDTH As Integer = 30
    Const ROWS_PER_STRIPE As Integer = 20
    Const STRIP_OFFSET As Integer = 69288
    Const PAINT_FILE As String = "c:\painted.nef"
    Const SCAN_FILE As String = "c:\painted.tif"
    Const SHEET_FILE As String = "c:\painted.xls"

    Const RedMAX As Short = 127
    Const BlueMAX As Short = 255
    Const GreenMAX As Short = 255
    Const RedStep As Short = 16
    Const BlueStep As Short = 4
    Const GreenStep As Short = 32

    Dim nefbuf() As Byte
    Dim rowBytes As Integer
    Dim rowsPerStripe As Integer

    Public Function NEFPaint(ByRef sFileName As String) As Integer
        Dim iResult, iFileIndex, iStripeIndex, iRed, iGreen As Integer
        ' Each pair of samples packs into three bytes, so a 2012-sample row takes 3018 bytes and
        ' the buffer holds 1324 such rows.
        ReDim nefbuf(IMAGE_HEIGHT * ROW_LENGTH * 3 \ 2 - 1)
        rowBytes = 3018
        rowsPerStripe = ROWS_PER_STRIPE

        ' There are 8 red values (0 to 112) and 8 green values (0 to 224), giving 64 stripes of 20
        ' rows each 60,360 bytes apart, filling 1280 of the 1324 rows.
        For iRed = 0 To RedMAX Step RedStep
            For iGreen = 0 To GreenMAX Step GreenStep
                iResult = NEFStripePaint(iStripeIndex * rowsPerStripe * rowBytes, iRed, iGreen, 0)
                iStripeIndex = iStripeIndex + 1
            Next iGreen
        Next iRed

        iFileIndex = FreeFile()
        If sFileName = "" Then
            sFileName = PAINT_FILE
        End If
        ' Declining returns before the file is opened; because sFileName is ByRef, a substituted
        ' default name reaches the caller.
        iResult = DevExpress.XtraEditors.XtraMessageBox.Show("File: " & sFileName & " will be DESTROYED. Is this okay?", DP.SPLicense.AppName & " Dialog", System.Windows.Forms.MessageBoxButtons.YesNo)
        If iResult = vbNo Then
            Exit Function
        End If

        FileOpen(iFileIndex, sFileName, OpenMode.Binary, OpenAccess.Write, OpenShare.Default)
        ' Binary-mode positions start at 1, so the buffer lands STRIP_OFFSET bytes into the file.
        FilePut(iFileIndex, nefbuf, STRIP_OFFSET + 1)
        FileClose(iFileIndex)
    End Function

    Public Function NEFStripePaint(ByRef lStart As Integer, ByRef iRed As Integer, ByRef iGreen As Integer, ByRef iBlue As Integer) As Integer
        Dim iRow, iPatch, iPixel, iPixelIndex As Integer
        Dim lOffset As Integer
        Dim iSample1 As Integer
        Dim iSample2 As Integer
        Dim iSample3 As Integer
        Dim iSample4 As Integer

        On Error GoTo TheError

        ' Each pass writes a pair of rows, so ten passes cover the stripe's 20 rows.
        For iRow = 0 To ROWS_PER_STRIPE / 2 - 1
            lOffset = 2 * iRow * rowBytes
            iSample1 = iBlue
            iSample2 = iGreen
            iSample3 = iGreen
            iSample4 = iRed
            For iPatch = 0 To PATCHES_PER_ROW - 1
                For iPixel = 0 To PATCH_WIDTH \ 2 - 1
                    ' Each patch spans 15 three-byte groups (iPatch*30*3\2 = 45 bytes each), so 64
                    ' patches use 2880 of the 3018 row bytes.
                    iPixelIndex = lStart + lOffset + iPatch * PATCH_WIDTH * 3 \ 2 + iPixel * 3
                    nefbuf(iPixelIndex) = iSample1 + iPatch * 4
                    nefbuf(iPixelIndex + 1) = iSample2 \ 16
                    ' The sample is split across two bytes: green 224 gives 224\16 = 14 and
                    ' (224*16) And 255 = 0.
                    nefbuf(iPixelIndex + 2) = iSample2 * 16 And &HFF
                Next
                For iPixel = 0 To PATCH_WIDTH \ 2 - 1
                    iPixelIndex = lStart + lOffset + (rowBytes + iPatch * PATCH_WIDTH * 3 \ 2) + iPixel * 3
                    nefbuf(iPixelIndex) = iSample3
                    nefbuf(iPixelIndex + 1) = iSample4 \ 16
                    nefbuf(iPixelIndex + 2) = iSample4 * 16 And &HFF
                Next
            Next iPatch
        Next iRow
        Exit Function
TheError:
        DP.dpError("NEF Stripe Paint!")
    End Function
End Module
End Namespace
