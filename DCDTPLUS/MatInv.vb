''' <summary>
''' Inverts a square Double matrix in place. It first factors the matrix by LU with full (row and
''' column) pivoting, scaled by row sums, and then solves once for each unit vector. MatInvD is the
''' entry point: it sets the shared bounds lo and up and sizes the shared pivot arrays rpvt and
''' cpvt. matluD fills those arrays while factoring and matbsD then reads them, so matbsD only works
''' right after matluD on the same matrix. ArrayClone separately copies arrays of rank 1 to 3.
''' </summary>
Module MatInv

    Private lo As Integer
    Private up As Integer
    Private Const seps As Single = 0.00001
    Private Const deps As Double = 0.00000000001
    ''' <summary>
    ''' Integer used as a flag: -1 means the factors may be used and 0 means factoring stopped;
    ''' these values let Not act as logical negation in MatInvD.
    ''' </summary>
    Private [continue] As Integer
    Private count As Integer
    Private rpvt() As Integer
    Private cpvt() As Integer


    ''' <summary>
    ''' Solves A·x = b from the factors matluD left in A; the forward pass overwrites b, so callers
    ''' must reset it, and the result is always 0.
    ''' </summary>
    Public Function matbsD(ByRef A(,) As Double, ByRef b() As Double, ByRef x() As Double) As Integer
        Dim k As Integer
        Dim j As Integer
        Dim l As Integer
        Dim m As Integer
        Dim i As Integer
        Dim ERR As Integer = 0

        l = 0
        For i = lo To up - 1

            k = cpvt(i)
            For j = i + 1 To up
                m = rpvt(j)
                b(m) = b(m) + A(m, k) * b(rpvt(i))
            Next j
        Next i

        For j = up To lo Step -1
            k = cpvt(j)
            m = rpvt(j)
            x(k) = b(m)
            For i = j + 1 To up

                x(k) = x(k) - A(m, cpvt(i)) * x(cpvt(i))
            Next i
            x(k) = x(k) / A(m, k)
        Next j

        matbsD = l

    End Function

    Public Function MatInvD(ByRef A(,) As Double) As Integer

        Dim irow As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ERR As Integer = 0

        lo = LBound(A, 1)
        up = UBound(A, 1)
        Dim B(up, up) As Double
        Dim c(up) As Double
        Dim d(up) As Double
        ReDim rpvt(up)
        ReDim cpvt(up)

        ERR = matluD(A)

        If Not [continue] Then GoTo MATINV10

        For j = lo To up
            c(j) = 1
            irow = matbsD(A, c, d)
            If irow <> 0 Then GoTo MATINV10
            For i = lo To up
                B(i, j) = d(i)
                ' All of c is cleared, not just c(j), because matbsD's forward pass changed other
                ' entries too.
                c(i) = 0
            Next i
        Next j

        For j = lo To up
            For i = lo To up
                A(i, j) = B(i, j)
            Next i
        Next j

        If ERR <> 0 Then GoTo MATINV10
MATINV00:
        MatInvD = ERR
        Exit Function
MATINV10:
        ' Maps any nonzero code to -1: 199 gives (204 Mod 200) - 5 = -1, and -1 gives 4 - 5 = -1.
        ' A tiny-pivot 199 still leaves [continue] at -1, so A is inverted and overwritten but -1
        ' is returned.
        ERR = ((ERR + 5) Mod 200) - 5
        GoTo MATINV00
    End Function

    ''' <summary>
    ''' Factors A in place, with negated multipliers below each pivot and U above. Returns 0,
    ''' returns -1 when A is not square, or returns 199 for a zero row, a zero pivot or a tiny
    ''' pivot.
    ''' </summary>
    Public Function matluD(ByRef A(,) As Double) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim irow As Integer
        Dim ibig As Integer
        Dim jbig As Integer
        Dim ic As Integer
        Dim jk As Integer
        Dim s As Double
        Dim big As Double
        Dim seps As Double
        Dim t As Integer
        Dim p As Integer
        Dim ERR As Integer = 0

        If Not (lo = LBound(A, 2) And up = UBound(A, 2)) Then ERR = -1 : GoTo MATLU10
        Dim scale(up) As Double
        count = 0
        [continue] = -1

        For j = lo To up
            rpvt(j) = j
            cpvt(j) = j
            scale(j) = 0
            For i = lo To up
                ' The scale is the row's absolute sum, e.g. row (3, -4) gives 7, so pivot
                ' candidates are compared relative to their row's size.
                scale(j) = scale(j) + Math.Abs(A(j, i))
            Next i

            If scale(j) = 0 Then
                [continue] = 0
                ERR = 199
                GoTo MATLU10
            End If
        Next j

        For k = lo To up - 1

            big = 0
            For i = k To up
                irow = rpvt(i)
                For j = k To up
                    ic = cpvt(j)
                    s = Math.Abs(A(irow, ic)) / scale(irow)
                    If s > big Then
                        big = s
                        ibig = i
                        jbig = j
                    End If
                Next j
            Next i

            If big = 0 Then
                [continue] = 0
                ERR = 199
                GoTo MATLU10
            End If

            If k > lo Then
                ' The local seps shadows the module constant and holds the previous step's largest
                ' scaled pivot; a big drop below it sets 199, but elimination continues.
                If big < deps * seps Then

                    ERR = 199

                End If
            End If

            seps = big
            If rpvt(k) <> rpvt(ibig) Then
                count = count + 1
                t = rpvt(k)
                rpvt(k) = rpvt(ibig)
                rpvt(ibig) = t

            End If

            If cpvt(k) <> cpvt(jbig) Then
                count = count + 1
                t = cpvt(k)
                cpvt(k) = cpvt(jbig)
                cpvt(jbig) = t

            End If

            irow = rpvt(k)
            ic = cpvt(k)
            For i = k + 1 To up
                j = rpvt(i)
                A(j, ic) = -A(j, ic) / A(irow, ic)
                For jk = k + 1 To up
                    p = cpvt(jk)
                    A(j, p) = A(j, p) + A(j, ic) * A(irow, p)
                Next jk
            Next i

        Next k

        If A(rpvt(up), cpvt(up)) = 0 Then
            [continue] = 0
            ERR = 199
            GoTo MATLU10
        End If


        If Math.Abs(A(rpvt(up), cpvt(up))) / scale(rpvt(up)) < deps * seps Then

            ERR = 199

        End If

        If ERR <> 0 Then GoTo MATLU10
MATLU00:
        matluD = ERR
        Exit Function
MATLU10:
        ' Only codes below 199 clear [continue] here; the tiny-pivot 199 keeps it -1, and the zero
        ' paths already cleared it.
        If ERR < 199 Then [continue] = 0
        GoTo MATLU00
    End Function

    ''' <summary>
    ''' Copies an array of rank 1 to 3 into a new array typed by its first element's runtime type,
    ''' with lengths of UBound + 1; other ranks leave dest unchanged.
    ''' </summary>
    Public Sub ArrayClone(ByVal src As System.Array, ByRef dest As System.Array)
        If src Is Nothing Then
            dest = Nothing
            Exit Sub
        End If
        Dim iRank As Integer = src.Rank
        Dim destArr As System.Array
        Select Case iRank
            Case 1
                Dim destLenArr() As Long = {src.LongLength}
                destArr = System.Array.CreateInstance(src.GetValue(0).GetType, destLenArr)
                System.Array.Copy(src, destArr, src.LongLength)
                dest = destArr
            Case 2
                destArr = System.Array.CreateInstance(src.GetValue(0, 0).GetType, UBound(src, 1) + 1, UBound(src, 2) + 1)
                System.Array.Copy(src, destArr, src.LongLength)
                dest = destArr
            Case 3
                destArr = System.Array.CreateInstance(src.GetValue(0, 0, 0).GetType, UBound(src, 1) + 1, UBound(src, 2) + 1, UBound(src, 3) + 1)
                System.Array.Copy(src, destArr, src.LongLength)
                dest = destArr
        End Select
    End Sub

End Module
