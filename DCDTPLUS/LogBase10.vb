''' <summary>
''' Rounds single-precision values to a given count of significant figures. Each routine takes a
''' power-of-ten step from the size of x and Places, turns x into a whole number of steps and
''' multiplies back; if the conversion throws, the input comes back unchanged.
''' </summary>
Module LogBase10
    ''' <summary>
    ''' Multiplying a natural log by this constant gives the base-10 log.
    ''' </summary>
    Const Logof10Inv As Double = 0.4342945 ' 1 / log1010
    Public Function LOG10(ByRef x As Single) As Single
        If (x > 0) Then
            LOG10 = Math.Log(x) * Logof10Inv
        Else
            ' Zero and negative inputs have no logarithm, so a large negative value is returned
            ' instead.
            LOG10 = -40
        End If
    End Function


    Public Sub RoundPlaces(ByRef x As Single, ByRef Places As Integer, ByRef y As Single, ByRef Digits As Long, ByRef decade As Single)
        Try
            ' Example: x = 1234.5 and Places = 2 give Int(3.09) = 3, decade = 100, Digits = 12 and
            ' y = 1200.
            decade = 10 ^ (Int(LOG10(Math.Abs(x))) - Places + 1)
            Digits = CLng(x / decade)
            y = Digits * decade
        Catch ex As Exception
            y = x
        End Try

    End Sub
    Public Sub RoundDown(ByRef x As Single, ByRef Places As Integer, ByRef y As Single, ByRef Digits As Integer, ByRef decade As Single)
        Try
            decade = 10 ^ (Int(LOG10(Math.Abs(x))) - Places + 1)
            ' Int floors toward negative infinity, so negative values move away from zero; results
            ' outside the Short range throw and reach the catch.
            Digits = CShort(Int(x / decade))
            y = Digits * decade
        Catch ex As Exception
            y = x
        End Try
    End Sub
    Public Sub RoundUp(ByRef x As Single, ByRef Places As Integer, ByRef y As Single, ByRef Digits As Integer, ByRef decade As Single)
        Try
            decade = 10 ^ (Int(LOG10(Math.Abs(x))) - Places + 1)
            ' Adding just under one half before rounding pushes most fractional step counts up to
            ' the next whole step.
            Digits = CShort(x / decade + 0.4999999)
            y = Digits * decade
        Catch ex As Exception
            y = x
        End Try
    End Sub
    Public Function Rounded(ByRef X As Single, ByRef Places As Short) As Single
        Try
            Dim decade As Double
            Dim Digits As Double
            decade = 10 ^ (Int(LOG10(Math.Abs(X))) - Places + 1)
            ' CInt rounds halves to even, so 12.5 steps becomes 12.
            Digits = CInt(X / decade)
            Rounded = Digits * decade

        Catch ex As Exception
            Rounded = X
        End Try
    End Function
End Module
