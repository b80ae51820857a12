''' <summary>
''' Sets up and rescales ProEssentials chart controls. SetGraphDefaults puts a 2D or 3D control into
''' a fixed baseline. The Autoscale routines round manual or zoomed axis limits onto a stepped grid,
''' then call the matching Format routine to pick the tick-label notation. The first zoomed
''' autoscale copies the unzoomed tick spacing and label settings into module fields, and
''' AutoscaleZoomedAxes then sets mblnAlreadyZoomed, so later zooms keep that first copy until
''' RestoreAfterZoom writes it back and clears the flag. X and Y results are copied onto the top X
''' and right Y axes, while AutoscaleRYAxis and its zoomed form scale the right Y axis on its own.
''' Marker dragging runs through gintMarkerDragged: MarkerMouseDown picks the marker and shows a
''' PictureBox proxy, MarkerMouseMove moves and clamps it, and a MarkerMouseUp variant stores the
''' final graph value and hides the proxy.
''' </summary>
Module Graphing
    ''' <summary>
    ''' Which marker is being dragged: 0 for none, 1 or 2 for the vertical X-axis annotation lines
    ''' at indices 0 and 1, and 3 for the horizontal Y-axis annotation line. The move and mouse-up
    ''' handlers return at once while it is 0.
    ''' </summary>
    Public gintMarkerDragged As Short
    ''' <summary>
    ''' Set to True by InitColors, which SetGraphDefaults calls while its static flag is False.
    ''' </summary>
    Public gblnRoundOnZoom As Boolean

    ''' <summary>
    ''' Major (grid line) and minor tick spacing captured before the first zoom of a zoom session.
    ''' RestoreAfterZoom writes the X and Y pairs back, and AutoscaleZoomedRYAxis captures the RY
    ''' pair.
    ''' </summary>
    Private mdblXMajorTick As Double
    Private mdblYMajorTick As Double
    Private mdblXMinorTick As Double
    Private mdblYMinorTick As Double
    Private mdblRYMajorTick As Double
    Private mdblRYMinorTick As Double
    ''' <summary>
    ''' Label notation, decimal count and label format, captured together with the tick spacing.
    ''' This lets the unzoomed labels come back unchanged after the zoom-specific Format routines
    ''' have altered them.
    ''' </summary>
    Private mblnXWasScientific As Boolean
    Private mblnYWasScientific As Boolean
    Private mblnRYWasScientific As Boolean
    Private mintXDecimals As Integer
    Private mintYDecimals As Integer
    Private mintRYDecimals As Integer
    Private mstrXLabelFormat As String
    Private mstrYLabelFormat As String
    Private mstrRYLabelFormat As String
    ''' <summary>
    ''' True from AutoscaleZoomedAxes until RestoreAfterZoom. While it is set, the zoomed autoscale
    ''' routines skip their capture step, so a second zoom cannot overwrite the unzoomed settings
    ''' with zoomed ones.
    ''' </summary>
    Private mblnAlreadyZoomed As Boolean

    ''' <summary>
    ''' Upper bound on the number of major intervals the step search accepts for Y, RY and every
    ''' zoomed axis; unzoomed X uses 16 instead. It is also the grid-line limit SetGraphDefaults
    ''' gives each axis. MaxTicks − 4 = 8 is the point where a fivefold minor split drops to
    ''' twofold.
    ''' </summary>
    Private Const MaxTicks As Short = 12
    ''' <summary>
    ''' Minimum headroom, as a share of the rounded span, between the data extreme and the rounded
    ''' limit. Below it, and with more than 7 intervals, the unzoomed routines widen that side by
    ''' one more step.
    ''' </summary>
    Private Const ExtraRange As Single = 0.03

    ''' <summary>
    ''' Twelve point-type codes, indices 0 to 11, filled by InitPointTypes.
    ''' </summary>
    Public DefaultPointTypes(11) As Integer
    ''' <summary>
    ''' Fourteen OLE colour values, indices 0 to 13, which SetGraphDefaults converts and assigns to
    ''' subsets 0 to 13.
    ''' </summary>
    Public DefaultScrColors As Integer()
    ''' <summary>
    ''' Fills DefaultScrColors from QBColor, the VB palette function, and turns on gblnRoundOnZoom.
    ''' </summary>
    Private Sub InitColors()
        gblnRoundOnZoom = True
        ' ReDim to 13 gives 14 slots, matching the 0 To 13 loop in SetGraphDefaults.
        ReDim DefaultScrColors(13)
        DefaultScrColors(0) = QBColor(0)
        DefaultScrColors(1) = QBColor(9)
        DefaultScrColors(2) = QBColor(10)
        DefaultScrColors(3) = QBColor(11)
        DefaultScrColors(4) = QBColor(12)
        DefaultScrColors(5) = QBColor(13)
        DefaultScrColors(6) = QBColor(8)
        DefaultScrColors(7) = QBColor(1)
        DefaultScrColors(8) = QBColor(2)
        DefaultScrColors(9) = QBColor(3)
        DefaultScrColors(10) = QBColor(4)
        DefaultScrColors(11) = QBColor(5)
        DefaultScrColors(12) = QBColor(6)
        DefaultScrColors(13) = QBColor(14)
    End Sub
    ''' <summary>
    ''' Starts a marker drag when the mouse goes down on an annotation line's hot spot. The hit test
    ''' uses the control's last recorded mouse position; the X and Y arguments only place the proxy.
    ''' Pixel results from the chart are relative to the control, so Pesgo1.Left and Pesgo1.Top are
    ''' added to place the PictureBox within the control's container. If no hot spot is hit, or its
    ''' type matches neither branch, nothing changes.
    ''' </summary>
    Public Sub MarkerMouseDown(ByRef X As Single, ByRef Y As Single, ByRef pbVMarker As PictureBox, ByRef pbHMarker As PictureBox, ByRef Pesgo1 As MyControls.MyPesgo, ByRef lblPrompt As Label)
        Dim intX, intY, intTemp, intLeftP, intRightP, intBottomP, intTopP As Integer
        Dim dblX, dblY As Double
        Dim uHotSpot As Gigasoft.ProEssentials.Structs.HotSpotData
        Dim srLastMouse As Point

        srLastMouse = Pesgo1.PeUserInterface.Cursor.LastMouseMove
        intX = srLastMouse.X
        intY = srLastMouse.Y
        If Pesgo1.PeFunction.GetHotSpot(intX, intY) Then
            uHotSpot = Pesgo1.PeFunction.GetHotSpotData()
            ' Data1 carries the annotation index. Adding 1 keeps 0 free for "no drag", so index 0
            ' becomes marker 1 and index 1 becomes marker 2; the later handlers subtract 1 to get
            ' the index back.
            If uHotSpot.Type = CType(10, Gigasoft.ProEssentials.Enums.HotSpotType) Then
                'it's an x axis annotation 
                gintMarkerDragged = CShort(uHotSpot.Data1 + 1)
                Pesgo1.Cursor = Cursors.SizeWE
                lblPrompt.Text = "dragging position marker..."
                ' The proxy takes the line's own colour, so it looks like the line being dragged.
                pbVMarker.BackColor = Pesgo1.PeAnnotation.Line.XAxisColor(uHotSpot.Data1)
                ' The plot corners come from the zoom limits while zoomed, as in
                ' MarkerMouseMove.
                If Pesgo1.PeGrid.Zoom.Mode Then
                    dblX = Pesgo1.PeGrid.Zoom.MinX
                    dblY = Pesgo1.PeGrid.Zoom.MinY
                Else
                    dblX = Pesgo1.PeGrid.Configure.ManualMinX
                    dblY = Pesgo1.PeGrid.Configure.ManualMinY
                End If
                ' With its last argument True, the call fills the pixel arguments from the graph
                ' values, the reverse of the conversion used for the mouse position. Here the
                ' minimum corner gives the left column and the row stored in intBottomP.
                Pesgo1.PeFunction.ConvPixelToGraph(intTemp, intLeftP, intBottomP, dblX, dblY, False, False, True)
                If Pesgo1.PeGrid.Zoom.Mode Then
                    dblX = Pesgo1.PeGrid.Zoom.MaxX
                    dblY = Pesgo1.PeGrid.Zoom.MaxY
                Else
                    dblX = Pesgo1.PeGrid.Configure.ManualMaxX
                    dblY = Pesgo1.PeGrid.Configure.ManualMaxY
                End If
                Pesgo1.PeFunction.ConvPixelToGraph(intTemp, intRightP, intTopP, dblX, dblY, False, False, True)
                ' intTopP comes from the maximum corner, so the proxy starts at that row. Height
                ' then spans down to the row of the minimum corner, covering the whole plot
                ' height.
                pbVMarker.Top = intTopP + Pesgo1.Top
                pbVMarker.Height = intBottomP - intTopP
                ' Left follows the mouse X passed in, shifted into container coordinates.
                pbVMarker.Left = CInt(X + Pesgo1.Left)
                pbVMarker.Visible = True
                ' BringToFront keeps the proxy drawn over the chart control during the drag.
                pbVMarker.BringToFront()

            ElseIf uHotSpot.Type = CType(9, Gigasoft.ProEssentials.Enums.HotSpotType) Then
                ' The horizontal marker is always number 3 whatever Data1 holds; Data1 only
                ' selects its colour. Unlike the vertical branch, its plot corners come from the
                ' manual limits even while zoomed.
                gintMarkerDragged = 3
                Pesgo1.Cursor = Cursors.SizeNS
                lblPrompt.Text = "dragging zero level marker..."
                pbHMarker.BackColor = Pesgo1.PeAnnotation.Line.YAxisColor(uHotSpot.Data1)
                dblX = Pesgo1.PeGrid.Configure.ManualMinX
                dblY = Pesgo1.PeGrid.Configure.ManualMinY
                Pesgo1.PeFunction.ConvPixelToGraph(intTemp, intLeftP, intBottomP, dblX, dblY, False, False, True)
                dblX = Pesgo1.PeGrid.Configure.ManualMaxX
                dblY = Pesgo1.PeGrid.Configure.ManualMaxY
                Pesgo1.PeFunction.ConvPixelToGraph(intTemp, intRightP, intTopP, dblX, dblY, False, False, True)
                ' Left and Width span the plot from the minimum-corner column to the
                ' maximum-corner column, while Top follows the mouse Y.
                pbHMarker.Left = intLeftP + Pesgo1.Left
                pbHMarker.Width = intRightP - intLeftP
                pbHMarker.Top = CInt(Y + Pesgo1.Top)
                pbHMarker.Visible = True
                pbHMarker.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns a 2D scientific graph to a fixed baseline: thin-line plotting, AutoScaleData off, no
    ''' manual axis limits, gaps at missing values, hidden top and right axes, a bottom legend,
    ''' fixed margins, the module's subset palette, hidden annotation lines and the custom menu
    ''' entries. Reset runs first so that settings from an earlier graph do not carry over; any
    ''' setting made before it would be wiped. Axis limits are left to the control until an
    ''' Autoscale routine switches the axes to manual MinMax.
    ''' </summary>
    Public Sub SetGraphDefaults(ByRef Pesgo1 As MyControls.MyPesgo)
        ' Static, so its value persists across calls; it gates the palette and point-type setup.
        Static blnDefaultsSet As Boolean
        Pesgo1.PeFunction.Reset()
        ' A point whose Y or X equals cMissingValue is treated as null. NullDataGaps, set below,
        ' leaves a break in the line there instead of joining across it.
        Pesgo1.PeData.NullDataValue = cMissingValue
        Pesgo1.PeData.NullDataValueX = cMissingValue
        Pesgo1.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
        Pesgo1.PePlot.ComparisonSubsets = 0
        Pesgo1.PeConfigure.PrepareImages = True
        Pesgo1.PeConfigure.CacheBmp = True
        Pesgo1.PeGrid.LineControl = Gigasoft.ProEssentials.Enums.GridLineControl.None
        ' Zooming is allowed in both directions; the zoomed autoscale routines in this module
        ' round whatever zoom window results.
        Pesgo1.PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
        Pesgo1.PeUserInterface.Allow.ZoomStyle = CType(1, Gigasoft.ProEssentials.Enums.ZoomStyle)
        Pesgo1.PeData.AutoScaleData = False
        Pesgo1.PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
        Pesgo1.PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
        ' MinMax is not set here, so each axis range stays under the control's own scaling until
        ' an Autoscale routine sets manual limits and manual tick spacing.
        Pesgo1.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
        Pesgo1.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
        Pesgo1.PeGrid.Configure.ManualXAxisTicknLine = False
        Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = False
        Pesgo1.PeGrid.Option.ShowTickMarkX = CType(2, Gigasoft.ProEssentials.Enums.ShowTickMarks)
        Pesgo1.PeGrid.Option.ShowTickMarkY = CType(2, Gigasoft.ProEssentials.Enums.ShowTickMarks)
        Pesgo1.PeGrid.Option.ShowTickMarkTX = CType(2, Gigasoft.ProEssentials.Enums.ShowTickMarks)
        Pesgo1.PeGrid.Option.ShowTickMarkRY = CType(2, Gigasoft.ProEssentials.Enums.ShowTickMarks)
        ' Each axis is capped at MaxTicks grid lines, the same figure the step search uses for Y.
        Pesgo1.PeGrid.Configure.XAxisLineLimit() = MaxTicks
        Pesgo1.PeGrid.Configure.YAxisLineLimit = MaxTicks
        Pesgo1.PeGrid.Configure.RYAxisLineLimit = MaxTicks
        Pesgo1.PeGrid.Configure.TXAxisLineLimit() = MaxTicks
        Pesgo1.PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
        Pesgo1.PeFont.MainTitle.Font = "Arial"
        Pesgo1.PeFont.SubTitle.Font = "Arial"
        Pesgo1.PeLegend.Location = Gigasoft.ProEssentials.Enums.LegendLocation.Bottom
        Pesgo1.PeLegend.Show = True
        Pesgo1.PeUserInterface.Menu.LegendLocation = Gigasoft.ProEssentials.Enums.MenuControl.Show
        Pesgo1.PeLegend.Style = CType(1, Gigasoft.ProEssentials.Enums.LegendStyle)
        Pesgo1.PeLegend.SimplePoint = True
        Pesgo1.PeLegend.SimpleLine = True
        Pesgo1.PeConfigure.BorderTypes = Gigasoft.ProEssentials.Enums.TABorder.SingleLine
        Pesgo1.PeGrid.Option.ShowXAxis = Gigasoft.ProEssentials.Enums.ShowAxis.All
        Pesgo1.PeGrid.Option.ShowYAxis = Gigasoft.ProEssentials.Enums.ShowAxis.All
        ' The top X and right Y axes are forced on but given ShowAxis None. The Autoscale routines
        ' still copy limits and spacing onto them so they line up with X and Y.
        Pesgo1.PeGrid.Option.ForceRightYAxis = True
        Pesgo1.PeGrid.Option.ForceTopXAxis = True
        Pesgo1.PeGrid.Option.ShowTXAxis = Gigasoft.ProEssentials.Enums.ShowAxis.None
        Pesgo1.PeGrid.Option.ShowRYAxis = Gigasoft.ProEssentials.Enums.ShowAxis.None
        Pesgo1.PeString.MainTitle = ""
        Pesgo1.PeString.SubTitle = ""
        Pesgo1.PeConfigure.ImageAdjustBottom = 60
        Pesgo1.PeConfigure.ImageAdjustTop = 120
        Pesgo1.PeConfigure.ImageAdjustLeft = 70
        ' The right margin copies the left one, 70, so the plot stays centred horizontally.
        Pesgo1.PeConfigure.ImageAdjustRight = Pesgo1.PeConfigure.ImageAdjustLeft
        Pesgo1.PeFont.SizeTitleCntl = 0.8F
        Pesgo1.PeGrid.Option.AxisNumberSpacing = 1.25
        Pesgo1.PePlot.Option.NullDataGaps = True
        Pesgo1.PeUserInterface.Dialog.MaxDataPrecision = 7
        Pesgo1.PePlot.PointSize = CType(1, Gigasoft.ProEssentials.Enums.PointSize)
        Pesgo1.PeUserInterface.HotSpot.Size = CType(0, Gigasoft.ProEssentials.Enums.HotSpotSize)
        ' No automatic padding is added, so the limits the Autoscale routines compute are the
        ' limits drawn.
        Pesgo1.PeGrid.Configure.AutoMinMaxPadding = 0
        Pesgo1.PeUserInterface.Dialog.Color = True
        Pesgo1.PeUserInterface.Dialog.Font = True
        Pesgo1.PeAnnotation.InFront = True
        ' The palettes must be filled before the loop below reads DefaultScrColors. Until
        ' InitColors has run, that array is Nothing and the loop could not index it.
        If Not blnDefaultsSet Then
            InitColors()
            InitPointTypes()
        End If
        Dim lngLoop As Integer
        ' FromOle turns each QBColor value into a Color; 0 To 13 covers all 14 entries.
        For lngLoop = 0 To 13
            Pesgo1.PeColor.SubsetColors(lngLoop) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors(lngLoop))
        Next
        Pesgo1.PeAnnotation.Line.XAxis(-1) = 0
        Pesgo1.PeAnnotation.Line.YAxis(-1) = 0
        ' Annotation lines start hidden; the marker-drag handlers later read and write their
        ' positions and colours.
        Pesgo1.PeAnnotation.Line.XAxisShow = False
        Pesgo1.PeAnnotation.Line.YAxisShow = False
        Pesgo1.PePlot.Methods(-1) = Gigasoft.ProEssentials.Enums.SGraphPlottingMethods.Line
        Pesgo1.PePlot.SubsetLineTypes(-1) = Gigasoft.ProEssentials.Enums.LineType.ThinSolid
        Pesgo1.PeUserInterface.HotSpot.AxisLabel = True
        Pesgo1.PeUserInterface.HotSpot.Title = True
        Pesgo1.PeUserInterface.HotSpot.Axis = True
        Pesgo1.PePlot.Option.AllowDataLabels = Gigasoft.ProEssentials.Enums.AllowDataLabels.None
        ' RoundOnZoom starts True to match the "Round Axis Scales After Zoom" entry starting
        ' Checked. Likewise, NoCursor matches the coordinates entry starting Unchecked.
        ' ProcessCustomMenu flips each setting together with its check mark.
        Pesgo1.RoundOnZoom = True
        Pesgo1.PeUserInterface.Cursor.PromptLocation = CType(1, Gigasoft.ProEssentials.Enums.CursorPromptLocation)
        Pesgo1.PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
        Pesgo1.PeUserInterface.Cursor.Mode = Gigasoft.ProEssentials.Enums.CursorMode.NoCursor
        ' These indices are the e.MenuIndex values ProcessCustomMenu handles: 0 toggles
        ' coordinates, 1 toggles rounding and 3 prints. Entry 2, whose text is "|", has no case
        ' there.
        Pesgo1.PeUserInterface.Menu.CustomMenuText(0) = "Display Mouse Coordinates"
        Pesgo1.PeUserInterface.Menu.CustomMenuState(0, 0) = Gigasoft.ProEssentials.Enums.CustomMenuState.Unchecked
        Pesgo1.PeUserInterface.Menu.CustomMenuLocation(0) = CType(1, Gigasoft.ProEssentials.Enums.CustomMenuLocation)
        Pesgo1.PeUserInterface.Menu.CustomMenuText(1) = "Round Axis Scales After Zoom"
        Pesgo1.PeUserInterface.Menu.CustomMenuState(1, 0) = Gigasoft.ProEssentials.Enums.CustomMenuState.Checked
        Pesgo1.PeUserInterface.Menu.CustomMenuLocation(1) = CType(1, Gigasoft.ProEssentials.Enums.CustomMenuLocation)
        Pesgo1.PeUserInterface.Menu.CustomMenuText(2) = "|"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(3) = "Print Graph to Default Printer"
        Pesgo1.PeUserInterface.Menu.CustomMenuLocation(2) = CType(3, Gigasoft.ProEssentials.Enums.CustomMenuLocation)
        Pesgo1.PeUserInterface.Menu.CustomMenuLocation(3) = CType(3, Gigasoft.ProEssentials.Enums.CustomMenuLocation)
    End Sub
    ''' <summary>
    ''' Baseline for a 3D control, following the 2D overload with fewer settings. It runs Reset
    ''' first, then sets the missing-value marker for both X and Y, turns off automatic data scaling
    ''' and manual scale control, and applies a drop-shadow border and symmetric margins. It loads
    ''' no palette; InitWaterfallGradient is the palette routine for this control type.
    ''' </summary>
    Public Sub SetGraphDefaults(ByRef Pe3do1 As Gigasoft.ProEssentials.Pe3do)
        Pe3do1.PeFunction.Reset()
        Pe3do1.PeData.NullDataValue = cMissingValue
        ' X copies the Y null value, so both equal cMissingValue.
        Pe3do1.PeData.NullDataValueX = Pe3do1.PeData.NullDataValue
        Pe3do1.PePlot.Method = CType(0, Gigasoft.ProEssentials.Enums.ThreeDGraphPlottingMethod)
        Pe3do1.PePlot.ComparisonSubsets = 0
        Pe3do1.PeConfigure.PrepareImages = True
        Pe3do1.PeConfigure.CacheBmp = True
        Pe3do1.PeGrid.LineControl = Gigasoft.ProEssentials.Enums.GridLineControl.None
        Pe3do1.PeData.AutoScaleData = False
        Pe3do1.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
        Pe3do1.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
        Pe3do1.PeGrid.Configure.ManualXAxisTicknLine = False
        Pe3do1.PeGrid.Configure.ManualYAxisTicknLine = False
        Pe3do1.PeFont.MainTitle.Font = "Arial"
        Pe3do1.PeFont.SubTitle.Font = "Arial"
        Pe3do1.PeLegend.Location = Gigasoft.ProEssentials.Enums.LegendLocation.Bottom
        Pe3do1.PeLegend.Show = True
        Pe3do1.PeUserInterface.Menu.LegendLocation = Gigasoft.ProEssentials.Enums.MenuControl.Show
        Pe3do1.PeLegend.Style = CType(1, Gigasoft.ProEssentials.Enums.SimpleLegendStyle)
        Pe3do1.PeLegend.SimplePoint = True
        Pe3do1.PeConfigure.BorderTypes = Gigasoft.ProEssentials.Enums.TABorder.DropShadow
        Pe3do1.PeString.MainTitle = ""
        Pe3do1.PeString.SubTitle = ""
        Pe3do1.PeConfigure.ImageAdjustBottom = 50
        ' Top copies bottom (50) and right copies left (70), giving equal margins on opposite
        ' sides.
        Pe3do1.PeConfigure.ImageAdjustTop = Pe3do1.PeConfigure.ImageAdjustBottom()
        Pe3do1.PeConfigure.ImageAdjustLeft = 70
        Pe3do1.PeConfigure.ImageAdjustRight = Pe3do1.PeConfigure.ImageAdjustLeft()
        Pe3do1.PeFont.SizeTitleCntl = 0.8F
        Pe3do1.PeUserInterface.Dialog.MaxDataPrecision = 7
        Pe3do1.PePlot.PointSize = CType(1, Gigasoft.ProEssentials.Enums.PointSize)
        Pe3do1.PeUserInterface.HotSpot.Size = CType(0, Gigasoft.ProEssentials.Enums.HotSpotSize)
        Pe3do1.PeGrid.Configure.AutoMinMaxPadding = 0
        Pe3do1.PeAnnotation.Line.XAxis(-1) = 0
        Pe3do1.PeAnnotation.Line.YAxis(-1) = 0
        Pe3do1.PeAnnotation.Line.XAxisShow = False
        Pe3do1.PeAnnotation.Line.YAxisShow = False
        Pe3do1.PePlot.Methods(-1) = CType(0, Gigasoft.ProEssentials.Enums.ThreeDGraphPlottingMethods)
        Pe3do1.PePlot.SubsetLineTypes(-1) = Gigasoft.ProEssentials.Enums.LineType.ThinSolid
    End Sub
    ''' <summary>
    ''' Runs on each mouse move during a drag. It converts the last mouse pixel to graph values for
    ''' the prompt. For markers 1 and 2 it then moves the vertical proxy within limits and writes
    ''' the new X into the annotation. For marker 3 it writes the mouse Y into the horizontal
    ''' annotation and moves the horizontal proxy without limits. The annotation value is updated on
    ''' every move, not only at mouse-up.
    ''' </summary>
    Public Sub MarkerMouseMove(ByRef X As Single, ByRef Y As Single, ByRef pbVMarker As PictureBox, ByRef pbHMarker As PictureBox, ByRef Pesgo1 As MyControls.MyPesgo, ByRef lblPrompt As Label)
        Dim intX, intY, intLeft, intRight, intTop, intBottom As Integer
        Dim dblX As Double
        Dim dblY As Double
        Dim srLastMouse As Point
        Dim lngTemp As Integer
        ' Ordinary mouse moves with no drag in progress return here.
        If gintMarkerDragged = 0 Then Exit Sub
        srLastMouse = Pesgo1.PeUserInterface.Cursor.LastMouseMove
        intX = srLastMouse.X
        intY = srLastMouse.Y
        ' With the last argument False, the pixel intX, intY is converted to graph values in dblX
        ' and dblY.
        Pesgo1.PeFunction.ConvPixelToGraph(lngTemp, intX, intY, dblX, dblY, False, False, False)
        If gintMarkerDragged < 3 Then
            ' Four decimals are shown, so an X of 12.34567 displays as 12.3457.
            lblPrompt.Text = "dragging marker, X = " & Format(dblX, "0.0000")
            If Pesgo1.PeGrid.Zoom.Mode Then
                dblX = Pesgo1.PeGrid.Zoom.MinX
                dblY = Pesgo1.PeGrid.Zoom.MinY
            Else
                dblX = Pesgo1.PeGrid.Configure.ManualMinX
                dblY = Pesgo1.PeGrid.Configure.ManualMinY
            End If

            ' Despite the names, intTop here holds the row of the minimum corner, and intBottom,
            ' set below from the maximum corner, becomes the proxy's Top as in MarkerMouseDown.
            ' Only the columns intLeft and intRight act as limits.
            Pesgo1.PeFunction.ConvPixelToGraph(lngTemp, intLeft, intTop, dblX, dblY, False, False, True)
            If Pesgo1.PeGrid.Zoom.Mode Then
                dblX = Pesgo1.PeGrid.Zoom.MaxX
                dblY = Pesgo1.PeGrid.Zoom.MaxY
            Else
                dblX = Pesgo1.PeGrid.Configure.ManualMaxX
                dblY = Pesgo1.PeGrid.Configure.ManualMaxY
            End If

            Pesgo1.PeFunction.ConvPixelToGraph(lngTemp, intRight, intBottom, dblX, dblY, False, False, True)
            ' This is the same top row MarkerMouseDown used, so the proxy does not shift
            ' vertically during the drag.
            pbVMarker.Top = intBottom + Pesgo1.Top
            ' The allowed range sits one pixel inside each plot edge: a plot spanning columns 70
            ' to 570 allows 71 to 569.
            intLeft = intLeft + 1
            intRight = intRight - 1
            ' Marker 1 may not pass marker 2: its right limit becomes one pixel left of the column
            ' of the current XAxis(1) value.
            If gintMarkerDragged = 1 Then 'and there is a marker to the right
                dblX = Pesgo1.PeAnnotation.Line.XAxis(1)
                Pesgo1.PeFunction.ConvPixelToGraph(lngTemp, intRight, intBottom, dblX, dblY, False, False, True)
                intRight = intRight - 1
            End If
            ' Marker 2's left limit becomes one pixel right of the column for
            ' gdcCurrentDCDT.GsSMin * gdcCurrentDCDT.SRatio.
            If gintMarkerDragged = 2 Then 'if its a mouse marker and the pip marker is dialed in
                dblX = Pesgo1.PeAnnotation.Line.XAxis(0)
                dblX = gdcCurrentDCDT.GsSMin * gdcCurrentDCDT.SRatio
                Pesgo1.PeFunction.ConvPixelToGraph(lngTemp, intLeft, intTop, dblX, dblY, False, False, True)
                intLeft = intLeft + 1
            End If
            ' An out-of-range position beeps and snaps to the limit: with intLeft at 71, a mouse
            ' at column 60 becomes 71.
            If intX < intLeft Then
                Beep()
                intX = intLeft
            End If
            If intX > intRight Then
                Beep()
                intX = intRight
            End If
            pbVMarker.Left = CInt(intX + Pesgo1.Left)
            ' Converting the clamped column back to graph units keeps the stored value on the same
            ' pixel as the proxy.
            Pesgo1.PeFunction.ConvPixelToGraph(lngTemp, intX, intY, dblX, dblY, False, False, False)
            ' Subtracting 1 turns marker 1 or 2 back into annotation index 0 or 1.
            Pesgo1.PeAnnotation.Line.XAxis(gintMarkerDragged - 1) = dblX
        Else
            lblPrompt.Text = "dragging marker, Y = " & Format(dblY, "")
            ' The horizontal marker writes the raw mouse Y into annotation 0 with no clamping.
            Pesgo1.PeAnnotation.Line.YAxis(0) = dblY
            If Pesgo1.PeGrid.Zoom.Mode Then
                dblX = Pesgo1.PeGrid.Zoom.MinX
                dblY = Pesgo1.PeGrid.Zoom.MinY
            Else
                dblX = Pesgo1.PeGrid.Configure.ManualMinX
                dblY = Pesgo1.PeGrid.Configure.ManualMinY
            End If
            Pesgo1.PeFunction.ConvPixelToGraph(lngTemp, intLeft, intTop, dblX, dblY, False, False, True)
            If Pesgo1.PeGrid.Zoom.Mode Then
                dblX = Pesgo1.PeGrid.Zoom.MaxX
                dblY = Pesgo1.PeGrid.Zoom.MaxY
            Else
                dblX = Pesgo1.PeGrid.Configure.ManualMaxX
                dblY = Pesgo1.PeGrid.Configure.ManualMaxY
            End If
            Pesgo1.PeFunction.ConvPixelToGraph(lngTemp, intRight, intBottom, dblX, dblY, False, False, True)
            ' The horizontal proxy keeps the width set at mouse-down; only its left edge and its
            ' Top, taken from the Y argument, are updated.
            pbHMarker.Left = CInt(intLeft + Pesgo1.Left)
            pbHMarker.Top = CInt(Y + Pesgo1.Top)
        End If
    End Sub
    ''' <summary>
    ''' Shared first half of the mouse-up handlers. It restores the default cursor and takes the
    ''' last mouse pixel into PX and PY. It then clamps PX, with a beep, to one pixel inside the
    ''' plot's left and right edges, and converts the clamped pixel to graph values returned through
    ''' fX and fY. Only the plot edges limit PX here, and PY is not clamped.
    ''' </summary>
    Private Sub MarkerMouseUpPart1(ByRef X As Single, ByRef Y As Single, ByRef fX As Double, ByRef fY As Double, ByRef PX As Integer, ByRef PY As Integer, ByRef Pesgo1 As MyControls.MyPesgo)
        Dim intTemp As Integer
        Dim srLastMouse As Point
        Dim intLeftP As Integer
        Dim intRightP As Integer
        Dim intBottomP As Integer
        Dim intTopP As Integer
        ' When no drag is in progress, fX, fY, PX and PY are returned untouched.
        If gintMarkerDragged = 0 Then Exit Sub
        Pesgo1.Cursor = Cursors.Default
        srLastMouse = Pesgo1.PeUserInterface.Cursor.LastMouseMove
        PX = srLastMouse.X
        PY = srLastMouse.Y
        Pesgo1.PeFunction.ConvPixelToGraph(intTemp, PX, PY, fX, fY, False, False, False)
        ' fX and fY carry the plot corners into the reverse conversions before being set to the
        ' final result at the end.
        If Pesgo1.PeGrid.Zoom.Mode Then
            fX = Pesgo1.PeGrid.Zoom.MinX
            fY = Pesgo1.PeGrid.Zoom.MinY
        Else
            fX = Pesgo1.PeGrid.Configure.ManualMinX
            fY = Pesgo1.PeGrid.Configure.ManualMinY
        End If
        Pesgo1.PeFunction.ConvPixelToGraph(intTemp, intLeftP, intTopP, fX, fY, False, False, True)
        If Pesgo1.PeGrid.Zoom.Mode Then
            fX = Pesgo1.PeGrid.Zoom.MaxX
            fY = Pesgo1.PeGrid.Zoom.MaxY
        Else
            fX = Pesgo1.PeGrid.Configure.ManualMaxX
            fY = Pesgo1.PeGrid.Configure.ManualMaxY
        End If
        Pesgo1.PeFunction.ConvPixelToGraph(intTemp, intRightP, intBottomP, fX, fY, False, False, True)
        ' This is the same one-pixel inset as in MarkerMouseMove, e.g. columns 71 to 569 for a
        ' plot from 70 to 570.
        intLeftP = intLeftP + 1
        intRightP = intRightP - 1
        If PX < intLeftP Then
            Beep()
            PX = intLeftP
        End If
        If PX > intRightP Then
            Beep()
            PX = intRightP
        End If
        ' This final conversion sets the fX and fY that the caller stores in the annotation.
        Pesgo1.PeFunction.ConvPixelToGraph(intTemp, PX, PY, fX, fY, False, False, False)
    End Sub
    ''' <summary>
    ''' Rounds the manual X limits out to a stepped grid, chooses major and minor spacing, copies
    ''' the result to the top X axis and sets the label notation. ManualMinX and ManualMaxX must
    ''' hold the data range on entry. Steps follow a 1, 2, 5, 10 pattern times a power of ten.
    ''' Example: limits 0 and 347 start at step 10, move to 20 and then 50, and give 7 intervals,
    ''' minor ticks of 10 and limits 0 and 350, which become 0 and 350.00035 after the outward
    ''' nudge.
    ''' </summary>
    Public Sub AutoscaleXAxis(ByRef Pesgo1 As MyControls.MyPesgo)
        Dim dblDifference As Double
        Dim dblDecade As Double
        Dim dblInterval As Double
        Dim dblOldMax As Double
        Dim dblMin, dblMinDeltaL10 As Double
        Dim intLinesThatFit As Integer
        Dim dblMult As Double
        Dim intMultiplier As Integer
        ' MinMax makes the control use the manual limits set below; the top X axis it mirrors gets
        ' the same setting.
        Pesgo1.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
        Pesgo1.PeGrid.Configure.ManualScaleControlTX = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
        Pesgo1.PeGrid.Configure.ManualXAxisTicknLine = True
        Pesgo1.PeGrid.Configure.ManualTXAxisTicknLine = True
        dblOldMax = Pesgo1.PeGrid.Configure.ManualMaxX
        dblMin = Pesgo1.PeGrid.Configure.ManualMinX
        ' The starting step depends on the larger magnitude of the two limits, not on the span.
        dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Configure.ManualMaxX)
        If Math.Abs(Pesgo1.PeGrid.Configure.ManualMinX) > dblMinDeltaL10 Then dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Configure.ManualMinX)
        If Pesgo1.PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            dblInterval = CShort(Pesgo1.PeGrid.Configure.ManualMinX + 0.499999)
        Else
            ' The start is one power of ten below that magnitude: for 347, log10 is 2.54, Int
            ' gives 2, so the step starts at 10^1 = 10.
            dblDecade = 10 ^ (Int(Math.Log(dblMinDeltaL10) / Math.Log(10)) - 1)
            intMultiplier = 2 : dblMult = 2
            dblDifference = Pesgo1.PeGrid.Configure.ManualMaxX - Pesgo1.PeGrid.Configure.ManualMinX
            ' Each pass counts intervals as the ceiling of span/step (−Int(−x) rounds up). While
            ' the count exceeds 16, the step is multiplied alternately by 2 and 2.5, so 10 becomes
            ' 20, 50, 100, 200 and so on. intMultiplier, the number of minor ticks per major, is 5
            ' once the step lands on a 5 and 2 otherwise.
            Do
                intLinesThatFit = -Int(-dblDifference / dblDecade)
                If intLinesThatFit <= 16 Then
                    Exit Do
                Else
                    dblDecade = dblDecade * dblMult
                    If dblMult = 2 Then
                        intMultiplier = 2
                        dblMult = 2.5
                    Else
                        intMultiplier = 5
                        dblMult = 2
                    End If
                End If
            Loop
        End If
        Pesgo1.PeGrid.Configure.ManualXAxisLine = dblDecade
        ' With more than 8 intervals, a fivefold minor split falls back to twofold; the empty If
        ' branch keeps the split for 8 or fewer.
        If intLinesThatFit <= 8 Then
        Else
            If intMultiplier = 5 Then intMultiplier = 2
        End If
        ' The log branch sets no step (intMultiplier stays 0), so a log axis keeps its limits.
        If intMultiplier <> 0 Then
            ' Minor spacing is the major step divided by intMultiplier, e.g. 50 / 5 = 10.
            Pesgo1.PeGrid.Configure.ManualXAxisTick = Pesgo1.PeGrid.Configure.ManualXAxisLine / intMultiplier
            ' Fix + 1 always raises the maximum, even when it already sits on a step: with step
            ' 50, 347 gives 350 and 350 gives 400.
            Pesgo1.PeGrid.Configure.ManualMaxX = (Fix(Pesgo1.PeGrid.Configure.ManualMaxX / dblDecade) + 1) * dblDecade
            ' Int floors toward negative infinity, so with step 5, −12 gives −15 and 12 gives 10.
            Pesgo1.PeGrid.Configure.ManualMinX = Int(Pesgo1.PeGrid.Configure.ManualMinX / dblDecade) * dblDecade
        End If
        ' This is the headroom above the old maximum as a share of the new span. For 347 rounded
        ' to 350 over 0..350 it is about 0.0086, below ExtraRange, but with only 7 intervals no
        ' step is added.
        If ((Pesgo1.PeGrid.Configure.ManualMaxX - dblOldMax) / (Pesgo1.PeGrid.Configure.ManualMaxX - Pesgo1.PeGrid.Configure.ManualMinX)) < ExtraRange Then
            If intLinesThatFit > 7 Then
                Pesgo1.PeGrid.Configure.ManualMaxX = Pesgo1.PeGrid.Configure.ManualMaxX + dblDecade
            End If
        End If
        ' The same test below the old minimum; a step is added only when there are more than 7
        ' intervals, so short axes do not grow.
        If ((dblMin - Pesgo1.PeGrid.Configure.ManualMinX) / (Pesgo1.PeGrid.Configure.ManualMaxX - Pesgo1.PeGrid.Configure.ManualMinX)) < ExtraRange Then
            If intLinesThatFit > 7 Then
                Pesgo1.PeGrid.Configure.ManualMinX = Pesgo1.PeGrid.Configure.ManualMinX - dblDecade
            End If
        End If
        ' Each limit moves outward by one part in a million: 350 becomes 350.00035, −15 becomes
        ' −15.000015, and 0 stays 0.
        If Pesgo1.PeGrid.Configure.ManualMinX >= 0 Then
            Pesgo1.PeGrid.Configure.ManualMinX = 0.999999 * Pesgo1.PeGrid.Configure.ManualMinX
        Else
            Pesgo1.PeGrid.Configure.ManualMinX = 1.000001 * Pesgo1.PeGrid.Configure.ManualMinX
        End If
        If Pesgo1.PeGrid.Configure.ManualMaxX >= 0 Then
            Pesgo1.PeGrid.Configure.ManualMaxX = 1.000001 * Pesgo1.PeGrid.Configure.ManualMaxX
        Else
            Pesgo1.PeGrid.Configure.ManualMaxX = 0.999999 * Pesgo1.PeGrid.Configure.ManualMaxX
        End If
        ' The top X axis gets identical limits and spacing, so its ticks line up with the bottom
        ' axis.
        Pesgo1.PeGrid.Configure.ManualMaxTX = Pesgo1.PeGrid.Configure.ManualMaxX
        Pesgo1.PeGrid.Configure.ManualMinTX = Pesgo1.PeGrid.Configure.ManualMinX
        Pesgo1.PeGrid.Configure.ManualTXAxisTick = Pesgo1.PeGrid.Configure.ManualXAxisTick
        Pesgo1.PeGrid.Configure.ManualTXAxisLine = Pesgo1.PeGrid.Configure.ManualXAxisLine
        ' FormatXTics reads the final limits, so it has to run after them.
        FormatXTics(Pesgo1)
    End Sub
    ''' <summary>
    ''' Runs X, then Y. Each routine reads only its own manual limits, so the order does not change
    ''' the result.
    ''' </summary>
    Public Sub AutoscaleAxes(ByRef Pesgo1 As MyControls.MyPesgo)
        AutoscaleXAxis(Pesgo1)
        AutoscaleYAxis(Pesgo1)
    End Sub
    ''' <summary>
    ''' Rounds the current zoom window on both axes, has the control rebuild its image with the new
    ''' settings, and only then sets mblnAlreadyZoomed. As a result, both axis routines capture the
    ''' unzoomed settings on the first zoom, and neither does on later ones.
    ''' </summary>
    Public Sub AutoscaleZoomedAxes(ByRef Pesgo1 As MyControls.MyPesgo)
        AutoscaleZoomedXAxis(Pesgo1)
        AutoscaleZoomedYAxis(Pesgo1)
        Pesgo1.PeFunction.PartialReinitializeResetImage()
        mblnAlreadyZoomed = True
    End Sub
    ''' <summary>
    ''' Same rounding as AutoscaleXAxis, applied to Y and mirrored onto the right Y axis, but the
    ''' interval cap is MaxTicks (12). Example: limits −0.8 and 2.3 go from step 0.1 (31 intervals)
    ''' to 0.2 (16) to 0.5 (7), with minor ticks of 0.1. The limits round to −1 and 2.5, each with
    ''' more than 3% headroom, and the nudge gives −1.000001 and 2.5000025.
    ''' </summary>
    Public Sub AutoscaleYAxis(ByRef Pesgo1 As MyControls.MyPesgo)
        Dim dblDifference As Double
        Dim dblDecade As Double
        Dim dblInterval As Double
        Dim dblOldMax As Double
        Dim dblMin, dblMinDeltaL10 As Double
        Dim intLinesThatFit As Integer
        Dim dblMult As Double
        Dim intMultiplier As Integer
        Pesgo1.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
        Pesgo1.PeGrid.Configure.ManualScaleControlRY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
        Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = True
        Pesgo1.PeGrid.Configure.ManualRYAxisTicknLine = True
        dblOldMax = Pesgo1.PeGrid.Configure.ManualMaxY
        dblMin = Pesgo1.PeGrid.Configure.ManualMinY
        dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Configure.ManualMaxY)
        If Math.Abs(Pesgo1.PeGrid.Configure.ManualMinY) > dblMinDeltaL10 Then dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Configure.ManualMinY)
        If Pesgo1.PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            dblInterval = CShort(Pesgo1.PeGrid.Configure.ManualMinY + 0.499999)
        Else
            ' For the example, 2.3 has log10 0.36 and Int gives 0, so the step starts at 10^−1 =
            ' 0.1.
            dblDecade = 10 ^ (Int(Math.Log(dblMinDeltaL10) / Math.Log(10)) - 1)
            intMultiplier = 2 : dblMult = 2
            dblDifference = Pesgo1.PeGrid.Configure.ManualMaxY - Pesgo1.PeGrid.Configure.ManualMinY
            Do
                intLinesThatFit = -Int(-dblDifference / dblDecade)
                If intLinesThatFit <= MaxTicks Then
                    Exit Do
                Else
                    dblDecade = dblDecade * dblMult
                    If dblMult = 2 Then
                        intMultiplier = 2
                        dblMult = 2.5
                    Else
                        intMultiplier = 5
                        dblMult = 2
                    End If
                End If
            Loop
        End If
        Pesgo1.PeGrid.Configure.ManualYAxisLine = dblDecade
        ' The same fallback as on X: with more than 8 (MaxTicks − 4) intervals, a fivefold split
        ' becomes twofold.
        If intLinesThatFit > (MaxTicks - 4) Then
            If intMultiplier = 5 Then intMultiplier = 2
        Else
        End If
        ' As on X, a log axis keeps its limits.
        If intMultiplier <> 0 Then
            ' Same Fix + 1 and floor rounding as on X: −0.8/0.5 = −1.6 floors to −2, giving −1,
            ' and 2.3/0.5 = 4.6 gives 5, so 2.5.
            Pesgo1.PeGrid.Configure.ManualYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisLine / intMultiplier
            Pesgo1.PeGrid.Configure.ManualMaxY = (Fix(Pesgo1.PeGrid.Configure.ManualMaxY / dblDecade) + 1) * dblDecade
            Pesgo1.PeGrid.Configure.ManualMinY = Int(Pesgo1.PeGrid.Configure.ManualMinY / dblDecade) * dblDecade
        End If
        ' A step is added only when the headroom is under 3% and there are more than 7 intervals;
        ' the −0.8 to 2.3 example has 7, so it never grows here.
        If ((Pesgo1.PeGrid.Configure.ManualMaxY - dblOldMax) / (Pesgo1.PeGrid.Configure.ManualMaxY - Pesgo1.PeGrid.Configure.ManualMinY)) < ExtraRange Then
            If intLinesThatFit > 7 Then
                Pesgo1.PeGrid.Configure.ManualMaxY = Pesgo1.PeGrid.Configure.ManualMaxY + dblDecade
            End If
        End If
        If ((dblMin - Pesgo1.PeGrid.Configure.ManualMinY) / (Pesgo1.PeGrid.Configure.ManualMaxY - Pesgo1.PeGrid.Configure.ManualMinY)) < ExtraRange Then
            If intLinesThatFit > 7 Then
                Pesgo1.PeGrid.Configure.ManualMinY = Pesgo1.PeGrid.Configure.ManualMinY - dblDecade
            End If
        End If
        ' end of preproc
        If Pesgo1.PeGrid.Configure.ManualMinY > 0 Then
            ' A limit of exactly 0 takes the Else branch here, which still leaves it at 0.
            Pesgo1.PeGrid.Configure.ManualMinY = 0.999999 * Pesgo1.PeGrid.Configure.ManualMinY
        Else
            Pesgo1.PeGrid.Configure.ManualMinY = 1.000001 * Pesgo1.PeGrid.Configure.ManualMinY
        End If
        If Pesgo1.PeGrid.Configure.ManualMaxY > 0 Then
            Pesgo1.PeGrid.Configure.ManualMaxY = 1.000001 * Pesgo1.PeGrid.Configure.ManualMaxY
        Else
            Pesgo1.PeGrid.Configure.ManualMaxY = 0.999999 * Pesgo1.PeGrid.Configure.ManualMaxY
        End If
        ' The right Y axis takes the Y limits and spacing unchanged.
        Pesgo1.PeGrid.Configure.ManualMaxRY = Pesgo1.PeGrid.Configure.ManualMaxY
        Pesgo1.PeGrid.Configure.ManualMinRY = Pesgo1.PeGrid.Configure.ManualMinY
        Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
        Pesgo1.PeGrid.Configure.ManualRYAxisLine = Pesgo1.PeGrid.Configure.ManualYAxisLine
        FormatYTics(Pesgo1)
    End Sub
    ''' <summary>
    ''' Rounds the current Y zoom window, capturing the unzoomed Y spacing and label settings on the
    ''' first zoom. With RoundOnZoom off, the window is kept and split into five major intervals of
    ''' two minor ticks each. With it on, the AutoscaleYAxis step search runs on the zoom limits,
    ''' which are then rounded outward with no headroom step and no nudge. Either way the right Y
    ''' axis follows, but only the rounding path reformats the labels.
    ''' </summary>
    Public Sub AutoscaleZoomedYAxis(ByRef Pesgo1 As MyControls.MyPesgo)
        Dim dblDifference As Double
        Dim dblDecade As Double
        Dim dblInterval As Double
        Dim dblMinDeltaL10 As Double
        Dim intLinesThatFit As Integer
        Dim dblMult As Double
        Dim intMultiplier As Integer
        ' This capture is skipped once AutoscaleZoomedAxes has set the flag, so the saved values
        ' stay the unzoomed ones.
        If Not mblnAlreadyZoomed Then
            mdblYMajorTick = Pesgo1.PeGrid.Configure.ManualYAxisLine
            mdblYMinorTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
            mblnYWasScientific = Pesgo1.YAxisScientific
            mintYDecimals = Pesgo1.YTicDecimals
            mstrYLabelFormat = Pesgo1.YLabelFormat
        End If
        If Not (Pesgo1.RoundOnZoom) Then
            ' A zoom of 1.3 to 3.8 gives major spacing 0.5 and minor spacing 0.25 on the unrounded
            ' limits.
            Pesgo1.PeGrid.Configure.ManualYAxisLine = (Pesgo1.PeGrid.Zoom.MaxY - Pesgo1.PeGrid.Zoom.MinY) / 5
            Pesgo1.PeGrid.Configure.ManualYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisLine / 2
            Pesgo1.PeGrid.Option.ShowTickMarkY = CType(0, Gigasoft.ProEssentials.Enums.ShowTickMarks)
            Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
            Pesgo1.PeGrid.Configure.ManualRYAxisLine = Pesgo1.PeGrid.Configure.ManualYAxisLine
            Pesgo1.PeGrid.Option.ShowTickMarkRY = Pesgo1.PeGrid.Option.ShowTickMarkY
        Else
            dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Zoom.MaxY)
            If Math.Abs(Pesgo1.PeGrid.Zoom.MinY) > dblMinDeltaL10 Then dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Zoom.MinY)
            If Pesgo1.PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
                dblInterval = CShort(Pesgo1.PeGrid.Zoom.MinY + 0.499999)
            Else
                ' Example: a zoom of 1.37 to 3.82 goes from step 0.1 (25 intervals) to 0.2 (13) to
                ' 0.5 (5). With 5 intervals the fivefold split stays, so the minor ticks are 0.1.
                dblDecade = 10 ^ (Int(Math.Log(dblMinDeltaL10) / Math.Log(10)) - 1)
                intMultiplier = 2 : dblMult = 2
                dblDifference = Pesgo1.PeGrid.Zoom.MaxY - Pesgo1.PeGrid.Zoom.MinY
                Do
                    intLinesThatFit = -Int(-dblDifference / dblDecade)
                    If intLinesThatFit <= MaxTicks Then
                        Exit Do
                    Else
                        dblDecade = dblDecade * dblMult
                        If dblMult = 2 Then
                            intMultiplier = 2
                            dblMult = 2.5
                        Else
                            intMultiplier = 5
                            dblMult = 2
                        End If
                    End If
                Loop

            End If
            Pesgo1.PeGrid.Configure.ManualYAxisLine = dblDecade
            If intLinesThatFit > (MaxTicks - 4) Then
                If intMultiplier = 5 Then intMultiplier = 2
            Else
            End If

            ' intMultiplier is 0 only on a log axis, where no minor spacing is computed and the
            ' tick-mark style differs from the linear case.
            If intMultiplier = 0 Then
                Pesgo1.PeGrid.Option.ShowTickMarkY = CType(2, Gigasoft.ProEssentials.Enums.ShowTickMarks)
            Else
                Pesgo1.PeGrid.Option.ShowTickMarkY = CType(0, Gigasoft.ProEssentials.Enums.ShowTickMarks)
                Pesgo1.PeGrid.Configure.ManualYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisLine / intMultiplier
            End If
            ' Unlike the unzoomed Fix + 1, this rounds up only when the value is not already on a
            ' step: 7.3 with step 0.5 becomes 7.5, and 7.5 stays 7.5. A log axis keeps its zoom.
            If intMultiplier <> 0 Then
                ' For the 1.37 to 3.82 example with step 0.5, the window becomes 1.0 to 4.0.
                Pesgo1.PeGrid.Zoom.MaxY = -Int(-Pesgo1.PeGrid.Zoom.MaxY / dblDecade) * dblDecade
                Pesgo1.PeGrid.Zoom.MinY = Int(Pesgo1.PeGrid.Zoom.MinY / dblDecade) * dblDecade
            End If
            ' The right Y zoom and spacing follow Y, so both sides agree.
            Pesgo1.PeGrid.Zoom.MaxRY = Pesgo1.PeGrid.Zoom.MaxY
            Pesgo1.PeGrid.Zoom.MinRY = Pesgo1.PeGrid.Zoom.MinY
            Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
            Pesgo1.PeGrid.Configure.ManualRYAxisLine = Pesgo1.PeGrid.Configure.ManualYAxisLine
            Pesgo1.PeGrid.Option.ShowTickMarkRY = Pesgo1.PeGrid.Option.ShowTickMarkY
            ' Labels are formatted from the zoom limits, not the manual ones.
            FormatYTicsZoomed(Pesgo1)
        End If
    End Sub
    ''' <summary>
    ''' Undoes the zoom-time tick and label changes. It writes back the X and Y spacing and label
    ''' settings captured on the first zoom, copies them to the top X and right Y axes, rebuilds the
    ''' image and clears mblnAlreadyZoomed so the next zoom captures afresh. Axis limits are not
    ''' touched. Called before any zoom, it writes the fields' initial values: 0 spacing, False, 0
    ''' decimals and Nothing formats.
    ''' </summary>
    Public Sub RestoreAfterZoom(ByRef Pesgo1 As MyControls.MyPesgo)
        Pesgo1.PeGrid.Configure.ManualXAxisLine = mdblXMajorTick
        Pesgo1.PeGrid.Configure.ManualXAxisTick = mdblXMinorTick
        Pesgo1.PeGrid.Configure.ManualYAxisLine = mdblYMajorTick
        Pesgo1.PeGrid.Configure.ManualYAxisTick = mdblYMinorTick
        Pesgo1.XAxisScientific = mblnXWasScientific
        Pesgo1.XTicDecimals = mintXDecimals
        Pesgo1.XLabelFormat = mstrXLabelFormat
        Pesgo1.YAxisScientific = mblnYWasScientific
        Pesgo1.YTicDecimals = mintYDecimals
        Pesgo1.YLabelFormat = mstrYLabelFormat
        Pesgo1.PeGrid.Configure.ManualTXAxisLine = Pesgo1.PeGrid.Configure.ManualXAxisLine
        Pesgo1.PeGrid.Configure.ManualTXAxisTick = Pesgo1.PeGrid.Configure.ManualXAxisTick
        Pesgo1.PeGrid.Configure.ManualRYAxisLine = Pesgo1.PeGrid.Configure.ManualYAxisLine
        Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
        Pesgo1.PeFunction.PartialReinitializeResetImage()
        mblnAlreadyZoomed = False
    End Sub
    ''' <summary>
    ''' X counterpart of AutoscaleZoomedYAxis, mirroring onto the top X axis instead of the right Y
    ''' axis. It differs only in a factor applied to the rounded lower limit.
    ''' </summary>
    Public Sub AutoscaleZoomedXAxis(ByRef Pesgo1 As MyControls.MyPesgo)
        Dim dblDifference As Double
        Dim dblDecade As Double
        Dim dblInterval As Double
        Dim dblMinDeltaL10 As Double
        Dim intLinesThatFit As Integer
        Dim dblMult As Double
        Dim intMultiplier As Integer
        If Not mblnAlreadyZoomed Then
            mdblXMajorTick = Pesgo1.PeGrid.Configure.ManualXAxisLine
            mdblXMinorTick = Pesgo1.PeGrid.Configure.ManualXAxisTick
            mblnXWasScientific = Pesgo1.XAxisScientific
            mintXDecimals = Pesgo1.XTicDecimals
            mstrXLabelFormat = Pesgo1.XLabelFormat
        End If
        If Not (Pesgo1.RoundOnZoom) Then
            Pesgo1.PeGrid.Configure.ManualXAxisLine = (Pesgo1.PeGrid.Zoom.MaxX - Pesgo1.PeGrid.Zoom.MinX) / 5
            Pesgo1.PeGrid.Configure.ManualXAxisTick = Pesgo1.PeGrid.Configure.ManualXAxisLine / 2
            Pesgo1.PeGrid.Option.ShowTickMarkX = CType(0, Gigasoft.ProEssentials.Enums.ShowTickMarks)
            Pesgo1.PeGrid.Configure.ManualTXAxisTick = Pesgo1.PeGrid.Configure.ManualXAxisTick
            Pesgo1.PeGrid.Configure.ManualTXAxisLine = Pesgo1.PeGrid.Configure.ManualXAxisLine
            Pesgo1.PeGrid.Option.ShowTickMarkTX = Pesgo1.PeGrid.Option.ShowTickMarkX
        Else
            dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Zoom.MaxX)
            If Math.Abs(Pesgo1.PeGrid.Zoom.MinX) > dblMinDeltaL10 Then dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Zoom.MinX)
            If Pesgo1.PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
                dblInterval = CShort(Pesgo1.PeGrid.Zoom.MinX + 0.499999)
            Else
                dblDecade = 10 ^ (Int(Math.Log(dblMinDeltaL10) / Math.Log(10)) - 1)
                intMultiplier = 2 : dblMult = 2
                dblDifference = Pesgo1.PeGrid.Zoom.MaxX - Pesgo1.PeGrid.Zoom.MinX
                Do
                    intLinesThatFit = -Int(-dblDifference / dblDecade)
                    If intLinesThatFit <= MaxTicks Then
                        Exit Do
                    Else
                        dblDecade = dblDecade * dblMult
                        If dblMult = 2 Then
                            intMultiplier = 2
                            dblMult = 2.5
                        Else
                            intMultiplier = 5
                            dblMult = 2
                        End If
                    End If
                Loop
            End If
            Pesgo1.PeGrid.Configure.ManualXAxisLine = dblDecade
            If intLinesThatFit > (MaxTicks - 4) Then
                If intMultiplier = 5 Then intMultiplier = 2
            Else
            End If
            If intMultiplier = 0 Then
                Pesgo1.PeGrid.Option.ShowTickMarkX = CType(2, Gigasoft.ProEssentials.Enums.ShowTickMarks)
            Else
                Pesgo1.PeGrid.Option.ShowTickMarkX = CType(0, Gigasoft.ProEssentials.Enums.ShowTickMarks)
                Pesgo1.PeGrid.Configure.ManualXAxisTick = Pesgo1.PeGrid.Configure.ManualXAxisLine / intMultiplier
            End If
            ' A log axis keeps its zoom.
            If intMultiplier <> 0 Then
                Pesgo1.PeGrid.Zoom.MaxX = -Int(-Pesgo1.PeGrid.Zoom.MaxX / dblDecade) * dblDecade
                ' The rounded minimum is scaled by 0.999999: 1.0 becomes 0.999999, a negative
                ' minimum such as −2 moves up slightly to −1.999998, and 0 stays 0.
                Pesgo1.PeGrid.Zoom.MinX = 0.999999 * Int(Pesgo1.PeGrid.Zoom.MinX / dblDecade) * dblDecade
            End If
            ' The top X zoom and spacing follow X.
            Pesgo1.PeGrid.Zoom.MaxTX = Pesgo1.PeGrid.Zoom.MaxX
            Pesgo1.PeGrid.Zoom.MinTX = Pesgo1.PeGrid.Zoom.MinX
            Pesgo1.PeGrid.Configure.ManualTXAxisTick = Pesgo1.PeGrid.Configure.ManualXAxisTick
            Pesgo1.PeGrid.Configure.ManualTXAxisLine = Pesgo1.PeGrid.Configure.ManualXAxisLine
            Pesgo1.PeGrid.Option.ShowTickMarkTX = Pesgo1.PeGrid.Option.ShowTickMarkX
            FormatXTicsZoomed(Pesgo1)
        End If
    End Sub
    ''' <summary>
    ''' Loads 224 subset colours on a 3D control in seven bands of 32, each a ramp within one colour
    ''' family. Indices 0–31 run green 31→248 with blue 95→250; 32–63 green 250→95; 64–95 red
    ''' 127→251; 96–127 equal red and green 251→127; 128–159 equal red and blue 127→251; 160–191
    ''' blue 250→95; 192–223 grey 63→218. RGB builds an OLE colour value and FromOle converts it.
    ''' </summary>
    Public Sub InitWaterfallGradient(ByRef pe3do1 As Gigasoft.ProEssentials.Pe3do)
        Dim intCount As Integer
        For intCount = 0 To 31
            pe3do1.PePlot.SubsetColors(intCount) = System.Drawing.ColorTranslator.FromOle(RGB(0, 31 + intCount * 7, 95 + intCount * 5))
        Next
        Dim lngCountPL As Integer
        For intCount = 0 To 31
            ' Counting down from 31 makes this band run from its brightest entry to its darkest.
            lngCountPL = 31 - intCount
            pe3do1.PePlot.SubsetColors(32 + intCount) = System.Drawing.ColorTranslator.FromOle(RGB(0, 95 + lngCountPL * 5, 0))
        Next
        For intCount = 0 To 31
            pe3do1.PePlot.SubsetColors(64 + intCount) = System.Drawing.ColorTranslator.FromOle(RGB(127 + intCount * 4, 0, 0))
        Next
        For intCount = 0 To 31
            lngCountPL = 31 - intCount
            pe3do1.PePlot.SubsetColors(96 + intCount) = System.Drawing.ColorTranslator.FromOle(RGB(127 + lngCountPL * 4, 127 + lngCountPL * 4, 0))
        Next
        For intCount = 0 To 31
            pe3do1.PePlot.SubsetColors(128 + intCount) = System.Drawing.ColorTranslator.FromOle(RGB(127 + intCount * 4, 0, 127 + intCount * 4))
        Next
        For intCount = 0 To 31
            lngCountPL = 31 - intCount
            pe3do1.PePlot.SubsetColors(160 + intCount) = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 95 + lngCountPL * 5))
        Next
        For intCount = 0 To 31
            pe3do1.PePlot.SubsetColors(192 + intCount) = System.Drawing.ColorTranslator.FromOle(RGB(63 + intCount * 5, 63 + intCount * 5, 63 + intCount * 5))
        Next
    End Sub
    ''' <summary>
    ''' Empties the graph: titles and axis labels are blanked, both axes are set to Empty, and Y and
    ''' X data are written as 0 at indices (0, −1). ReinitializeResetImage then applies the changes
    ''' before Refresh repaints.
    ''' </summary>
    Public Sub ClearGraph(ByRef Pesgo1 As MyControls.MyPesgo)
        With Pesgo1
            .PeString.MainTitle = ""
            .PeString.SubTitle = ""
            .PeGrid.Option.ShowYAxis = Gigasoft.ProEssentials.Enums.ShowAxis.Empty
            .PeGrid.Option.ShowXAxis = Gigasoft.ProEssentials.Enums.ShowAxis.Empty
            .PeData.Y(0, -1) = 0
            .PeData.X(0, -1) = 0
            .PeString.YAxisLabel = ""
            .PeString.XAxisLabel = ""
            .PeFunction.ReinitializeResetImage()
            .Refresh()
        End With
    End Sub
    ''' <summary>
    ''' Ends a drag on a graph with two vertical markers and one horizontal marker, using the
    ''' clamped graph point from MarkerMouseUpPart1. Markers 1 and 2 store fX in X annotation 0 or 1
    ''' and hide the vertical proxy; marker 3 stores fY in Y annotation 0 and hides the horizontal
    ''' proxy. fX and fY also return that point to the caller.
    ''' </summary>
    Public Sub MarkerMouseUp2V1H(ByRef X As Single, ByRef Y As Single, ByRef fX As Double, ByRef fY As Double, ByRef pbVMarker As PictureBox, ByRef pbHMarker As PictureBox, ByRef Pesgo1 As MyControls.MyPesgo, ByRef lblPrompt As Label)
        Dim intX, intY As Integer
        If gintMarkerDragged = 0 Then Exit Sub
        MarkerMouseUpPart1(X, Y, fX, fY, intX, intY, Pesgo1)
        ' Any other value of gintMarkerDragged stores nothing and hides no proxy, though the
        ' prompt is still cleared.
        Select Case gintMarkerDragged
            Case 1, 2
                Pesgo1.PeAnnotation.Line.XAxis(gintMarkerDragged - 1) = fX
                pbVMarker.Visible = False
            Case 3
                Pesgo1.PeAnnotation.Line.YAxis(0) = fY
                pbHMarker.Visible = False
        End Select
        lblPrompt.Text = ""
    End Sub
    ''' <summary>
    ''' Single-proxy variant: stores fX in X annotation gintMarkerDragged − 1 (0 or 1 for markers 1
    ''' and 2), hides the vertical proxy and clears the prompt. It has no horizontal-marker case.
    ''' </summary>
    Public Sub MarkerMouseUp(ByRef X As Single, ByRef Y As Single, ByRef fX As Double, ByRef fY As Double, ByRef pbVMarker As PictureBox, ByRef Pesgo1 As MyControls.MyPesgo, ByRef lblPrompt As Label)
        Dim intX, intY As Integer
        If gintMarkerDragged = 0 Then Exit Sub
        MarkerMouseUpPart1(X, Y, fX, fY, intX, intY, Pesgo1)
        Pesgo1.PeAnnotation.Line.XAxis(gintMarkerDragged - 1) = fX
        pbVMarker.Visible = False
        lblPrompt.Text = ""
    End Sub
    ''' <summary>
    ''' Fills all twelve DefaultPointTypes slots in the order shown; it is called together with
    ''' InitColors from SetGraphDefaults.
    ''' </summary>
    Private Sub InitPointTypes()
        DefaultPointTypes(0) = 2
        DefaultPointTypes(1) = 4
        DefaultPointTypes(2) = 6
        DefaultPointTypes(3) = 8
        DefaultPointTypes(4) = 10
        DefaultPointTypes(5) = 3
        DefaultPointTypes(6) = 5
        DefaultPointTypes(7) = 7
        DefaultPointTypes(8) = 9
        DefaultPointTypes(9) = 11
        DefaultPointTypes(10) = 0
        DefaultPointTypes(11) = 1
    End Sub
    ''' <summary>
    ''' Lets the user retype the X axis label, prefilled with the current one. InputBox returns an
    ''' empty string both on Cancel and on an empty entry, so either leaves the label unchanged;
    ''' entering a single space is the only way to blank it. Refresh then repaints with the new
    ''' label.
    ''' </summary>
    Public Sub EditXAxisLabel(ByVal sender As MyControls.MyPesgo)
        Dim strNewText As String
        strNewText = InputBox("Edit the X axis label. Enter a space character for a blank label.", "", sender.PeString.XAxisLabel)
        If strNewText = "" Then Exit Sub
        sender.PeString.XAxisLabel = strNewText
        sender.Refresh()
    End Sub
    ''' <summary>
    ''' Y counterpart of EditXAxisLabel, with the same empty-string rule.
    ''' </summary>
    Public Sub EditYAxisLabel(ByVal sender As MyControls.MyPesgo)
        Dim strNewText As String
        strNewText = InputBox("Edit the Y axis label. Enter a space character for a blank label.", "", sender.PeString.YAxisLabel)
        If strNewText = "" Then Exit Sub
        sender.PeString.YAxisLabel = strNewText
        sender.Refresh()
    End Sub
    ''' <summary>
    ''' Chooses the label notation for the X axis from the manual limits. On a log axis it turns on
    ''' scientific notation with one decimal only when the minimum is below −5 or the maximum above
    ''' 6, and leaves the format alone. On a linear axis it uses scientific notation when either
    ''' limit's magnitude is at least 100000 or both are below 0.0001. It then sets the decimal
    ''' count and format from the span relative to the larger magnitude, as worked in FormatRYTics.
    ''' In plain notation the decimal count and format keep their previous values.
    ''' </summary>
    Public Sub FormatXTics(ByRef pesgo1 As MyControls.MyPesgo)
        Dim lngTemp As Single
        If pesgo1.PeGrid.Configure.XAxisScaleControl() = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            If pesgo1.PeGrid.Configure.ManualMinX < -5 Or pesgo1.PeGrid.Configure.ManualMaxX > 6 Then
                pesgo1.XAxisScientific = True
                pesgo1.XTicDecimals = 1
            Else
            End If
            Exit Sub
        End If
        If Math.Abs(pesgo1.PeGrid.Configure.ManualMinX) >= 100000 Or Math.Abs(pesgo1.PeGrid.Configure.ManualMaxX) >= 100000 Then
            pesgo1.XAxisScientific = True
        ElseIf Math.Abs(pesgo1.PeGrid.Configure.ManualMinX) < 0.0001 And Math.Abs(pesgo1.PeGrid.Configure.ManualMaxX) < 0.0001 Then
            pesgo1.XAxisScientific = True
        Else
            pesgo1.XAxisScientific = False
        End If
        ' The ratio span / larger magnitude is at most 2 and shrinks as the limits draw closer
        ' together relative to their size; a small ratio calls for more mantissa digits.
        lngTemp = CSng((pesgo1.PeGrid.Configure.ManualMaxX - pesgo1.PeGrid.Configure.ManualMinX) / System.Math.Max(System.Math.Abs(pesgo1.PeGrid.Configure.ManualMaxX), System.Math.Abs(pesgo1.PeGrid.Configure.ManualMinX)))
        If pesgo1.XAxisScientific Then
            pesgo1.XTicDecimals = CInt(-Int(LOG10(lngTemp)) + 1)
            ' A negative count is raised to 0, which selects the format with no mantissa decimals;
            ' otherwise the format gets that many zeros after the point.
            If pesgo1.XTicDecimals < 0 Then pesgo1.XTicDecimals = 0
            If pesgo1.XTicDecimals = 0 Then
                pesgo1.XLabelFormat = "0E-0#"
            Else
                pesgo1.XLabelFormat = "0." & New String("0"c, pesgo1.XTicDecimals) & "E-0#"
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Y counterpart of FormatXTics, reading ManualMinY and ManualMaxY, with the same thresholds
    ''' and formats.
    ''' </summary>
    Public Sub FormatYTics(ByRef pesgo1 As MyControls.MyPesgo)
        Dim lngTemp As Single
        If pesgo1.PeGrid.Configure.YAxisScaleControl() = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            If pesgo1.PeGrid.Configure.ManualMinY < -5 Or pesgo1.PeGrid.Configure.ManualMaxY > 6 Then
                pesgo1.YAxisScientific = True
                pesgo1.YTicDecimals = 1
            Else
            End If
            Exit Sub
        End If
        If Math.Abs(pesgo1.PeGrid.Configure.ManualMinY) >= 100000 Or Math.Abs(pesgo1.PeGrid.Configure.ManualMaxY) >= 100000 Then
            pesgo1.YAxisScientific = True
        ElseIf Math.Abs(pesgo1.PeGrid.Configure.ManualMinY) < 0.0001 And Math.Abs(pesgo1.PeGrid.Configure.ManualMaxY) < 0.0001 Then
            pesgo1.YAxisScientific = True
        Else
            pesgo1.YAxisScientific = False
        End If
        lngTemp = (pesgo1.PeGrid.Configure.ManualMaxY - pesgo1.PeGrid.Configure.ManualMinY) / System.Math.Max(System.Math.Abs(pesgo1.PeGrid.Configure.ManualMaxY), System.Math.Abs(pesgo1.PeGrid.Configure.ManualMinY))
        If pesgo1.YAxisScientific Then
            pesgo1.YTicDecimals = CInt(-Int(LOG10(lngTemp)) + 1)
            If pesgo1.YTicDecimals < 0 Then pesgo1.YTicDecimals = 0
            If pesgo1.YTicDecimals = 0 Then
                pesgo1.YLabelFormat = "0E-0#"
            Else
                pesgo1.YLabelFormat = "0." & New String("0"c, pesgo1.YTicDecimals) & "E-0#"
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Applies the FormatYTics rule to the zoom limits; AutoscaleZoomedYAxis calls it last, so the
    ''' zoomed labels suit the zoomed range.
    ''' </summary>
    Public Sub FormatYTicsZoomed(ByRef pesgo1 As MyControls.MyPesgo)
        Dim lngTemp As Single
        If pesgo1.PeGrid.Configure.YAxisScaleControl() = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            If pesgo1.PeGrid.Zoom.MinY < -5 Or pesgo1.PeGrid.Zoom.MaxY > 6 Then
                pesgo1.YAxisScientific = True
                pesgo1.YTicDecimals = 1
            Else
            End If
            Exit Sub
        End If
        If Math.Abs(pesgo1.PeGrid.Zoom.MinY) >= 100000 Or Math.Abs(pesgo1.PeGrid.Zoom.MaxY) >= 100000 Then
            pesgo1.YAxisScientific = True
        ElseIf Math.Abs(pesgo1.PeGrid.Zoom.MinY) < 0.0001 And Math.Abs(pesgo1.PeGrid.Zoom.MaxY) < 0.0001 Then
            pesgo1.YAxisScientific = True
        Else
            pesgo1.YAxisScientific = False
        End If
        lngTemp = CSng((pesgo1.PeGrid.Zoom.MaxY - pesgo1.PeGrid.Zoom.MinY) / System.Math.Max(System.Math.Abs(pesgo1.PeGrid.Zoom.MaxY), System.Math.Abs(pesgo1.PeGrid.Zoom.MinY)))
        If pesgo1.YAxisScientific Then
            pesgo1.YTicDecimals = CInt(-Int(LOG10(lngTemp)) + 1)
            If pesgo1.YTicDecimals < 0 Then pesgo1.YTicDecimals = 0
            If pesgo1.YTicDecimals = 0 Then
                pesgo1.YLabelFormat = "0E-0#"
            Else
                pesgo1.YLabelFormat = "0." & New String("0"c, pesgo1.YTicDecimals) & "E-0#"
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Applies the FormatXTics rule to the X zoom limits; AutoscaleZoomedXAxis calls it last.
    ''' </summary>
    Public Sub FormatXTicsZoomed(ByRef pesgo1 As MyControls.MyPesgo)
        Dim lngTemp As Single
        If pesgo1.PeGrid.Configure.XAxisScaleControl() = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            If pesgo1.PeGrid.Zoom.MinX < -5 Or pesgo1.PeGrid.Zoom.MaxX > 6 Then
                pesgo1.XAxisScientific = True
                pesgo1.XTicDecimals = 1
            Else
            End If
            Exit Sub
        End If
        If Math.Abs(pesgo1.PeGrid.Zoom.MinX) >= 100000 Or Math.Abs(pesgo1.PeGrid.Zoom.MaxX) >= 100000 Then
            pesgo1.XAxisScientific = True
        ElseIf Math.Abs(pesgo1.PeGrid.Zoom.MinX) < 0.0001 And Math.Abs(pesgo1.PeGrid.Zoom.MaxX) < 0.0001 Then
            pesgo1.XAxisScientific = True
        Else
            pesgo1.XAxisScientific = False
        End If
        lngTemp = CSng((pesgo1.PeGrid.Zoom.MaxX - pesgo1.PeGrid.Zoom.MinX) / System.Math.Max(System.Math.Abs(pesgo1.PeGrid.Zoom.MaxX), System.Math.Abs(pesgo1.PeGrid.Zoom.MinX)))
        If pesgo1.XAxisScientific Then
            pesgo1.XTicDecimals = CInt(-Int(LOG10(lngTemp)) + 1)
            If pesgo1.XTicDecimals < 0 Then pesgo1.XTicDecimals = 0
            If pesgo1.XTicDecimals = 0 Then
                pesgo1.XLabelFormat = "0E-0#"
            Else
                pesgo1.XLabelFormat = "0." & New String("0"c, pesgo1.XTicDecimals) & "E-0#"
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Handles clicks on the custom menu entries, keyed by e.MenuIndex. Entries 0 and 1 are toggles
    ''' whose check mark changes together with the setting it shows, so the menu matches the
    ''' control's state. Indices without a case do nothing.
    ''' </summary>
    Friend Sub ProcessCustomMenu(ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs, ByVal pesgo1 As MyControls.MyPesgo)
        Select Case e.MenuIndex
            Case 0
                ' Checked means coordinates are on: turning them off stops prompt tracking and
                ' removes the cursor, while turning them on tracks with a DataSquare cursor.
                If pesgo1.PeUserInterface.Menu.CustomMenuState(e.MenuIndex, 0) = Gigasoft.ProEssentials.Enums.CustomMenuState.Checked Then
                    pesgo1.PeUserInterface.Cursor.PromptTracking = False
                    pesgo1.PeUserInterface.Cursor.Mode = Gigasoft.ProEssentials.Enums.CursorMode.NoCursor
                    pesgo1.PeUserInterface.Menu.CustomMenuState(e.MenuIndex, 0) = Gigasoft.ProEssentials.Enums.CustomMenuState.Unchecked
                Else
                    pesgo1.PeUserInterface.Cursor.PromptTracking = True
                    pesgo1.PeUserInterface.Cursor.Mode = Gigasoft.ProEssentials.Enums.CursorMode.DataSquare
                    pesgo1.PeUserInterface.Menu.CustomMenuState(e.MenuIndex, 0) = Gigasoft.ProEssentials.Enums.CustomMenuState.Checked
                End If
            Case 1
                ' The zoomed autoscale routines read RoundOnZoom, so the toggle takes effect on
                ' the next zoom rather than on the current view.
                If pesgo1.RoundOnZoom = True Then
                    pesgo1.RoundOnZoom = False
                    pesgo1.PeUserInterface.Menu.CustomMenuState(e.MenuIndex, 0) = Gigasoft.ProEssentials.Enums.CustomMenuState.Unchecked
                Else
                    pesgo1.RoundOnZoom = True
                    pesgo1.PeUserInterface.Menu.CustomMenuState(e.MenuIndex, 0) = Gigasoft.ProEssentials.Enums.CustomMenuState.Checked
                End If
            Case 3 ' Print Graph
                ' PartialReinitialize runs before printing; afterwards, a full
                ' ReinitializeResetImage and Refresh rebuild the on-screen image.
                pesgo1.PeFunction.PartialReinitialize()
                pesgo1.PeFunction.PrintGraph(0, 0, Gigasoft.ProEssentials.Enums.DefOrientation.Landscape)
                pesgo1.PeFunction.ReinitializeResetImage()
                pesgo1.Refresh()
            Case 4
                ' Submenus 1 and 2 act as a pair of options: both are cleared, then the clicked
                ' one is checked, so exactly one of them is checked after a click on either.
                pesgo1.PeUserInterface.Menu.CustomMenuState(e.MenuIndex, 1) = Gigasoft.ProEssentials.Enums.CustomMenuState.Unchecked
                pesgo1.PeUserInterface.Menu.CustomMenuState(e.MenuIndex, 2) = Gigasoft.ProEssentials.Enums.CustomMenuState.Unchecked
                pesgo1.PeUserInterface.Menu.CustomMenuState(e.MenuIndex, e.SubmenuIndex) = Gigasoft.ProEssentials.Enums.CustomMenuState.Checked
        End Select
    End Sub
    ''' <summary>
    ''' Writes 17 subset colours and 17 shades at StartIndex to StartIndex + 16, so the control
    ''' needs at least that many subsets. The colours run from (0,0,255) to green (0,255,0) at +4,
    ''' grey (159,159,159) at +8, yellow (255,255,0) at +12 and red (255,0,0) at +16. The shades
    ''' fall from white through 245, 235 … 145 at +11, then 116, 87, 58, 29, to black at +16.
    ''' </summary>
    Public Sub SetContoursForResiduals(ByVal StartIndex As Integer, ByVal pesgo1 As MyControls.MyPesgo)
        pesgo1.PeColor.SubsetColors(StartIndex) = Drawing.Color.FromArgb(0, 0, 255)
        For intCount As Integer = 1 To 3
            ' For intCount 1 to 3 this gives (0,64,191), (0,128,127) and (0,192,63), stepping from
            ' blue toward green.
            pesgo1.PeColor.SubsetColors(intCount + StartIndex) = Drawing.Color.FromArgb(0, 64 * intCount, 255 - 64 * intCount)
        Next
        pesgo1.PeColor.SubsetColors(4 + StartIndex) = Drawing.Color.FromArgb(0, 255, 0)
        For intCount As Integer = 1 To 3
            ' For intCount 1 to 3 this gives (40,231,40), (80,207,80) and (120,183,120).
            pesgo1.PeColor.SubsetColors(intCount + 4 + StartIndex) = Drawing.Color.FromArgb(40 * intCount, 255 - 24 * intCount, 40 * intCount)
        Next
        pesgo1.PeColor.SubsetColors(8 + StartIndex) = Drawing.Color.FromArgb(159, 159, 159)
        For intCount As Integer = 1 To 3
            ' For intCount 1 to 3 this gives (191,191,106), (223,223,53) and (255,255,0).
            pesgo1.PeColor.SubsetColors(intCount + 8 + StartIndex) = Drawing.Color.FromArgb(159 + 32 * intCount, 159 + 32 * intCount, 159 - 53 * intCount)
        Next
        pesgo1.PeColor.SubsetColors(12 + StartIndex) = Drawing.Color.FromArgb(255, 255, 0)
        For intCount As Integer = 1 To 3
            ' This gives (255,191,0), (255,127,0) and (255,63,0), stepping toward the red at +16.
            pesgo1.PeColor.SubsetColors(intCount + 12 + StartIndex) = Drawing.Color.FromArgb(255, 255 - 64 * intCount, 0)
        Next
        pesgo1.PeColor.SubsetColors(16 + StartIndex) = Drawing.Color.FromArgb(255, 0, 0)

        pesgo1.PeColor.SubsetShades(StartIndex) = Drawing.Color.White
        For intCount As Integer = 1 To 11
            Dim intBright As Integer = 255 - intCount * 10
            pesgo1.PeColor.SubsetShades(intCount + StartIndex) = Drawing.Color.FromArgb(intBright, intBright, intBright)
        Next
        For intCount As Integer = 12 To 15
            ' Continues the fall below 145 in steps of 29: 116 at intCount 12 down to 29 at 15.
            Dim intBright As Integer = 145 - (intCount - 11) * 29
            pesgo1.PeColor.SubsetShades(intCount + StartIndex) = Drawing.Color.FromArgb(intBright, intBright, intBright)
        Next
        pesgo1.PeColor.SubsetShades(16 + StartIndex) = Drawing.Color.Black

    End Sub
    ''' <summary>
    ''' Rounds the manual right-Y limits to a stepped grid on their own, independent of Y, then
    ''' formats the labels. Unlike AutoscaleYAxis, it shrinks the starting step tenfold until it no
    ''' longer exceeds the span, and it swaps the limits when the right Y axis is inverted. Example:
    ''' 1000 to 1002 starts at step 100, shrinks to 1, and gives 2 intervals with minor ticks of
    ''' 0.5. The limits round to 1000 and 1003 and are nudged to 999.999 and 1003.001003.
    ''' </summary>
    Public Sub AutoscaleRYAxis(ByRef Pesgo1 As MyControls.MyPesgo)
        Dim dblRange As Double
        Dim dblDecade As Double
        Dim dblInterval As Double
        Dim dblOldMax As Double
        Dim dblMin, dblMinDeltaL10 As Double
        Dim intLinesThatFit As Integer
        Dim dblMult As Double
        Dim intMultiplier As Integer
        Dim dblTemp As Double
        Pesgo1.PeGrid.Configure.ManualScaleControlRY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
        Pesgo1.PeGrid.Configure.ManualRYAxisTicknLine = True
        dblOldMax = Pesgo1.PeGrid.Configure.ManualMaxRY
        dblMin = Pesgo1.PeGrid.Configure.ManualMinRY
        dblRange = dblOldMax - dblMin
        dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Configure.ManualMaxRY)
        If Math.Abs(Pesgo1.PeGrid.Configure.ManualMinRY) > dblMinDeltaL10 Then dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Configure.ManualMinRY)
        If Pesgo1.PeGrid.Configure.RYAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            dblInterval = CShort(Pesgo1.PeGrid.Configure.ManualMinRY + 0.499999)
        Else
            dblDecade = 10 ^ (Int(Math.Log(dblMinDeltaL10) / Math.Log(10)) - 1)
            intMultiplier = 2
            ' Without this, a narrow range far from zero would get a step much wider than its
            ' span; AutoscaleYAxis, for example, rounds 1000 to 1002 onto step 100, giving 1000 to
            ' 1100.
            Do While dblDecade > dblRange : dblDecade = dblDecade * 0.1 : Loop
            dblMult = 2
            Do
                intLinesThatFit = -Int(-dblRange / dblDecade)
                If intLinesThatFit <= MaxTicks Then
                    Exit Do
                Else
                    dblDecade = dblDecade * dblMult
                    If dblMult = 2 Then
                        intMultiplier = 2
                        dblMult = 2.5
                    Else
                        intMultiplier = 5
                        dblMult = 2
                    End If
                End If
            Loop
        End If
        Pesgo1.PeGrid.Configure.ManualRYAxisLine = dblDecade
        If intLinesThatFit > (MaxTicks - 4) Then
            If intMultiplier = 5 Then intMultiplier = 2
        Else
        End If
        Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualRYAxisLine / intMultiplier
        ' Fix(1002/1) + 1 = 1003, so the maximum still moves up by a full step.
        Pesgo1.PeGrid.Configure.ManualMaxRY = (Fix(Pesgo1.PeGrid.Configure.ManualMaxRY / dblDecade) + 1) * dblDecade
        Pesgo1.PeGrid.Configure.ManualMinRY = Int(Pesgo1.PeGrid.Configure.ManualMinRY / dblDecade) * dblDecade
        ' With only 2 intervals in the example, no extra step is added here.
        If ((Pesgo1.PeGrid.Configure.ManualMaxRY - dblOldMax) / (Pesgo1.PeGrid.Configure.ManualMaxRY - Pesgo1.PeGrid.Configure.ManualMinRY)) < ExtraRange Then
            If intLinesThatFit > 7 Then
                Pesgo1.PeGrid.Configure.ManualMaxRY = Pesgo1.PeGrid.Configure.ManualMaxRY + dblDecade
            End If
        End If
        If ((dblMin - Pesgo1.PeGrid.Configure.ManualMinRY) / (Pesgo1.PeGrid.Configure.ManualMaxRY - Pesgo1.PeGrid.Configure.ManualMinRY)) < ExtraRange Then
            If intLinesThatFit > 7 Then
                Pesgo1.PeGrid.Configure.ManualMinRY = Pesgo1.PeGrid.Configure.ManualMinRY - dblDecade
            End If
        End If
        ' end of preproc
        If Pesgo1.PeGrid.Configure.ManualMinRY > 0 Then
            Pesgo1.PeGrid.Configure.ManualMinRY = 0.999999 * Pesgo1.PeGrid.Configure.ManualMinRY
        Else
            Pesgo1.PeGrid.Configure.ManualMinRY = 1.000001 * Pesgo1.PeGrid.Configure.ManualMinRY
        End If
        If Pesgo1.PeGrid.Configure.ManualMaxRY > 0 Then
            Pesgo1.PeGrid.Configure.ManualMaxRY = 1.000001 * Pesgo1.PeGrid.Configure.ManualMaxRY
        Else
            Pesgo1.PeGrid.Configure.ManualMaxRY = 0.999999 * Pesgo1.PeGrid.Configure.ManualMaxRY
        End If
        ' The swap happens after rounding and nudging, so on an inverted axis ManualMaxRY ends up
        ' holding the smaller value.
        If Pesgo1.PeGrid.Option.InvertedRYAxis = True Then
            dblTemp = Pesgo1.PeGrid.Configure.ManualMaxRY
            Pesgo1.PeGrid.Configure.ManualMaxRY = Pesgo1.PeGrid.Configure.ManualMinRY
            Pesgo1.PeGrid.Configure.ManualMinRY = dblTemp
        End If
        FormatRYTics(Pesgo1)
    End Sub
    ''' <summary>
    ''' Right-Y counterpart of FormatXTics, computing the decimal count with System.Math.Log10.
    ''' </summary>
    Public Sub FormatRYTics(ByRef pesgo1 As MyControls.MyPesgo)
        Dim lngTemp As Single
        If pesgo1.PeGrid.Configure.RYAxisScaleControl() = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            If pesgo1.PeGrid.Configure.ManualMinRY < -5 Or pesgo1.PeGrid.Configure.ManualMaxRY > 6 Then
                pesgo1.RYAxisScientific = True
                pesgo1.RYTicDecimals = 1
            Else
            End If
            Exit Sub
        End If
        If Math.Abs(pesgo1.PeGrid.Configure.ManualMinRY) >= 100000 Or Math.Abs(pesgo1.PeGrid.Configure.ManualMaxRY) >= 100000 Then
            pesgo1.RYAxisScientific = True
        ElseIf Math.Abs(pesgo1.PeGrid.Configure.ManualMinRY) < 0.0001 And Math.Abs(pesgo1.PeGrid.Configure.ManualMaxRY) < 0.0001 Then
            pesgo1.RYAxisScientific = True
        Else
            pesgo1.RYAxisScientific = False
        End If
        lngTemp = (pesgo1.PeGrid.Configure.ManualMaxRY - pesgo1.PeGrid.Configure.ManualMinRY) / System.Math.Max(System.Math.Abs(pesgo1.PeGrid.Configure.ManualMaxRY), System.Math.Abs(pesgo1.PeGrid.Configure.ManualMinRY))
        If pesgo1.RYAxisScientific Then
            ' Example: limits 0.00002 and 0.00005 are both below 0.0001, so the notation is
            ' scientific. The ratio 0.00003/0.00005 = 0.6 has log10 −0.22, which Int takes to −1,
            ' giving 2 decimals and the format "0.00E-0#". Limits 100000 and 100500 give a ratio
            ' of about 0.005, Int(log10) of −3 and 4 decimals.
            pesgo1.RYTicDecimals = CInt(-Int(System.Math.Log10(CDbl(lngTemp))) + 1)
            If pesgo1.RYTicDecimals < 0 Then pesgo1.RYTicDecimals = 0
            If pesgo1.RYTicDecimals = 0 Then
                pesgo1.RYLabelFormat = "0E-0#"
            Else
                pesgo1.RYLabelFormat = "0." & New String("0"c, pesgo1.RYTicDecimals) & "E-0#"
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Zoomed counterpart of AutoscaleRYAxis, capturing the unzoomed RY spacing and label settings
    ''' on the first zoom. With RoundOnZoom off, it splits the window into five major intervals of
    ''' two minor ticks each. With it on, it runs the same tenfold shrink and step search on the
    ''' zoom limits, rounds them outward with ceiling and floor, and formats the labels from them.
    ''' It does not set mblnAlreadyZoomed itself.
    ''' </summary>
    Public Sub AutoscaleZoomedRYAxis(ByRef Pesgo1 As MyControls.MyPesgo)
        Dim dblRange As Double
        Dim dblDecade As Double
        Dim dblInterval As Double
        Dim dblMinDeltaL10 As Double
        Dim intLinesThatFit As Integer
        Dim dblMult As Double
        Dim intMultiplier As Integer
        If Not mblnAlreadyZoomed Then
            mdblRYMajorTick = Pesgo1.PeGrid.Configure.ManualRYAxisLine
            mdblRYMinorTick = Pesgo1.PeGrid.Configure.ManualRYAxisTick
            mblnRYWasScientific = Pesgo1.RYAxisScientific
            mintRYDecimals = Pesgo1.RYTicDecimals
            mstrRYLabelFormat = Pesgo1.RYLabelFormat
        End If
        If Not (Pesgo1.RoundOnZoom) Then
            Pesgo1.PeGrid.Configure.ManualRYAxisLine = (Pesgo1.PeGrid.Zoom.MaxRY - Pesgo1.PeGrid.Zoom.MinRY) / 5
            Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualRYAxisLine / 2
            Pesgo1.PeGrid.Option.ShowTickMarkRY = CType(0, Gigasoft.ProEssentials.Enums.ShowTickMarks)
        Else
            dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Zoom.MaxRY)
            If Math.Abs(Pesgo1.PeGrid.Zoom.MinRY) > dblMinDeltaL10 Then dblMinDeltaL10 = Math.Abs(Pesgo1.PeGrid.Zoom.MinRY)
            If Pesgo1.PeGrid.Configure.RYAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
                dblInterval = CShort(Pesgo1.PeGrid.Zoom.MinRY + 0.499999)
            Else
                dblRange = Pesgo1.PeGrid.Zoom.MaxRY - Pesgo1.PeGrid.Zoom.MinRY
                dblDecade = 10 ^ (Int(Math.Log(dblMinDeltaL10) / Math.Log(10)) - 1)
                ' The same shrink as in AutoscaleRYAxis: for a zoom of 1000 to 1002, the step goes
                ' from 100 to 1.
                Do While dblDecade > dblRange : dblDecade = dblDecade * 0.1 : Loop
                intMultiplier = 2 : dblMult = 2
                Do
                    intLinesThatFit = -Int(-dblRange / dblDecade)
                    If intLinesThatFit <= MaxTicks Then
                        Exit Do
                    Else
                        dblDecade = dblDecade * dblMult
                        If dblMult = 2 Then
                            intMultiplier = 2
                            dblMult = 2.5
                        Else
                            intMultiplier = 5
                            dblMult = 2
                        End If
                    End If
                Loop
            End If

            Pesgo1.PeGrid.Configure.ManualRYAxisLine = dblDecade
            If intLinesThatFit > (MaxTicks - 4) Then
                If intMultiplier = 5 Then intMultiplier = 2
            Else
            End If
            If intMultiplier = 0 Then
                Pesgo1.PeGrid.Option.ShowTickMarkRY = CType(2, Gigasoft.ProEssentials.Enums.ShowTickMarks)
            Else
                Pesgo1.PeGrid.Option.ShowTickMarkRY = CType(0, Gigasoft.ProEssentials.Enums.ShowTickMarks)
                Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualRYAxisLine / intMultiplier
            End If
            ' Ceiling and floor: a zoom of 1000.4 to 1001.6 gets step 1 and becomes 1000 to 1002.
            Pesgo1.PeGrid.Zoom.MaxRY = -Int(-Pesgo1.PeGrid.Zoom.MaxRY / dblDecade) * dblDecade
            Pesgo1.PeGrid.Zoom.MinRY = Int(Pesgo1.PeGrid.Zoom.MinRY / dblDecade) * dblDecade
            FormatRYTicsZoomed(Pesgo1)
        End If
    End Sub
    ''' <summary>
    ''' Applies the FormatRYTics rule to the right-Y zoom limits; AutoscaleZoomedRYAxis calls it
    ''' last.
    ''' </summary>
    Public Sub FormatRYTicsZoomed(ByRef pesgo1 As MyControls.MyPesgo)
        Dim lngTemp As Single
        If pesgo1.PeGrid.Configure.RYAxisScaleControl() = Gigasoft.ProEssentials.Enums.ScaleControl.Log Then
            If pesgo1.PeGrid.Zoom.MinRY < -5 Or pesgo1.PeGrid.Zoom.MaxRY > 6 Then
                pesgo1.RYAxisScientific = True
                pesgo1.RYTicDecimals = 1
            Else
            End If
            Exit Sub
        End If
        If Math.Abs(pesgo1.PeGrid.Zoom.MinRY) >= 100000 Or Math.Abs(pesgo1.PeGrid.Zoom.MaxRY) >= 100000 Then
            pesgo1.RYAxisScientific = True
        ElseIf Math.Abs(pesgo1.PeGrid.Zoom.MinRY) < 0.0001 And Math.Abs(pesgo1.PeGrid.Zoom.MaxRY) < 0.0001 Then
            pesgo1.RYAxisScientific = True
        Else
            pesgo1.RYAxisScientific = False
        End If
        lngTemp = CSng((pesgo1.PeGrid.Zoom.MaxRY - pesgo1.PeGrid.Zoom.MinRY) / System.Math.Max(System.Math.Abs(pesgo1.PeGrid.Zoom.MaxRY), System.Math.Abs(pesgo1.PeGrid.Zoom.MinRY)))
        If pesgo1.RYAxisScientific Then
            pesgo1.RYTicDecimals = CInt(-Int(System.Math.Log10(CDbl(lngTemp))) + 1)
            If pesgo1.RYTicDecimals < 0 Then pesgo1.RYTicDecimals = 0
            If pesgo1.RYTicDecimals = 0 Then
                pesgo1.RYLabelFormat = "0E-0#"
            Else
                pesgo1.RYLabelFormat = "0." & New String("0"c, pesgo1.RYTicDecimals) & "E-0#"
            End If
        Else
        End If
    End Sub
End Module
