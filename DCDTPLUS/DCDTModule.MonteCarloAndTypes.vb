' Generates simulated scan data for Monte Carlo runs and supplies a units label and two value
' types for the DCDT module. CreateMonteCarloDataSet reads the species parameters from
' gfitCurrentFit and overwrites the Y values of the despiked sample and reference scans in
' gscnCurrentScans with model values plus Gaussian noise. It then has gdcCurrentDCDT rebuild its
' derived curves before CreateDataSet is called. Everything runs through shared module-level
' objects, so the scan, fit and DCDT objects must be populated before the routine runs.
Partial Module DCDTModule

    '====================================================================================

    '====================================================================================

    '--------------------------------------------------------------------------

    '====================================================================================
    Public Function RawDataUnits() As String
        ' Interference is checked first, so when both Interference and Fluorescence are set the
        ' result is fringes.
        If gscnCurrentScans.Interference Then
            Return "fringes"
        ElseIf gscnCurrentScans.Fluorescence Then
            Return "FI"
        Else
            ' OD is the fallback whenever neither flag is set.
            Return "OD"
        End If
    End Function

    '--------------------------------------------------------------------------
    Public Sub CreateMonteCarloDataSet()

        Dim Pair As Integer
        Dim PlotR As Integer

        Dim ypmn As Double
        Dim ff0 As Double
        Dim e As Double
        Dim POmega As Double

        With gscnCurrentScans
            ' The fringe shift and offset arrays are recreated with MaxScans zeroed entries, and
            ' the interference, pseudo-absorbance and match flags are cleared, because the
            ' synthetic values replace the measured data.
            ReDim .FringeShift(.MaxScans - 1)
            ReDim .Offset(.MaxScans - 1)
            .Interference = False
            .PseudoAbsorbance = False
            .DoMatch = 0
            ' Points are generated only from the end of the meniscus region outward; for example,
            ' a meniscus at 6.0 with width 0.02 gives a starting radius of 6.02.
            Dim mend As Single = gscnCurrentScans.Meniscus + gscnCurrentScans.MeniscusWidth
            If (gscnCurrentScans.DoMatch And gscnCurrentScans.MatchRight > mend) <> 0 Then mend = CType(gscnCurrentScans.MatchRight + 0.0001, Single)
            For Pair = 0 To gdcCurrentDCDT.NPairs - 1
                PlotR = gdcCurrentDCDT.DespikedMap(Pair)
                Dim k As Integer
                ' The forward search stops at the first point at or beyond mend, and that index
                ' becomes iulim.
                For k = 0 To gscnCurrentScans.DespikedPoints(PlotR)
                    If gscnCurrentScans.DespikedX(k, PlotR) >= mend Then Exit For
                Next
                Dim iulim As Integer = k
                Dim iuplim As Integer
                ' The backward search runs from the last point but never below iulim+1, looking
                ' for the last point at or inside CellBase; that index becomes iuplim.
                For k = gscnCurrentScans.DespikedPoints(PlotR) - 1 To iulim + 1 Step -1
                    If gscnCurrentScans.DespikedX(k, PlotR) <= gscnCurrentScans.CellBase Then Exit For
                Next
                iuplim = k
                For k = iulim To iuplim
                    ypmn = .DespikedX(k, PlotR)
                    e = 0
                    ' Parms holds three values per species: index 3*s is the log amplitude, 3*s+1
                    ' is the sedimentation coefficient in Svedbergs, and 3*s+2 is the value used
                    ' in W2. Species 1 therefore uses Parms(3), Parms(4) and Parms(5).
                    For Species As Integer = 0 To gfitCurrentFit.NumSpecies - 1
                        POmega = 0.0000000000001 * gfitCurrentFit.Parms(1 + (3 * Species)) ' Convert s to Svedberg
                        ' For a coefficient of 4.5, POmega is 4.5e-13, so ff0 is 9e-13 times this
                        ' set's force integral.
                        ff0 = 2 * POmega * gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(Pair))
                        Dim W2 As Double
                        ' With DoMW the third parameter goes in the divisor and POmega cancels the
                        ' coefficient, which leaves 2e6/(Parms*OmegaSquared*Meniscus^2); otherwise
                        ' the third parameter is in the numerator.
                        If gfitCurrentFit.DoMW Then
                            W2 = 0.0000002 * gfitCurrentFit.Parms(1 + (3 * Species)) / (gfitCurrentFit.Parms(2 + (3 * Species)) * POmega * gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus * gscnCurrentScans.Meniscus)
                        Else
                            W2 = 0.0000002 * gfitCurrentFit.Parms(2 + (3 * Species)) / (POmega * gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus * gscnCurrentScans.Meniscus)
                        End If
                        If gfitCurrentFit.ImprovedMethod Then
                            ' Each species curve is scaled by Exp of its log amplitude, which
                            ' keeps the amplitude positive, and the results are summed.
                            ' ImprovedMethod selects CalcSpecies2 instead of CalcSpeciesMFM.
                            e += Math.Exp(gfitCurrentFit.Parms(3 * Species)) * CalcSpecies2(ff0, W2, CType(ypmn, Single), .Meniscus)
                        Else
                            e += Math.Exp(gfitCurrentFit.Parms(3 * Species)) * CalcSpeciesMFM(ff0, W2, CType(ypmn, Single), .Meniscus)
                        End If
                    Next
                    ' Noise scaled by MonteNoise is added once per point, after the species are
                    ' summed, so a MonteNoise of zero gives pure model values.
                    .DespikedY(k, PlotR) = CSng(e + (gfitCurrentFit.MonteNoise * RANDOM.GaussNoise(1)))
                Next
            Next Pair

            ' Reference scans are regenerated the same way, but they are located through
            ' DespikedReferenceMap, and the force integral comes through ReferenceMap rather than
            ' SetMap.
            For Pair = 0 To gdcCurrentDCDT.NPairs - 1
                PlotR = gdcCurrentDCDT.DespikedReferenceMap(Pair)
                Dim k As Integer
                For k = 0 To gscnCurrentScans.DespikedPoints(PlotR)
                    If gscnCurrentScans.DespikedX(k, PlotR) >= mend Then Exit For
                Next
                Dim iulim As Integer = k
                Dim iuplim As Integer
                For k = gscnCurrentScans.DespikedPoints(PlotR) - 1 To iulim + 1 Step -1
                    If gscnCurrentScans.DespikedX(k, PlotR) <= gscnCurrentScans.CellBase Then Exit For
                Next
                iuplim = k
                ' Unlike the sample scans, the reference range is extended one point past the
                ' CellBase cutoff whenever a further point exists.
                If iuplim < gscnCurrentScans.DespikedPoints(PlotR) - 1 Then iuplim += 1
                For k = iulim To iuplim
                    ypmn = .DespikedX(k, PlotR)
                    e = 0
                    For Species As Integer = 0 To gfitCurrentFit.NumSpecies - 1
                        POmega = 0.0000000000001 * gfitCurrentFit.Parms(1 + (3 * Species)) ' Convert s to Svedberg
                        ff0 = 2 * POmega * gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(Pair))
                        Dim W2 As Double
                        If gfitCurrentFit.DoMW Then
                            W2 = 0.0000002 * gfitCurrentFit.Parms(1 + (3 * Species)) / (gfitCurrentFit.Parms(2 + (3 * Species)) * POmega * gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus * gscnCurrentScans.Meniscus)
                        Else
                            W2 = 0.0000002 * gfitCurrentFit.Parms(2 + (3 * Species)) / (POmega * gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus * gscnCurrentScans.Meniscus)
                        End If
                        If gfitCurrentFit.ImprovedMethod Then
                            e += Math.Exp(gfitCurrentFit.Parms(3 * Species)) * CalcSpecies2(ff0, W2, CType(ypmn, Single), .Meniscus)
                        Else
                            e = e + Math.Exp(gfitCurrentFit.Parms(3 * Species)) * CalcSpeciesMFM(ff0, W2, CType(ypmn, Single), .Meniscus)
                        End If
                    Next
                    .DespikedY(k, PlotR) = CSng(e + (gfitCurrentFit.MonteNoise * RANDOM.GaussNoise(1)))
                Next
            Next Pair

            ' The derived curves are rebuilt from the new Y values in order: the DCDT, then its
            ' average, then CalcGofS only when the fit is not on the DCDT, and finally the data
            ' set.
            gdcCurrentDCDT.CalcDCDT()
            gdcCurrentDCDT.CalcAverageDCDT()
            If Not gfitCurrentFit.FitDCDT Then gdcCurrentDCDT.CalcGofS()
            CreateDataSet()
        End With

    End Sub

    '------------------------------------------------------------------------------------------------------------------
    Friend Sub AdjustGraphY(ByVal graphtype As Short, ByVal pesgo As MyControls.MyPesgo)
    End Sub

    '---------------------------------------------------------------
    Public Structure ClaverieSet
        Public S As Single
        Public D As Single
        Public Inner As Single
        Public Outer As Single
        Public Meniscus As Single
        Public LoadC As Single
        Public Start As Integer
        Public Interval As Integer
        Public NumSets As Short
        Public numpts As Short
        Public RPM As Integer
        Public CalcInterval As Single
        Public cdep As Single
        Public Noise As Single
    End Structure
    ''' <summary>
    ''' VBar is declared without a size, so it stays Nothing until it is dimensioned; VBar20 is a
    ''' separate single value.
    ''' </summary>
    Public Structure SampleConditions
        Public SolventDensity As Single
        Public SolventViscosity As Single
        Public VBar() As Single
        Public VBar20 As Single
        Public CalcVBar20 As Boolean
    End Structure

End Module
