' Sorts clImage objects by the SortPriority in their metadata, always in ascending order, and
' treats both 0 and 10 as no priority. Images without metadata go last, and unprioritized images
' go after prioritized ones. Prioritized images sort by value, smallest first.
Namespace DigitalPro
Class comparePriority
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then _
            Throw New ArgumentException("The objects to compare must be of type 'Image'")

        Dim I1 As clImage = CType(x, clImage)
        Dim I2 As clImage = CType(y, clImage)

        Try

            If I1.Equals(I2) Then
                Return 0
            End If

            I1.MetaLoad(DPDB.dbSession, False, True, False, False)
            I2.MetaLoad(DPDB.dbSession, False, True, False, False)

            If I1.Meta Is Nothing Then
                Return If(I2.Meta Is Nothing, 0, 1)
            End If
            If I2.Meta Is Nothing Then
                Return -1
            End If

            ' Two unprioritized images are equal no matter which of 0 or 10 each one holds.
            If ((I1.Meta.SortPriority = 0 OrElse I1.Meta.SortPriority = 10) AndAlso (I2.Meta.SortPriority = 0 OrElse I2.Meta.SortPriority = 10)) Then
                Return 0
            End If

            ' Example: priority 3 against 10 reaches the ElseIf below and returns -1. Priority 3
            ' against 7 reaches the final comparison and also returns -1, so 3 comes first.
            If (I1.Meta.SortPriority = 0 OrElse I1.Meta.SortPriority = 10) Then
                'I1 has no priority
                Return 1

            ElseIf (I2.Meta.SortPriority = 0 OrElse I2.Meta.SortPriority = 10) Then
                Return -1
            Else
                If I1.Meta.SortPriority > I2.Meta.SortPriority Then
                    Return 1
                ElseIf I1.Meta.SortPriority = I2.Meta.SortPriority Then
                    Return 0
                Else
                    Return -1
                End If
            End If
        Catch ex As Exception
            ' If dpEx returns, control reaches End Function and the result is 0.
            dpEx(ex, "Error comparing priorities for: " & I1.sFullPath & " and " & I2.sFullPath, False)
        End Try
    End Function
End Class
End Namespace
