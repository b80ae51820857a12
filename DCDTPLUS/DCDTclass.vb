Imports MyControls
Imports LarcomAndYoung.Windows.Forms

''' <summary>
''' Holds one dc/dt analysis: scan pairing, per-pair dc/dt curves, their average, and the g(s*) and
''' g(s) distributions with errors.
''' </summary>
Public Class DCDTclass

    ''' <summary>
    ''' Records which step last set the zero baseline. FromDCDT is −1, not 2.
    ''' </summary>
    Public Enum ZeroResetType As Short
        None = 0
        FromGofS = 1
        FromDCDT = -1
    End Enum
    Public ZeroReset As ZeroResetType


    Const Pi As Double = 3.14159265358979
    Const TwoOverSqrPi As Double = 1.12837916709551
    Const SqrTwoOverPi As Double = 0.797884560802866

    'sample/DC/DT variables
    Public CalcVbar As Boolean
    Public AverageComputed As Boolean
    Public DCDTComputed As Boolean
    Public GofSComputed As Boolean
    Public IsS20w As Boolean
    Public BroadAlgorithm As Boolean
    Public UseTrueMean As Boolean
    Public AutoAdjust As Boolean
    Public IsNormalized As Boolean

    'new maps so can manipulate them without affecting the master maps
    Const None As String = "(none)"
    Public ReferenceMap() As Short
    Public DespikedMap() As Short
    Public DespikedReferenceMap() As Short

    'scans making up this dc/dt run
    Public NPairs As Short
    Public DCDTSetCounts() As Short
    Public DcdtSections As Short = 1
    Public PairLabels() As String
    Public StartIndex() As Integer
    Public EndIndex() As Integer

    'buffer and partial specific volume of sample
    Public SolventViscosity As Single
    Public SolventDensity As Single
    Public Vbar() As Single
    Public Vbar20 As Single  'vbar at 20c

    'distributions
    Public GofS(,) As Single
    Public GHatofS(,) As Single
    Public GofSErrors() As Single
    Public GHatofSErrors() As Single
    Public SResolution As Single
    Public ZeroShift As Single
    Public SRatio As Single
    Public DRatio As Single

    'dc/dt variables
    Public MeanDeltaT As Single
    Public DCDTAverage(,) As Single
    Public DCDTErrors() As Single
    Public GsSMin As Single
    Public GsSMax As Single

    'Operations variables
    Public Species(,) As Single
    Public IntegrateSMin As Single
    Public IntegrateSMax As Single

    'internal variables
    Public DCDTX(,) As Single
    Public DCDTY(,) As Single
    Public OmegaSquared As Single
    Public MeanT As Single
    Public TrueMeanT As Single
    Public GsNormFactor As Single = 1
    Public GHatNormFactor As Single = 1

    Private R() As Single
    Private AU() As Single
    Private HoldGhat() As Single

    'internal variables for function caching
    Private iStart As Integer
    Private lastSet As Integer
    Private lastX As Single
    Private iStartAverage As Integer
    Private lastXAverage As Single

    Public Sub MakeSetMap(ByRef flag As Boolean)

        Dim i, j, k As Short
        Dim holdSet() As Short
        Dim nrp As Short

        ' dimension the set map array
        ReDim gscnCurrentScans.SetMap(gscnCurrentScans.MaxScans - 1)
        ReDim PairLabels(gscnCurrentScans.MaxScans - 1)

        'make the set scan map and labels
        k = 0
        For i = 0 To gscnCurrentScans.MaxScans - 1
            If gscnCurrentScans.ScansIncluded(i) And Len(Trim(gscnCurrentScans.ScanList(i))) > 0 Then
                gscnCurrentScans.SetMap(k) = i
                PairLabels(k) = gscnCurrentScans.ScanDirectories(i) & "\" & RTrim(gscnCurrentScans.ScanList(i))
                k = k + 1
            End If
        Next
        NPairs = k

        'make sure there is an even number of scans
        If NPairs Mod 2 <> 0 Then
            ' Only the last included scan is unchecked. SetMap keeps its entry, but just the first
            ' 2·NPairs entries are used afterwards.
            If flag Then MsgBox("For dc/dt the number of data sets must be even.  The last scan will be dropped.", _
                MsgBoxStyle.Information + MsgBoxStyle.OkOnly, TheProgram)
            For i = gscnCurrentScans.MaxScans - 1 To 0 Step -1
                If gscnCurrentScans.ScansIncluded(i) Then
                    gscnCurrentScans.ScansIncluded(i) = False
                    Exit For
                End If
            Next
            NPairs -= 1
        End If

        'reference map starts out as first half of the scans
        NPairs \= 2
        ' In each section, the first half of its scans is paired with the second half. With one
        ' section and 6 included scans, NPairs = 3 and the pairs are (0,3), (1,4), (2,5).
        ReDim ReferenceMap(NPairs - 1)

        ReDim holdSet(UBound(gscnCurrentScans.SetMap))
        MatInv.ArrayClone(gscnCurrentScans.SetMap, holdSet)
        k = 0
        If DcdtSections > 1 Then nrp = DcdtSections - 2
        For j = 0 To nrp
            For i = 0 To CShort(NPairs \ DcdtSections) - 1
                gscnCurrentScans.SetMap(k) = holdSet(i + 2 * j * (NPairs \ DcdtSections))
                ReferenceMap(k) = holdSet(k + (j + 1) * (NPairs \ DcdtSections))
                PairLabels(k) = PairLabels(i + 2 * j * (NPairs \ DcdtSections)) & " - " & PairLabels(k + (j + 1) * (NPairs \ DcdtSections))
                k += 1
            Next
        Next

        If DcdtSections > 1 Then
            ' The last section takes all remaining pairs, so it absorbs the remainder of NPairs \
            ' DcdtSections.
            j = NPairs - k 'number in last section
            For i = 2 * (DcdtSections - 1) * (NPairs \ DcdtSections) To j - 1 + 2 * (DcdtSections - 1) * (NPairs \ DcdtSections)
                gscnCurrentScans.SetMap(k) = holdSet(i)
                ReferenceMap(k) = holdSet(i + j)
                PairLabels(k) = PairLabels(i) & " - " & PairLabels(i + j)
                k += 1
            Next
        End If

        'fix pairlabels
        ReDim Preserve PairLabels(NPairs - 1)

        'now create Despiked maps
        MakeDespikedMaps()

        'get rid of directory structure
        gscnCurrentScans.FindDirectoryRoot(PairLabels, gscnCurrentScans.DataFromRoot, 0, NPairs - 1)

    End Sub

    ''' <summary>
    ''' Needs the meniscus set first. It rebuilds the pair maps, then fills DCDTX and DCDTY, pads
    ''' shorter sets with the sentinel, and invalidates the average.
    ''' </summary>
    Public Sub CalcDCDT()

        Dim XLow, YLow As Single
        Dim xstart, xstop, dy1, dt1, XX, XXX As Single
        Dim ISC, ISR As Single
        Dim SRNT, SRN As Double
        Dim dts, MM, sumDeltaT As Single
        Dim count, maxCount As Integer
        Dim i, imeas, iref As Integer
        Dim k, ilow As Short

        If Not gscnCurrentScans.MeniscusSet Then
            MsgBox("You must set the meniscus first.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, TheProgram)
            Exit Sub
        End If

        'create the map
        MakeSetMap(False)

        'show a waiting cursor
        If gfitCurrentFit.ShowIterations Then System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'copy the temperature to the object
        gscnCurrentScans.SampleTemp = gscnCurrentScans.Temperature(gdcCurrentDCDT.ReferenceMap(NPairs - 1))

        'if the scans are from a ip coupled interference experiment, need to set e(x)isInterference
        'to find out, look at the extension, which must be 3 chars and end with the color
        If UCase(Left(Right(gscnCurrentScans.ScanList(gscnCurrentScans.SetMap(0)), 3), 2)) = "IP" Then
            ' The test takes the first two of the last three characters of the first mapped scan's
            ' name, so a name ending in IP1 matches.
            gscnCurrentScans.Interference = True
        End If

        'Make sure the data at the reference concentration applies, so will have to call despike
        ' so long as we are doing this, don't bother with the NPT stuff in scancurrentscans
        If Not gscnCurrentScans.DidDespike Then gscnCurrentScans.Despike()

        'Get the start & end indexs of each dc/dt scanpair,
        ' we cut off past axis & shift to a later start if match at a later X
        ReDim StartIndex(NPairs - 1), EndIndex(NPairs - 1)
        'determine the beginning point for the top piece (Match Starting Position)
        ' will use the first scan if no match is requested 
        xstart = gscnCurrentScans.Meniscus + gscnCurrentScans.MeniscusWidth
        ' The small offset keeps the matched point itself out of the dc/dt range.
        If gscnCurrentScans.DoMatch And gscnCurrentScans.MatchRight > xstart Then xstart = gscnCurrentScans.MatchRight + 0.0001
        For k = 0 To NPairs - 1
            'max index from despiking
            count = gscnCurrentScans.DespikedPoints(DespikedMap(k))
            'find first data point above the start of dc/dt, either A2 or Match Starting Position 
            For i = 0 To count
                If gscnCurrentScans.DespikedX(i, DespikedMap(k)) >= xstart Then Exit For
            Next
            StartIndex(k) = i
            'find the last data point to use in our dc/dt set
            If gscnCurrentScans.DespikedX(gscnCurrentScans.DespikedPoints(DespikedReferenceMap(k)) - 1, _
                            DespikedReferenceMap(k)) < gscnCurrentScans.CellBase Then
                xstop = gscnCurrentScans.DespikedX(gscnCurrentScans.DespikedPoints(DespikedReferenceMap(k)) - 1, _
                            DespikedReferenceMap(k))
            Else
                xstop = gscnCurrentScans.CellBase
            End If

            ' The search stops one above StartIndex. If no point lies at or below xstop, i ends
            ' equal to StartIndex, so every set keeps at least one point. xstop is the lower of
            ' CellBase and the reference scan's last x, because the reference is interpolated and
            ' must not be read past its end.
            For i = gscnCurrentScans.DespikedPoints(DespikedMap(k)) - 1 To StartIndex(k) + 1 Step -1
                If gscnCurrentScans.DespikedX(i, DespikedMap(k)) <= xstop Then Exit For
            Next
            EndIndex(k) = i
        Next

        'get the number of points in each set and the maximum 
        ReDim DCDTSetCounts(NPairs - 1)
        For k = 0 To NPairs - 1
            DCDTSetCounts(k) = EndIndex(k) - StartIndex(k) + 1
        Next

        'label the first dataset
        gfitCurrentFit.SetLabels(0) = "Scans " & gscnCurrentScans.ScanList(gscnCurrentScans.SetMap(0)) & _
            " to " & gscnCurrentScans.ScanList(gdcCurrentDCDT.ReferenceMap(NPairs - 1)) & " from " & _
            gscnCurrentScans.DataFromRoot

        maxCount = 0
        For k = 0 To NPairs - 1
            If DCDTSetCounts(k) > maxCount Then maxCount = DCDTSetCounts(k)
        Next

        MatchY()
        CheckFringeShift()

        'Note that DCDTX() uses the new shifted s-values
        ReDim DCDTX(maxCount - 1, NPairs - 1), DCDTY(maxCount - 1, NPairs - 1)

        ' MatchY and CheckFringeShift run before this loop, which reads FringeShift and Offset.
        For k = 0 To NPairs - 1

            imeas = gscnCurrentScans.SetMap(k)
            ISC = gscnCurrentScans.FringeShift(imeas)
            iref = gdcCurrentDCDT.ReferenceMap(k)
            ISR = gscnCurrentScans.FringeShift(iref)
            XX = ISC - ISR

            dt1 = gscnCurrentScans.ElapsedTime(iref) - gscnCurrentScans.ElapsedTime(imeas)
            ' Two scans with equal elapsed time give an all-zero curve instead of a division by
            ' zero.
            If dt1 = 0 Then dy1 = 0 Else dy1 = 1 / dt1

            If UseTrueMean Then
                MM = (gscnCurrentScans.ForceIntegral(imeas) + gscnCurrentScans.ForceIntegral(iref)) / 2
            Else
                ' This is the harmonic mean of the two force integrals; the other branch uses the
                ' arithmetic mean. For 1e11 and 3e11 the harmonic mean is 1.5e11 and the
                ' arithmetic mean is 2e11.
                MM = 2 / (1 / gscnCurrentScans.ForceIntegral(imeas) + 1 / gscnCurrentScans.ForceIntegral(iref))
            End If
            ' For example, MM = 2e11 gives dts = 50. Then x/meniscus = 6.5/6.0 maps to ln(1.0833)
            ' × 50 ≈ 4.0.
            dts = 10000000000000.0! / MM

            If gscnCurrentScans.DoMatch Then _
                XX = XX + gscnCurrentScans.Offset(imeas) - gscnCurrentScans.Offset(iref)

            For i = 0 To DCDTSetCounts(k) - 1

                ilow = i + StartIndex(k)

                XLow = gscnCurrentScans.DespikedX(ilow, DespikedMap(k))
                DCDTX(i, k) = Math.Log(XLow / gscnCurrentScans.Meniscus) * dts

                gscnCurrentScans.InterpolateData(XLow, DespikedReferenceMap(k), YLow)
                ' The reference value is interpolated at the measured scan's x, so the two scans
                ' need not share x points. dy1 is positive when the reference scan is the later
                ' one.
                DCDTY(i, k) = (gscnCurrentScans.DespikedY(ilow, DespikedMap(k)) - YLow - XX) * dy1

            Next

            If DCDTSetCounts(k) < maxCount Then
                For i = DCDTSetCounts(k) To maxCount - 1
                    ' -3.4E+38 marks padding past the end of a shorter set. FindSMinMax,
                    ' FindSMinMax2, CalcAverageDCDT and CalcGofS2 all compare against this exact
                    ' value to skip entries, so every writer must use the same literal.
                    DCDTX(i, k) = cMissingValue
                    DCDTY(i, k) = cMissingValue
                Next
            End If

            If gfitCurrentFit.ShowIterations Then
                gfrmCurrentfrmMain.ProgressBar1.Value = k * (100.0! / NPairs)
                gfrmCurrentfrmMain.ProgressBar1.Update()
            End If

        Next k

        'recompute meant
        OmegaSquared = gscnCurrentScans.RPM(gscnCurrentScans.SetMap(0)) ^ 2 * Pi * Pi / 900.0!
        SRNT = 0 : SRN = 0
        For k = 0 To NPairs - 1
            SRNT = SRNT + OmegaSquared / gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(k)) +
                OmegaSquared / gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(k))
            SRN = SRN + gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(k)) +
                gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(k))
        Next k
        ' MeanT is the harmonic mean of ForceIntegral/OmegaSquared over all 2·NPairs scans.
        ' TrueMeanT is the arithmetic mean of the same values.
        MeanT = 2 * NPairs / SRNT
        TrueMeanT = SRN / (2 * NPairs * OmegaSquared)

        'compute overall mean delta t
        For k = 0 To NPairs - 1
            sumDeltaT = sumDeltaT + (gscnCurrentScans.ElapsedTime(ReferenceMap(k)) - gscnCurrentScans.ElapsedTime(gscnCurrentScans.SetMap(k)))
            XXX = XXX + (Math.Abs(TrueMeanT - gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(k)) / OmegaSquared) ^ 3 +
                   Math.Abs(TrueMeanT - gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(k)) / OmegaSquared) ^ 3)
        Next
        MeanDeltaT = sumDeltaT / NPairs

        If gfitCurrentFit.ShowIterations Then gfrmCurrentfrmMain.ProgressBar1.Value = 0
        If gfitCurrentFit.ShowIterations Then System.Windows.Forms.Cursor.Current = Cursors.Default

        DCDTComputed = True
        gfrmCurrentfrmMain.IsDirty = True
        InvalidateAverage()

    End Sub

    ' by default:
    ' average must be computed
    ' if s-resolution is changed, clear all s-dependent variables and set invalid flags
    Public Sub CalcGofS()

        Dim ileft, iright As Integer

        If GsSMin < DCDTAverage(0, 0) Then GsSMin = DCDTAverage(0, 0)
        If GsSMax > DCDTAverage(UBound(DCDTAverage, 1), 0) Then GsSMax = DCDTAverage(UBound(DCDTAverage, 1), 0)

        ' The left index uses rounding conversion; the right index is floored with Int so it never
        ' passes GsSMax.
        ileft = (GsSMin - DCDTAverage(0, 0)) / SResolution
        iright = Int((GsSMax - DCDTAverage(0, 0)) / SResolution)

        If ileft < 0 Then ileft = 0
        If iright > UBound(DCDTAverage) Then iright = UBound(DCDTAverage)

        If BroadAlgorithm Then
            CalcGofS2(ileft, iright)
        Else
            CalcGofS1(ileft, iright)
        End If

        'normalization is no longer valid
        IsNormalized = False

        'cancel any fit as well as the saved dataset
        If Not gfitCurrentFit.FitDCDT Then
            gfrmCurrentfrmMain.Fit.DataLoaded = False
            gfitCurrentFit.FitCompleted = False
        End If

        If Not (gfrmOverlay Is Nothing) Then
            If gfrmOverlay.GraphPresent Then
                gfrmOverlay.TransferDataFromWindow(gfrmCurrentfrmMain)
                gfrmOverlay.GraphAll()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Standard algorithm: converts the averaged dc/dt to g(s*), corrects it over three passes,
    ''' then scales by the exponential factor to get g(s).
    ''' </summary>
    Public Sub CalcGofS1(ByRef ileft As Integer, ByRef iright As Integer)

        On Error GoTo L0

        Dim ss, OV As Single
        Dim k As Short
        Dim count, ic As Integer

        'data entries included in calculation
        count = iright - ileft + 1

        'reset/redim arrays
        ReDim GHatofS(count - 1, 1)
        ReDim GHatofSErrors(count - 1)

        Dim MRepeat As Int32
        Dim Mbar As Single
        ReDim R(count - 1)

        If UseTrueMean Then
            Mbar = TrueMeanT
        Else
            Mbar = MeanT
        End If

        'copy in handles
        For ic = 0 To count - 1
            k = ic + ileft
            GHatofS(ic, 0) = DCDTAverage(k, 0)
            'First guess at G(s*) as done normaly
            GHatofS(ic, 1) = DCDTAverage(k, 1) * Mbar / GHatofS(ic, 0)
            R(ic) = DCDTAverage(k, 1)
            GHatofSErrors(ic) = DCDTErrors(k)
        Next

        '1st iteration (with SRatio = 0) already done above

        'do up to 3 iterations to converge g(s*) to values that give
        ' all zeros for g(s), which is then the physicaly correct value,
        ' or a value that rejects a small constant uniform gas bubbles
        MRepeat = 1
        Do
            'get integral for this iteration, using g(s*)
            ss = 0
            For ic = 1 To count - 1
                ss = ss + (GHatofS(ic, 0) * GHatofS(ic, 1) + GHatofS(ic - 1, 0) * _
                                         GHatofS(ic - 1, 1)) / 2
                'G(s*) without correction, but not put back into Ghat(s*)
                k = ic + ileft
                ' This subtracts SResolution × OmegaSquared × 2e-13 times the running trapezoid
                ' sum of s·ĝ(s) below this s. Each pass uses the ĝ from the previous pass. Point 0
                ' keeps its first estimate, because the loop starts at 1.
                R(ic) = DCDTAverage(k, 1) - SResolution * ss * OmegaSquared * 0.0000000000002
                'correct G(s*) by the integral
                GHatofS(ic, 1) = R(ic) * Mbar / GHatofS(ic, 0)
            Next ic

            MRepeat += 1
        Loop Until MRepeat > 3

        'Apparently floating point is clean enough that it even does a great job with
        ' defining physical zero, so no (code no longer exists to) zero correction needed

        ' do s*/s correction for g(s), which includes slight smoothing
        ReDim GofS(count - 1, 1), GofSErrors(count - 1)

        ' Array.Copy runs row-major over the 2D array, so 2·count elements copy both the s column
        ' and the g column.
        Array.Copy(GHatofS, GofS, 2 * count)
        ReDim AU(count - 1)
        For ic = 0 To count - 1
            ' Since DCDTX = ln(x/meniscus)·1e13/MM, exp(2e-13·Mbar·OmegaSquared·s) equals
            ' (x/meniscus)² whenever Mbar·OmegaSquared matches the force integral used for that s.
            OV = Math.Exp(0.0000000000002 * Mbar * OmegaSquared * GofS(ic, 0))
            GofS(ic, 1) = GofS(ic, 1) * OV
            GHatofSErrors(ic) = GHatofSErrors(ic) * Mbar / GofS(ic, 0)
            GofSErrors(ic) = GHatofSErrors(ic) * OV
        Next

        GofSComputed = True
        gfrmCurrentfrmMain.IsDirty = True
        Exit Sub

' On error only a message is shown. GofSComputed is left unchanged, and the arrays may be partly
' filled.
L0:
        MsgBox("Error " & Err.Description & " during standard g(s) calculation", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, TheProgram)

    End Sub

    ''' <summary>
    ''' Broad algorithm: corrects each pair separately, then averages g(s*) across pairs, so the
    ''' errors come from pair scatter, not from DCDTErrors.
    ''' </summary>
    Public Sub CalcGofS2(ByRef ileft As Integer, ByRef iright As Integer)

        On Error GoTo L0

        Dim SSCORR, SRNT, Mbar, XX, XXX, GX As Single
        Dim sss, ss, ss2, ss3, GOV As Double
        Dim i, k, ic As Integer
        Dim krepeat As Short
        Dim count, izero As Integer
        Dim GHatArray(,), G2(,) As Single

        count = iright - ileft + 1
        ReDim GHatofS(count - 1, 1)
        ReDim GHatofSErrors(count - 1)

        If UseTrueMean Then
            Mbar = TrueMeanT
        Else
            Mbar = MeanT
        End If

        ReDim GHatArray(count - 1, NPairs - 1), G2(count - 1, NPairs - 1)

        For k = 0 To count - 1
            GHatofS(k, 0) = DCDTAverage(k + ileft, 0)
        Next

        For k = 0 To NPairs - 1
            ' This is the harmonic mean of this pair's two force integrals divided by
            ' OmegaSquared, so each pair is converted with its own time.
            SRNT = 2 / ((1 / gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(k)) + _
                1 / gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(k))) * _
                OmegaSquared)
            For i = 0 To count - 1
                XX = GHatofS(i, 0)
                If XX >= DCDTX(0, k) And XX <= DCDTX(DCDTSetCounts(k) - 1, k) Then
                    InterpolateDCDT(XX, k, XXX)
                    G2(i, k) = XXX
                    GHatArray(i, k) = XXX * SRNT / XX
                Else
                    G2(i, k) = cMissingValue
                    GHatArray(i, k) = cMissingValue
                End If
            Next

            'First guess at G(s*) as done normaly
            Dim S0(count - 1, NPairs - 1) As Single
            ' S0 keeps the interpolated dc/dt, so every pass subtracts the integral from the raw
            ' value and not from the previous pass.
            Array.Copy(G2, S0, count * NPairs)

            'get integral (pieces) for each point, using initial estimate
            SSCORR = SResolution * OmegaSquared * 0.0000000000002
            krepeat = 1
            Do
                sss = 0.0#
                For i = 1 To count - 1
                    ' The sum only advances across neighbours that both lie inside this pair's
                    ' range. Sentinel points keep their sentinel.
                    If GHatArray(i, k) <> cMissingValue And GHatArray(i - 1, k) <> cMissingValue Then
                        sss = sss + (GHatofS(i, 0) * GHatArray(i, k) + GHatofS(i - 1, 0) * GHatArray(i - 1, k)) / 2.0
                        'G(s*) uncorrected
                        G2(i, k) = S0(i, k) - SSCORR * sss
                        'G(s*) correted to g(s*)  (Note G3(s*) no longer used)
                        GHatArray(i, k) = G2(i, k) * SRNT / GHatofS(i, 0)
                    End If
                Next i
                krepeat += 1
            Loop Until krepeat > 3
        Next

        'Next for each i (s-value) & pick best value that gives g(s) = all zeros on average
        For i = 0 To count - 1
            ss2 = 0
            ss3 = 0
            ic = 0
            For k = 0 To NPairs - 1
                If GHatArray(i, k) <> cMissingValue Then
                    GX = GHatArray(i, k)
                    ss2 = ss2 + GX
                    ss3 = ss3 + GX * GX
                    ic += 1
                End If
            Next
            'get avarage (and stddev) for g(s*) for this s-value
            GHatofS(i, 1) = ss2 / ic
            ' Points covered by a single pair divide by ic − 1 = 0.
            GHatofSErrors(i) = (ss3 - ss2 * ss2 / ic) / (ic - 1)
            GHatofSErrors(i) = Math.Sqrt(Math.Abs(GHatofSErrors(i)) / ic)
        Next

        'Apparently floating point is clean enough that it even does a great job with
        ' defining physical zero, so no (code no longer exists to) zero correction needed
        ' (but needed if double averaging algorithm is used in the future)

        ' do s*/s correction for g(s), which includes slight smoothing

        ReDim GofS(count - 1, 1), GofSErrors(count - 1)

        Array.Copy(GHatofS, GofS, 2 * count)
        For i = 0 To count - 1
            GOV = Math.Exp(0.0000000000002 * Mbar * OmegaSquared * GofS(i, 0))
            GofS(i, 1) = GofS(i, 1) * GOV
            GofSErrors(i) = GHatofSErrors(i) * GOV
        Next

        'In the broad peak smoothing algorithm we must also apply a g(s) smooth
        ' smoothing algoriothm. Apply the Resolution function by adding the integral
        ' to g(s*) in the original g(s*) array, not the g(s)

        SSCORR = SResolution * OmegaSquared * 0.0000000000002
        ' align the start point to an s-multiple, so we can keep all points
        ' that are already on the lattice
        izero = (GHatofS(0, 0) - DCDTAverage(0, 0)) / SResolution
        ' This writes back into DCDTAverage. It starts at the grid row where this g(s*) range
        ' begins. After the broad algorithm, those rows no longer hold the plain pair average.
        ' They hold the pair-averaged g(s*) converted back to dc/dt, plus the integral term added
        ' below. Running it twice therefore starts from altered data.
        For i = 0 To count - 1
            DCDTAverage(i + izero, 1) = GHatofS(i, 1) * GHatofS(i, 0) / Mbar
            DCDTErrors(i + izero) = GHatofSErrors(i) * GHatofS(i, 0) / Mbar
        Next
        ss = 0
        For ic = 1 To count - 1
            ss = ss + (GHatofS(ic, 0) * GHatofS(ic, 1) + GHatofS(ic - 1, 0) * _
                                     GHatofS(ic - 1, 1)) / 2.0
            DCDTAverage(ic + izero, 1) += SSCORR * ss
        Next

        GofSComputed = True
        gfrmCurrentfrmMain.IsDirty = True
        Exit Sub
L0:
        MsgBox("Error " & Err.Description & " during broad algorithm g(s) calculation", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, TheProgram)
    End Sub

    Public Sub CalcAverageDCDT()

        Dim A, A2, HOLD1 As Single
        Dim i, ic, ISG1, k, j, istep As Integer
        Dim XMAX, XMIN, YY As Single

        'must be at least 2 or NO AVERAGE.
        'Note that we would like more than 2 for a good average, but 2 is
        'sufficient for most cases and might be all we have.
        'The user will have plenty of time to view their results and decide
        '    whether they need more runs or not.
        If NPairs < 2 Then
            ' With fewer than two pairs FindSMinMax2 could never finish, and the error estimate
            ' divides by ic − 1.
            Beep()
            MsgBox("You must have at least two scan pairs (4 scans) to calculate an average!", _
                MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, TheProgram)
            Exit Sub
        End If

        'make the average meet the user's range requests and make some sense
        FindSMinMax(XMIN, XMAX)
        ' The low end rounds down to the grid and the high end rounds to nearest before coverage
        ' is checked.
        XMIN = Int(XMIN / SResolution) * SResolution
        XMAX = CInt(XMAX / SResolution) * SResolution

        'let's find the true max & min average may stop at greater than one
        FindSMinMax2(XMIN, XMAX)

        'now round off to make nice pretty numbers
        XMIN = LogBase10.Rounded(XMIN, 5)
        XMAX = LogBase10.Rounded(XMAX, 5)

        'number of points to average
        ISG1 = CInt((XMAX - XMIN) / SResolution) + 1
        If gfitCurrentFit.ShowIterations Then _
              System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ReDim DCDTAverage(ISG1 - 1, 1), DCDTErrors(ISG1 - 1)

        For i = 0 To ISG1 - 1
            DCDTAverage(i, 0) = XMIN + SResolution * CDbl(i)
        Next

        System.Windows.Forms.Application.DoEvents()

        Dim GS1(ISG1 - 1, NPairs - 1) As Single

        For k = 0 To NPairs - 1

            'for averaging we wwant the values which do not include the
            ' data overwritten by the alartèd data 05/2011
            For j = 0 To ISG1 - 1
                'can't extrapolate and 2nd check will include 0 filled area of G1(. , .)
                'if we could extrapolate but we won't
                If DCDTAverage(j, 0) >= DCDTX(0, k) And DCDTAverage(j, 0) <= DCDTX(DCDTSetCounts(k) - 1, k) Then
                    ' Grid points outside this set's x range get the sentinel, so they never count
                    ' towards the average.
                    InterpolateDCDT(DCDTAverage(j, 0), k, YY)
                    GS1(j, k) = YY
                Else
                    GS1(j, k) = cMissingValue
                End If
            Next j

            If gfitCurrentFit.ShowIterations Then
                ' Interpolation fills 0–70% of the bar and averaging fills 70–100%.
                gfrmCurrentfrmMain.ProgressBar1.Value = k * (70.0! / NPairs)
                gfrmCurrentfrmMain.ProgressBar1.Update()
            End If

        Next k

        'average the s-values to get G-bar(s)
        istep = ISG1 / 30
        If istep = 0 Then istep = 1
        For i = 0 To ISG1 - 1
            A = 0.0!
            A2 = 0.0!
            ic = 0
            For j = 0 To NPairs - 1
                If GS1(i, j) <> cMissingValue Then
                    HOLD1 = GS1(i, j)
                    A = A + HOLD1
                    A2 = A2 + HOLD1 * HOLD1
                    ic += 1
                End If
            Next j
            DCDTAverage(i, 1) = A / ic
            ' This is the standard error of the mean. Values 2 and 4 give A = 6 and A2 = 20, so
            ' the variance is (20 − 18)/1 = 2 and the error is √(2/2) = 1. Abs absorbs a slightly
            ' negative variance from rounding.
            DCDTErrors(i) = (A2 - A * A / ic) / (ic - 1)
            DCDTErrors(i) = Math.Sqrt(Math.Abs(DCDTErrors(i)) / ic)
            If gfitCurrentFit.ShowIterations _
                   And i Mod istep = 29 Then
                gfrmCurrentfrmMain.ProgressBar1.Value = i * (30.0! / ISG1) + 70.0!
                gfrmCurrentfrmMain.ProgressBar1.Update()
            End If
        Next i

        If GsSMax > XMAX Then GsSMax = XMAX

        If gfitCurrentFit.ShowIterations Then System.Windows.Forms.Cursor.Current = Cursors.Default

        AverageComputed = True
        gfrmCurrentfrmMain.IsDirty = True

        'reset the progress bar
        gfrmCurrentfrmMain.ProgressBar1.Value = 0

        InvalidateGofS()

    End Sub

    Public Sub FindSMinMax(ByRef SMin As Single, ByRef SMax As Single)

        'One a bad run I found that for the high frequency rotors that one datatsets delta t going into it and
        ' out of it can be much lower than the other.  If this shows up it gives a crazy s-value and
        'it automatically sets ymin<0, which is crazy;  This should protect against that.
        'Keep them all in the same procedure

        Dim ic, ipts As Integer

        ipts = UBound(DCDTX, 2)

        SMin = DCDTX(0, ipts)
        If SMin = cMissingValue Then SMin = DCDTX(0, 0)
        ' Each set's last valid point is read through DCDTSetCounts, so the sentinel padding is
        ' never used as a maximum.
        SMax = DCDTX(DCDTSetCounts(0) - 1, 0)
        For ic = 1 To ipts
            If DCDTX(0, ic) < SMin And DCDTX(0, ic) <> cMissingValue Then SMin = DCDTX(0, ic)
        Next

        For ic = 1 To ipts
            If DCDTX(DCDTSetCounts(ic) - 1, ic) > SMax Then SMax = DCDTX(DCDTSetCounts(ic) - 1, ic)
        Next

    End Sub

    ''' <summary>
    ''' Needs NPairs ≥ 2, otherwise neither loop can end. CalcAverageDCDT checks this before
    ''' calling.
    ''' </summary>
    Public Sub FindSMinMax2(ByRef SMin As Single, ByRef SMax As Single)

        ' this procedure makes sure SMin and Smax really do start and end at least two sets
        ' so that we get an average value and not a single value

        Dim i, iGoodSets As Integer

        ' SMin moves up one SResolution step at a time until at least two sets start at or below
        ' it. SMax then moves down the same way, so every end of the grid is covered by two sets.
        Do
            iGoodSets = 0
            For i = 0 To NPairs - 1
                If (DCDTX(0, i) <= SMin) And (DCDTX(0, i) <> cMissingValue) Then iGoodSets += 1
            Next
            If iGoodSets < 2 Then SMin += SResolution
        Loop While iGoodSets < 2

        Do
            iGoodSets = 0
            For i = 0 To NPairs - 1
                If (DCDTX(DCDTSetCounts(i) - 1, i) >= SMax) Then iGoodSets += 1
            Next
            If iGoodSets < 2 Then SMax -= SResolution
        Loop While iGoodSets < 2

    End Sub

    Public Sub InterpolateDCDT(ByRef Xval As Single, ByRef iset As Integer, ByRef Yval As Single)

        'do this first!
        If iset <> lastSet Or Xval < lastX Then
            ' The cached start index is only valid for increasing x within one set. Moving
            ' backwards or switching set restarts the scan from 0. Ascending queries therefore
            ' cost one pass over the set.
            iStart = 0
            lastSet = iset
        End If

        Dim Xpt, pone As Single
        Dim imiddle, ilow As Integer

        'significant speed increase by caching starting points 
        'even more speed increase by move back to two-sided 03/2011
        For imiddle = iStart To DCDTSetCounts(iset) - 1
            If DCDTX(imiddle, iset) >= Xval Then Exit For
        Next imiddle


        ' Outside the set's x range the end value is returned; no extrapolation is done.
        If imiddle = 0 Then
            Yval = DCDTY(0, iset)
        ElseIf imiddle > DCDTSetCounts(iset) - 1 Then
            imiddle = DCDTSetCounts(iset) - 1
            Yval = DCDTY(imiddle, iset)
        Else

            'if we get this far always use a two sided interpolate
            '(works better for beside the axial spike)
            ilow = imiddle - 1
            pone = DCDTX(ilow, iset)
            Xpt = DCDTX(imiddle, iset)
            Yval = (DCDTY(imiddle, iset) * (Xval - pone) + DCDTY(ilow, iset) * (Xpt - Xval)) / (Xpt - pone)
        End If

        iStart = imiddle

        lastX = Xval

    End Sub

    Public Sub ReCalcGofS()

        'just reset the Gs arrays
        Dim ileft, iright As Integer

        ileft = (GsSMin - DCDTAverage(0, 0)) / SResolution
        iright = (GsSMax - DCDTAverage(0, 0)) / SResolution
        ' An empty or reversed range, or one past the grid, falls back to the full upper end.
        If (iright <= ileft) Or (iright > UBound(DCDTAverage, 1)) Then iright = UBound(DCDTAverage, 1)

        If BroadAlgorithm Then
            CalcGofS2(ileft, iright)
        Else
            CalcGofS1(ileft, iright)
        End If

        'cancel any fit as well as the saved dataset
        If Not gfitCurrentFit.FitDCDT Then
            gfrmCurrentfrmMain.Fit.DataLoaded = False
            gfitCurrentFit.FitCompleted = False
        End If

        IsNormalized = False

    End Sub

    Public Sub RemoveZeroShift()

        Dim k As Short

        ' This undoes all ReZeroGofS shifts at once, since ZeroShift holds their sum.
        For k = 0 To UBound(DCDTAverage, 1)
            DCDTAverage(k, 1) += ZeroShift
        Next k
        ZeroShift = 0!
        ZeroReset = ZeroResetType.None
        gfrmCurrentfrmMain.IsDirty = True

    End Sub

    Public Sub ReZeroDCDT()

        Dim k As Short

        ' Reapplies the stored shift to a freshly computed average, and recomputes g(s) only if it
        ' already exists.
        If ZeroShift <> 0 Then

            For k = 0 To UBound(DCDTAverage, 1)
                DCDTAverage(k, 1) -= ZeroShift
            Next

            'actually it doesn't matter, but for clarity
            ZeroReset = ZeroResetType.FromDCDT
            If GofSComputed Then ReCalcGofS()

        End If

        ZeroReset = ZeroResetType.FromDCDT
        gfrmCurrentfrmMain.IsDirty = True

    End Sub

    Public Sub ReZeroGofS(ByVal ZeroShiftX As Single)
        'determine correction for an x-value of 0, passed to this proc
        'actually this corrction should work for sample data other than g(s) data 

        Dim shift, MM, OV As Single
        Dim i As Short
        Dim iS0 As Integer

        'determine shift
        iS0 = (ZeroShiftX - GofS(0, 0)) / SResolution
        ' An s outside the g(s) grid is clamped to its first or last point.
        If iS0 < 0 Then iS0 = 0
        If iS0 > UBound(GofS, 1) Then iS0 = UBound(GofS, 1)
        If UseTrueMean Then
            MM = TrueMeanT
        Else
            MM = MeanT
        End If
        '5/2015 changed factor from 0.00000000052 to 0.0000000000002 to match VC++
        OV = Math.Exp(0.0000000000002 * MM * OmegaSquared * ZeroShiftX)
        ' This is the dc/dt value that gives g(s) at ZeroShiftX, obtained by inverting g =
        ' dcdt·MM/s·OV. Subtracting it from every average point drives g at ZeroShiftX towards
        ' zero after ReCalcGofS.
        shift = GofS(iS0, 1) * ZeroShiftX / (MM * OV)

        'apply correction
        ZeroShift += shift
        For i = 0 To UBound(DCDTAverage, 1)
            DCDTAverage(i, 1) -= shift
        Next i

        ZeroReset = ZeroResetType.FromGofS

        'recompute G(s) from this G(s*)  (single iteration Just reconverts the shift)
        ReCalcGofS()

        gfrmCurrentfrmMain.IsDirty = True

    End Sub

    ''' <summary>
    ''' Arrays are deep-copied with ArrayClone. The interpolation caches and the R, AU and HoldGhat
    ''' work arrays are not copied.
    ''' </summary>
    Public Sub Copy(ByRef ndc As DCDTclass)

        'if you add extra DCDT lots of stuff, add it here
        ndc.ZeroReset = ZeroReset
        ndc.CalcVbar = CalcVbar
        ndc.AverageComputed = AverageComputed
        ndc.DCDTComputed = DCDTComputed
        ndc.GofSComputed = GofSComputed
        ndc.IsS20w = IsS20w
        ndc.BroadAlgorithm = BroadAlgorithm
        ndc.UseTrueMean = UseTrueMean
        ndc.AutoAdjust = AutoAdjust
        ndc.IsNormalized = IsNormalized
        MatInv.ArrayClone(ReferenceMap, ndc.ReferenceMap)
        MatInv.ArrayClone(DespikedMap, ndc.DespikedMap)
        MatInv.ArrayClone(DespikedReferenceMap, ndc.DespikedReferenceMap)
        ndc.NPairs = NPairs
        MatInv.ArrayClone(DCDTSetCounts, ndc.DCDTSetCounts)
        ndc.DcdtSections = DcdtSections
        MatInv.ArrayClone(PairLabels, ndc.PairLabels)
        MatInv.ArrayClone(StartIndex, ndc.StartIndex)
        MatInv.ArrayClone(EndIndex, ndc.EndIndex)
        ndc.SolventViscosity = SolventViscosity
        ndc.SolventDensity = SolventDensity
        MatInv.ArrayClone(Vbar, ndc.Vbar)
        ndc.Vbar20 = Vbar20
        MatInv.ArrayClone(GofS, ndc.GofS)
        MatInv.ArrayClone(GHatofS, ndc.GHatofS)
        MatInv.ArrayClone(GofSErrors, ndc.GofSErrors)
        MatInv.ArrayClone(GHatofSErrors, ndc.GHatofSErrors)
        ndc.SResolution = SResolution
        ndc.ZeroShift = ZeroShift
        ndc.SRatio = SRatio
        ndc.DRatio = DRatio
        ndc.MeanDeltaT = MeanDeltaT
        MatInv.ArrayClone(DCDTAverage, ndc.DCDTAverage)
        MatInv.ArrayClone(DCDTErrors, ndc.DCDTErrors)
        ndc.GsSMin = GsSMin
        ndc.GsSMax = GsSMax
        MatInv.ArrayClone(Species, ndc.Species)
        ndc.IntegrateSMin = IntegrateSMin
        ndc.IntegrateSMax = IntegrateSMax
        MatInv.ArrayClone(DCDTX, ndc.DCDTX)
        MatInv.ArrayClone(DCDTY, ndc.DCDTY)
        ndc.OmegaSquared = OmegaSquared
        ndc.MeanT = MeanT
        ndc.TrueMeanT = TrueMeanT
        ndc.GsNormFactor = GsNormFactor
        ndc.GHatNormFactor = GHatNormFactor

    End Sub

    Public Sub Normalize()
        ' automatically normalize the distributions 
        ' to give them equal area based on their intergral from 
        ' IntegrateSMin to IntegrateSMax.

        Dim i, iBegin, iEnd As Integer
        Dim Gsum, GHatSum As Single

        'get indexes to add from and lower x-point
        iEnd = UBound(GHatofS, 1)
        ' For a Single, Nothing is 0, so a limit of exactly 0 is treated as unset and replaced by
        ' the array end.
        If IntegrateSMin = Nothing Then IntegrateSMin = GHatofS(0, 0)
        If IntegrateSMax = Nothing Then IntegrateSMax = GHatofS(iEnd, 0)
        iBegin = (IntegrateSMin - GHatofS(0, 0)) / SResolution
        If iBegin < 0 Then iBegin = 0
        iEnd = (IntegrateSMax - GHatofS(0, 0)) / SResolution
        ' At least one interval is kept, then it is clamped to the last index.
        If iEnd <= iBegin Then iEnd = iBegin + 1
        If iEnd > UBound(GHatofS, 1) Then iEnd = UBound(GHatofS, 1)

        'get integrals
        Gsum = (GHatofS(iBegin, 1) + GHatofS(iEnd, 1)) / 2
        ' This is the trapezoid rule with half weight at each end. Values 1, 2, 3 at SResolution
        ' 0.1 give (1+3)/2 + 2 = 4, times 0.1, which is 0.4.
        GHatSum = (GofS(iBegin, 1) + GofS(iEnd, 1)) / 2
        For i = iBegin + 1 To iEnd - 1
            Gsum += GHatofS(i, 1)
            GHatSum += GofS(i, 1)
        Next
        Gsum *= SResolution
        GHatSum *= SResolution

        'adjust for rating
        GHatNormFactor = Gsum
        GsNormFactor = GHatSum

        'no longer needed, but I leave at least one place to set it for future checking
        IsNormalized = True

    End Sub

    Friend Function RMSofDCDT() As Single

        Dim i, j As Integer
        Dim Y As Single
        Dim sumsqr As Double
        Dim count As Integer

        ' Each set is compared over the whole average grid. Outside a set's range, InterpolateDCDT
        ' returns that set's end value.
        For j = 0 To UBound(DCDTX, 2)
            For i = 0 To UBound(DCDTAverage, 1)
                InterpolateDCDT(DCDTAverage(i, 0), j, Y)
                sumsqr += (DCDTAverage(i, 1) - Y) ^ 2
                count += 1
            Next
        Next

        Return Math.Sqrt(sumsqr / count)

    End Function

    Friend Function DCDTPeakIndex() As Integer

        Dim i, j As Integer
        Dim ymax As Single = -1.0E+10

        ' Only the middle part, from UBound\10 to 0.9·UBound, is searched. On ties the first
        ' maximum wins. If nothing exceeds −1e10, the result is 0.
        For i = UBound(DCDTAverage, 1) \ 10 To 0.9 * UBound(DCDTAverage, 1)
            If DCDTAverage(i, 1) > ymax Then
                ymax = DCDTAverage(i, 1)
                j = i
            End If
        Next

        Return j

    End Function

    Friend Function DCDTArea(ByVal xstart As Single, ByVal xend As Single, ByVal index As Integer) As Single

        Dim summ As Single
        Dim i As Integer

        'Use trapaziod rule to get the area between xstart and xend
        For i = 0 To DCDTSetCounts(index) - 2
            ' The segments summed are those whose left point lies in [xstart, xend). The last one
            ' may reach past xend.
            If DCDTX(i, index) >= xstart Then
                If DCDTX(i, index) >= xend Then Exit For
                summ += (DCDTY(i, index) + DCDTY(i + 1, index)) * (DCDTX(i + 1, index) - DCDTX(i, index))
            End If
        Next

        ' Each term holds twice a trapezoid area, so the halving is done once here.
        Return summ / 2.0!

    End Function

    Function InterpolateDCDTAverage(ByVal Xval As Single) As Single

        Dim pone, Xpt As Single
        Dim imiddle, ilow As Integer

        'start the search over when moving back down the curve
        If Xval < lastXAverage Then iStartAverage = 0

        'significant speed increase by caching starting points 
        'even more speed increase by move back to two-sided 03/2011
        For imiddle = iStartAverage To UBound(DCDTAverage, 1)
            ' Shares nothing with InterpolateDCDT's cache. The cache resets only when x decreases,
            ' so a fresh DCDTAverage queried at a higher x continues from the old index.
            If DCDTAverage(imiddle, 0) >= Xval Then Exit For
        Next

        If imiddle = 0 Then
            InterpolateDCDTAverage = DCDTAverage(0, 1)
        ElseIf imiddle > UBound(DCDTAverage, 1) Then
            InterpolateDCDTAverage = DCDTAverage(UBound(DCDTAverage, 1), 1)
        Else

            'if we get this far always use a two sided interpolate
            '(works better for beside the axial spike)
            ilow = imiddle - 1
            pone = DCDTAverage(ilow, 0)
            Xpt = DCDTAverage(imiddle, 0)
            InterpolateDCDTAverage = (DCDTAverage(imiddle, 1) * (Xval - pone) + DCDTAverage(ilow, 1) * (Xpt - Xval)) / (Xpt - pone)
        End If

        iStartAverage = imiddle

        lastXAverage = Xval

    End Function

    ''' <summary>
    ''' Uses the same section layout as MakeSetMap. CalcDCDT reads SetMap(k), DespikedMap(k) and
    ''' DespikedReferenceMap(k) as one pair, so the two routines must change together.
    ''' </summary>
    Public Sub MakeDespikedMaps()

        Dim i, j, k, kend As Integer
        Dim holdSet() As Short

        'now create Despiked maps
        'made them the appropreate length
        ReDim DespikedMap(NPairs - 1), DespikedReferenceMap(NPairs - 1)

        'have to map the despiked maps same as before
        ReDim holdSet(UBound(gscnCurrentScans.SetMap))
        MatInv.ArrayClone(gscnCurrentScans.SetMap, holdSet)
        k = 0
        If DcdtSections > 1 Then kend = DcdtSections - 2
        For j = 0 To kend
            For i = 0 To CShort(NPairs \ DcdtSections) - 1
                ' These index the despiked arrays by position among the included scans, not by
                ' scan number.
                DespikedMap(k) = k + j * (NPairs \ DcdtSections)
                DespikedReferenceMap(k) = k + (j + 1) * (NPairs \ DcdtSections)
                k += 1
            Next
        Next

        If DcdtSections > 1 Then
            j = NPairs - k 'number in last section
            For i = 2 * (DcdtSections - 1) * (NPairs \ DcdtSections) To j - 1 + 2 * (DcdtSections - 1) * (NPairs \ DcdtSections)
                DespikedMap(k) = i
                DespikedReferenceMap(k) = i + j
                k += 1
            Next
        End If

    End Sub

End Class
