' Offers to format a removable card that looks empty. It uses FileSystemObject to inspect the
' drive and calls SHFormatDrive only after the user has agreed at two separate prompts.
Namespace DigitalPro
Module cardCode

    ''' <summary>
    ''' Returns True once the user accepts the first prompt, even if the second is declined. A
    ''' missing folder, a non-removable drive, a card holding data, or an error all return False.
    ''' </summary>
    Friend Function FormatCard(ByVal fParent As Form, ByVal sPath As String, ByVal Message As String) As Boolean
        'this is to check if a folder could be empty and thus
        'we could possibly format the card
        Dim FormatDrive As Boolean = False
        ' Static, so one FileSystemObject is created on the first call and reused for later calls.
        Static fso As New Scripting.FileSystemObject
        Dim d As Scripting.Drive
        Dim mb As Integer
        Dim nj As Integer

        Try
            If IO.Directory.Exists(sPath) Then
                d = fso.GetDrive(sPath)
                If d Is Nothing Then
                    Exit Function
                End If
                If d.DriveType = Scripting.DriveTypeConst.Removable Then

                    ' The card counts as possibly empty when less than 1,000,000 bytes are used.
                    ' For example, TotalSize 2,000,000,000 and AvailableSpace 1,999,500,000 give
                    ' 2,000,500,000, which is greater than the total.
                    If CLng(d.AvailableSpace) + 1000000 > CLng(d.TotalSize) Then

                        'Info on the drive
                        FormatDrive = False
                        ' Sizes for the message are in decimal megabytes, by integer division. nj
                        ' first holds the free megabytes and is then reused for each dialog
                        ' result.
                        mb = CLng(d.TotalSize) \ 1000000
                        nj = CLng(d.AvailableSpace) \ 1000000
                        nj = DevExpress.XtraEditors.XtraMessageBox.Show(Message + vbCrLf + _
                        "Your card is Volume: " & d.VolumeName & " and holds " & Format(mb, "##,###") & " MBytes" & _
                                      " of which " & Format(nj, "##,###") & " MBytes is available. Your card is possibly empty, do you wish to format it?", "Format Card?", _
                                      MessageBoxButtons.YesNo)
                        If nj = DialogResult.Yes Then
                            FormatDrive = True
                            ' Zero-based drive index for SHFormatDrive, where A is 0, so drive E
                            ' gives 4.
                            Dim iTag As Integer = Asc(d.DriveLetter) - Asc("A")

                            Dim iadProp As Integer = 0 'FormatProp_ADProp
                            Dim iAutoform As Integer = -1 'FormatProp_AutoFormat
                            nj = DevExpress.XtraEditors.XtraMessageBox.Show("Last chance! Are you sure you wish to format the card? Prexisting content will be lost.", "VERY LAST CHANCE TO NOT FORMAT!", _
            MessageBoxButtons.YesNo)
                            If nj = DialogResult.Yes Then
                                ' The parent form's window handle owns the format dialog.
                                Dim handle As IntPtr = fParent.Handle
                                nj = SHFormatDrive(handle.ToInt32, iTag, iAutoform, iadProp)
                            End If
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are passed to dpEx, and the function still returns FormatDrive as it stood at
            ' that point.
            dpEx(ex, "Error checking to see if card can be reformatted", False)
        End Try
        FormatCard = FormatDrive
    End Function
End Module
End Namespace
