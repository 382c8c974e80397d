' Writes a folder tree into a new Word document started through COM automation. officePrintSFL
' starts Word, opens a visible document and hands it to officePrintTree. officePrintTree adds a
' centered title at the top level, then recurses into each subfolder that passes
' dpUtil.Files.DirectoryValid, writing one paragraph or line per folder. Upper levels become their
' own bold paragraphs and deeper levels are appended as plain lines, with file names optionally
' listed under each folder.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Reflection
Imports DevExpress.XtraEditors

Namespace DigitalPro
Module dpOffice
    Public Const DP_COLUMN_SEQUENCE_NUMBER As Short = 0
    Public Const DP_COLUMN_IMAGE_NAME As Short = 1 'C
    Public Const DP_COLUMN_IMAGE_DESCRIPTION As Short = 2 'D
    Public Const DP_COLUMN_IMAGE_CAPTION As Short = 3 'E
    Public Const DP_COLUMN_CREDIT As Short = 4 'F
    Public Const DP_COLUMN_COPYRIGHT As Short = 5 'G

    Public Sub officePrintSFL(ByVal sFolder As String)
        Dim sTab, sTemp As String
        Dim newParagraph As Word.Paragraph
        Dim oWordDoc2 As Word.Document
        Dim oWordBook As Word.Bookmark
        Dim sWordTemplate As String
        Dim oWordApp2 As Word.Application


        Try
            sWordTemplate = ""

            If oWordApp2 Is Nothing Then
                oWordApp2 = CType(CreateObject("Word.Application"), Word.Application)
            End If

            ' When the template path names no existing file, Documents.Add uses Word's default
            ' template; the fourth argument, True, makes the new document visible.
            If IO.File.Exists(sWordTemplate) Then
                oWordDoc2 = oWordApp2.Documents.Add(sWordTemplate, , , True)
            Else
                oWordDoc2 = oWordApp2.Documents.Add(, , , True)
            End If
            oWordDoc2.Activate()
            oWordDoc2.ActiveWindow.Visible = True
            oWordDoc2.ActiveWindow.View.Type = Word.WdViewType.wdNormalView
            ' A missing folder only raises a message; officePrintTree still runs, and its own
            ' handler reports the failure when the folder cannot be listed.
            If System.IO.Directory.Exists(sFolder) = False Then
                XtraMessageBox.Show("Folder: " & sFolder & " not found.")
            End If
            officePrintTree(oWordDoc2, sFolder, 0)
        Catch ex As Exception
            ' On failure Word is closed without saving and its COM reference released, so the
            ' started instance does not stay running.
            If oWordApp2 IsNot Nothing Then
                Try
                    oWordApp2.Quit(Word.WdSaveOptions.wdDoNotSaveChanges)
                Catch
                End Try
                FreeCOM(oWordApp2)
            End If
            dpEx(ex, "Creating SFL", True)
        End Try
    End Sub

    Public Sub officePrintTree(ByVal docref As Word.Document, ByVal sFolder As String, ByVal iTabLevel As Integer, Optional ByVal bPrintFiles As Boolean = False, Optional ByVal bIndent As Boolean = False, Optional ByVal iBoldLevels As Integer = 2)
        'recursion levels to print in bold
        Dim fInfo As FileInfo
        Dim dInfo As IO.DirectoryInfo
        Dim dir As New IO.DirectoryInfo(sFolder)
        Dim nCtr As Integer
        Dim newParagraph As Word.Paragraph
        Dim newLine, sTab As String

        Try
            ' Level 0 is the root call, so the 16pt centered bold title goes in before the root
            ' folder's own name.
            If iTabLevel = 0 Then
                newParagraph = docref.Paragraphs.Add
                newParagraph.Range.Bold = 1
                newParagraph.Range.Font.Size = 16
                newParagraph.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
                newParagraph.Range.InsertBefore(SPLicense.UserName + " Stock File List")
            End If

            ' The loop runs iTabLevel + 1 times, so level 0 gets one tab and level 2 gets three.
            If bIndent = True Then
                For nCtr = 0 To iTabLevel
                    sTab = sTab & vbTab
                Next
            Else
                sTab = ""
            End If

            ' With the default iBoldLevels of 2, levels 0 and 1 each get a new bold 12pt
            ' paragraph. Level 2 and below are appended to the last paragraph, and setting Bold to
            ' False there clears bold on that whole paragraph.
            If iTabLevel < iBoldLevels Then
                newParagraph = docref.Paragraphs.Add
                newParagraph.Range.Font.Size = 12
                newParagraph.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                newParagraph.Range.Bold = 1
                newParagraph.Range.InsertBefore(vbCrLf & sTab & IO.Path.GetFileName(sFolder))
            Else
                newParagraph = docref.Paragraphs.Last
                newParagraph.Range.InsertAfter(sTab & IO.Path.GetFileName(sFolder) & vbCrLf)
                newParagraph.Range.Bold = False

            End If


            If iTabLevel = 0 Then
                ''''word 2007 bug, isnt updating the cursor maybe resize problem
                docref.Range().InsertAfter(vbCrLf)
            End If
            ' Files are appended at the end of the document, one tab deeper than their folder,
            ' after the folder line and before any subfolders.
            If bPrintFiles = True Then
                For Each fInfo In dir.GetFiles()
                    newLine = sTab & vbTab & fInfo.Name & vbCrLf
                    docref.Range().InsertAfter(newLine)
                Next
            End If

            ' Only the document, path and level are passed down, so subfolders run with the
            ' optional defaults: no file names, no indent and two bold levels.
            For Each dInfo In dir.GetDirectories()
                If dpUtil.Files.DirectoryValid(dInfo.FullName) Then
                    officePrintTree(docref, dInfo.FullName, iTabLevel + 1)
                End If
            Next

        Catch ex As Exception
            dpEx(ex, "Walking tree for sfl with folder: " + sFolder, False)
        End Try
    End Sub

End Module
End Namespace
