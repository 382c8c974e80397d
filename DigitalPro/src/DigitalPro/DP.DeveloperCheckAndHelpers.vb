Namespace DigitalPro
Partial Module DP

    ''' <summary>
    ''' The name of the development computer. On it the program logs more, shows developer
    ''' messages, removes orphan catalog entries without asking, keeps its settings under its own
    ''' registry name and shows the unfinished submission memo.
    ''' </summary>
    Private Const DEVELOPER_MACHINE As String = "GALNORIA"

    ''' <summary>
    ''' True only when running on the development computer (see DEVELOPER_MACHINE). It gates
    ''' diagnostics, never the licence.
    ''' </summary>
    Public Function dpIsGALNORIA() As Boolean
        Return String.Compare(dpUtil.WNet.MachineName, DEVELOPER_MACHINE, StringComparison.OrdinalIgnoreCase) = 0
    End Function

    ''' <summary>
    ''' Tells the user of a problem they can mend (an unreadable or read-only file) and logs it.
    ''' </summary>
    Public Sub dpUserError(ByVal sMessage As String)
        dpLog("User error: " & sMessage, "", True)
        DevExpress.XtraEditors.XtraMessageBox.Show(sMessage, SPLicense.AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' True in a release build, False where the DEBUG constant is set.
    ''' </summary>
    Public Function IsRelease() As Boolean
#If DEBUG Then
        Return False
#Else
        Return True
#End If
    End Function

    ''' <summary>
    ''' The character's code as a signed byte (-128 to 127), as EXIF SBYTE values are stored.
    ''' </summary>
    Public Function SignedChar(ByVal c As Char) As Integer
        Dim i As Integer = AscW(c) And &HFF
        If i > 127 Then i -= 256
        Return i
    End Function

End Module
End Namespace
