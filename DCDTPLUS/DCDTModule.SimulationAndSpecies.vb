' Sets up parameter scale factors, simulates fitted data from the model, and evaluates one
' species' contribution to a dc/dt or g(s) curve; it then moves Claverie-simulated profiles into
' the global scan object and writes them out as scan files. Each species owns three consecutive
' entries in Parms and ScaleTable (3i, 3i+1, 3i+2). The first is used as the exponent of an
' amplitude and the second as a sedimentation coefficient in svedbergs. The third is a diffusion
' term, or, when DoMW is set, a value divided into s. In the improved method Species_gofs calls
' Species_dcdt and keeps integration state between calls, so its points must be requested in order
' from pt 0. TransferClavData fills gscnCurrentScans, which WriteClavData then reads back to
' produce the files.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module DCDTModule

#Region "Declarations"

    '==========================================================================================================
    '==========================================================================================================

#End Region

#Region "Subroutines and Functions"

    ''' <summary>
    ''' Gives every parameter a multiplier of 1, then overrides the amplitude, s and third slot of
    ''' each species. For the TrueM case at SampleTemp 20: 293.15 × 0.0831451 ≈ 24.374, and with
    ''' Vbar 0.73 and SolventDensity 1.0 the divisor is 0.27, giving about 90.27.
    ''' </summary>
    Public Sub SetScaleTable()
        Dim i As Short

        With gfitCurrentFit
            ' Sized by TrueMaxParms, so the frictional-coefficient slot at 3·MaxSpecies further
            ' down requires TrueMaxParms to exceed 3·MaxSpecies.
            ReDim .ScaleTable(TrueMaxParms - 1)
            For i = 0 To TrueMaxParms - 1
                .ScaleTable(i) = 1
            Next i
            For i = 0 To gfitCurrentFit.MaxSpecies - 1
                ' Normalised data that are not fitted as dc/dt get their amplitude slot scaled by
                ' the inverse of the normalisation factor.
                If (gdcCurrentDCDT.IsNormalized And Not .FitDCDT) Then
                    .ScaleTable(3 * i) = 1 / gdcCurrentDCDT.GsNormFactor
                Else
                    .ScaleTable(3 * i) = 1
                End If
            Next
            ' Mass scaling applies only when a unit other than the zero enum value is chosen;
            ' otherwise the third slot keeps 1 here.
            If (.DoMW And .kDaUnits <> 0) Then
                For i = 0 To gfitCurrentFit.MaxSpecies - 1
                    If (.kDaUnits = GofSFit.MWUnitsEnum.TrueM) Then
                        ' Each species gets its own buoyancy divisor 1 − v̄ρ, so the factors can
                        ' differ between species.
                        .ScaleTable(3 * i + 2) = (gscnCurrentScans.SampleTemp + 273.15) * 0.0831451 / (1 - gdcCurrentDCDT.Vbar(i) * gdcCurrentDCDT.SolventDensity)
                    Else ' kDa units
                        .ScaleTable(3 * i + 2) = (gscnCurrentScans.SampleTemp + 273.15) * 0.0831451
                    End If
                Next
            End If
            ' always include the frictional coefficients
            .ScaleTable(3 * gfitCurrentFit.MaxSpecies) = .ScaleTable(0)
            'try two units for frictional coefficient, include option later but I think this better serves needs for DCDT+
            If gdcCurrentDCDT.IsS20w Then
                ' For s20,w output, s slots take SRatio. The third slot takes DRatio when it holds
                ' D, or SRatio/DRatio for s-over-D mass units; in any other mass unit it keeps the
                ' factor set above.
                For i = 0 To gfitCurrentFit.MaxSpecies - 1
                    .ScaleTable(3 * i + 1) = gdcCurrentDCDT.SRatio
                    If (.DoMW = 0) Then
                        .ScaleTable(3 * i + 2) = gdcCurrentDCDT.DRatio
                    Else
                        If (gfitCurrentFit.kDaUnits = GofSFit.MWUnitsEnum.SoverD) Then
                            .ScaleTable(3 * i + 2) = gdcCurrentDCDT.SRatio / gdcCurrentDCDT.DRatio
                        End If
                    End If
                Next
            End If
        End With

    End Sub
    Public Sub ShowConstraints()
        ' The constraints in force, one line each, as AddConstraintText words them.
        Dim table(gfitCurrentFit.NumMConstraints + gfitCurrentFit.NumSConstraints - 1, 1) As String
        Dim T As String = ""
        ' Each constraint gets a row of label and text, and rows left blank are skipped. With no
        ' constraints the first bound is −1, so the loop does nothing and an empty message is
        ' shown.
        AddConstraintText(table, 0)
        For i As Integer = 0 To UBound(table, 1)
            If table(i, 0) <> "" Then T &= table(i, 0) & ":  " & table(i, 1) & vbCrLf
        Next
        MsgBox(T, MsgBoxStyle.Information, TheProgram & " - Constraints in force")
    End Sub
    ''' <summary>
    ''' Rebuilds the model, applies constraints if enabled, and evaluates fcn at each point into a
    ''' fresh one-column YFit before calling CalcResiduals.
    ''' </summary>
    Public Sub Simulate1()
        'Simulates G(s) list from model
        Dim j As Integer

        SetModel()
        With gfitCurrentFit
            ' Cleared first so that only a failure in this run is seen by the check inside the
            ' loop and by Simulate2.
            .WasAborted = False
            If (.DoConstraints) Then DoConstraint()
            ReDim .YFit(.NPts - 1, 0)
            For j = 0 To .NPts - 1
                .YFit(j, 0) = CSng(fcn(j, 0))
                ' The simulation stops at the failed point. WasAborted stays set, so Simulate2
                ' keeps the data, and Simulate clears it.
                If .WasAborted Then
                    MsgBox("Error" & ErrorToString(Err.Number) & " during Simulate routine, aborting.", MsgBoxStyle.Exclamation, TheProgram)
                    Exit Sub
                End If
            Next
            .CalcResiduals(True)
        End With
    End Sub
    ''' <summary>
    ''' Relies on Simulate1 leaving WasAborted set on failure, so Y is never overwritten by a partly
    ''' filled YFit; once copied, residuals are computed against the simulated values.
    ''' </summary>
    Public Sub Simulate2()
        'Replaces the data being fitted with the model's values
        Dim j As Integer

        Simulate1()
        With gfitCurrentFit
            If .WasAborted Then Exit Sub
            For j = 0 To .NPts - 1
                .Y(j, 0) = .YFit(j, 0)
            Next
            .CalcResiduals(True)
        End With
    End Sub

#Region "DCDT Related"

    ''' <summary>
    ''' Returns the dc/dt contribution of species index at coefficient S1 by one of two routes
    ''' chosen by ImprovedMethod. Any runtime error jumps to L0, which ends the function without
    ''' assigning a result, so the caller gets 0.
    ''' </summary>
    Public Function Species_dcdt(ByRef index As Integer, ByRef S1 As Single) As Double
        Static u As Double
        Dim k As Integer
        Dim sum1 As Double
        On Error GoTo L0
        Dim ct As Double, K1 As Double, beta As Double
        Dim g_star As Double, g1 As Double
        Dim S0 As Single, omegat As Single
        Dim loc1 As Integer, loc2 As Integer, loc3 As Integer
        Dim omega2t As Double, K2 As Double, K3 As Double, K4 As Double, K5 As Double, K6 As Double
        Dim Kminus As Double, Kplus As Double
        Dim sum2 As Double, sum3 As Double, Sum4 As Double, Sum5 As Double, Sum6 As Double
        Dim erfc4 As Double, expTerm As Double

        ' Improved route: for each scan pair whose DCDTX range contains S1, it divides the
        ' CalcSpecies2 difference between the set scan and its reference scan by their time gap.
        ' It then averages these slopes over the pairs used.
        If (gfitCurrentFit.ImprovedMethod) Then 'do this only for the improved method
            For m As Integer = 0 To gdcCurrentDCDT.NPairs - 1
                If gdcCurrentDCDT.UseTrueMean Then
                    ' Both branches give the pair's mean force integral times 1e−13: arithmetic
                    ' when UseTrueMean is set, harmonic otherwise. For integrals 1e11 and 3e11
                    ' this gives 0.02 or 0.015.
                    omegat = CSng((gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(m)) + gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(m))) / (2 * 10000000000000.0#))
                Else
                    omegat = CSng((2 / 10000000000000.0#) / (1 / gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(m)) + 1 / gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(m))))
                End If
                Dim del As Single = gscnCurrentScans.ElapsedTime(gdcCurrentDCDT.ReferenceMap(m)) - gscnCurrentScans.ElapsedTime(gscnCurrentScans.SetMap(m))
                Dim DelInv As Single
                ' Equal elapsed times give DelInv 0, so that pair adds nothing to sum1 but is
                ' still counted in k.
                If del = 0 Then
                    DelInv = 0
                Else
                    DelInv = 1 / del
                End If

                ' Radius reached by a boundary of coefficient S1, from r = meniscus·exp(s·ω²t),
                ' with the 1e−13 already folded into omegat.
                g_star = gscnCurrentScans.Meniscus * Exp(omegat * S1)
                S0 = gdcCurrentDCDT.DCDTX(gdcCurrentDCDT.DCDTSetCounts(m) - 1, m)

                'Now define some extrapolation constants.
                'Remember that gsr (Ss-Sr) = gsr * (Se - Sb)
                If S1 >= gdcCurrentDCDT.DCDTX(0, m) And S1 <= S0 Then
                    ' Species s converted from svedbergs to seconds. beta is twice s times the set
                    ' scan's force integral, and it is recomputed with the reference scan's
                    ' integral before the second CalcSpecies2 call.
                    K1 = 0.0000000000001 * gfitCurrentFit.Parms(1 + 3 * index)
                    beta = 2 * K1 * gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(m))
                    'Check for a defined mw
                    If (gfitCurrentFit.DoMW) Then
                        ' With DoMW the third parameter divides s to form the diffusion-like term;
                        ' otherwise the third parameter is used directly.
                        ct = 0.0000002 * gfitCurrentFit.Parms(1 + 3 * index) / (gfitCurrentFit.Parms(2 + 3 * index) * K1 * gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus * gscnCurrentScans.Meniscus)
                    Else
                        ct = 0.0000002 * gfitCurrentFit.Parms(2 + 3 * index) / (K1 * gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus * gscnCurrentScans.Meniscus)
                    End If

                    g1 = CalcSpecies2(beta, ct, g_star, gscnCurrentScans.Meniscus)
                    'now get the reference scan data
                    beta = 2 * K1 * gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(m))
                    sum1 += (g1 - CalcSpecies2(beta, ct, g_star, gscnCurrentScans.Meniscus)) * DelInv
                    k += 1
                End If
            Next

            ' No pair covered S1, so the species contributes nothing here, which also avoids
            ' dividing by zero.
            If k = 0 Then Return 0
            ' The first species parameter is a log amplitude, so Exp turns it into a positive
            ' scale on the averaged slope.
            Return Exp(gfitCurrentFit.Parms(3 * index)) * sum1 / k
        End If 'improved method

        'This is the original method
        If (gdcCurrentDCDT.UseTrueMean) Then
            u = gdcCurrentDCDT.TrueMeanT
        Else
            u = gdcCurrentDCDT.MeanT
        End If
        ' Original route: a closed-form expression evaluated at a single mean time u.
        loc1 = 3 * index
        loc2 = loc1 + 1
        loc3 = loc2 + 1

        omega2t = gdcCurrentDCDT.OmegaSquared * u
        ' K1 and K2 are 2·s·ω²u for the species s and for S1, both converted from svedbergs. ct
        ' combines the diffusion term with u, K1 and the squared meniscus.
        K1 = gfitCurrentFit.Parms(loc2) * (2 / 10000000000000.0#) * omega2t
        K2 = S1 * (2 / 10000000000000.0#) * omega2t
        If (gfitCurrentFit.DoMW) Then
            ct = 0.0000004 * (gfitCurrentFit.Parms(loc2) / gfitCurrentFit.Parms(loc3)) * u / (K1 * gscnCurrentScans.Meniscus * gscnCurrentScans.Meniscus)
        Else
            ct = 0.0000004 * gfitCurrentFit.Parms(loc3) * u / (K1 * gscnCurrentScans.Meniscus * gscnCurrentScans.Meniscus)
        End If
        Kminus = K1 - K2
        Kplus = K1 + K2
        ' sum3 = 1/(2√(ct·K1)) is the common divisor of the arguments K3 and K4; K3 also carries
        ' the factor (1 + 0.2487·K1).
        sum3 = 1 / (2 * Sqrt(ct * K1))
        K3 = Kminus * sum3 * (1 + 0.2487 * K1)
        K4 = Kplus * sum3
        ' Amplitude exponent combined with exp(−K1), halved.
        sum2 = Exp(gfitCurrentFit.Parms(loc1) - K1) / 2
        sum1 = ErrFcc2(K3)
        K5 = Kminus * sum3
        K5 = -K5 * K5 * (1 + 2 * ct * K1)
        Sum5 = -TwoOverSqrPi * Sqrt(K1 / ct) * Exp(K5)
        K6 = 1 + Kplus / ct
        Sum4 = -TwoOverSqrPi * Exp(-K3 * K3) * sum3 * ((1 + 0.2487 * K1) * (1 - Kminus / (2 * K1)) + 0.2487 * Kminus)

        ' The second correction divides by Kminus, so it is added only when S1 differs from the
        ' species s; at equality only the first term is kept.
        If Kminus <> 0 Then
            Sum4 = Sum4 + Sum5 / (2 * K1)
            Sum4 = Sum4 + Sum5 * (2 * K5 / Kminus - Kminus * Kminus * 2 / (4 * K1) - K5 / K1)
        Else
            Sum4 = Sum4 + Sum5 / (2 * K1)
        End If

        ' Above 25 the product ErrFcc2(K4)·Exp(K2/ct) is replaced by exp(K2/ct − K4²)/(√π·K4),
        ' with both exponents combined inside one Exp. This avoids forming a huge and a tiny
        ' factor separately. At or below 25 the two factors are computed directly.
        If K4 > 25 Then
            Sum6 = Exp(-K4 * K4 + K2 / ct) / (1.7724538509084 * K4)
            Sum4 = Sum4 + Sum6 / ct
            Sum4 = Sum4 - K6 * TwoOverSqrPi * Exp(K2 / ct - K4 * K4) * sum3 * (1 - Kplus / (2 * K1))
        Else
            erfc4 = ErrFcc2(K4)
            expTerm = Exp(K2 / ct)
            Sum6 = erfc4 * expTerm
            Sum4 = Sum4 + Sum6 / ct
            Sum4 = Sum4 - K6 * expTerm * TwoOverSqrPi * Exp(-K4 * K4) * sum3 * (1 - Kplus / (2 * K1))
        End If
        ' Final scaling by K1, the amplitude term sum2 and 1/u; the sign is flipped on return.
        Sum4 = K1 * sum2 * (Sum4 - sum1 - Sum5 - K6 * Sum6) / u

        Return -Sum4
L0:
    End Function

#End Region

    '==========================================================================================================

    Public Function Species_gofs(ByRef index As Integer, ByRef pt As Integer) As Double
        ' These statics hold the running integral and last r-term per IsDeriv (0 to 2) and species
        ' (0 to 4) between calls. For each pair, the pt = 0 call must come first and later points
        ' must follow in order.
        Static sig(2, 4) As Single
        Static RTerm(2, 4) As Single
        Static Tmean As Single
        Static omega2t As Single
        Dim loc1, loc2, loc3 As Integer
        Dim S As Single, Integrand As Single, Rterm0, Sig0 As Single, sigtosqr2 As Single
        Dim Sig1 As Single, Rterm1 As Single
        Dim i, j As Integer

        If gdcCurrentDCDT.UseTrueMean Then
            Tmean = gdcCurrentDCDT.TrueMeanT
        Else
            Tmean = gdcCurrentDCDT.MeanT
        End If
        ' Improved route: turns Species_dcdt values into g(s) with a running trapezoid sum over s.
        ' Each point's value is corrected by SResolution·omega2t times that sum, and the
        ' correction is repeated three times so the point's own term feeds back into itself.
        If (gfitCurrentFit.ImprovedMethod) Then
            If pt = 0 Then
                omega2t = CSng(gdcCurrentDCDT.OmegaSquared * (2 / 10000000000000.0#))
                ' get approximate values for gof integral for previous points
                sig(IsDeriv, index) = 0
                ' When the data start above GsSMin, the sum is first built on the GofS s-grid from
                ' GsSMin up to the first point. Example: X(0,0) = 1.0, GsSMin = 0.5 and
                ' SResolution = 0.1 give CInt(5) = 5 steps, reading GofS(1..5, 0).
                If gfitCurrentFit.X(0, 0) > gdcCurrentDCDT.GsSMin Then
                    ' first extrapolate from gsSmin to zero
                    Sig0 = CSng(Species_dcdt(index, gdcCurrentDCDT.GsSMin))
                    Rterm0 = Sig0 * Tmean / gdcCurrentDCDT.GsSMin
                    For j = 1 To CInt((gfitCurrentFit.X(0, 0) - gdcCurrentDCDT.GsSMin) / gdcCurrentDCDT.SResolution)
                        S = gdcCurrentDCDT.GofS(j, 0)
                        Sig0 = CSng(Species_dcdt(index, S))
                        Rterm1 = Sig0 * Tmean / S
                        For i = 1 To 3
                            ' Running sum plus the trapezoid average of the previous and current
                            ' r-terms; the width SResolution is applied on the next line, not
                            ' here.
                            Integrand = CSng(sigtosqr2 + (Rterm0 * (S - gdcCurrentDCDT.SResolution) + Rterm1 * S) / 2.0)
                            Sig1 = Sig0 - gdcCurrentDCDT.SResolution * Integrand * omega2t
                            Rterm1 = Sig1 * Tmean / S
                        Next
                        ' Committed only after the three passes have settled Rterm1 for this grid
                        ' point.
                        sigtosqr2 = CSng(sigtosqr2 + (Rterm0 * (S - gdcCurrentDCDT.SResolution) + Rterm1 * S) / 2.0)
                        Rterm0 = Rterm1
                    Next
                    sig(IsDeriv, index) = sigtosqr2
                Else ' the first data point's npr is less than or equal gsSmin
                    'just set rterm = to the value of the first data point
                    Sig0 = CSng(Species_dcdt(index, gfitCurrentFit.X(pt, 0)))
                    S = gfitCurrentFit.X(pt, 0)
                    Rterm1 = Sig0 * Tmean / gfitCurrentFit.X(pt, 0)
                End If
            Else
                ' Later points continue from the sum and r-term left by the previous call for the
                ' same IsDeriv and species.
                Sig0 = CSng(Species_dcdt(index, gfitCurrentFit.X(pt, 0)))
                S = gfitCurrentFit.X(pt, 0)
                Rterm1 = Sig0 * Tmean / S
                sigtosqr2 = sig(IsDeriv, index)
                Rterm0 = RTerm(IsDeriv, index)
                'integrate over the jth point
                For i = 1 To 3
                    Integrand = CSng(sigtosqr2 + (Rterm0 * (S - gdcCurrentDCDT.SResolution) + Rterm1 * S) / 2.0)
                    Sig1 = Sig0 - gdcCurrentDCDT.SResolution * Integrand * omega2t
                    Rterm1 = Sig1 * Tmean / S
                Next
                sig(IsDeriv, index) = CSng(sigtosqr2 + (Rterm0 * (S - gdcCurrentDCDT.SResolution) + Rterm1 * S) / 2.0)
            End If
            RTerm(IsDeriv, index) = Rterm1
            ' The stored r-term is scaled up by exp(2·s·1e−13·ω²·Tmean) to give this point's
            ' result.
            Species_gofs = (Rterm1 * Exp((2 / 10000000000000.0#) * S * gdcCurrentDCDT.OmegaSquared * Tmean))
        Else
            ' Original route: a Gaussian in s centred on the species s. Its width is computed only
            ' at pt = 0 and cached in the module array sigma, indexed species first and then
            ' IsDeriv, so later points reuse it.
            loc1 = 3 * index
            loc2 = loc1 + 1
            loc3 = loc2 + 1
            If pt = 0 Then
                If gfitCurrentFit.DoMW Then
                    sigma(index, IsDeriv) = CSng(Sqrt(gfitCurrentFit.Parms(loc2) / gfitCurrentFit.Parms(loc3) * 8.0E+19 / Tmean) / (gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus))
                Else
                    sigma(index, IsDeriv) = CSng(Sqrt(gfitCurrentFit.Parms(loc3) * 8.0E+19 / Tmean) / (gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus))
                End If
            End If
            ' With exponent −2((s−s0)/σ)², the area is σ·√(π/2), so the √(2/π)/σ factor makes the
            ' curve integrate to exp of the amplitude parameter.
            Species_gofs = SqrTwoOverPi * Exp(gfitCurrentFit.Parms(loc1) - 2 * ((gfitCurrentFit.X(pt, 0) - gfitCurrentFit.Parms(loc2)) / sigma(index, IsDeriv)) ^ 2) / sigma(index, IsDeriv)
        End If
    End Function

    ''' <summary>
    ''' Copies the profiles in CData into gscnCurrentScans, either replacing or adding to the loaded
    ''' scans, optionally with Gaussian noise, and fills in each scan's header fields. Column 0 of
    ''' CData is the radius grid shared by all scans, and columns 1 to UBound(CData, 2) are the
    ''' scans.
    ''' </summary>
    Public Sub TransferClavData(ByRef CData(,) As Single, ByRef revs As Integer, ByRef etime() As Single, ByRef S As Single, ByRef D As Single, ByVal cform As ClavForm)
        'This transfers the CData array into the ScanClass

        Dim i, j, k As Integer
        Dim DoClavSum As Boolean
        Dim noise As Single
        Dim DoNoise As Boolean
        Dim comment As String
        Dim it As Short, sj As Short

        ' Ran0 is called with a negative seed before any GaussNoise draw when noise is requested.
        If gclvCurrentClavParms.Noise > 0 Then
            DoNoise = True
            noise = gclvCurrentClavParms.Noise
            j = -1
            RANDOM.Ran0(j)
        End If

        ' Summing needs the checkbox both enabled and checked. In that mode the noise flag stays
        ' true if the loaded data already had noise.
        If cform.Check1.Enabled And cform.Check1.Checked Then
            DoClavSum = True 'this is used below to determine whether the loaded scan is replaced or summed with the sim data
            If (DoNoise Or gfrmCurrentfrmMain.ClaverieHasNoise) Then
                gfrmCurrentfrmMain.ClaverieHasNoise = True 'already has noise
            Else
                gfrmCurrentfrmMain.ClaverieHasNoise = False
            End If
            gfrmCurrentfrmMain.ClaverieSummed = True
            comment = gscnCurrentScans.Comment(0) & " + c=" & Format(gclvCurrentClavParms.LoadC) & " s=" & Format(gclvCurrentClavParms.S) & " D=" & Format(gclvCurrentClavParms.D)
        Else
            gfrmCurrentfrmMain.ClaverieHasNoise = DoNoise
            gfrmCurrentfrmMain.ClaverieSummed = False
            comment = "sim c=" & Format(gclvCurrentClavParms.LoadC) & " s=" & Format(gclvCurrentClavParms.S) & " D=" & Format(gclvCurrentClavParms.D)
        End If

        If DoNoise Then
            comment &= " n=" & Format(noise) & " rms"
        End If
        If Len(comment) > 127 Then
            comment = Left(comment, 127)
        End If

        ' Capacity is rounded up to a multiple of 10: 23 scans give 30, while 20 stays 20.
        sj = UBound(CData, 2)
        If sj Mod 10 Then
            it = 10 * (sj \ 10) + 10
        Else
            it = sj
        End If
        ' The second argument differs between summing and replacing; summing relies on RawY still
        ' holding the loaded values for the += below.
        If DoClavSum Then
            gscnCurrentScans.ReDimSetArrays(it, False)
        Else
            gscnCurrentScans.ReDimSetArrays(it, True)
        End If

        If cform.optInt.Checked Then
            gscnCurrentScans.Interference = True
        Else
            gscnCurrentScans.Interference = False
        End If
        gscnCurrentScans.Fluorescence = False
        For j = 0 To sj - 1
            ' it is reused here as the number of radius rows, which also becomes SetPoints for
            ' each scan.
            it = UBound(CData, 1) + 1
            k = j + 1
            For i = 0 To it - 1
                gscnCurrentScans.RawX(i, j) = CData(i, 0)
                If DoClavSum Then
                    gscnCurrentScans.RawY(i, j) += CData(i, k)
                Else
                    gscnCurrentScans.RawY(i, j) = CData(i, k)
                End If
                If DoNoise Then
                    gscnCurrentScans.RawY(i, j) += noise * RANDOM.GaussNoise(1)
                End If
            Next i
            gscnCurrentScans.SetPoints(j) = CShort(it)
            gscnCurrentScans.RPM(j) = revs
            gscnCurrentScans.Temperature(j) = 20
            gscnCurrentScans.ElapsedTime(j) = CInt(etime(j))
            gscnCurrentScans.Comment(j) = comment
            If cform.optAbs.Checked Then
                gscnCurrentScans.Wavelength(j) = 280
            Else
                gscnCurrentScans.Wavelength(j) = 675
            End If
            gscnCurrentScans.NumAverages(j) = 1
            ' Stores ω²t with ω = π·rpm/30 rad/s. Example: 60000 rpm for 3600 s gives 6283.19² ×
            ' 3600 ≈ 1.42e11.
            gscnCurrentScans.ForceIntegral(j) = (Pi * revs / 30) ^ 2 * gscnCurrentScans.ElapsedTime(j)
            ' Names use five-digit numbering, such as 00003.ra0, with ip0 for interference data.
            gscnCurrentScans.ScanList(j) = Format(j, "00000")
            If gscnCurrentScans.Interference Then
                gscnCurrentScans.ScanList(j) &= ".ip0"
            Else
                gscnCurrentScans.ScanList(j) &= ".ra0"
            End If
            gscnCurrentScans.ScanDirectories(j) = ""
            gscnCurrentScans.ScansIncluded(j) = True
        Next
        gscnCurrentScans.HighestIndex = sj
        ' These flags mark new scans as present but not yet loaded into the fit and not despiked.
        gfitCurrentFit.IsNewData = True
        gscnCurrentScans.Meniscus = gclvCurrentClavParms.Meniscus

        gscnCurrentScans.DidDespike = False
        gfitCurrentFit.DataLoaded = False
        gscnCurrentScans.ScansLoaded = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Writes each scan in gscnCurrentScans to its own text file in a chosen folder, named with a
    ''' five-digit number and an IP1 or RA1 extension. It also repoints ScanList and ScanDirectories
    ''' at the written files.
    ''' </summary>
    Public Sub WriteClavData()
        'This writes the ScanClass arrays into files


        Dim it As Integer, si As Integer, sj As Integer
        Dim sc As String, sfi As String
        Dim vdata As Single, St As String
        Dim DoMen As Boolean
        ' Static, so the explanatory message appears only on the first call in a session.
        Static DoFirst As Integer
        Dim i, j, k As Integer
        Dim fname, dname As String
        Dim xdata As Single

        ' When the inner radius equals the meniscus, two zero-valued points are written ahead of
        ' each scan's data.
        If gclvCurrentClavParms.Inner = gclvCurrentClavParms.Meniscus Then DoMen = True

        If gscnCurrentScans.Interference Then
            fname = "00001.IP1"
        Else
            fname = "00001.ra1"
        End If
        If (Not DoFirst) Then
            MsgBox("Filenames will be sequential, normally starting with " & fname & ".  You may use the following dialog box to specify the folder in which to place these files (or to create a new folder if needed). If files already exist within the sequence that will be written, you will later be asked whether you wish to overwrite them or to append these new simulated data to the existing file sequence.", MsgBoxStyle.Information, TheProgram)
        End If
        DoFirst = True
        Dim fb As New System.Windows.Forms.FolderBrowserDialog()
        With fb
            .Description = "Select Folder for Claverie Scans"
            .ShowNewFolderButton = True
            If gfitCurrentFit.DataFromDirectory <> "" Then
                .SelectedPath = gfitCurrentFit.DataFromDirectory
            End If

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Dir and FileOpen below use bare file names, so the current directory must be the
                ' chosen folder.
                ChDir(.SelectedPath)
                dname = .SelectedPath
                gfitCurrentFit.DataFromDirectory = dname
                SI = 1
                SJ = gclvCurrentClavParms.NumSets
                ' Any existing file numbered 1 to NumSets sets k, which triggers the
                ' overwrite-or-append question.
                For it = 1 To SJ
                    If gscnCurrentScans.Interference Then
                        fname = Format(it, "00000") & ".IP1"
                    Else
                        fname = Format(it, "00000") & ".RA1"
                    End If
                    If (Len(Dir(fname)) <> 0) Then
                        k = 1
                        Exit For
                    End If
                Next
                If k Then
                    If MsgBox("Files exist that will be overwritten.  Overwrite them (Yes) or append these new data as higher numbers in the same sequence (No)?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, TheProgram) = MsgBoxResult.Yes Then
                        SI = 1
                    Else
                        'need to find first available sequence
                        SI = SJ
                        ' Append mode searches upward from NumSets + 1 for the first free number.
                        ' Example: NumSets 5 with 00001 to 00008 present stops at 9, so files
                        ' 00009 to 00013 are written.
                        Do
                            SI += 1
                            If (gscnCurrentScans.Interference) Then
                                fname = Format(SI, "00000") & ".IP1"
                            Else
                                fname = Format(SI, "00000") & ".RA1"
                            End If
                        Loop Until Len(Dir(fname)) = 0
                    End If
                End If

                ' From here on any runtime error goes to L0, which reports the file name and
                ' closes open files.
                On Error GoTo L0
                Do
                    St = gscnCurrentScans.Comment(0)
                    Do
                        ' InputBox returns an empty string on Cancel as well as for a cleared
                        ' entry, so both lead to the blank-comment question; entries of 256
                        ' characters or more beep and are asked for again.
                        St = InputBox("Input comment line or hit Enter or 'OK' to accept the one shown.", TheProgram, St)
                        If Len(St) > 255 Then
                            Beep()
                        End If
                    Loop Until Len(St) < 256
                    If St = "" Then
                        ' AbortRetryIgnore (2) Or OkCancel (1) gives 3, the Yes/No/Cancel button
                        ' set the message text describes; Yes keeps the blank comment.
                        i = MsgBox("Do you want a blank comment string (Yes) or do you want an opportunity to re-enter a non-blank comment line (No), or to cancel writing the files to disk (Cancel)?", MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, "Write Claverie Data")
                        If i = MsgBoxResult.No Then
                            Continue Do
                        ElseIf i = MsgBoxResult.Cancel Then
                            Exit Sub
                        End If
                    End If
                    Exit Do
                Loop
                Cursor.Current = Windows.Forms.Cursors.WaitCursor
                For j = 0 To SJ - 1
                    If gscnCurrentScans.Interference Then
                        fname = Format(j + SI, "00000") & ".IP1"
                    Else
                        fname = Format(j + SI, "00000") & ".RA1"
                    End If

                    gscnCurrentScans.ScanList(j) = fname
                    gscnCurrentScans.ScanDirectories(j) = dname

                    FileOpen(1, fname, OpenMode.Output)

                    PrintLine(1, St) 'write comment line
                    If gscnCurrentScans.Interference Then
                        sc = "P"
                    Else
                        sc = "R"
                    End If
                    ' Str puts a leading space before a positive RPM, which separates it from
                    ' 20.0.
                    sc &= " 1 20.0" & Str(gscnCurrentScans.RPM(j)) & " " & Format(gscnCurrentScans.ElapsedTime(j), "#######") & " "

                    sfi = Format(gscnCurrentScans.ForceIntegral(j), "0.0000E-00")
                    ' Keeps the seven-character mantissa with its E and the last two exponent
                    ' characters; a force integral shown as 1.4212E11 stays unchanged.
                    sfi = Left(sfi, 7) & Right(sfi, 2)
                    If gscnCurrentScans.Interference Then
                        sc &= sfi & " 675 " & Format(gscnCurrentScans.RPM(j) / 1000)
                    Else
                        sc &= sfi & " 280 1"
                    End If
                    PrintLine(1, sc) 'scan descriptor line (the only one)

                    If DoMen Then 'write two more points
                        ' The extra points lie one and two radius steps inside the first point.
                        ' The first stored value is replaced in memory by LoadC before the data
                        ' lines are written.
                        xdata = gscnCurrentScans.RawX(1, j) - gscnCurrentScans.RawX(0, j)
                        If gscnCurrentScans.Interference Then
                            PrintLine(1, "   " & Format(gscnCurrentScans.RawX(0, j) - 2 * xdata, "0.0000 ") & "  " & Format(0, " 0.00000E+00;-0.00000E+00"))
                            PrintLine(1, "   " & Format(gscnCurrentScans.RawX(0, j) - xdata, "0.0000 ") & "  " & Format(0, " 0.00000E+00;-0.00000E+00"))
                        Else
                            PrintLine(1, "   " & Format(gscnCurrentScans.RawX(0, j) - 2 * xdata, "0.0000 ") & "  " & Format(0, " 0.00000E+0000;-0.00000E+0000") & "   0.00000E+0000")
                            PrintLine(1, "   " & Format(gscnCurrentScans.RawX(0, j) - xdata, "0.0000 ") & "  " & Format(0, " 0.00000E+0000;-0.00000E+0000") & "   0.00000E+0000")
                        End If
                        gscnCurrentScans.RawY(0, j) = gclvCurrentClavParms.LoadC
                    End If

                    For I = 0 To gscnCurrentScans.SetPoints(j) - 1
                        Print(1, "   " & Format(gscnCurrentScans.RawX(I, j), "0.0000 ")) 'write Raw X
                        vdata = gscnCurrentScans.RawY(I, j)
                        ' Magnitudes below 1e−37 are written as exactly 0.
                        If Math.Abs(vdata) < 1.0E-37 Then
                            vdata = 0
                        End If
                        ' Interference lines hold radius and value with two-digit exponents;
                        ' absorbance lines use four-digit exponents and add a third zero column.
                        If gscnCurrentScans.Interference Then
                            PrintLine(1, "  " & Format(vdata, " 0.00000E+00;-0.00000E+00")) 'write Raw Y
                        Else
                            PrintLine(1, "  " & Format(vdata, " 0.00000E+0000;-0.00000E+0000") & "   0.00000E+0000") 'write Raw Y for absorbance file
                        End If
                    Next i
                    ' With no argument, FileClose closes every file opened with FileOpen, here
                    ' just file 1.
                    FileClose()
                Next
                gfitCurrentFit.DataFromDirectory = dname
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        End With
        ' Reached only when the folder dialog is cancelled, so nothing is written.
        gfitCurrentFit.WasAborted = False
        Exit Sub
L0:
        ' fname names the file being written when the error occurred, or the last name checked if
        ' the error came before writing began.
        MsgBox("Error: " & ErrorToString() & " during writing of Claverie data set " & fname & "  Aborting...", MsgBoxStyle.Critical, TheProgram)
        Cursor.Current = System.Windows.Forms.Cursors.Default
        FileClose()
        Exit Sub
    End Sub

#End Region

End Module
