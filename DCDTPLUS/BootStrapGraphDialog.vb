Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports MyControls

''' <summary>
''' Graphs bootstrap or Monte Carlo parameter sets from gfitCurrentFit, either as a histogram with a
''' cumulative curve or as a two-parameter scatter plot.
''' </summary>
Public Class BootStrapGraphDialog
    ''' <summary>
    ''' Stays False until Load completes, blocking redraws triggered while the combo boxes are being
    ''' filled.
    ''' </summary>
    Dim IsInitialized As Boolean
    ''' <summary>
    ''' The last bin count used, offered as the default when asking for a new one.
    ''' </summary>
    Dim CurrentBars As Integer
    Dim crlf As String = vbCrLf

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Pesgo1.PeFunction.Dialog.Print(True, 0, 0)
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        ' Height keeps the control's aspect ratio. The designer size of 427 by 380 gives 20000 by
        ' 17799.
        Pesgo1.PeFunction.Image.MetafileToClipboard(20000, CInt((20000 * Pesgo1.Height) / Pesgo1.Width))
    End Sub

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim ip As Integer

        SetGraphDefaults(Pesgo1)
        ClearGraph(Pesgo1)
        With gfitCurrentFit
            For i = 0 To .NParms - 1
                cmbParm1.Items.Add(.ParmLabels(.ParmsMap(i)))
                cmbParm2.Items.Add(.ParmLabels(.ParmsMap(i)))
            Next
            'find index of 1st local sigma
            For ip = 0 To .NParms - 1
                If .ParmsMap(ip) Mod 3 = 2 Then
                    Exit For
                End If
            Next
            ' If no mapped parameter matches, parameter 1 defaults to the first item.
            If .ParmsMap(ip) Mod 3 = 2 Then
                cmbParm1.SelectedIndex = ip
            Else
                cmbParm1.SelectedIndex = 0
            End If
            ' Defaults parameter 2 to a different item from parameter 1: the first item, unless
            ' parameter 1 already is the first.
            If .NParms = 1 Or cmbParm1.SelectedIndex <> 0 Then
                cmbParm2.SelectedIndex = 0
            Else
                cmbParm2.SelectedIndex = 1
            End If
        End With
        HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "svedberg.chm"
        NUMINPUT.SetFormSize(Me, ReSize1)
        ' Any search type other than the two Monte Carlo ones is titled as bootstrap.
        If gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch Or gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma Then
            Me.Text = "Graph Monte Carlo Results"
        Else
            Me.Text = "Graph Bootstrap Results"
        End If
        IsInitialized = True
        ' IsInitialized must be set before this line so that optHistogram_CheckedChanged draws the
        ' first histogram. The combo selections made above fired their handlers while it was still
        ' False, and those did nothing.
        optHistogram.Checked = True
    End Sub

    Private Sub DoCorrelationGraph()
        'graphs p1 versus p2 for all bootstrap runs. The selected parameters come from the cmbParm box indexes
        Dim i As Integer
        Dim ip1 As Integer
        Dim ip2 As Integer
        Dim p1 As Integer 'actual index of 1st parameter
        Dim p2 As Integer 'actual index of 2nd parameter
        Dim Reps As Integer 'number of valid data sets (random, killed, and actual reps for the fit
        Const SUBSET As Integer = 0 'only one parameter set so subset 0

        SetGraphDefaults(Pesgo1)
        With Pesgo1
            .PePlot.Method = SGraphPlottingMethod.Point

            .PeLegend.Show = False 'single subset no need for legend
            .PeUserInterface.Menu.ShowLegend = MenuControl.Show

            .PeConfigure.ImageAdjustRight = 140

            .PeUserInterface.Cursor.PromptTracking = False
            .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.None
            .PeUserInterface.Menu.CustomMenuState(2, 0) = CustomMenuState.UnChecked
            .PeUserInterface.Menu.CustomMenu(2, 0) = CustomMenu.Hide
        End With
        With gfitCurrentFit
            ip1 = cmbParm1.SelectedIndex
            ' ip is the position in the combo boxes and indexes ParameterSets and the sigma
            ' arrays. p is the mapped parameter index that IntToExt, Parms and ParmFormats expect.
            p1 = .ParmsMap(ip1)
            ip2 = cmbParm2.SelectedIndex
            p2 = .ParmsMap(ip2)
            If .ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or .ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Then
                Reps = .BootstrapRounds
            Else
                Reps = .MonteCarloRounds
            End If

            Pesgo1.PeData.Points = Reps
            Pesgo1.PeData.Subsets = 1 'change in case where more than one parameter set versus another is graphed
            Pesgo1.PePlot.SubsetColors(SUBSET) = Color.Blue
            Pesgo1.PePlot.PointSize = PointSize.Large
            Pesgo1.PeFont.FontSize = FontSize.Large
            Pesgo1.PeString.YAxisLabel = CStr(cmbParm1.SelectedItem)
            Pesgo1.PeString.XAxisLabel = CStr(cmbParm2.SelectedItem)
            For i = 0 To Reps - 1
                ' Parameter 2 is plotted on X and parameter 1 on Y, matching the combo box
                ' tooltips.
                Pesgo1.PeData.X(SUBSET, i) = IntToExt(.ParameterSets(ip2, i), p2)
                Pesgo1.PeData.Y(SUBSET, i) = IntToExt(.ParameterSets(ip1, i), p1)
            Next i

            'indicate best fit values with a line in each direction
            Pesgo1.PeAnnotation.Line.XAxis(0) = IntToExt(.Parms(p2), p2)
            Pesgo1.PeAnnotation.Line.XAxisColor(0) = Color.Red
            Pesgo1.PeAnnotation.Line.XAxisType(0) = LineAnnotationType.ThinSolid
            Pesgo1.PeAnnotation.Line.YAxis(0) = IntToExt(.Parms(p1), p1)
            Pesgo1.PeAnnotation.Line.YAxisColor(0) = Color.Red
            Pesgo1.PeAnnotation.Line.YAxisType(0) = LineAnnotationType.ThinSolid
            Pesgo1.PeAnnotation.Show = True
        End With
        Pesgo1.PeUserInterface.HotSpot.Data = True
        ' Reinitialize runs before autoscaling, and the image is reset afterwards so the new scale
        ' is drawn.
        Pesgo1.PeFunction.Reinitialize()
        AutoscaleAxes(Pesgo1)
        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
    End Sub

    Private Sub cmbParm2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbParm2.SelectedIndexChanged
        If optCorrelation.Checked And IsInitialized Then
            ' Unchecking readout on each redraw drops the cursor from the previous graph and
            ' clears the X and Y boxes.
            chkReadout.Checked = False
            DoCorrelationGraph()
        End If
    End Sub

    Private Sub cmbParm1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbParm1.SelectedIndexChanged
        If optCorrelation.Checked And IsInitialized Then
            chkReadout.Checked = False
            DoCorrelationGraph()
        ElseIf optHistogram.Checked And IsInitialized Then
            chkReadout.Checked = False
            DoHistogram(CalcBars)
        End If
    End Sub

    Private Sub optCorrelation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCorrelation.CheckedChanged
        If IsInitialized Then
            cmbParm2.Enabled = True
            chkReadout.Checked = False
            DoCorrelationGraph()
        End If
    End Sub

    Private Sub optHistogram_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHistogram.CheckedChanged
        If IsInitialized Then
            cmbParm2.Enabled = False
            chkReadout.Checked = False
            DoHistogram(CalcBars)
        End If
    End Sub

    Private Sub Pesgo1_PeCursorMoved(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pesgo1.PeCursorMoved
        'value readout for selected data point
        Dim sFormat As String
        Dim sFormatY As String

        If Not IsInitialized Then Exit Sub
        sFormat = ""
        sFormatY = ""

        If optHistogram.Checked Then
            ' Histogram readout comes from the cumulative subset, so Y is a cumulative percentage
            ' shown to one decimal.
            sFormat = gfitCurrentFit.ParmFormats(gfitCurrentFit.ParmsMap(cmbParm1.SelectedIndex)) & "#"
            sFormatY = "#0.0"
        Else
            sFormat = gfitCurrentFit.ParmFormats(gfitCurrentFit.ParmsMap(cmbParm2.SelectedIndex)) & "#"
            sFormatY = gfitCurrentFit.ParmFormats(gfitCurrentFit.ParmsMap(cmbParm1.SelectedIndex)) & "#"
        End If

        txtX.Text = Format$(Pesgo1.PeData.X(Pesgo1.PeUserInterface.Cursor.Subset, Pesgo1.PeUserInterface.Cursor.Point), sFormat)
        txtY.Text = Format$(Pesgo1.PeData.Y(Pesgo1.PeUserInterface.Cursor.Subset, Pesgo1.PeUserInterface.Cursor.Point), sFormatY)
    End Sub

    Private Sub Pesgo1_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles Pesgo1.PeCustomMenu
        ProcessCustomMenu(e, Pesgo1)
    End Sub

    ''' <summary>
    ''' Clicking a data point asks for a bin count in histogram mode, or a point size in correlation
    ''' mode.
    ''' </summary>
    Private Sub Pesgo1_PeDataHotSpot(ByVal sender As System.Object, ByVal e As Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs) Handles Pesgo1.PeDataHotSpot
        Dim bars As Integer
        Dim CurrentPointSize As Integer

        If optHistogram.Checked Then 'user changing # bars
            bars = CInt(Val(InputBox("Input the desired total number of bins in the histogram (this should be an odd number, minimum 11).", _
                                  "Histogram options", (Format$(Me.CurrentBars)))))
            ' Val returns 0 for a cancelled or non-numeric reply, so these beep without redrawing.
            ' Even counts above 10 are accepted despite the prompt.
            If bars > 10 Then
                DoHistogram(bars)
            Else
                Beep()
                Exit Sub
            End If
        Else 'point size for correlation graph
            ' Shifts the library's point-size value onto the prompt's 1 to 4 scale, with a result
            ' of 5 shown as 1.
            CurrentPointSize = CInt(Pesgo1.PePlot.PointSize) + 2 'adjust current point size to match input value range
            If CurrentPointSize = 5 Then CurrentPointSize = 1

            bars = CInt(Val(InputBox("Input the desired data point size. 1 = micro, 2 = small, 3 = medium, 4 = large. The current setting is the default.", _
                                  "Correlation graph options", (Format$(CurrentPointSize)))))
            ' bars is reused here for the point size. Any answer outside 1 to 4 beeps and leaves
            ' the size unchanged.
            Select Case bars
                Case 1
                    Pesgo1.PePlot.PointSize = PointSize.Micro
                Case 2
                    Pesgo1.PePlot.PointSize = PointSize.Small
                Case 3
                    Pesgo1.PePlot.PointSize = PointSize.Medium
                Case 4
                    Pesgo1.PePlot.PointSize = PointSize.Large
                Case Else
                    Beep()
            End Select
            Pesgo1.Refresh()
        End If
    End Sub

    Private Sub Pesgo1_PeZoomIn(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pesgo1.PeZoomIn
        'just rescale labels with new range
        AutoscaleZoomedAxes(Pesgo1)
    End Sub

    Private Sub Pesgo1_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pesgo1.PeZoomOut
        'when zoom is canceled
        RestoreAfterZoom(Pesgo1)
    End Sub

    ''' <summary>
    ''' Builds two subsets. Subset 0 holds the bin frequencies plus zero points at both ends, and
    ''' subset 1 holds the sorted values as a cumulative step curve on the right axis.
    ''' </summary>
    Private Sub DoHistogram(ByVal Bars As Integer)
        Dim i As Integer
        Dim ib As Integer 'index of bin
        Dim ip As Integer 'index of current parameter
        Dim p As Integer 'the current parameter
        Dim Reps As Integer 'number of valid data sets (random, killed, and actual reps for the fit
        Dim minx As Single 'the minimum value recorded for the parameter ip
        Dim maxx As Single 'the maximum value recorded for the parameter ip
        Dim range As Single 'the range maxx - minx
        Dim BinWidth As Single 'the x value of each bin's width (constant for all bins)
        Dim HistCounts() As Integer 'the number of outcomes lying within one bin width
        Dim BinCenter() As Single 'the center of BinWidth, for placement of the frequency distribution point
        Dim Saver() As Single 'temporary workspace area used to copy one column of .ParameterSets and sort it
        Const SUBSET1 As Integer = 0 'histogram subset
        Const SUBSET2 As Integer = 1 'cumulative frequency subset


        ' Counts below the minimum of 11 fall back to the automatic choice. The count actually
        ' used becomes the next default in the prompt.
        If Bars < 11 Then Bars = CalcBars()
        CurrentBars = Bars 'want to preserve the last number of bars used as the new default

        SetGraphDefaults(Pesgo1)

        With Pesgo1
            .PePlot.Method = SGraphPlottingMethod.Histogram
            .PePlot.MethodII = SGraphPlottingMethodII.Double
            .PeLegend.Show = False 'single subset no need for legend
            .PeUserInterface.Menu.ShowLegend = MenuControl.Show

            .PeConfigure.ImageAdjustRight = 140
            .PeUserInterface.Menu.CustomMenuState(0, 0) = CustomMenuState.UnChecked
            .PeUserInterface.Menu.CustomMenu(0, 0) = CustomMenu.Hide
        End With

        With gfitCurrentFit
            ip = cmbParm1.SelectedIndex 'the selected parameter
            p = .ParmsMap(ip) 'the actual index of that parameter

            'find the max and min values and the number of valid data points for all reps
            If .ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or .ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Then
                Reps = .BootstrapRounds
            Else
                Reps = .MonteCarloRounds
            End If

            'find the min, max, and range of the selected parameter set
            minx = 1.0E+38
            maxx = -1.0E+38
            For i = 0 To Reps - 1
                If IntToExt(.ParameterSets(ip, i), p) < minx Then minx = IntToExt(.ParameterSets(ip, i), p)
                If IntToExt(.ParameterSets(ip, i), p) > maxx Then maxx = IntToExt(.ParameterSets(ip, i), p)
            Next i
            range = maxx - minx
            ' Example: minx 2, maxx 4 and 11 bars give a bin width of 0.1818.
            BinWidth = range / Bars
            Pesgo1.PePlot.Option.BarWidth = BinWidth 'keep width of each bar constant

            Pesgo1.PePlot.Option.GradientBars = 8
            'redimension the bin array to fit the number of bins
            ReDim HistCounts(Bars - 1)
            ReDim BinCenter(Bars - 2)

            'find the number of value points falling within each bin (HistCounts) and calculate center
            For i = 0 To Bars - 2
                BinCenter(i) = (minx + ((i + 1) * BinWidth))
            Next i
            'there are 2 extended to display marginal 0.5x bar for edges (don't want center on axis)
            For i = 0 To Reps - 1
                ' BinCenter actually holds the upper edges of bins 0 to Bars-2, at minx +
                ' (i+1)*BinWidth. A value at or above the last edge goes to bin Bars-1, so maxx
                ' always lands in the last bin. Example: minx 0, BinWidth 1, Bars 11 puts 10.5 and
                ' 11 both in bin 10. With zero range every edge equals minx, so all values fall in
                ' the last bin.
                If IntToExt(.ParameterSets(ip, i), p) >= BinCenter(Bars - 2) Then 'add to last bin
                    HistCounts(Bars - 1) += 1
                Else
                    For ib = 0 To UBound(BinCenter)
                        If IntToExt(.ParameterSets(ip, i), p) < BinCenter(ib) Then 'goes in an interior bin #< Bars - 1
                            HistCounts(ib) += 1
                            Exit For
                        End If
                    Next ib
                End If
            Next i

            'need 2 additional data points per subset to indicate zero frequency outside range of available data
            Pesgo1.PeData.Points = Math.Max(Reps, Bars) + 2
            Pesgo1.PeData.Subsets = 2
            Pesgo1.PePlot.RYAxisComparisonSubsets = 1 'graph subset 1 has axis on right

            Pesgo1.PePlot.SubsetColors(SUBSET1) = Color.Blue
            Pesgo1.PePlot.SubsetColors(SUBSET2) = Color.Magenta
            Pesgo1.PeFont.FontSize = FontSize.Large
            Pesgo1.PeString.XAxisLabel = CStr(cmbParm1.SelectedItem)
            Pesgo1.PeString.YAxisLabel = "Frequency (%)"
            Pesgo1.PeString.RYAxisLabel = "Cumulative Frequency (%)"

            Pesgo1.PeGrid.Option.ShowRYAxis = ShowAxis.All
            Pesgo1.PePlot.SubsetLineTypes(SUBSET2) = LineType.ExtraThickSolid 'step ogive for cumulative frequency

            'the actual parameter distribution. As a histogram, use point at subset start + bin width/2
            For i = 0 To Bars - 1
                Pesgo1.PeData.X(SUBSET1, i + 1) = minx + (i + 0.5) * BinWidth
                ' Frequency is a percentage of all runs, so 12 of 200 runs gives 6%. Index i+1 is
                ' used because index 0 is the left zero-frequency point.
                Pesgo1.PeData.Y(SUBSET1, i + 1) = 100 * HistCounts(i) / Reps
            Next i
            ' Fills the histogram slots past the right bounding point (index Bars+1) up to Reps+1
            ' with a value at the bottom of Single range.
            For i = Bars + 2 To Reps + 1
                Pesgo1.PeData.X(SUBSET1, i) = -3.4E+38
                Pesgo1.PeData.Y(SUBSET1, i) = -3.4E+38
            Next i

            'the cumulative frequency distribution for graphing as a step function
            'copy this parameter set to the workspace
            ReDim Saver(Reps - 1)
            For i = 0 To Reps - 1
                Saver(i) = IntToExt(.ParameterSets(ip, i), p)
            Next i
            'sort the workspace array
            Array.Sort(Saver)
            'represent prob curves as a step function
            For i = 0 To Reps - 1
                Pesgo1.PeData.X(SUBSET2, i + 1) = Saver(i)
                ' Step height is 1/Reps of the total. With 200 runs the first sorted value is at
                ' 0.5% and the last at 100%.
                Pesgo1.PeData.Y(SUBSET2, i + 1) = 100 * ((i + 1) / Reps)
            Next i
            For i = Reps + 1 To Pesgo1.PeData.Points - 2
                Pesgo1.PeData.X(SUBSET2, i) = Saver(Reps - 1)
                Pesgo1.PeData.Y(SUBSET2, i) = 100
            Next i

            'make the bounding coordinates 0% either side of range
            Pesgo1.PeData.X(SUBSET1, 0) = minx - 0.5 * BinWidth
            Pesgo1.PeData.Y(SUBSET1, 0) = 0
            ' The bounding points lie half a bin outside minx and beyond the last bin's centre.
            ' This lets the outer bars end at 0% instead of being centred on the axis edge.
            Pesgo1.PeData.X(SUBSET1, Bars + 1) = minx + (Bars + 0.5) * BinWidth
            Pesgo1.PeData.Y(SUBSET1, Bars + 1) = 0

            'at the start, replicate the first X value as the starting point for a smooth line graph cum freq
            Pesgo1.PeData.X(SUBSET2, 0) = Pesgo1.PeData.X(SUBSET2, 1)
            Pesgo1.PeData.Y(SUBSET2, 0) = 0
            'at the end, replicate the last data point as an ending point for a smooth line graph cum freq
            Pesgo1.PeData.X(SUBSET2, Pesgo1.PeData.Points - 1) = Pesgo1.PeData.X(SUBSET2, Pesgo1.PeData.Points - 2)
            Pesgo1.PeData.Y(SUBSET2, Pesgo1.PeData.Points - 1) = 100

            'indicate best fit value and sigma limits
            Pesgo1.PeAnnotation.Line.XAxis(0) = IntToExt(.Parms(p), p)
            Pesgo1.PeAnnotation.Line.XAxisColor(0) = ColorTranslator.FromOle(QBColor(12))
            Pesgo1.PeAnnotation.Line.XAxisType(0) = LineAnnotationType.ThinSolid

            ' Lines mark the best fit and one and two sigma on each side. The lower and upper
            ' sigmas may differ.
            Pesgo1.PeAnnotation.Line.XAxis(1) = CSng(IntToExt(.Parms(p), p) - .SigmaMinus(ip))
            Pesgo1.PeAnnotation.Line.XAxisColor(1) = ColorTranslator.FromOle(QBColor(10))
            Pesgo1.PeAnnotation.Line.XAxisType(1) = LineAnnotationType.ThinSolid

            Pesgo1.PeAnnotation.Line.XAxis(2) = CSng(IntToExt(.Parms(p), p) - (2 * .SigmaMinus(ip)))
            Pesgo1.PeAnnotation.Line.XAxisColor(2) = ColorTranslator.FromOle(QBColor(10))
            Pesgo1.PeAnnotation.Line.XAxisType(2) = LineAnnotationType.ThinSolid

            Pesgo1.PeAnnotation.Line.XAxis(3) = CSng(IntToExt(.Parms(p), p) + .SigmaPlus(ip))
            Pesgo1.PeAnnotation.Line.XAxisColor(3) = ColorTranslator.FromOle(QBColor(10))
            Pesgo1.PeAnnotation.Line.XAxisType(3) = LineAnnotationType.ThinSolid

            Pesgo1.PeAnnotation.Line.XAxis(4) = CSng(IntToExt(.Parms(p), p) + (2 * .SigmaPlus(ip)))
            Pesgo1.PeAnnotation.Line.XAxisColor(4) = ColorTranslator.FromOle(QBColor(10))
            Pesgo1.PeAnnotation.Line.XAxisType(4) = LineAnnotationType.ThinSolid
            Pesgo1.PeAnnotation.Show = True
        End With
        'a histogram never marks data points
        'but the cursor prompt window cannot be used because only one point is recorded per bin
        Pesgo1.PePlot.MarkDataPoints = False
        Pesgo1.PeUserInterface.Cursor.PromptTracking = False
        Pesgo1.PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.None
        Pesgo1.PeUserInterface.HotSpot.Data = True

        'autoscale both X and Y using histogram values
        Pesgo1.PeFunction.Reinitialize()
        AutoscaleAxes(Pesgo1)

        With Pesgo1
            ' The right axis is fixed at 0 to 100%, with grid lines every 10 and ticks every 2.
            .PeGrid.Configure.ManualMinRY = 0.0#
            .PeGrid.Configure.ManualMaxRY = 100.0#
            .PeGrid.Configure.ManualRYAxisTicknLine = True
            .PeGrid.Configure.ManualRYAxisLine = 10.0#
            .PeGrid.Configure.ManualRYAxisTick = 2.0# 'permit 2% change in Y values to show in ProEssentials
            .PeGrid.Option.ShowTickMarkRY = ShowTickMarks.TicksInside 'need marks on right side to show for RY
            'leave ManualMinX and Y alone so that whatever is selected comes out in the bar graph
            .PeData.X(1, 0) = CSng(.PeGrid.Configure.ManualMinX)
            .PeData.X(1, .PeData.Points - 1) = CSng(.PeGrid.Configure.ManualMaxX)

            ' Bars are measured from zero frequency.
            .PeGrid.Configure.ManualMinY = 0.0#
            .PeFunction.ReinitializeResetImage()
        End With
        Pesgo1.Refresh()
    End Sub

    Private Sub chkReadout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadout.CheckedChanged
        If chkReadout.Checked Then 'display data for clicked point
            Pesgo1.PeUserInterface.Cursor.MouseCursorControl = True
            Pesgo1.PeUserInterface.HotSpot.Data = True
            Pesgo1.PeUserInterface.Cursor.Mode = CursorMode.DataCross
            If Me.optHistogram.Checked Then 'histogram uses 2nd subset and one bin per data point
                Pesgo1.PeUserInterface.Cursor.Subset = 1
                ' Starts the cursor midway along the runs. In the histogram the cumulative subset
                ' is used because it has one point per run, while the bars have one per bin.
                Pesgo1.PeUserInterface.Cursor.Point = CInt(Pesgo1.PeData.Points / 2)
            Else
                Pesgo1.PeUserInterface.Cursor.Subset = 0
                Pesgo1.PeUserInterface.Cursor.Point = CInt(Pesgo1.PeData.Points / 2)
            End If
            Pesgo1.Focus()
        Else
            Pesgo1.PeUserInterface.Cursor.MouseCursorControl = False
            Pesgo1.PeUserInterface.HotSpot.Data = False
            Pesgo1.PeUserInterface.Cursor.Mode = CursorMode.NoCursor
            txtX.Text = ""
            txtY.Text = ""
        End If
        Pesgo1.Refresh()
    End Sub
    Private Sub cmdLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLog.Click
        Dim s As String
        Dim width As Integer

        s = "Pasted "
        If Me.optHistogram.Checked Then
            s = s & cmbParm1.SelectedItem.ToString
            If gfrmCurrentfrmMain.Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or gfrmCurrentfrmMain.Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Then
                s = s & " bootstrap"
            Else
                s = s & " Monte Carlo"
            End If
            s = s & " parameter distribution histogram into log." & crlf
        Else
            s = s & cmbParm2.SelectedItem.ToString & " versus " & cmbParm1.SelectedItem.ToString
            If gfrmCurrentfrmMain.Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or gfrmCurrentfrmMain.Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Then
                s = s & " bootstrap"
            Else
                s = s & " Monte Carlo"
            End If
            s = s & " parameter cross-correlation graph into log." & crlf
        End If
        gfrmCurrentfrmMain.AddtoLog(s)
        ' 2540 per inch converts the log's client width from pixels to hundredths of a millimetre.
        ' Example: 600 pixels at 96 dpi gives 15875, and a height of 2/3 of that gives 10583.
        width = CInt(2540 * (gfrmCurrentfrmMain.rtbLog.ClientRectangle.Width / gfrmCurrentfrmMain.rtbLog.DpiX))
        gfrmCurrentfrmMain.rtbLog.AppendGraph(width, CInt((2 * width) / 3), Me.Pesgo1)
        gfrmCurrentfrmMain.rtbLog.AppendTextLine("")
        ' Marks the main form as changed after the graph is appended.
        gfrmCurrentfrmMain.IsDirty = True
    End Sub

    Private Function CalcBars() As Integer
        Dim Rounds As Integer

        With gfitCurrentFit
            If .ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or .ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Then
                Rounds = .BootstrapRounds
            Else
                Rounds = .MonteCarloRounds
            End If
        End With

        'choose the number of bins in the histograms
        If Rounds > 250 Then
            ' Example: 100 rounds gives 21 bins and 57 rounds gives 12. More than 250 rounds is
            ' capped at 51, and 50 or fewer gets the minimum of 11.
            CalcBars = 51
        ElseIf Rounds > 50 Then
            CalcBars = CInt(((2 * Rounds) / 10) + 1) '20% of total points plus one
        Else
            CalcBars = 11
        End If
    End Function
End Class
