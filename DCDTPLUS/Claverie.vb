''' <summary>
''' Advances a radial concentration profile through time by solving a sedimentation–diffusion
''' equation with a finite-element scheme, keeping all state in module-level arrays. ClaverieSetup2
''' must run first: it builds an even radial grid, the banded coefficient matrices and a step-shaped
''' starting profile. Each ClaverieInnerIter2 call advances CM by one step DT.
''' ClaverieOuterIterStart2 adds to the elapsed-time counter ITSED, and ClaverieOuterIterEnd2 copies
''' out CP, so its output is only meaningful after at least one step. ClaverieCleanup2 releases the
''' arrays, and setup must then run again.
''' </summary>
Friend Module Claverie
    Dim DT, RM, CZ, AMB, SED As Double
    Dim ITEMP, N, ITSED As Integer
    Dim DROP As Double
    Dim STIME, NNTIME As Long
    Dim NPROF As Integer
    Dim NM, IPLUS As Integer
    Dim RT, DR, OMSQ As Double
    ''' <summary>
    ''' Each three-column array holds one matrix row per radial node: column 0 is below the
    ''' diagonal, column 1 is on it and column 2 is above it.
    ''' </summary>
    Dim R(), B(,), A1(,), A2(,), G(,), CM(), CP(), Z(), Y(), X(), GRAD(), RGRAD(), SC(), SMAT(,), A3(,), A4(,), CLAST(), DCDT_Renamed() As Double
    Sub ClaverieCleanup2()
        R = Nothing
        B = Nothing
        A1 = Nothing
        A2 = Nothing
        G = Nothing
        CM = Nothing
        CP = Nothing
        Z = Nothing
        Y = Nothing
        X = Nothing
        GRAD = Nothing
        RGRAD = Nothing
        SC = Nothing
        SMAT = Nothing
        A3 = Nothing
        A4 = Nothing
        CLAST = Nothing
        DCDT_Renamed = Nothing
    End Sub

    Sub ClaverieSetup2(ByVal S As Double, ByVal D As Double, ByVal RPM As Integer, ByVal c0 As Single, ByVal cdep As Single, _
    ByVal rstart As Single, ByVal rend As Single, ByVal rmen As Single, ByVal numpts As Short, ByVal calcincrement As Single, _
    ByVal tstart As Integer, ByVal tinterval As Integer, ByVal NumSets As Short, ByRef DataOut As Single(,))
        'DEFINE INPUT CONSTANTS
        'S     SPECIMEN SEDIMENTATION COEFFICIENT
        'D     SPECIMEN DIFFUSION COEFFICIENT
        'RPM   SPEED IN REVOLUTIONS PER MINUTE
        'N     NUMBER OF RADIAL POINTS AT WHICH SOLUTION IS CALCULATED
        'C0    INITIAL CONCENTRATION
        'RMEN  MENISCUS RADIUS
        'NP    NUMBER OF DATA PROFILES TO SAVE
        'CDEP  AVERAGE CONCENTRATION OVER SPECIFIED VOLUME
        Dim M As Integer
        SED = S
        CZ = c0
        RM = rmen
        AMB = rend - rstart
        DT = calcincrement 'we no longer calculate this value
        N = numpts
        NM = N - 1
        DROP = cdep 'we no longer calculate this value
        'DIMENSION VARIABLES
        ReDim R(NM)
        ReDim B(NM, 2)
        ReDim A1(NM, 2)
        ReDim A2(NM, 2)
        ReDim G(NM, 2)
        ReDim CM(NM)
        ReDim CP(NM)
        ReDim Z(NM)
        ReDim Y(NM)
        ReDim X(NM)
        ReDim GRAD(NM)
        ReDim RGRAD(NM)
        ReDim SC(NM)
        ReDim SMAT(NM, 2)
        ReDim A3(NM, 2)
        ReDim A4(NM, 2)
        ReDim CLAST(NM)
        ReDim DCDT_Renamed(NM)
        ' With rstart 6.0, rend 7.0 and numpts 101, NM is 100 and DR is 0.01, so R(I) = 6 +
        ' 0.01*I.
        DR = AMB / NM
        R(0) = rstart
        RT = rstart
        For I As Integer = 1 To NM
            RT = RT + DR
            R(I) = RT
        Next I
        ' RT is reused as half a step, so RGRAD(I) is the midpoint of R(I) and R(I+1), and
        ' RGRAD(NM) stays zero.
        RT = DR / 2
        For I As Integer = 0 To N - 2
            RGRAD(I) = R(I + 1) - RT
        Next I
        '  SET UP COEFFICIENTS OF TRIDIAGONAL MATRIX A
        B(0, 0) = 0
        A1(0, 0) = 0
        A2(0, 0) = 0
        ' End rows have only one neighbour, so their outer corners are zero and their diagonals
        ' use half-cell terms.
        B(0, 1) = DR * (R(0) + (DR / 4)) / 3
        A1(0, 1) = (R(0) + (DR / 2)) / DR
        A2(0, 1) = -1 * (R(0) * R(0) / 2 + R(0) * DR / 3 + DR * DR / 12)
        B(NM, 1) = DR * (R(NM) - (DR / 4)) / 3
        A1(NM, 1) = (R(NM) - (DR / 2)) / DR
        A2(NM, 1) = R(NM) * R(NM) / 2 - R(NM) * DR / 3 + DR * DR / 12
        B(NM, 2) = 0
        A1(NM, 2) = 0
        A2(NM, 2) = 0
        For I As Integer = 1 To NM - 1
            RT = R(I)
            B(I, 1) = 2 * RT * DR / 3
            A1(I, 1) = 2 * RT / DR
            A2(I, 1) = -2 * RT * DR / 3
        Next I
        IPLUS = 0
        ' B and A1 mirror entry (I,2) into (I+1,0), but A2 gets a different lower entry, so its
        ' matrix is not symmetric.
        For I As Integer = 0 To NM - 1
            RT = R(I)
            B(I, 2) = DR * (RT + DR / 2) / 6
            IPLUS = I + 1
            B(IPLUS, 0) = B(I, 2)
            A1(I, 2) = -(RT + DR / 2) / DR
            A1(IPLUS, 0) = A1(I, 2)
            A2(I, 2) = -(RT * RT / 2 + 2 * RT * DR / 3 + DR * DR / 4)
            A2(IPLUS, 0) = RT * RT / 2 + RT * DR / 3 + DR * DR / 12
        Next I
        ' Squares the angular speed in radians per second: 60000 RPM gives 6283.19, squared about
        ' 3.95e7.
        OMSQ = (RPM * 3.1415926536 / 30) ^ 2
        For J As Integer = 0 To 2
            For I As Integer = 0 To NM
                ' Folding DT, D and omega squared in here means each step only has to scale A3 by
                ' the concentration-dependent sedimentation.
                A3(I, J) = OMSQ * DT * A2(I, J)
                A4(I, J) = D * DT * A1(I, J) + B(I, J)
            Next I
        Next J
        '*********************************************************************************************
        'SET INITIAL PROFILE
        For I As Integer = 0 To NM
            ' Nodes inside the meniscus radius start empty, and all other nodes start at the
            ' loading concentration.
            If R(I) < RM Then
                CM(I) = 0.0
            Else
                CM(I) = CZ
            End If
        Next I
        ' Seconds become step counts, rounded to whole numbers: tstart 300 with DT 0.5 gives 600
        ' steps.
        STIME = tstart / DT 'READ THESE IN SECONDS, BUT USE A TIME INCREMENT, NOT # OF SCANS
        NNTIME = tinterval / DT
        NPROF = NumSets
        'R IS RADIAL POSITION VECTOR, CM IS CONCENTRATION VECTOR
        For I As Integer = 0 To NM
            ' Column 0 receives the radii, so DataOut needs at least NM+1 rows.
            DataOut(I, 0) = CSng(R(I))
        Next I
        ITSED = 0
        ITEMP = M * DT
    End Sub

    Sub ClaverieOuterIterStart2(ByVal K As Integer)
        Dim ITIME As Integer
        ITIME = NNTIME
        If K = 1 Then ITIME = STIME
        ' The first profile adds STIME steps, and every later one adds NNTIME steps, each times DT
        ' and rounded to an Integer of seconds.
        ITSED = CInt(ITSED + ITIME * DT)
    End Sub

    Sub ClaverieOuterIterEnd2(ByVal K As Integer, ByRef DataOut As Single())
        'PROFILE K COMPLETED
        For I As Integer = 0 To NM
            DataOut(I) = CSng(CP(I))
        Next I
    End Sub

    Sub ClaverieInnerIter2(ByVal L As Integer)
        Dim CC As Double
        For I As Integer = 1 To NM - 1 'Z ranges from 0 to NM
            Z(I) = B(I, 0) * CM(I - 1) + B(I, 1) * CM(I) + B(I, 2) * CM(I + 1)
        Next I

        Z(0) = B(0, 1) * CM(0) + B(0, 2) * CM(1)
        Z(NM) = B(NM, 0) * CM(NM - 1) + B(NM, 1) * CM(NM)

        'SET UP COEFFICIENTS OF THE DIAGONAL MATRIX
        'SET CENTRIFUGAL TRANSPORT TERMS
        'SC(I) are the coefficients from the sedimentation term
        For I As Integer = 0 To NM
            ' Sedimentation falls linearly with concentration: SED 4, DROP 0.1 and CM 2 give 3.2,
            ' while DROP 0 keeps it at SED.
            SC(I) = SED * (1.0 - DROP * CM(I))
        Next I
        SMAT(0, 1) = A3(0, 1) * SC(0)
        SMAT(0, 2) = A3(0, 2) * SC(1)
        RT = SC(0)
        CC = SC(1)
        ' RT and CC slide along SC, so row I's entries are scaled by SC(I-1), SC(I) and SC(I+1),
        ' the node of each column.
        For I As Integer = 1 To NM - 1
            SMAT(I, 0) = A3(I, 0) * RT
            SMAT(I, 1) = A3(I, 1) * CC
            RT = CC
            CC = SC(I + 1)
            SMAT(I, 2) = A3(I, 2) * CC
        Next I
        SMAT(NM, 0) = A3(NM, 0) * SC(N - 2)
        SMAT(NM, 1) = A3(NM, 1) * SC(NM)
        ' These corners lie outside the band, so forcing them to zero keeps G's corners at A4's
        ' zeros.
        SMAT(0, 0) = 0
        SMAT(NM, 2) = 0
        For J As Integer = 0 To 2
            For I As Integer = 0 To NM
                G(I, J) = A4(I, J) - SMAT(I, J)
            Next I
        Next J
        'SOLUTION OF MATRIX EQUATION
        Dim DENOM As Double
        ' This is the Thomas algorithm: X holds the normalised super-diagonal and Y the running
        ' right side, and a zero DENOM would divide by zero.
        Y(0) = Z(0) / G(0, 1)
        X(0) = G(0, 2) / G(0, 1)
        For I As Integer = 1 To NM - 1
            DENOM = G(I, 1) - G(I, 0) * X(I - 1)
            Y(I) = (Z(I) - G(I, 0) * Y(I - 1)) / DENOM
            X(I) = G(I, 2) / DENOM
        Next I
        ' The last row is solved directly, and back substitution then fills rows N-2 down to 0.
        CP(NM) = (Z(NM) - G(NM, 0) * Y(N - 2)) / (G(NM, 1) - G(NM, 0) * X(NM - 1))
        For I As Integer = N - 2 To 0 Step -1
            CP(I) = Y(I) - X(I) * CP(I + 1)
        Next I
        ' CM takes the new profile so the next step starts from it, while CP keeps it for
        ' ClaverieOuterIterEnd2.
        For I As Integer = 0 To NM
            CM(I) = CP(I)
        Next I
    End Sub
End Module
