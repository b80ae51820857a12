' Supports fitting and display of sedimentation scan data. It plots fitted curves and residuals,
' scales the residual axis and sets fit weights. It estimates fringe shifts between interference
' scans, matches Y offsets across overlapping scans, refines the meniscus position, and deletes
' data points from the in-memory arrays and from scan files. All routines work on the shared
' globals gdcCurrentDCDT, gfitCurrentFit and gscnCurrentScans. Some steps need a set order:
' UpdateFitGraph recomputes residuals before SetResidualYScale reads the fit statistics, the
' fringe and matching routines despike first if DidDespike is false, and DeletePointFromRawArrays
' optionally finishes through DeletePointFromFile.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module DCDTModule

#Region "3_frmDCDT_UserInterface"
#Region "frmPlot1_tmpPlot1_tmpDCDT"

    ''' <summary>
    ''' Fills the graph's flat YDATA array, where subset k starts at slot k*NPts: each species goes
    ''' to subset jj+1, then the total fit, then residuals in the last subset. With NPts=100 and
    ''' NumSpecies=2, the species go to slots 100 and 200 and the fit to slot 300. Subset 0 is not
    ''' written here.
    ''' </summary>
    Public Sub UpdateFitGraph(ByVal gra As MyControls.MyPesgo)
        With gdcCurrentDCDT
            ' Fitted values are divided by SRatio*GsNormFactor, while species and residuals are
            ' multiplied by YScaleFactor instead.
            Dim Factor As Single = 1 / (.SRatio * .GsNormFactor)
            Dim jj As Integer

            With gfitCurrentFit
                Dim j As Integer
                ' One buffer of NPts values is reused for every subset written below.
                Dim Buf(.NPts - 1) As Single

                For jj = 0 To gfitCurrentFit.NumSpecies - 1
                    For j = 0 To .NPts - 1
                        Buf(j) = gdcCurrentDCDT.Species(j, jj) * .YScaleFactor
                    Next j
                    Gigasoft.ProEssentials.Api.PEvsetEx(gra.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, (jj + 1) * .NPts, .NPts, Buf, 0)
                Next jj
                For j = 0 To .NPts - 1
                    Buf(j) = .YFit(j, 0) * Factor
                Next j
                Gigasoft.ProEssentials.Api.PEvsetEx(gra.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, (gfitCurrentFit.NumSpecies + 1) * .NPts, .NPts, Buf, 0)

                ' Residuals are computed before the axis is scaled and before Resid is copied into
                ' the plot.
                .CalcResiduals(False)
                ' The manual Y range set in SetResidualYScale goes to the axis selected here, so
                ' the residual axis is chosen first and axis 0 is restored afterwards.
                gra.PeGrid.WorkingAxis = 1
                SetResidualYScale(gra)

                gra.PeGrid.WorkingAxis = 0
                For j = 0 To .NPts - 1
                    Buf(j) = .Resid(j, 0) * .YScaleFactor
                Next j
                ' The residual offset uses the graph's own Points per subset, not NPts, so it
                ' lands at the start of the last subset.
                Gigasoft.ProEssentials.Api.PEvsetEx(gra.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, (gra.PeData.Subsets - 1) * gra.PeData.Points, .NPts, Buf, 0)

                ' The image is rebuilt and redrawn so the new data and scales show.
                gra.PeFunction.ReinitializeResetImage()
                gra.Refresh()
            End With  'gfit
        End With 'ddt
    End Sub

    ''' <summary>
    ''' Builds a symmetric residual axis from the fit RMS, rounded to one significant digit and one
    ''' decade up. Example: RMS*YScaleFactor = 0.0037 gives log10 = -2.43, Int to -3, 0.0037/0.001 =
    ''' 3.7 rounds to 4, max = 4*10^-2 = 0.04, min = -0.04, tick 0.008.
    ''' </summary>
    Public Sub SetResidualYScale(ByRef Pesgo1 As MyControls.MyPesgo)
        Dim io As Integer
        Dim cm As Single
        Dim iCM As Integer

        With gfitCurrentFit
            ' Weighted fits use the unweighted sum of squares so the axis follows raw residual
            ' size. The degrees of freedom are NPts-NParms.
            If .IsWeighted Then
                .RMS = CSng(Math.Sqrt(.SSQUnWeighted / (.NPts - .NParms)))
            Else
                .RMS = CSng(Math.Sqrt(.SSQ / (.NPts - .NParms)))
            End If
            ' A zero RMS would make the log below negative infinity, so 0.1 is used. A NaN, such
            ' as from 0/0, falls back to 1.
            If .RMS = 0 Then .RMS = 1 / 10
            If Double.IsNaN(.RMS) Then .RMS = 1
            cm = Math.Abs(.RMS * .YScaleFactor)
            io = CInt(Int(Math.Log(cm) / Math.Log(10)))
            iCM = CShort(cm / (10 ^ io))
            Pesgo1.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
            Pesgo1.PeGrid.Configure.ManualScaleControlRY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
            ' The left and right axes receive identical ranges, lines and ticks so both residual
            ' scales line up.
            Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = True
            Pesgo1.PeGrid.Configure.ManualRYAxisTicknLine = True
            Pesgo1.PeGrid.Configure.ManualMaxY = iCM * (10 ^ (io + 1))
            Pesgo1.PeGrid.Configure.ManualMinY = -Pesgo1.PeGrid.Configure.ManualMaxY
            Pesgo1.PeGrid.Configure.ManualYAxisLine = Pesgo1.PeGrid.Configure.ManualMaxY
            Pesgo1.PeGrid.Configure.ManualYAxisTick = Pesgo1.PeGrid.Configure.ManualMaxY / 5
            Pesgo1.PeGrid.Configure.ManualMaxRY = Pesgo1.PeGrid.Configure.ManualMaxY
            Pesgo1.PeGrid.Configure.ManualMinRY = Pesgo1.PeGrid.Configure.ManualMinY
            Pesgo1.PeGrid.Configure.ManualRYAxisLine = Pesgo1.PeGrid.Configure.ManualYAxisLine
            Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
        End With 'gfit
    End Sub

    ''' <summary>
    ''' Only for weighted fits that are not dc/dt fits, this resets each weight to be proportional
    ''' to X squared, scaled by the unweighted RMS and the cube span of the first and last X.
    ''' </summary>
    Public Sub AdjustWeights()
        Dim WtFactor As Single
        Dim i As Integer

        With gfitCurrentFit
            If (.IsWeighted = 1 And Not gfitCurrentFit.FitDCDT) Then
                .RMS = CSng(Math.Sqrt(.SSQUnWeighted / (.NPts - .NParms)))
                ' Example: NPts=3, X = 1, 1.5, 2, RMS = 0.5 gives WtFactor = 9/(0.25*7) = 5.143,
                ' so the weights are 5.14, 11.57 and 20.57.
                WtFactor = (3 * .NPts) / ((.RMS ^ 2) * ((.X(.NPts - 1, 0) ^ 3) - (.X(0, 0) ^ 3)))
                For i = 0 To .NPts - 1
                    .Weights(i, 0) = WtFactor * (.X(i, 0) ^ 2)
                Next i
            End If
        End With 'gfit
    End Sub

    ''' <summary>
    ''' For interference data, this averages the signal over a window of each included scan and
    ''' compares it with the previous included scan. A jump above half a fringe adds its rounded
    ''' size to a running shift, stored per scan number.
    ''' </summary>
    Public Sub CheckFringeShift()
        Dim shift As Short
        Dim istart As Integer
        Dim iend As Integer
        Dim NextPos As Boolean
        Dim RadAvg As Double
        Dim LastRad As Double
        Dim index As Integer
        Dim i As Integer
        Dim j As Integer

        With gscnCurrentScans
            ' The array is cleared before the interference test, so non-interference data end with
            ' all shifts zero.
            ReDim .FringeShift(.MaxScans - 1)
            If Not .Interference Then Exit Sub
            ' A positive FringeShiftPosition makes CheckFringeShifts1 use a fixed 11-point window
            ' at that radius instead of the method-based band.
            If .FringeShiftPosition > 0 Then NextPos = True
            For j = 0 To gscnCurrentScans.MaxScans - 1
                ' Included scans with non-blank names are counted by index, which is the despiked
                ' column. DeletePointFromRawArrays uses the same test to map columns back to scan
                ' numbers.
                If (gscnCurrentScans.ScansIncluded(j) And Len(Trim(gscnCurrentScans.ScanList(j))) > 0) Then
                    CheckFringeShifts1(index, istart, iend, NextPos)
                    RadAvg = 0
                    For i = istart To iend
                        RadAvg += .DespikedY(i, index)
                    Next i
                    RadAvg /= (iend - istart + 1)
                    ' With matching on, each average has its own offset removed and the offset of
                    ' the first mapped scan added, so all scans are compared on one baseline.
                    If .DoMatch Then RadAvg = RadAvg - .Offset(j) + .Offset(.SetMap(0))
                    If j > 0 Then
                        ' Example: LastRad 2.3 and RadAvg 4.1 differ by 1.8 > 0.5, and CInt(1.8) =
                        ' 2 is added to the running shift. Smaller changes carry the previous
                        ' shift forward.
                        If (Math.Abs(RadAvg - LastRad) > 0.5) Then
                            .FringeShift(j) = CShort(shift + CInt(RadAvg - LastRad))
                            shift = .FringeShift(j)
                        Else
                            .FringeShift(j) = shift
                        End If
                    End If
                    LastRad = RadAvg
                    index += 1
                End If
            Next j
        End With 'gscn
    End Sub

    ''' <summary>
    ''' Returns in istart and iend an inclusive point window for despiked column j. ileft is the
    ''' first point at or past the meniscus and iright the last point at or inside CellBase. If no
    ''' point reaches the meniscus, ileft ends as DespikedPoints(j).
    ''' </summary>
    Public Sub CheckFringeShifts1(ByRef j As Integer, ByRef istart As Integer, ByRef iend As Integer, ByRef flag As Boolean)
        Dim ileft As Integer
        Dim iright As Integer
        Dim itemp As Integer
        Dim CurrentMeniscus As Single

        With gscnCurrentScans
            ' The despiked arrays are produced on demand before being read.
            If Not .DidDespike Then .Despike()
            CurrentMeniscus = .Meniscus
            For itemp = 0 To .DespikedPoints(j) - 1
                If .DespikedX(itemp, j) >= CurrentMeniscus Then Exit For
            Next itemp
            ileft = itemp
            ' If no point from the end down to ileft+1 is within CellBase, the loop finishes with
            ' itemp = ileft, so iright equals ileft.
            For itemp = .DespikedPoints(j) - 1 To ileft + 1 Step -1
                If .DespikedX(itemp, j) <= .CellBase Then Exit For
            Next itemp
            iright = itemp
            If flag Then
                For itemp = 0 To .DespikedPoints(j) - 1
                    If .DespikedX(itemp, j) >= .FringeShiftPosition Then Exit For
                Next itemp
                ileft = itemp

                ' The centre is clamped to [5, points-6] so the 11 points from istart to iend stay
                ' inside the column.
                If ileft < 5 Then ileft = 5
                If ileft > gscnCurrentScans.DespikedPoints(j) - 6 Then ileft = gscnCurrentScans.DespikedPoints(j) - 6
                istart = ileft - 5
                iend = ileft + 5
            Else  'For Standard Runs
                ' Example with ileft=10 and iright=409, so 400 points: InsideMeniscus gives
                ' 70..190, OuterEighth gives 360..409, and MiddleHalf gives 110..310. Fractional
                ' results are rounded on assignment to Integer.
                If (.FringeShiftMethod = ScanClass.FringeShiftMethods.InsideMeniscus) Then
                    istart = ileft + 60
                    iend = istart + 120
                ElseIf (.FringeShiftMethod = ScanClass.FringeShiftMethods.OuterEighth) Then
                    istart = ileft + 0.875 * (iright - ileft + 1)
                    iend = iright
                ElseIf (.FringeShiftMethod = ScanClass.FringeShiftMethods.MiddleHalf) Then
                    istart = ileft + (iright - ileft + 1) / 4
                    iend = istart + (iright - ileft + 1) / 2
                Else 'use entire scan
                    istart = ileft
                    iend = iright
                End If
            End If
        End With 'gscn
    End Sub

#Region "Helper Routines - Printing, Plotting - Deleting Points, Display"

    ''' <summary>
    ''' Returns the first despiked scan, from index 1 on, whose ScanDifference to the last scan over
    ''' the band from RMax to CellBase is at most half that of scan 0. If none qualifies, the loop
    ''' ends with ipt equal to the last column index.
    ''' </summary>
    Friend Function MiddleScan() As Integer
        Dim ipt As Integer
        Dim RMax As Single    'maximum radius to find middle
        Dim HalfWidth As Single    'width from center of meniscus to middle
        Dim dLocal As Single    'width from cell bottom to current radius

        With gscnCurrentScans
            RMax = .Meniscus + .MeniscusWidth
            ' When matching, the band starts just past MatchRight if that lies beyond the meniscus
            ' region.
            If ((.DoMatch) And (.MatchRight > RMax)) Then RMax = .MatchRight + 1 / 10000

            HalfWidth = 0.5 * .ScanDifference(0, UBound(.DespikedX, 2), RMax, .CellBase)
            'width on half-widthpoint might be absorbance array

            For ipt = 1 To UBound(.DespikedX, 2) - 1
                dLocal = .ScanDifference(ipt, UBound(.DespikedX, 2), RMax, .CellBase)
                If dLocal <= HalfWidth Then Exit For  'ipt is now at array location
            Next ipt
            MiddleScan = ipt
        End With 'gscn
    End Function

    Friend Sub SaveLastScanFolder()
        ' The data folder is stored with SaveSetting under the program name and section
        ' "dcdtplus".
        SaveSetting(WGNLLS1.TheProgramExeName, "dcdtplus", "LastDataDirectory", gfitCurrentFit.DataFromDirectory)
    End Sub

    ''' <summary>
    ''' Keeps the solvent and partial specific volume settings in LastSample so RestoreLastSample
    ''' can copy them back. CalcVbar is paired with the CalcVBar20 field.
    ''' </summary>
    Friend Sub SaveLastSample()
        With LastSample
            .SolventDensity = gdcCurrentDCDT.SolventDensity
            .SolventViscosity = gdcCurrentDCDT.SolventViscosity
            .CalcVBar20 = gdcCurrentDCDT.CalcVbar
            .VBar20 = gdcCurrentDCDT.Vbar20
            .VBar = gdcCurrentDCDT.Vbar
        End With
    End Sub

    Friend Sub RestoreLastSample()
        With LastSample
            gdcCurrentDCDT.SolventDensity = .SolventDensity
            gdcCurrentDCDT.SolventViscosity = .SolventViscosity
            gdcCurrentDCDT.CalcVbar = .CalcVBar20
            gdcCurrentDCDT.Vbar20 = .VBar20
            gdcCurrentDCDT.Vbar = .VBar
        End With
    End Sub

    ''' <summary>
    ''' Computes a diffusion coefficient from a sedimentation coefficient S in Svedbergs (times
    ''' 1e-13). It uses SampleTemp converted from Celsius to kelvin, the solvent viscosity and
    ''' density, and the first Vbar entry. If Vbar(0)*SolventDensity is 1 or more, the square-root
    ''' argument is not positive and the result is infinite or NaN.
    ''' </summary>
    Friend Function DfromS(ByVal S As Single) As Single
        With gdcCurrentDCDT
            Return CSng(1.380658E-09 * (gscnCurrentScans.SampleTemp + 273.15) / (0.5654866776461622 * .SolventViscosity * Math.Sqrt(.Vbar(0) * 0.01 * .SolventViscosity * S * 1.0E-13 / (2 * (1 - .Vbar(0) * .SolventDensity)))))
        End With  'gdcDCDT
    End Function

    ''' <summary>
    ''' Copies the scan file into scan.tmp in the current directory. The two header lines are copied
    ''' verbatim. The data line whose radius equals the given one is dropped, or rewritten when
    ''' UConnFlag is set. The original then becomes fname.bak, or is deleted if a .bak already
    ''' exists, and scan.tmp takes its name. Every failure ends with a message and leaves the point
    ''' deleted only in memory.
    ''' </summary>
    Friend Sub DeletePointFromFile(ByVal fname As String, ByVal radius As Single, ByVal UConnFlag As Boolean)
        Dim j As Integer
        Dim linebuf As String
        Dim de() As String
        Dim tr As Single
        Dim rAbs As Single
        Dim rmax As Single

        Try
            FileOpen(1, fname, OpenMode.Input)
        Catch ex As Exception
            MsgBox("Unable to open original scan file " & fname & ". Data point will be deleted internally in this analysis window only.", MsgBoxStyle.Information, TheProgram)
            Exit Sub
        End Try
        Try
            FileOpen(2, "scan.tmp", OpenMode.Output)
        Catch ex As Exception
            MsgBox("Unable to write altered output. Possibly scan is located on read-only drive. Data point will be deleted internally in this analysis window only.", MsgBoxStyle.Information, TheProgram)
            FileClose()
            Exit Sub
        End Try
        Try
            linebuf = LineInput(1)
            PrintLine(2, linebuf)
            linebuf = LineInput(1)
            PrintLine(2, linebuf)

            Do
                Input(1, linebuf)
                linebuf = LTrim(linebuf)
                ' Consecutive separators yield empty entries, which the field searches below skip.
                de = linebuf.Split(" "c, ","c, Chr(9))
                tr = CSng(Val(de(0)))
                ' Only an exact Single match with the given radius is treated as the point to
                ' remove.
                If tr = radius Then
                    ' Without UConnFlag the matching line is simply not written. With it, the line
                    ' is kept with its third value negated, or -1 if that value is not positive.
                    ' Example: "6.1234 0.5123 0.0040" is written with -0.0040.
                    If UConnFlag Then
                        j = 1
                        Do
                            If Len(de(j)) > 0 Then
                                rAbs = CSng(Val(de(j)))
                                j += 1
                                Exit Do
                            End If
                            j += 1
                        Loop Until j > UBound(de)

                        rmax = 0
                        If j <= UBound(de) Then
                            Do
                                If Len(de(j)) > 0 Then
                                    rmax = CSng(Val(de(j)))
                                    Exit Do
                                End If
                                j += 1
                            Loop Until j > UBound(de)
                        End If
                        If rmax > 0 Then rmax = -rmax Else rmax = -1

                        ' Interference files get a two-digit exponent and four spaces for the
                        ' signal column, and other files get a four-digit exponent and two spaces.
                        If gscnCurrentScans.Interference Then
                            PrintLine(2, Format(tr, "   0.0000 ") & Format(rAbs, " 0.00000E+00;-0.00000E+00") & "    " & Format(rmax, "0.00000E+0000;-0.00000E+0000"))
                        Else
                            PrintLine(2, Format(tr, "   0.0000 ") & Format(rAbs, " 0.00000E+0000;-0.00000E+0000") & "  " & Format(rmax, "0.00000E+0000;-0.00000E+0000"))
                        End If
                    End If
                Else
                    ' LTrim removed the original indentation, so copied lines get three leading
                    ' spaces.
                    PrintLine(2, "   " & linebuf)
                End If
            Loop Until EOF(1)
            FileClose(1, 2)
        Catch ex As Exception
            MsgBox("Unable to copy and alter original scan file, aborting. Data point will be deleted internally in this analysis window only.", MsgBoxStyle.Information, TheProgram)
            FileClose()
            ' On a copy failure the partial temp file is removed and the original is left
            ' untouched.
            Kill("scan.tmp")
            Exit Sub
        End Try

        ' An existing .bak holds an earlier backup, so it is kept and the current file is deleted
        ' instead of renamed.
        If Dir(fname & ".bak") <> "" Then
            Try
                Kill(fname)
            Catch ex As Exception
                MsgBox("Unable to delete original scan file, which appears to previously had a data point removed. Possibly this scan is marked as read-only. Data point will be deleted internally in this analysis window only.", MsgBoxStyle.Information, TheProgram)
                Kill("scan.tmp")
                Exit Sub
            End Try
        Else
            Try
                Rename(fname, fname & ".bak")
            Catch ex As Exception
                MsgBox("Unable to rename original scan file as backup. Possibly scan is located on read-only drive. Data point will be deleted internally in this analysis window only.", MsgBoxStyle.Information, TheProgram)
                Kill("scan.tmp")
                Exit Sub
            End Try
        End If
        ' The temp file takes the original name only after the original has been moved away or
        ' deleted.
        Rename("scan.tmp", fname)
    End Sub

    ''' <summary>
    ''' Removes point pt from despiked column index and the same radius from the matching raw scan,
    ''' optionally also from its file. Arrays are shifted left and the count is reduced by one, so
    ''' the last old slot keeps a duplicate value beyond the new count.
    ''' </summary>
    Public Sub DeletePointFromRawArrays(ByVal index As Integer, ByVal pt As Integer, ByVal DoFile As Boolean, ByVal UConnFlag As Boolean)
        Dim rad As Single
        Dim j As Integer
        Dim i As Integer
        Dim scn As Integer
        Dim point As Integer

        With gscnCurrentScans
            ' The radius is read before the shift overwrites slot pt, because it is needed to find
            ' the raw point and the file line.
            rad = .DespikedX(pt, index)

            'Shift data in despiked array (r,abs)
            For j = pt To .DespikedPoints(index) - 2
                i = j + 1
                .DespikedX(j, index) = .DespikedX(i, index)
                .DespikedY(j, index) = .DespikedY(i, index)
            Next j
            .DespikedPoints(index) -= 1
            'End of despiked array shifting

            'Find scan in original array
            i = 0
            ' Converts the despiked column number back to a scan number by counting included,
            ' non-blank scans, the same rule CheckFringeShift uses.
            For j = 0 To .MaxScans - 1
                If (.ScansIncluded(j) And Len(Trim(.ScanList(j))) > 0) Then
                    If i = index Then
                        scn = j
                        Exit For
                    End If
                    i += 1
                End If
            Next j
            'End of finding original array index

            'Find point location in original array
            For j = 0 To .SetPoints(scn) - 1
                If .RawX(j, scn) = rad Then
                    point = j
                    Exit For
                End If
            Next j
            'Finished finding location

            For j = point To .SetPoints(scn) - 2
                i = j + 1
                .RawX(j, scn) = .RawX(i, scn)
                .RawY(j, scn) = .RawY(i, scn)
            Next j
            .SetPoints(scn) -= 1

            If DoFile Then
                DeletePointFromFile(.ScanDirectories(scn) & Path.DirectorySeparatorChar & .ScanList(scn), rad, UConnFlag)
            End If
        End With 'gscndTemp
    End Sub

    '################################################
#End Region
#End Region
#Region "frmModel1_tmpMODEL1_tmpDCDT"

    ''' <summary>
    ''' Sets each used scan's Y offset to its mean signal over the match window. It then returns in
    ''' rms the pooled deviation of the scans about their offsets. Offsets are zeroed first, and
    ''' when matching does not apply the routine exits with offsets zero and rms unchanged.
    ''' </summary>
    Public Sub MatchYWithDeviation(ByRef rms As Single)
        ' Description: Determines the Y-offset for matching overlapping scans

        ' Local variables
        Dim diff As Single
        Dim sum As Single
        Dim YAve As Single
        Dim ileft As Integer
        Dim iright As Integer
        Dim NPairs As Integer    ' number of pairs of matching points
        Dim NPoints As Integer   ' number of matching points summed for the deviation
        Dim index As Integer     ' index of selected set number
        Dim i As Integer         ' loop index
        Dim ipt As Integer       ' loop index
        Dim dmax As Single       ' flag for determining if dmax selected in radial range
        Dim NSets As Integer
        Dim radvalue As Single
        Dim ipt1 As Integer
        Dim ipt2 As Integer
        Dim d1 As Single

        ' Any runtime error shows a message and leaves rms as it was.
        On Error GoTo ErrHandle

        ' Reinitialize the Y offset array if Y matching is not enabled
        NPairs = gdcCurrentDCDT.NPairs
        With gscnCurrentScans
            ReDim .Offset(.MaxScans - 1)
            If ((Not .Interference And Not .PseudoAbsorbance) Or .DoMatch = 0) Then Exit Sub

            ' Analyze each scan asscoiated with the "ThisSet" array element
            ' Now performing for each existing scan!
            If (Not .DidDespike) Then gscnCurrentScans.Despike()
            For i = 0 To .UsedScans - 1
                ' Data come from despiked column i, but the offset is stored under the scan number
                ' SetMap(i).
                index = .SetMap(i)
                If (i = 0 And .Interference) Then
                    ' For the first interference scan, indices come from the mean point spacing.
                    ' Example: radii 6.0 to 7.0 over 501 points give a spacing of 0.002, so
                    ' MatchLeft 6.1 gives ipt1 = 50 and MatchRight 6.2 gives ipt2 = 100.
                    radvalue = CSng(((.DespikedX(.DespikedPoints(0) - 1, 0) - .DespikedX(0, 0)) / (.DespikedPoints(0) - 1)))
                    ipt1 = CInt(((.MatchLeft - .DespikedX(0, 0)) / radvalue))
                    ipt2 = CInt(ipt1 + (.MatchRight - .MatchLeft) / radvalue)
                Else
                    FindMatchIndices(ipt1, ipt2, i)
                End If
                sum = 0
                For ipt = ipt1 To ipt2
                    sum += .DespikedY(ipt, i)
                Next ipt
                .Offset(index) = sum / (ipt2 - ipt1 + 1)
            Next i

            ' Compute the root mean-squared deviation
            For i = 0 To .UsedScans - 1
                If Not .Interference Then FindMatchIndices(ipt1, ipt2, i)
                sum = 0
                YAve = 0
                index = .SetMap(i)
                For ipt = ipt1 To ipt2
                    d1 = .DespikedY(ipt, i) - .Offset(index)
                    sum += d1
                    YAve += d1 ^ 2
                Next ipt
                ' This is the sum of squares about the window mean, sum(d^2) - (sum d)^2/n.
                ' Example: values 3, 4, 5 with offset 4 give d = -1, 0, 1, which contributes 2, so
                ' one scan alone gives rms = sqrt(2/3) = 0.816.
                diff += YAve - (sum ^ 2) / (ipt2 - ipt1 + 1)
                NPoints += ipt2 - ipt1 + 1
            Next i
            rms = CSng(Math.Sqrt(diff / NPoints))
        End With 'gscn

        Exit Sub
ErrHandle:
        MsgBox("Error during computation of Y matching and deviations: " & Err.Description, MsgBoxStyle.Exclamation, TheProgram)
    End Sub

    ''' <summary>
    ''' FitDCDT selects dc/dt units over g(s*) units. For g(s*), normalization takes precedence over
    ''' detector type, and absorbance is the fallback.
    ''' </summary>
    Friend Sub SetYLabel()
        'set y-axis label strings
        With gfitCurrentFit
            If (.FitDCDT) Then
                If (gscnCurrentScans.Interference) Then
                    .TheYLabel = "-dc/dt [fringes/sec]"
                ElseIf (gscnCurrentScans.Fluorescence) Then
                    .TheYLabel = "-dc/dt [FI/sec]"
                Else
                    .TheYLabel = "-dc/dt [OD/sec]"
                End If
            Else
                If (gdcCurrentDCDT.IsNormalized) Then
                    .TheYLabel = "normalized g(s*) [per Svedberg]"
                ElseIf (gscnCurrentScans.Interference) Then
                    .TheYLabel = "g(s*) [fringes/Svedberg]"
                ElseIf (gscnCurrentScans.Fluorescence) Then
                    .TheYLabel = "g(s*) [FI/Svedberg]"
                Else
                    .TheYLabel = "g(s*) [OD/Svedberg]"
                End If
            End If
        End With 'gfit
    End Sub

    ''' <summary>
    ''' Refines the meniscus from the tallest signal peak near it in each included scan. The peak is
    ''' sought in a band 0.02 either side of the current value and within the first third of points.
    ''' Candidates are averaged, those within 0.004 of that mean are averaged again, and the result
    ''' is rounded to 5 decimals.
    ''' </summary>
    Friend Sub AverageMeniscus()
        Dim tempx As Single    'Holder variable for temporary interference meniscus
        Dim meansqm As Single    'Holder for mean square meniscus around candidate meniscus
        Dim sqm As Single    'Holder variable for prospective final meniscus
        Dim imen As Integer    'index of current meniscus
        Dim iraw As Integer    'Holder for dimension of radius array
        Dim ipt As Integer    'Loop index for data points
        Dim tempmen As Integer
        Dim imenmax As Integer
        Dim LeftIndex As Integer
        Dim Rtemp As Single
        Dim icount As Integer  'For counting coamparing more than 1 meniscus candidate
        Dim MaxAbs As Single
        Dim RangeBottom As Single    'Lower radius of the search band around the meniscus
        Dim RangeTop As Single

        RangeBottom = CSng(gscnCurrentScans.Meniscus - 0.02)
        RangeTop = CSng(RangeBottom + 0.04)

        With gscnCurrentScans
            For ipt = .MaxScans - 1 To 0 Step -1
                If .ScansIncluded(ipt) Then Exit For
            Next ipt

            iraw = ipt
            ' After GetRawSet, R and AU are read as the radii and signals of the scan passed.
            .GetRawSet(iraw, R, AU)
            imenmax = .SetPoints(iraw)
            For imen = 0 To imenmax - 1
                If R(imen) >= .Meniscus Then Exit For
            Next imen
            LeftIndex = imen
            ' The search starts 20 points before the meniscus index found in the last included
            ' scan, clamped at 0, and that start is used for every scan.
            tempmen = CInt(LeftIndex - 20)
            If (tempmen < 0) Then tempmen = 0
            ' Holds at most one candidate per scan index from 0 to iraw, which fits within the
            ' iraw+2 slots.
            Dim TempArray(iraw + 1) As Single

            For ipt = iraw To 0 Step -1
                If (.ScansIncluded(ipt)) Then   'Check this scan
                    If (ipt < iraw) Then   'get new raw scan and setpoints
                        .GetRawSet(ipt, R, AU)
                        imenmax = .SetPoints(ipt)
                    End If
                    ' This sentinel is low enough that any real signal in the band replaces it.
                    MaxAbs = -1.0E+38
                    ' Looks only in the first third of the points for the highest signal from
                    ' RangeBottom on, stopping at the first point past RangeTop.
                    For imen = tempmen To imenmax / 3
                        If R(imen) >= RangeBottom Then
                            If AU(imen) > MaxAbs Then
                                MaxAbs = AU(imen)
                                LeftIndex = imen
                            End If
                            If (R(imen) > RangeTop) Then Exit For
                        End If
                    Next imen

                    ' A peak counts only if it exceeds the mean of the points two away on each
                    ' side by more than 0.2. At index 0 or 1 the neighbours are unavailable, so
                    ' the candidate is accepted untested.
                    If LeftIndex > 1 Then    'perform association only if singular meniscus
                        If AU(LeftIndex) - (AU(LeftIndex - 2) + AU(LeftIndex + 2)) / 2 > 0.2 Then
                            TempArray(icount) = R(LeftIndex)
                            sqm = sqm + R(LeftIndex)
                            icount += 1
                        End If
                    Else
                        TempArray(icount) = R(LeftIndex)
                        sqm = sqm + R(LeftIndex)
                        icount += 1
                    End If
                End If
            Next ipt
            meansqm = sqm / icount
            Dim icount2 As Integer
            For ipt = 0 To icount - 1
                ' Example: candidates 5.900, 5.901, 5.902 and 5.912 have a mean of 5.90375. The
                ' last is 0.00825 away and dropped, so the new meniscus is 5.901.
                If Math.Abs(TempArray(ipt) - meansqm) < 0.004 Then
                    tempx += TempArray(ipt)
                    icount2 += 1
                End If
            Next ipt

            If icount2 > 0 Then
                .Meniscus = LogBase10.Rounded(tempx / icount2, 5)
            Else
                MsgBox("Unable to locate meniscus peak, leaving position unchanged.", MsgBoxStyle.Information, TheProgram)
            End If
        End With 'gscn
    End Sub

    ''' <summary>
    ''' Converts MatchLeft and MatchRight into inclusive point indices in despiked column L, moving
    ''' either radius onto the data when it falls outside. A MatchLeft below the first radius is set
    ''' to that radius.
    ''' </summary>
    Friend Sub FindMatchIndices(ByRef ileft As Integer, ByRef iright As Integer, ByVal L As Integer)
        Dim ipt As Integer 'ipt for j loop

        With gscnCurrentScans
            If (.MatchLeft < .DespikedX(0, L)) Then
                ileft = 0
                .MatchLeft = .DespikedX(0, L)
            Else
                For ipt = 0 To .DespikedPoints(L) - 1
                    If (.DespikedX(ipt, L) >= .MatchLeft) Then
                        ileft = ipt
                        Exit For
                    End If
                Next ipt
            End If
            If (.MatchRight < .MatchLeft) Then
                ' If MatchRight lies below MatchLeft, a 12-point window from ileft is used and
                ' MatchRight is moved to its last radius.
                iright = ileft + 11
                .MatchRight = .DespikedX(iright, L)
            Else
                ' Otherwise iright is the last point not beyond MatchRight, and is at least
                ' ileft+1.
                For ipt = ileft + 1 To .DespikedPoints(L) - 1
                    If (.DespikedX(ipt, L) > .MatchRight) Then
                        iright = ipt - 1
                        'ensure that at least two points included for wide spaced data
                        If (iright = ileft) Then iright += 1
                        Exit For
                    End If
                Next ipt
            End If
        End With 'gscn
    End Sub

    ''' <summary>
    ''' Converts the fit RMS back to raw signal units. For dc/dt fits:
    ''' RMS*MeanDeltaT*sqrt(NPairs/2), so RMS 0.001, MeanDeltaT 300 and NPairs 8 give 0.6. Otherwise
    ''' each residual is multiplied by its X, and the root mean square over NPts is scaled by
    ''' MeanDeltaT*sqrt(NPairs/2)/MeanT.
    ''' </summary>
    Public Function CalcRawRMS() As Single
        Dim ii, jj As Integer
        Dim RawRMS As Double

        With gfitCurrentFit
            If (.FitDCDT) Then
                'x(t)=uav^2 estimated at mean t
                CalcRawRMS = CSng(.RMS * gdcCurrentDCDT.MeanDeltaT * Math.Sqrt(gdcCurrentDCDT.NPairs / 2))
            Else
                For ii = 0 To .NSets - 1
                    For jj = 0 To .SetCounts(ii) - 1
                        RawRMS += ((.Y(jj, ii) - .YFit(jj, ii)) * .X(jj, ii)) ^ 2
                    Next jj
                Next ii
                CalcRawRMS = CSng(gdcCurrentDCDT.MeanDeltaT * Math.Sqrt(RawRMS / .NPts) * Math.Sqrt(gdcCurrentDCDT.NPairs / 2) / gdcCurrentDCDT.MeanT)
            End If
        End With 'gfit
    End Function

#End Region

#End Region

End Module
