' Builds two 2048-entry lookup tables held as StringBuilders, where each character's code is an
' output level from 0 to 255 for an input index from 0 to 2047. Both tables are created together
' by InitRamps the first time either property finds its field empty. After that, every caller gets
' the same shared builders.
Imports System.Text
Friend Class dpRaw

    Private Shared mvar_NEFLinear As StringBuilder = Nothing
    Private Shared mvar_NEFD1 As StringBuilder = Nothing

    Public Shared ReadOnly Property NEFLinear() As StringBuilder
        Get
            If mvar_NEFLinear Is Nothing Then
                InitRamps()
            End If
            Return mvar_NEFLinear
        End Get
    End Property

    Public Shared ReadOnly Property NEFD1() As StringBuilder
        Get
            If mvar_NEFD1 Is Nothing Then
                InitRamps()
            End If
            Return mvar_NEFD1
        End Get
    End Property

    ''' <summary>
    ''' Fills both tables in one pass. The linear table maps index i to i \ 8, so index 2047 gives
    ''' 255. The second table is piecewise linear: 66 entries of i \ 2 reach 32, then six segments
    ''' each start from the last written value e and add CInt(offset / (length / rise)), with CInt
    ''' rounding half to even. The 123-entry segment climbs from 32 to 83, and the later ones reach
    ''' 119, 142, 176, 212 and 233 at index 1796. Indexes 1797 to 2047 hold 255.
    ''' </summary>
    Private Shared Function InitRamps() As Boolean
        Try

            Dim i As Integer

            'linear ramp
            mvar_NEFLinear = New StringBuilder(2048)
            For i = 0 To 2047
                mvar_NEFLinear = mvar_NEFLinear.Append(Chr((i \ 8)), 1)
            Next

            'gamma2.2 ramp
            mvar_NEFD1 = New StringBuilder(2048)
            For i = 0 To 65
                mvar_NEFD1 = mvar_NEFD1.Append(Chr((i \ 2)), 1)
            Next

            Dim p As Integer = 65
            Dim e As Char = mvar_NEFD1.Chars(p)
            For i = p + 1 To p + 123
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(e) + CInt((i - p) / (123 / 51))), 1)
            Next

            p = p + 123
            e = mvar_NEFD1.Chars(p)
            For i = p + 1 To p + 125
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(e) + CInt((i - p) / (125 / 36))), 1)
            Next

            p = p + 125
            e = mvar_NEFD1.Chars(p)
            For i = p + 1 To p + 132
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(e) + CInt((i - p) / (132 / 23))), 1)
            Next

            p = p + 132
            e = NEFD1.Chars(p)
            For i = p + 1 To p + 272
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(e) + CInt((i - p) / (272 / 34))), 1)
            Next

            p = p + 272
            e = mvar_NEFD1.Chars(p)
            For i = p + 1 To p + 431
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(e) + CInt((i - p) / (431 / 36))), 1)
            Next

            p = p + 431
            e = mvar_NEFD1.Chars(p)
            For i = p + 1 To p + 648
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(e) + CInt((i - p) / (648 / 21))), 1)
            Next

            p = p + 648
            e = NEFD1.Chars(p)
            For i = p + 1 To 2047
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(255), 1)
            Next

        Catch ex As Exception
            dpEx(ex, "Failed to initialize NEF ramp", False)
        End Try
    End Function

End Class
