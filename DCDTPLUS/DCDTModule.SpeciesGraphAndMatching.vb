Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports MyControls

Partial Module DCDTModule

    Sub GraphSpecies(ByRef ShowFullRange As Boolean, ByRef AreaGraph As Boolean, ByRef ShowResiduals As Boolean, ByRef Pesgo1 As MyPesgo)
        Dim i As Integer, j As Integer, TotalSubsets As Integer
        Dim NewMaxScans As Integer, FirstPoint As Integer, LastPoint As Integer, ResidStart As Integer, Maintain As Single
        Dim OriginalNumPts As Integer, HasOffset As Boolean, MoreThanOne As Boolean
        Dim gGX() As Single, gGY() As Single, gOrigX() As Single, gOrigY() As Single
        Dim gOrigSpec(,) As Single

        SetGraphDefaults(Pesgo1)

        If gfitCurrentFit.FitDCDT Then
            If gscnCurrentScans.Interference Then
                Pesgo1.PeString.YAxisLabel = "-dc/dt [fringes/sec]"
            ElseIf gscnCurrentScans.Fluorescence Then
                Pesgo1.PeString.YAxisLabel = "-dc/dt [FI/sec]"
            Else
                Pesgo1.PeString.YAxisLabel = "-dc/dt [OD/sec]"
            End If
        Else
            If gdcCurrentDCDT.IsNormalized Then
                Pesgo1.PeString.YAxisLabel = "normalized g(s*) [per Svedberg]"
            Else
                If gscnCurrentScans.Interference Then
                    Pesgo1.PeString.YAxisLabel = "g(s*) [fringes/Svedberg]"
                ElseIf gscnCurrentScans.Fluorescence Then
                    Pesgo1.PeString.YAxisLabel = "g(s*) [FI/Svedberg]"
                Else
                    Pesgo1.PeString.YAxisLabel = "g(s*) [OD/Svedberg]"
                End If
            End If
        End If

        If gdcCurrentDCDT.IsS20w Then
            Pesgo1.PeString.XAxisLabel = "s*(20,w) [Svedbergs]"
        Else
            Pesgo1.PeString.XAxisLabel = "s* [Svedbergs]"
        End If

        With gfitCurrentFit
            '  Set the final number of curves to be drawn in the plot.
            '  TotalSubsets is the total curves = data + sum + species + residuals.
            If gfitCurrentFit.NumSpecies > 1 Then
                TotalSubsets = gfitCurrentFit.NumSpecies + 2
            Else
                TotalSubsets = gfitCurrentFit.NumSpecies + 1
                ' MoreThanOne is set True here, when there is at most one species, so no separate
                ' sum subset is made. For example, 1 species gives 2 subsets (3 with residuals),
                ' and 3 species give 5 (6 with residuals).
                MoreThanOne = True
            End If
            If ShowResiduals = True Then TotalSubsets = TotalSubsets + 1

            ' Only an exactly zero Parms(15) hides the offset line.
            If .Parms(15) <> 0.0# Then HasOffset = True

            '  Set number of points
            If ShowFullRange = True Then
                If gfitCurrentFit.FitDCDT Then
                    NewMaxScans = UBound(gdcCurrentDCDT.DCDTAverage)
                Else
                    NewMaxScans = UBound(gdcCurrentDCDT.GofS)
                End If
            Else
                NewMaxScans = .NPts
            End If

            'Resize the graph matrices and related quantities
            '  Set the total points and subsets
            Pesgo1.PeData.Subsets = TotalSubsets
            Pesgo1.PeData.Points = NewMaxScans

            ' gGX and gGY are subset-major: subset k uses indices k*NewMaxScans to
            ' (k+1)*NewMaxScans-1. With 3 species and residuals that is 6 blocks: data, species
            ' 1..3, sum, residuals.
            ReDim gGX(NewMaxScans * TotalSubsets - 1)
            ReDim gGY(NewMaxScans * TotalSubsets - 1)
            '  Store original X, Y if it is a subset -- don't store the rest
            ReDim gOrigX(.NPts - 1)
            ReDim gOrigY(.NPts - 1)
            ' gOrigSpec keeps all MaxSpecies columns, not only NumSpecies, so the full Species
            ' array can be rebuilt unchanged.
            ReDim gOrigSpec(.NPts - 1, gfitCurrentFit.MaxSpecies - 1)
            If ShowFullRange Then
                For i = 0 To .NPts - 1
                    gOrigX(i) = .X(i, 0)
                    gOrigY(i) = .Y(i, 0)
                    For j = 0 To gfitCurrentFit.MaxSpecies - 1
                        gOrigSpec(i, j) = gdcCurrentDCDT.Species(i, j)
                    Next j
                Next i
                ' The fit's X, Y and NPts are switched to the full range only while plotting. The
                ' saved copies in gOrigX, gOrigY and gOrigSpec are put back after the refresh, so
                ' later fitting still sees the restricted range.
                ReDim .X(NewMaxScans - 1, 0)
                ReDim .Y(NewMaxScans - 1, 0)
                OriginalNumPts = .NPts
                .NPts = NewMaxScans
            End If

            'Set graph x values
            'Note that we must set the .X and .Y arrays here even if NOT ShowFullRange!!
            'II - Interference
            'ID - DCDT
            If ShowFullRange Then
                If gfitCurrentFit.FitDCDT Then
                    For i = 0 To NewMaxScans - 1
                        gGX(i) = gdcCurrentDCDT.DCDTAverage(i, 0) * .XScaleFactor
                        gGY(i) = gdcCurrentDCDT.DCDTAverage(i, 1)
                        .X(i, 0) = gdcCurrentDCDT.DCDTAverage(i, 0)   'need this for split graph...may change by 11
                        .Y(i, 0) = gdcCurrentDCDT.DCDTAverage(i, 1)
                    Next
                Else
                    For i = 0 To NewMaxScans - 1
                        gGX(i) = gdcCurrentDCDT.GofS(i, 0) * .XScaleFactor
                        gGY(i) = gdcCurrentDCDT.GofS(i, 1) * .YScaleFactor
                        .X(i, 0) = gdcCurrentDCDT.GofS(i, 0) 'need this for split graph...may change by 11
                        .Y(i, 0) = gdcCurrentDCDT.GofS(i, 1)
                    Next
                End If
                ' Every subset needs its own X values, so the data X is copied into each block.
                For j = 0 To NewMaxScans - 1
                    Maintain = gGX(j)
                    For i = 1 To TotalSubsets - 1
                        gGX(j + i * NewMaxScans) = Maintain
                    Next
                Next
                gfitCurrentFit.WasAborted = False
                For i = 0 To NewMaxScans - 1
                    ' fcn is evaluated across the full X range into the last subset block before
                    ' the residuals. WasAborted is checked after each call, and an abort leaves the
                    ' plot as it is and puts the restricted arrays back.
                    gGY(i + If(ShowResiduals, TotalSubsets - 2, TotalSubsets - 1) * NewMaxScans) = fcn(i, 0) * .YScaleFactor
                    If gfitCurrentFit.WasAborted Then
                        gfitCurrentFit.WasAborted = False
                        MsgBox("Error " & ErrorToString(Err.Number) & " during GraphSpecies routine", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, TheProgram)
                        GoTo RestoreRange
                    End If
                    For j = 1 To .NumSpecies
                        gGY(i + j * NewMaxScans) = gdcCurrentDCDT.Species(i, j - 1) * .YScaleFactor
                    Next j
                Next i
            Else
                ' YFit is sized before CalcSSQ runs. An abort returns before any data reaches the
                ' graph.
                If .FunctionComputed = False Then
                    .WasAborted = False
                    ReDim .YFit(.NPts - 1, 0)
                    .CalcSSQ()
                    If .WasAborted Then
                        .WasAborted = False
                        Return 'end subroutine here
                    End If
                End If
                For j = 0 To .NPts - 1
                    gGY(j) = .Y(j, 0) * .YScaleFactor
                    Maintain = .X(j, 0) * .XScaleFactor 'this is needed for plot because it changes the values!
                    For i = 0 To TotalSubsets - 1
                        gGX(j + i * NewMaxScans) = Maintain
                    Next
                    For i = 1 To .NumSpecies
                        gGY(j + i * NewMaxScans) = gdcCurrentDCDT.Species(j, i - 1) * .YScaleFactor
                    Next i
                    ' The sum curve exists only for more than one species and takes its values
                    ' from YFit, which CalcSSQ fills when it has not yet been computed.
                    If .NumSpecies > 1 Then gGY(j + (.NumSpecies + 1) * NewMaxScans) = .YFit(j, 0) * .YScaleFactor
                Next
            End If

            '  Set subset labels
            Pesgo1.PeString.SubsetLabels(0) = "data"
            If MoreThanOne = False Then
                If ShowResiduals = True Then
                    Pesgo1.PeString.SubsetLabels(TotalSubsets - 2) = "sum"
                Else
                    Pesgo1.PeString.SubsetLabels(TotalSubsets - 1) = "sum"
                End If
            End If
            For i = 1 To gfitCurrentFit.NumSpecies
                Pesgo1.PeString.SubsetLabels(i) = "species" & Str(i)
            Next i

            '  Set multi graph types (both number of points and type of graph
            '  required).  Note: Since we just resized the graph matrix, all points
            '  may not be initialized to correct values!!
            Pesgo1.PePlot.Methods(0) = SGraphPlottingMethods.Point
            Pesgo1.PePlot.SubsetPointTypes(0) = PointType.Dot
            For i = 1 To gfitCurrentFit.NumSpecies
                If AreaGraph = True Then
                    Pesgo1.PePlot.Methods(i) = SGraphPlottingMethods.Area
                Else
                    Pesgo1.PePlot.Methods(i) = SGraphPlottingMethods.Line
                End If
            Next i

            'Set sum to a line plot (if there are species and/or residuals)
            If MoreThanOne = False Then
                Pesgo1.PePlot.Methods(gfitCurrentFit.NumSpecies + 1) = SGraphPlottingMethods.Line
                Pesgo1.PePlot.SubsetLineTypes(gfitCurrentFit.NumSpecies + 1) = LineType.ExtraThickSolid
            Else 'the data set is split on 11, but sum comes before 11 in array
                Pesgo1.PePlot.SubsetLineTypes(gfitCurrentFit.NumSpecies) = LineType.ExtraThickSolid
            End If

            'put in a line for the offset
            If HasOffset Then
                Pesgo1.PeAnnotation.Line.YAxis(0) = .Parms(15)
                Pesgo1.PeAnnotation.Line.YAxisText(0) = "offset"
                ' The offset line takes the colour after the last subset's, so it does not match
                ' any curve.
                Pesgo1.PeAnnotation.Line.YAxisColor(0) = ColorTranslator.FromOle(DefaultScrColors(TotalSubsets))
                Pesgo1.PeAnnotation.Line.YAxisType(0) = LineAnnotationType.ThinSolid
                Pesgo1.PeAnnotation.Line.YAxisShow = True
            End If


            'Set Residuals
            If ShowResiduals Then
                .CalcResiduals(False)

                'RESET TO SPLIT RESIDUALS - CURVE BELOW ALLWAYS STARTS AT X/11 FOR Y TOP
                Pesgo1.PeGrid.MultiAxesSubsets(0) = TotalSubsets - 1
                ' The top axis gets every subset except the last one, and the bottom axis gets the
                ' residual subset, in an 80/20 split.
                Pesgo1.PeGrid.MultiAxesSubsets(1) = 1
                Pesgo1.PeGrid.MultiAxesProportions(0) = 0.8
                Pesgo1.PeGrid.MultiAxesProportions(1) = 1 - Pesgo1.PeGrid.MultiAxesProportions(0)
                Pesgo1.PeGrid.Option.MultiAxisStyle = MultiAxisStyle.GroupAllAxes
                Pesgo1.PeGrid.Option.MultiAxisSeparatorSize = 100 '0 = default
                Pesgo1.PeUserInterface.Allow.MultiAxesSizing = True
                Pesgo1.PeGrid.WorkingAxis = 1 'Right Y
                Pesgo1.PeString.YAxisLabel = "Y(exp) - Y(fit)"

                Pesgo1.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax 'Need to do this before setting manual scale values, otherwise, grid resets to automatic.(OCX6513)
                Pesgo1.PeGrid.Option.ForceRightYAxis = True
                Pesgo1.PeGrid.Option.ShowRYAxis = ShowAxis.LabelOnly
                Pesgo1.PeGrid.Configure.ManualRYAxisTicknLine = True
                Pesgo1.PePlot.SubsetLineTypes(TotalSubsets - 1) = LineType.MediumSolid

                'reset line to x axis if necessory, and set x scale based on min-max scale of first curve only if ShowResiduals = True.
                SetResidualYScale(Pesgo1)
                ' The right Y axis copies the left scale that SetResidualYScale just set, so both
                ' show the same range and ticks.
                Pesgo1.PeGrid.Configure.ManualMaxRY = Pesgo1.PeGrid.Configure.ManualMaxY
                Pesgo1.PeGrid.Configure.ManualMinRY = Pesgo1.PeGrid.Configure.ManualMinY
                Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
                Pesgo1.PeGrid.Configure.ManualRYAxisLine = Pesgo1.PeGrid.Configure.ManualYAxisLine
                Pesgo1.PeGrid.Configure.GridLineMultiples = True


                Pesgo1.PeGrid.Option.ShowXAxis = ShowAxis.All

                'screen line...screen line
                If HasOffset Then
                    ' Annotation slot 0 is already taken by the offset line, so the zero line goes
                    ' into slot 1.
                    Pesgo1.PeAnnotation.Line.YAxis(1) = 0.0#
                    Pesgo1.PeAnnotation.Line.YAxisAxis(1) = 1 'right Y
                    Pesgo1.PeAnnotation.Line.YAxisType(1) = LineAnnotationType.Dot
                Else
                    Pesgo1.PeAnnotation.Line.YAxis(0) = 0.0#
                    Pesgo1.PeAnnotation.Line.YAxisAxis(0) = 1 'right Y
                    Pesgo1.PeAnnotation.Line.YAxisType(0) = LineAnnotationType.Dot
                End If
                Pesgo1.PeAnnotation.Line.YAxisShow = True

                Pesgo1.PeGrid.WorkingAxis = 0 'Left Y
                Pesgo1.PeGrid.LineControl = GridLineControl.None
                '################################################
                'SET graph residual array data
                'NOTE, indexing is displaced by -1 to skip dumb index 0, add -1 because first set is 0
                Pesgo1.PeString.SubsetLabels(TotalSubsets - 1) = "residuals"
                ' Residuals fill the last block. NPts equals NewMaxScans here in both ranges, so
                ' the whole block is written.
                ResidStart = (TotalSubsets - 1) * NewMaxScans
                For i = 0 To .NPts - 1
                    gGY(i + ResidStart) = .Resid(i, 0) * .YScaleFactor
                Next i

            Else
                'put in a line at bottom for the fitted data
                If HasOffset Then
                    ' This uses the same slot rule as above: the zero line follows the offset line
                    ' if there is one.
                    i = 1
                Else
                    i = 0
                End If
                Pesgo1.PeAnnotation.Line.YAxis(i) = 0.0#
                Pesgo1.PeAnnotation.Line.YAxisColor(i) = ColorTranslator.FromOle(&H0)

                Pesgo1.PeAnnotation.Line.YAxisType(i) = LineAnnotationType.ThinSolid
                Pesgo1.PeAnnotation.Line.YAxisShow = True
                Pesgo1.PeString.SubTitle = .SetLabels(0)
            End If


        End With

        'send new graph x and y data to MultiGraph
        Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faXDATA, gGX, UBound(gGX) + 1)
        ' Both buffers must hold exactly Subsets * Points values, which matches the sizes set
        ' above.
        Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faYDATA, gGY, UBound(gGY) + 1)

        Pesgo1.PeFunction.Reinitialize() 'clear line annotations

        'Turn off autoscale (reinitialize turns it on)
        Dim axis As Integer
        'Must have this G before scaling axes.  Reset gives you automatic scale.
        AutoscaleAxes(Pesgo1)

        If ShowResiduals = False Then

        End If

        Pesgo1.PeFunction.ReinitializeResetImage() 'OCX6510

        Pesgo1.Refresh()

        'If restricting the x axis (ShowFullRange = 'False) and there were offsets, then
        'switch back some quantities here to allow further fitting without taking into
        '- restricted quantities.
RestoreRange:
        With gfitCurrentFit
            ' This restores what was switched for the full range. It must run after the graph data
            ' has been sent, or the plot would use the restricted arrays. OriginalNumPts is set
            ' only in the full-range branch.
            If ShowFullRange = True Then 'Set X back to restricted range
                .NPts = OriginalNumPts
                ReDim .X(.NPts - 1, 0)
                ReDim .Y(.NPts - 1, 0)
                ReDim gdcCurrentDCDT.Species(.NPts - 1, gfitCurrentFit.MaxSpecies - 1)

                For i = 0 To .NPts - 1
                    .X(i, 0) = gOrigX(i)
                    .Y(i, 0) = gOrigY(i)
                    For j = 0 To gfitCurrentFit.MaxSpecies - 1
                        gdcCurrentDCDT.Species(i, j) = gOrigSpec(i, j)
                    Next j
                Next i

            End If
        End With

        'Free memory here if necessary
        Array.Clear(gOrigX, 0, gOrigX.Length)
        Array.Clear(gOrigY, 0, gOrigY.Length)
        Array.Clear(gOrigSpec, 0, gOrigSpec.Length)

    End Sub

    Sub InitVariables()
        'initialize scan array variables...these will be reused, so set them
        'once in memory here.
        gscnCurrentScans.TrueMaxScans = 1000

        'TrueMaxParms is used to dimension parameter arrays Parms(0...3*MaxSpecies)
        'The +1 is needed for argument zero.
        'CAREFUL: TrueMaxParms is now used to transfer data from DCDT to the
        'CalcSSQ() routine via fcn() !!!
        TrueMaxParms = 3 * gfitCurrentFit.MaxSpecies + 1
        ReDim gscnCurrentScans.SetEnds(gscnCurrentScans.TrueMaxScans - 1, 1)
        gfitCurrentFit.kDaUnits = GofSFit.MWUnitsEnum.TrueM

        'Initialize fit variables here
        gfitCurrentFit.NSets = 1
        gfitCurrentFit.MaxFitSets = 1
        ReDim FitEnds(gfitCurrentFit.MaxFitSets - 1, 1)
        ReDim gfitCurrentFit.FitPoints(gfitCurrentFit.MaxFitSets - 1)

        '- ReDim less than TrueMaxScans now, needed to enable part of CalcGSRes() correctly located in
        '  WGNLLS2 module for WGNLLS to work.
        gscnCurrentScans.ReDimSetArrays(10, True)

        'TEMPORARY STOP GAP for problem with array dimensioning in CalcConstrainY
        gfitCurrentFit.SConstraints = New GofSFit.SConstraint(gfitCurrentFit.MaxSpecies - 2) {}
        gfitCurrentFit.MConstraints = New GofSFit.SConstraint(gfitCurrentFit.MaxSpecies - 2) {}

        'default idiot cases for scans included
        gscnCurrentScans.ScansIncluded(0) = True

        gscnCurrentScans.HighestIndex = 1

        'default idiot cases for data
        gdcCurrentDCDT.GsNormFactor = 1 'DCDTData.XMax
        gdcCurrentDCDT.GHatNormFactor = 1 'DCDTData.YMax
        gdcCurrentDCDT.IsNormalized = False

        ' Defaults are filled only where a parameter is exactly 0, so values already set are kept.
        ' Each species owns three consecutive slots, with the first stored as a log.
        With gfitCurrentFit
            If .Parms(1) = 0.0# Then
                .Parms(1) = 2.5
            End If

            If .Parms(2) = 0.0# Then
                .Parms(2) = 8
            End If

            '#########################
            'Multiple species fits
            If Not gfitCurrentFit.MaxSpecies < 2 Then
                'mon 1
                If .Parms(3) = 0.0# Then
                    .Parms(3) = Math.Log(0.01)
                End If

                If .Parms(4) = 0.0# Then
                    .Parms(4) = 4
                End If

                If .Parms(5) = 0.0# Then
                    .Parms(5) = 6
                End If
            End If

            'mon 2
            If Not gfitCurrentFit.MaxSpecies < 3 Then
                If .Parms(6) = 0.0# Then
                    .Parms(6) = Math.Log(0.01)
                End If

                If .Parms(7) = 0.0# Then
                    .Parms(7) = 6
                End If

                If .Parms(8) = 0.0# Then
                    .Parms(8) = 5
                End If
            End If

            'mon3
            If Not gfitCurrentFit.MaxSpecies < 4 Then
                If .Parms(9) = 0.0# Then
                    .Parms(9) = Math.Log(0.01)
                End If

                If .Parms(10) = 0.0# Then
                    .Parms(10) = 8
                End If

                If .Parms(11) = 0.0# Then
                    .Parms(11) = 4
                End If
            End If

            'mon4
            If Not gfitCurrentFit.MaxSpecies < 5 Then
                If .Parms(12) = 0.0# Then
                    .Parms(12) = Math.Log(0.01)
                End If

                If .Parms(13) = 0.0# Then
                    .Parms(13) = 10
                End If

                If .Parms(14) = 0.0# Then
                    .Parms(14) = 3
                End If

            End If

            'make X, Y, YFit, Weights and MaxCount arrays for initial screen
            ReDim .X(0, 0)
            ReDim .Y(0, 0)
            ReDim .YFit(0, 0)
            ReDim .Weights(0, 0)
            .NPts = 1
            gdcCurrentDCDT.NPairs = 1
            .MaxCount = 1
            .NSets = 1

            'Initialize index variables for uncertainties
            .NParms = 1
            'WGNLLS doesn't seem to do this initialization
            ReDim .PPt(.NParms - 1, .NParms - 1)
        End With


        'Initialized for line through sed coef.
        gclvCurrentClavParms.S = 3.54
        gclvCurrentClavParms.D = 7.89
        gclvCurrentClavParms.Inner = 6.0
        gclvCurrentClavParms.Outer = 7.2
        gclvCurrentClavParms.Meniscus = 6.0
        gclvCurrentClavParms.LoadC = 1.0
        gclvCurrentClavParms.Start = 180
        gclvCurrentClavParms.Interval = 180
        gclvCurrentClavParms.NumSets = 50
        gclvCurrentClavParms.numpts = 601
        gclvCurrentClavParms.CalcInterval = 2
        gclvCurrentClavParms.RPM = 60000
        gclvCurrentClavParms.cdep = 0
        gclvCurrentClavParms.Noise = 0.005
        gfrmCurrentfrmMain.ClaverieParms = gclvCurrentClavParms

        gdcCurrentDCDT.SRatio = 1
        gdcCurrentDCDT.DRatio = 1

    End Sub

    'convert the parameter to or from the internal variable being fit.

    Function IntToExt(ByRef Value As Single, ByRef N As Integer) As Single
        On Error GoTo ErrorHandle

        'N is parameter index 0...3*(NumSpecies - 1)
        'Int/Ext to Ext/Int conversion.
        'convert to or from log to fit since must fit
        Select Case N
            Case 0, 3, 6, 9, 12
                ' Indices 0, 3, 6, 9 and 12 are fitted as logarithms. For example, InitVariables
                ' stores Math.Log(0.01) in these slots, and that becomes 0.01 * ScaleTable(N). All
                ' other indices are only scaled.
                IntToExt = Math.Exp(Value) * gfitCurrentFit.ScaleTable(N)
            Case Else
                IntToExt = Value * gfitCurrentFit.ScaleTable(N)
        End Select
        Exit Function

' Error 6 is overflow. A positive Value gives close to the largest Single, and zero or negative
' gives the smallest positive Single. Any other error leaves the result at 0.
ErrorHandle:
        If Err.Number = 6 Then
            If (Value > 0) Then
                IntToExt = 3.4E+38
            Else
                IntToExt = 1.401298E-45F
            End If
        End If
    End Function

    ''' <summary>
    ''' For each scan index i, this finds the first position ii in SetMap(0 .. 2*NPairs-1) holding
    ''' i. Unmatched indices keep 0. For example, SetMap {2, 0} gives inverse(0)=1 and inverse(2)=0.
    ''' </summary>
    Sub MakeSetInverse()

        '- Makes a temporary inverse of the set mapping array, SetMap() to
        '- SetMapInverse(), used to convert temporary scan indices to those available for
        '  plotting and logging on the prints.

        Dim i As Short, ii As Short

        ReDim gscnCurrentScans.SetMapInverse(gscnCurrentScans.MaxScans - 1)
        For i = 0 To gscnCurrentScans.MaxScans - 1
            For ii = 0 To 2 * gdcCurrentDCDT.NPairs - 1
                If gscnCurrentScans.SetMap(ii) = i Then
                    gscnCurrentScans.SetMapInverse(i) = ii
                    Exit For
                End If
            Next ii
        Next i

    End Sub

    '#Change 1.1.10#
    '#Change 1.3.12#
    Sub MatchY()
        On Error GoTo MatchError

        With gscnCurrentScans

            ' Offset is resized and zeroed before the early exit, so when no matching is done
            ' every scan's offset reads 0.
            ReDim .Offset(.MaxScans - 1)
            If (Not .Interference And Not .PseudoAbsorbance) Or .DoMatch = 0 Then Exit Sub

            If Not .DidDespike Then
                gscnCurrentScans.Despike()  'need Y values for this
            End If
        End With

        Dim ICurrent As Integer, IScan As Integer, ScansShown As Integer
        Dim IMatchLeft As Integer, IMatchRight As Integer
        Dim TempSum As Single, delta As Single

        ' Scans that are not included or have a blank name are skipped and do not advance
        ' ScansShown.
        For IScan = 0 To gscnCurrentScans.MaxScans - 1
            With gscnCurrentScans
                If Not .ScansIncluded(IScan) Or Len(Trim(.ScanList(IScan))) <= 0 Then Continue For
                ' Only the first shown interference scan sets the match window from MatchLeft and
                ' MatchRight. Every other scan takes its indices from FindMatchIndices.
                If ScansShown = 0 And .Interference Then
                    ' The mean X step assumes the first despiked scan is evenly spaced. For
                    ' example, X from 6.0 to 7.0 over 101 points gives delta 0.01, and MatchLeft
                    ' 6.2 then gives IMatchLeft 20, rounded to the nearest index.
                    delta = (.DespikedX(.DespikedPoints(0) - 1, 0) - .DespikedX(0, 0)) / (.DespikedPoints(0) - 1)
                    'Check first point against the first possible point
                    If (.MatchLeft < .DespikedX(0, 0)) Then
                        IMatchLeft = 0
                        .MatchLeft = .DespikedX(0, 0)
                    Else
                        ' A MatchLeft below the first X is clamped to it.
                        IMatchLeft = (.MatchLeft - .DespikedX(0, 0)) / delta
                    End If

                    'Make sure to have at least one point.
                    If (.MatchRight < .MatchLeft) Then
                        ' The fallback is the 12 points IMatchLeft to IMatchLeft+11, inclusive.
                        ' MatchRight is then moved onto the X of the last of them.
                        IMatchRight = IMatchLeft + 11
                        .MatchRight = .DespikedX(IMatchRight, 0)
                    Else
                        IMatchRight = IMatchLeft + (.MatchRight - .MatchLeft) / delta
                    End If
                Else
                    FindMatchIndices(IMatchLeft, IMatchRight, ScansShown)
                End If
                TempSum = 0.0
                For ICurrent = IMatchLeft To IMatchRight
                    ' DespikedY columns are indexed by ScansShown, not IScan, so they are expected
                    ' to hold only the included, named scans, in scan order.
                    TempSum = TempSum + .DespikedY(ICurrent, ScansShown)
                Next ICurrent
                ' The offset is the mean Y over the inclusive index range. Scans that are skipped
                ' keep the 0 set by the ReDim above.
                .Offset(IScan) = TempSum / (IMatchRight - IMatchLeft + 1)
                ScansShown = ScansShown + 1
            End With
        Next

        Exit Sub
' Any error, such as an index past the despiked data, stops matching and leaves later offsets at
' 0.
MatchError:
        MsgBox("Error during computation of Y matching.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, TheProgram)
        Exit Sub
    End Sub
End Module
