' Sorts clImage objects by the file name part of sFullPath, in the direction passed to the
' constructor. Unlike the other comparers here, it reads no metadata, so it needs no database
' session.
Namespace DigitalPro
Class compareFileName
    Implements IComparer
    Private mvar_Direction As System.Windows.Forms.SortOrder

    Public Sub New(ByVal Direction As System.Windows.Forms.SortOrder)
        MyBase.New()
        mvar_Direction = Direction
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then _
            Throw New ArgumentException("The objects to compare must be of type 'Image'")

        Dim I1 As clImage = CType(x, clImage)
        Dim I2 As clImage = CType(y, clImage)

        Try

            If I1.Equals(I2) Then
                Return 0
            End If

            ' Directories are dropped, so the same name in two folders compares as 0.
            Dim sFile1 As String = LPath.GetFileName(I1.sFullPath)
            Dim sFile2 As String = LPath.GetFileName(I2.sFullPath)

            ' Any direction other than Ascending reverses the result. For "a.jpg" and "b.jpg",
            ' Ascending returns -1 and Descending returns 1.
            If mvar_Direction = Windows.Forms.SortOrder.Ascending Then
                If sFile1 < sFile2 Then
                    Return -1
                ElseIf sFile1 > sFile2 Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                If sFile1 < sFile2 Then
                    Return 1
                ElseIf sFile1 > sFile2 Then
                    Return -1
                Else
                    Return 0
                End If
            End If

        Catch ex As Exception
            ' If dpEx returns, the function ends without a Return and yields 0.
            dpEx(ex, "Error comparing filenames for: " & I1.sFullPath & " and " & I2.sFullPath, False)
        End Try

    End Function
End Class
End Namespace
