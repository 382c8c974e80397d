' Builds two 2048-entry lookup tables of character codes on first use and exposes them through
' shared read-only properties. NEFLinear steps evenly from 0 to 255. NEFD1 chains rising linear
' segments and then pads with 255. Errors go to DP.dpEx instead of being thrown.
Namespace DigitalPro
Friend Class dpRaw

#Region "Tone Ramps are not used anymore but leaving this just in case it is needed"

    Private Shared mvar_NEFLinear As System.Text.StringBuilder = Nothing
    Public Shared ReadOnly Property NEFLinear() As System.Text.StringBuilder
        Get
            ' InitRamps rebuilds both tables together, so the first read of either property fills
            ' the other as well.
            If mvar_NEFLinear Is Nothing Then InitRamps()
            Return mvar_NEFLinear
        End Get
    End Property

    Private Shared mvar_NEFD1 As System.Text.StringBuilder = Nothing
    Public Shared ReadOnly Property NEFD1() As System.Text.StringBuilder
        Get
            If mvar_NEFD1 Is Nothing Then InitRamps()
            Return mvar_NEFD1
        End Get
    End Property

    Private Shared Function InitRamps() As Boolean
        Try

            mvar_NEFLinear = New System.Text.StringBuilder(2048)
            For i As Integer = 0 To 2047
                ' Integer division by 8 maps indexes 0 to 2047 onto 0 to 255, with each value
                ' repeated eight times. For example, index 2047 gives 255.
                mvar_NEFLinear = mvar_NEFLinear.Append(Chr(i \ 8), 1)
            Next

            mvar_NEFD1 = New System.Text.StringBuilder(2048)
            ' The first segment holds i \ 2 for indexes 0 to 65, so entry 65 is 32.
            For i As Integer = 0 To 65
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(i \ 2), 1)
            Next
            Dim i1 As Integer = 65
            ' Each later segment starts from the last entry already written, which keeps the curve
            ' continuous.
            Dim v As Char = mvar_NEFD1.Chars(i1)
            For i As Integer = (i1 + 1) To (i1 + 123)
                ' Each segment adds a rounded rise to the entry at i1. For example, i = i1 + 123
                ' adds CInt(123 / 2.4118) = 51.
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(v) + CInt((i - i1) / 2.411764705882353)), 1)
            Next
            i1 = i1 + 123
            v = mvar_NEFD1.Chars(i1)
            For i As Integer = (i1 + 1) To (i1 + 125)
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(v) + CInt((i - i1) / 3.4722222222222223)), 1)
            Next
            i1 = i1 + 125
            v = mvar_NEFD1.Chars(i1)
            For i As Integer = (i1 + 1) To (i1 + 132)
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(v) + CInt((i - i1) / 5.739130434782608)), 1)
            Next
            i1 = i1 + 132
            ' This reads through the property, but mvar_NEFD1 is already set, so InitRamps is not
            ' entered again.
            v = NEFD1.Chars(i1)
            For i As Integer = (i1 + 1) To (i1 + 272)
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(v) + CInt((i - i1) / 8.0)), 1)
            Next
            i1 = i1 + 272
            v = mvar_NEFD1.Chars(i1)
            For i As Integer = (i1 + 1) To (i1 + 431)
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(v) + CInt((i - i1) / 11.972222222222221)), 1)
            Next
            i1 = i1 + 431
            v = mvar_NEFD1.Chars(i1)
            For i As Integer = (i1 + 1) To (i1 + 648)
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(v) + CInt((i - i1) / 30.857142857142858)), 1)
            Next
            i1 = i1 + 648
            v = NEFD1.Chars(i1)
            ' The segments end at index 1796 (65+123+125+132+272+431+648). Indexes 1797 to 2047
            ' are filled with 255 so the table reaches 2048 entries.
            For i As Integer = (i1 + 1) To 2047
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(255), 1)
            Next

        Catch ex As System.Exception
            DP.dpEx(ex, "Failed to initialize NEF ramp", False)
        End Try
    End Function

#End Region

End Class
End Namespace
