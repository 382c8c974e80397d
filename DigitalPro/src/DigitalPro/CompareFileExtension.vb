' Sorts clImage objects alphabetically by the file extension taken from sFullPath. The order is
' always ascending, because no direction is stored.
Namespace DigitalPro
Class compareFileExtension
    Implements IComparer

    Public Sub New()
        MyBase.New()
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

            ' Metadata is loaded only so that images lacking it can be placed after the rest. The
            ' extension itself comes from the path.
            I1.MetaLoad(DPDB.dbSession, False, True, False, False)
            I2.MetaLoad(DPDB.dbSession, False, True, False, False)

            If I1.Meta Is Nothing Then
                If I2.Meta Is Nothing Then Return 0
                Return 1
            ElseIf I2.Meta Is Nothing Then
                Return -1
            End If

            Dim f1 As String = LPath.GetExtension(I1.sFullPath)
            Dim f2 As String = LPath.GetExtension(I2.sFullPath)

            ' The < operator follows the project's Option Compare setting. For example, ".jpg"
            ' against ".tif" returns -1 because j comes before t.
            If f1 < f2 Then
                Return -1
            ElseIf f1 > f2 Then
                Return 1
            Else : Return 0
            End If
        Catch ex As Exception
            dpEx(ex, "Error comparing filenames for: " & I1.sFullPath & " and " & I2.sFullPath, False)
        End Try
    End Function
End Class
End Namespace
