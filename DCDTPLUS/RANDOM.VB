Module RANDOM
    Function GaussNoise(ByRef idum As Short) As Single

        Static iset As Short

        Static gset As Single

        If (iset <> 0) Then
            iset = 0
            GaussNoise = gset
        Else
            Dim rsq, v1, v2 As Single
            Do
                v1 = 2.0! * Ran0(idum) - 1.0!
                v2 = 2.0! * Ran0(idum) - 1.0!
                rsq = v1 * v1 + v2 * v2
                If ((rsq > 0.0#) And (rsq <= 1.0#)) Then Exit Do
            Loop
            Dim fac As Single
            fac = Math.Sqrt(-2.0# * Math.Log(rsq) / rsq)
            'Now make the Box-Muller transformation to obtain two normal deviates.
            'return one and save the other for the next time.
            gset = v1 * fac
            iset = -1
            GaussNoise = v2 * fac
        End If


    End Function
    Function Ran0(ByRef idum As Integer) As Single
        ' RETURNS A NUMBER IN THE RANGE OF (0.0-1.0)
        Dim j As Integer, k As Integer
        Static iv(97) As Single
        Static iy As Single
        Dim temp As Single
        Static iff As Boolean
        If (idum < 0 Or iff = 0) Then
            iff = True
            Dim seed As Single = Math.Abs(idum) 'This is the current time
            idum = 1
            Randomize()
            For j = 1 To 97
                temp = Rnd()
            Next j
            For j = 1 To 97
                iv(j) = Rnd()
            Next j
            iy = Rnd()
        End If
        ' FIRST PASS THRU, TABLE VALUES ARE SEEDED
        ' FIRST TIME ROUTINE IS CALLED OR SET TO TRUE
        ' PICKS OTHERWISE TO LOADTABLE
        k = 1 + Int(97 * iy) 'RANGE IS 1 TO 97
        iy = iv(k)
        ' TEMP VARIABLE
        iv(k) = Rnd()
        ' A NEW NUMBER IS INSERTED INTO THE K table LOCATION
        ' EVERY TIME THAT K LOCATION IS PICKED
        Ran0 = iy
        Exit Function


    End Function
End Module
