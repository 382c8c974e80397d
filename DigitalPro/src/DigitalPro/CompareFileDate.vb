' Sorts clImage objects by the file modification time stored in their metadata, for any caller
' that takes an IComparer. Compare returns early for equal objects and loads metadata for both
' images. It sends images with no metadata to the end, then compares FileModifiedUTC, reversing
' the result unless the constructor received Ascending.
Namespace DigitalPro
Class compareFileDate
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

            ' Returning here skips both metadata loads for a pair that Equals reports as the same.
            If I1.Equals(I2) Then
                Return 0
            End If

            I1.MetaLoad(DPDB.dbSession, False, True, False, False)
            I2.MetaLoad(DPDB.dbSession, False, True, False, False)

            If I1.Meta Is Nothing Then
                If I2.Meta Is Nothing Then Return 0
                Return 1
            ElseIf I2.Meta Is Nothing Then
                Return -1
            End If

            Dim dt1 As Date = I1.Meta.FileModifiedUTC
            Dim dt2 As Date = I2.Meta.FileModifiedUTC

            ' Example: if dt1 is one hour before dt2, Ascending returns -1 and any other direction
            ' returns 1. Equal times give 0 in either case.
            If mvar_Direction = Windows.Forms.SortOrder.Ascending Then
                If dt1 < dt2 Then
                    Return -1
                ElseIf dt1 > dt2 Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                If dt1 < dt2 Then
                    Return 1
                ElseIf dt1 > dt2 Then
                    Return -1
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            ' A failure while loading or comparing is reported through dpEx. If that call returns,
            ' the function ends with VB's default result of 0.
            dpEx(ex, "Error comparing file dates for: " & I1.sFullPath & " and " & I2.sFullPath, False)
        End Try
    End Function
End Class
End Namespace
