Friend Module EIGEN
    Private maxr, maxc, maxv As Integer
    Private Const Pi As Double = 3.14159265358979
    ''' <summary>
    ''' Copies row R of xin; for a symmetric matrix this equals column R. xout needs at least N
    ''' elements.
    ''' </summary>
    Public Sub CopyMatrixVectors(ByRef xin(,) As Single, ByRef xout() As Single, ByRef N As Integer, ByRef R As Integer)
        ' for passing a vector out of a matrix by value. C as a fixed column
        ' used in 2 sided jacobi diagonalization
        '  xin    -     a matrix
        ' xout   -      a vector
        ' n      -      the number of rows or columns to be copied
        ' R      -      fixed value for the other "row" or "column" index
        Dim k As Integer

        For k = 0 To N - 1
            xout(k) = xin(R, k)
        Next k

    End Sub
    ''' <summary>
    ''' Writes xin back as row R of xout.
    ''' </summary>
    Public Sub Copyto2DVector(ByRef xin() As Single, ByRef xout(,) As Single, ByRef N As Integer, ByRef R As Integer)
        ' for passing a vector into a matrix by value. C as a fixed column
        ' used in 2 sided jacobi diagonalization
        '  xin    -     a vector
        ' xout   -      a matrix
        ' n      -      the number of rows or columns to be copied
        ' R      -      fixed value for the other "row" or "column" index
        Dim k As Integer

        For k = 0 To N - 1
            xout(R, k) = xin(k)
        Next k

    End Sub
    ''' <summary>
    ''' maxc is the highest index, so A is (maxc+1) by (maxc+1); maxc=2 means 3 by 3. On entry count
    ''' is the sweep limit, on exit the sweeps run; up to limit+1 sweeps can run. A is changed in
    ''' place, and eigenvalues is written only on success.
    ''' </summary>
    Public Sub CyclicJacobi(ByRef A(,) As Single, ByRef maxc As Integer, ByRef eigenvalues() As Single, ByRef V(,) As Single, ByRef count As Integer, ByRef success As Boolean)


        ' Xin  - matrix for which the eigenvalues and eigen vectors are to be calculated
        ' xout - a vector which contains the eigen values
        ' V    - a square matrix which contains the eigenvectors
        ' count - the number of sweeps the program is permitted to make to achieve convergence
        '         upon exit count will contain the number of sweeps necessary to achieve convergence.
        ' Success - indicates that the matrix has converged or not.
        Const epsilon As Single = 0.000000000000000000000000000001
        Dim diagmag As Single
        Dim i, j As Integer
        Dim ckmp, ckmq, pckq, pckp As Single
        Dim r, c, m As Integer
        Dim maxcount As Integer
        Dim A1(maxc) As Single
        Dim A2(maxc) As Single
        Dim A3(maxc) As Single
        Dim A4(maxc) As Single
        maxcount = count
        count = 0

        'set V to a identity matrix
        c = maxc + 1
        For r = 0 To c - 1
            For m = 0 To c - 1
                V(r, m) = 0
            Next m
            V(r, r) = 1
        Next r

        Do

            count = count + 1
            ' Norm of the diagonal, recomputed each sweep; diagonal 3 and 4 gives 5. Off-diagonal
            ' elements are judged relative to it.
            diagmag = 0
            For i = 0 To (c - 1)
                diagmag += A(i, i) ^ 2
            Next i

            diagmag = Math.Sqrt(diagmag)

            ' Stays True only if a whole sweep finds nothing to rotate.
            success = True
            For r = 0 To c - 2
                For m = (r + 1) To c - 1

                    ' A zero diagonal makes diagmag zero; a nonzero element then divides to
                    ' infinity and is still rotated.
                    If (Math.Abs(A(r, m) / diagmag) > epsilon) Then

                        success = False
                        ' Rows r and m go into the rotation and come back as rows, while
                        ' JacobiRotation writes the matching columns, so A stays symmetric.
                        CopyMatrixVectors(A, A2, c, r)
                        CopyMatrixVectors(A, A4, c, m)
                        JacobiRotation(V, A, r, m, A2, A4, c)
                        Copyto2DVector(A2, A, c, r)
                        Copyto2DVector(A4, A, c, m)

                    End If
                Next m
            Next r

        Loop Until (success = True) Or (count > maxcount)

        ' we probably want to report the case when the matrix does not converge
        ' normalization of V is not necessary because each individual jacobi rotation
        ' leaves V normalized
        If success = True Then
            For i = 0 To (c - 1)
                ' Eigenvalues come out in diagonal order, unsorted; eigenvalue i pairs with column
                ' i of V.
                eigenvalues(i) = A(i, i)
            Next i
        End If

    End Sub

    ''' <summary>
    ''' mp and mq hold rows p and q of m on entry and the rotated rows on exit; m itself receives
    ''' only the rotated entries of columns p and q outside rows p and q.
    ''' </summary>
    Public Sub JacobiRotation(ByRef V(,) As Single, ByRef m(,) As Single, ByRef p As Integer, ByRef q As Integer, ByRef mp() As Single, ByRef mq() As Single, ByRef N As Integer)

        ' Jacobi rotation code cycled thru only 1 time.
        ' modified to return only the modified column vectors, and
        ' modified to edit the mq and mp vectors with the results
        ' so as to be used by the JacobiSweep function
        ' this function cycles thru only 1 column or row, operating on a vector

        ' Pre: 1) The V matrix is either an identity matrix, or it contains
        '		 an image matrix of other Jacobi Rotations
        '       2) m is a symetrical real matrix
        '		3) p is not equal to q
        '		4) p and q form the sub in m to be zeroed
        '		5) N is the number of rows or columns in the m matrix
        '		6) miniumum value for N is 2!
        '		7) mp is the p column of m
        '		8) mq is the q column of m
        '		9) m(p,q)=-m(q,p)
        ' Post: 1) The eigen vectors have been rotated, and are located in the V matrix
        '		2) The eigen value for the first p column and first q row of m
        '
        '       No longer true: is placed in m(p,p)  changed to: p components of jacobi rotation
        '								is placed in mp  changed to:  q components of jocobi rotation is in mq
        '								is placed in mq  changed to:   q   mq
        '		                                                       p   mp

        Const PI_DIVIDE_4 As Single = PI / 4
        Const PI_DIVIDE_2 As Single = PI / 2

        Dim app, aqq, aip, aiq, theta, c, s, c2, s2 As Single
        Dim cs, n2cs, mpi, mqi As Single
        Dim i As Integer
        Dim vip, viq As Single

        ' extract information from mp and mq Vectors
        app = mp(p)
        aqq = mq(q)
        aip = mp(q)

        'extract jacobi information
        If (Math.Abs(app - aqq) > 0.000000000000001) Then
            theta = Math.Atan(2.0 * aip / (app - aqq)) / 2
            If theta > PI_DIVIDE_4 Then
                theta = theta - PI_DIVIDE_2
            End If
        Else
            If aip > 0 Then
                theta = PI_DIVIDE_4
            Else
                theta = -PI_DIVIDE_4
            End If
        End If
        c = Math.Cos(theta)
        s = Math.Sin(theta)
        c2 = c ^ 2
        s2 = s ^ 2
        cs = c * s
        n2cs = 2.0 * aip * cs

        ' perform rotation on the matrix
        'mp = m(q,p)*sin+ m(p,p) * cos
        'mq = m(q,p) * cos - m(p,p) * sin
        'm(p,q)=0

        'm(p,p) = m(p,p)*cos^2 + m(q,p) sin + m(q,q) sin^2

        mp(p) = app * c2 + n2cs + aqq * s2
        mq(q) = app * s2 - n2cs + aqq * c2
        ' The pair is set to exact zero rather than computed.
        mp(q) = 0
        mq(p) = 0

        'rotate the jacobi eigenvector matrix
        'since V is an identity matrix when Jacobi is first called
        ' and V is the final result of repeated calls, V does not need to be symetrical.
        'Therefore the following process only needs to be done to p and q columns of V.

        c2 = s / (1.0 + c)
        For i = 0 To N - 1
            If ((i <> p) And (i <> q)) Then
                mpi = mp(i) * c + mq(i) * s
                mqi = mq(i) * c - mp(i) * s
                mp(i) = mpi
                m(i, p) = mpi
                mq(i) = mqi
                m(i, q) = mqi
            End If

        Next i
        For i = 0 To N - 1
            vip = V(i, p)
            viq = V(i, q)
            V(i, p) = c * vip + s * viq
            V(i, q) = -s * vip + c * viq
        Next i

    End Sub
    ''' <summary>
    ''' Divides by the element of largest magnitude, keeping its sign, so that element becomes
    ''' exactly 1; [2,-4,1] gives [-0.5,1,-0.25]. An all-zero vector becomes NaN.
    ''' </summary>
    Public Sub NormalizeEigenValues(ByRef A() As Single, ByRef N As Integer)

        ' This function norms a eigenvalue, A such that its absolute value is 1
        Dim k As Integer
        Dim Maximum As Single
        For k = 0 To N - 1
            If Math.Abs(A(k)) > Math.Abs(Maximum) Then
                Maximum = A(k)
            End If
        Next k

        'normalize vector
        For k = 0 To N - 1
            A(k) = A(k) / Maximum
        Next k
    End Sub
    ''' <summary>
    ''' Scales each column so its largest-magnitude entry is 1, not to unit length; (0.6,-0.8) gives
    ''' (-0.75,1). This drops the orthonormal scaling from CyclicJacobi.
    ''' </summary>
    Public Sub NormalizeEigenVectors(ByRef A(,) As Single, ByRef N As Integer)

        ' This function normalizes a vector A such that its absolute value IS 1.

        Dim k, m As Integer
        Dim Maximum As Single
        For m = 0 To N - 1

            Maximum = A(0, m)
            For k = 1 To N - 1
                If Math.Abs(A(k, m)) > Math.Abs(Maximum) Then
                    Maximum = A(k, m)
                End If
            Next k
            'normalize vector
            For k = 0 To N - 1
                A(k, m) = A(k, m) / Maximum
            Next k
        Next m


    End Sub
End Module
