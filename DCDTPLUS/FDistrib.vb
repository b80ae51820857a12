Module FDISTRIB

    'https://en.wikipedia.org/wiki/Incomplete_beta_function
    Function BetaCF(ByRef a As Single, ByRef b As Single, ByRef x As Single) As Single
        'Continued fraction for the incomplete beta function (Numerical Recipes recurrence)
        Dim Eps As Single = 0.0000003
        Const MaxIter As Single = 10000.0F
        Dim em, tem, d, ap, bp, app, bpp, aold, m As Single
        Dim am, bm, az, bz, Qab, Qap, Qam As Single
        am = 1.0F
        bm = 1.0F
        az = 1.0F
        Qab = a + b
        Qap = a + 1.0F
        Qam = a - 1.0F
        ' The first denominator term of the fraction is 1 - (a+b)x/(a+1), and the numerator term
        ' starts at 1.
        bz = 1.0F - Qab * x / Qap
        m = 1.0F
        Do
            em = m
            tem = 2.0F * em
            'Even step of the recurrence
            d = em * (b - m) * x / ((Qam + tem) * (a + tem))
            ap = az + d * am
            bp = bz + d * bm
            'Odd step of the recurrence
            d = -(a + em) * (Qab + em) * x / ((a + tem) * (Qap + tem))
            app = ap + d * az
            bpp = bp + d * bz
            aold = az
            'Renormalize to prevent overflow
            am = ap / bpp
            bm = bp / bpp
            az = app / bpp
            bz = 1.0F
            m = m + 1.0F
        Loop Until Math.Abs(az - aold) < Eps * Math.Abs(az) Or m > MaxIter
        BetaCF = az
    End Function

    Function BetaI(ByRef a As Single, ByRef b As Single, ByRef xx As Single) As Single
        Dim Bt, Temp1 As Single
        ' At xx of 0 or 1 the prefactor is zero, which also keeps Log(0) from being taken. The
        ' result is then 0 for xx = 0 and 1 for xx = 1.
        If ((xx = 0.0) Or (xx = 1.0)) Then
            Bt = 0.0
        Else
            Temp1 = a + b
            Bt = Math.Exp(LnGamma(Temp1) - LnGamma(a) - LnGamma(b) + a * Math.Log(xx) _
                + b * Math.Log(1 - xx))
        End If

        'Use the continued fraction directly or through the symmetry relation
        If (xx < (a + 1.0F) / (a + b + 2.0F)) Then
            BetaI = Bt * BetaCF(a, b, xx) / a
        Else
            ' This uses I_x(a,b) = 1 - I_(1-x)(b,a), with a and b swapped, so the fraction is
            ' evaluated on the side where it converges quickly.
            BetaI = 1.0F - Bt * BetaCF(b, a, 1 - xx) / b
        End If

    End Function

    ''' <summary>
    ''' p is an upper-tail probability, and v1 and v2 are the numerator and denominator degrees of
    ''' freedom.
    ''' </summary>
    Public Function CriticalF(ByRef p As Single, ByRef v1 As Short, ByRef v2 As Integer) As Single
        'Using Brent's method find F such that p == P_of_F(F)
        'Returns when the bracket is tight enough or after 30 iterations
        Const Tol As Single = 0.00001
        Const Eps As Single = 0.00000003
        Const Tiny As Single = 1.0E-20
        Dim a, b, c, d, e, fa, fb, fc, tol1, xm, sRat, pNum, qDen, rRat, min1, min2, root, froot As Single
        Dim iter, done As Integer
        ' The bracket grows geometrically about 1: [0.5, 2] on the first pass, then [0.25, 4] and
        ' [0.125, 8]. The widening loop has no limit, so p must be reachable.
        a = 1.0F
        b = 1.0F

        'Widen the range until the root is bracketed
        Do
            a = a / 2.0F
            b = 2.0F * b
            fa = p - P_of_F(a, v1, v2)
            fb = p - P_of_F(b, v1, v2)
        Loop While RootBracketed(fa, fb) = 0

        fc = fb
        Do
            ' Not -1 is 0 and Not 0 is -1, so this runs when fb and fc share a sign. c is then
            ' reset to a so the root stays between b and c. Setting fc = fb above forces this on
            ' the first pass.
            If (Not RootBracketed(fc, fb)) <> 0 Then
                c = a
                fc = fa
                d = b - a
                e = d
            End If
            'b is the best estimate
            If (Math.Abs(fc) < Math.Abs(fb)) Then
                ' Swap so that b holds the end with the smaller residual, while a keeps the
                ' previous b.
                a = b : b = c : c = a
                fa = fb : fb = fc : fc = fa
            End If
            ' For b = 3 this gives 2*3e-8*3 + 5e-6 = 5.18e-6.
            tol1 = 2 * Eps * Math.Abs(b) + 0.5 * Tol
            xm = 0.5 * (c - b)
            If (Math.Abs(xm) <= tol1) Or (Math.Abs(fb) < Tiny) Then
                root = b
                done = 1
                froot = p - P_of_F(root, v1, v2)
            Else
                If (Math.Abs(e) >= tol1) And (Math.Abs(fa) > Math.Abs(fb)) Then
                    'Attempt inverse quadratic interpolation
                    sRat = fb / fa
                    If (Math.Abs(a - c) < Tiny) Then
                        pNum = 2.0F * xm * sRat
                        qDen = 1.0F - sRat
                    Else
                        qDen = fa / fc
                        rRat = fb / fc
                        pNum = sRat * (2.0F * xm * qDen * (qDen - rRat) - (b - a) * (rRat - 1.0F))
                        qDen = (qDen - 1.0F) * (rRat - 1.0F) * (sRat - 1.0F)
                    End If
                    ' The sign is moved into qDen so that pNum is non-negative.
                    If (pNum > Tiny) Then qDen = -qDen
                    pNum = Math.Abs(pNum)
                    min1 = 3.0F * xm * qDen - Math.Abs(tol1 * qDen)
                    min2 = Math.Abs(e * qDen)
                    If (min2 < min1) Then min1 = min2
                    ' The interpolated step is taken only if it stays inside the bracket and is
                    ' less than half the step before last. Otherwise the code bisects.
                    If (2.0F * pNum < min1) Then
                        'accept the interpolation
                        e = d
                        d = pNum / qDen
                    Else
                        'Interpolation failed, try bisection instead
                        d = xm
                        e = d
                    End If
                Else
                    'Bounds decreasing too slowly, use bisection
                    d = xm
                    e = d
                End If
                a = b
                fa = fb
                ' A step is never smaller than tol1, and a minimal step moves toward c.
                If (Math.Abs(d) > tol1) Then
                    b = b + d
                Else 'take a minimal step
                    If (xm > 0.0F) Then
                        b = b + Math.Abs(tol1)
                    Else
                        b = b - Math.Abs(tol1)
                    End If
                End If
                fb = p - P_of_F(b, v1, v2)
                iter = iter + 1
            End If
        Loop Until done Or iter = 30
        ' After 30 iterations the latest estimate is returned even if the tolerance was not met.
        If (iter = 30) Then root = b

        CriticalF = root
    End Function

    Public Function LnGamma(ByRef xx As Single) As Double
        'https://en.wikipedia.org/wiki/Lanczos_approximation
        'Lanczos approximation of the log of the gamma function
        Static LanczosCoef(6) As Single
        Static SqrtTwoPi As Single
        Static g As Double
        Static CoefsLoaded As Short
        ' The coefficients are filled once, on the first call. LanczosCoef(0) is not used.
        If (CoefsLoaded = 0) Then
            LanczosCoef(1) = 76.18009
            LanczosCoef(2) = -86.50532
            LanczosCoef(3) = 24.0141
            LanczosCoef(4) = -1.2317395
            LanczosCoef(5) = 0.00120858
            LanczosCoef(6) = -5.36382E-06
            SqrtTwoPi = 2.5066283
            g = 5.5
            CoefsLoaded = 1
        End If
        Dim c0, xy As Short
        Dim x As Single
        ' xx must be positive. For xx <= 1 the relation Gamma(x+1) = x*Gamma(x) is used: for xx =
        ' 0.5, lnGamma(1.5) = -0.1208 minus ln 0.5 = -0.6931 gives 0.5724.
        If (xx > 1.0) Then
            x = xx
        Else
            'Small arguments are shifted up by one and divided by xx at the end
            x = xx + 1
            xy = 1
        End If
        ' z and sigma are Single, so the Double result carries only Single precision.
        Dim z, sigma As Single
        Dim ser As Double
        z = x - 1
        sigma = z + g
        sigma = (z + 0.5) * Math.Log(sigma) - sigma
        ser = 1.0
        c0 = 1
        ' z starts at x-1 and is stepped before each term, so the terms run from LanczosCoef(1)/x to
        ' LanczosCoef(6)/(x+5).
        Do
            z = z + 1
            ser = ser + LanczosCoef(c0) / z
            c0 = c0 + 1
        Loop While (c0 <= 6)
        z = sigma + Math.Log(SqrtTwoPi * ser)
        If (xy <> 0) Then
            LnGamma = z - Math.Log(xx)
        Else
            LnGamma = z
        End If

    End Function

    Function P_of_F(ByRef F As Single, ByRef v1 As Short, ByRef v2 As Integer) As Single
        'This gives the significance level of the F distribution.
        Dim a, Bb, x As Single
        ' This is the upper-tail probability of F. F = 0 gives x = 1 and a result of 1, and a
        ' larger F drives x and the result toward 0, so p - P_of_F rises with F.
        a = (v2 / 2.0F)
        Bb = (v1 / 2.0F)
        x = (v2 / (v2 + (v1 * F)))
        P_of_F = BetaI(a, Bb, x)
    End Function

    Function RootBracketed(ByRef x1 As Single, ByRef x2 As Single) As Short
        ' Returns -1 (True) when the signs differ or either value is zero, and 0 when they share a
        ' sign.
        If ((x1 * x2) > 0.0F) Then
            RootBracketed = 0
        Else
            RootBracketed = -1
        End If

    End Function

    Public Function ErrF(ByRef X As Double) As Double
        ErrF = (1.0 - DCDTModule.ErrFcc2(X))
    End Function

    Function CDF(ByRef X As Double) As Double
        CDF = 0.5 * (1.0 + ErrF(X * 0.707106781))

    End Function

    ''' <summary>
    ''' This is the same Brent iteration as CriticalF, so a change to one should be mirrored in the
    ''' other. Both bracket ends stay positive, so only a positive sigma can be found.
    ''' </summary>
    Public Function SigmaFromP(ByRef P As Double) As Single
        'Compute sigma (z) from P using bisection and inverse quadratic interpolation:
        'find z such that P == ErrF(z / Sqrt(2)).
        'Returns when the bracket is tight enough or after 30 iterations
        Const Tol As Single = 0.00001
        Const Eps As Single = 0.00000003
        Const Tiny As Single = 1.0E-20
        Dim a, b, c, d, e, fa, fb, fc, tol1, xm, sRat, pNum, qDen, rRat, min1, min2, root, froot As Single
        Dim iter, done As Integer
        a = 1.0F
        b = 1.0F

        'Widen the range until the root is bracketed
        Do
            a = a / 2.0F
            b = 2.0F * b
            fa = P - ErrF(a * 0.7071067) '1/(2^1/2)
            fb = P - ErrF(b * 0.7071067)
        Loop While RootBracketed(fa, fb) = 0

        fc = fb
        Do
            If (Not RootBracketed(fc, fb)) <> 0 Then
                c = a
                fc = fa
                d = b - a
                e = d
            End If
            'b is the best estimate
            If (Math.Abs(fc) < Math.Abs(fb)) Then
                a = b : b = c : c = a
                fa = fb : fb = fc : fc = fa
            End If
            tol1 = 2 * Eps * Math.Abs(b) + 0.5 * Tol
            xm = 0.5 * (c - b)
            If (Math.Abs(xm) <= tol1) Or (Math.Abs(fb) < Tiny) Then
                root = b
                done = 1
                froot = P - ErrF(root * 0.7071067)
            Else
                If (Math.Abs(e) >= tol1) And (Math.Abs(fa) > Math.Abs(fb)) Then
                    'Attempt inverse quadratic interpolation
                    sRat = fb / fa
                    If (Math.Abs(a - c) < Tiny) Then
                        pNum = 2.0F * xm * sRat
                        qDen = 1.0F - sRat
                    Else
                        qDen = fa / fc
                        rRat = fb / fc
                        pNum = sRat * (2.0F * xm * qDen * (qDen - rRat) - (b - a) * (rRat - 1.0F))
                        qDen = (qDen - 1.0F) * (rRat - 1.0F) * (sRat - 1.0F)
                    End If
                    If (pNum > Tiny) Then qDen = -qDen
                    pNum = Math.Abs(pNum)
                    min1 = 3.0F * xm * qDen - Math.Abs(tol1 * qDen)
                    min2 = Math.Abs(e * qDen)
                    If (min2 < min1) Then min1 = min2
                    If (2.0F * pNum < min1) Then
                        'accept the interpolation
                        e = d
                        d = pNum / qDen
                    Else
                        'Interpolation failed, try bisection instead
                        d = xm
                        e = d
                    End If
                Else
                    'Bounds decreasing too slowly, use bisection
                    d = xm
                    e = d
                End If
                a = b
                fa = fb
                If (Math.Abs(d) > tol1) Then
                    b = b + d
                Else 'take a minimal step
                    If (xm > 0.0F) Then
                        b = b + Math.Abs(tol1)
                    Else
                        b = b - Math.Abs(tol1)
                    End If
                End If
                fb = P - ErrF(b * 0.7071067) '1/(2**1/2)
                iter = iter + 1
            End If
        Loop Until done Or iter = 30
        If (iter = 30) Then root = b

        SigmaFromP = root

    End Function

End Module
