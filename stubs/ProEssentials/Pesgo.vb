' Stand-in for the Gigasoft ProEssentials charting control, which cannot be had here. It is a plain Control
' with only the members the program uses: it keeps every value set on it (settings, data, strings,
' annotations, scales) so the program reads them back, maps pixels to graph units on the axis ranges in
' force, and raises its events on the mouse actions that raise them. It draws nothing.
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.EventArg

Namespace Gigasoft.ProEssentials

    ''' <summary>
    ''' The 2-D graph. Around the plot area (see PeChart) a click on the title rows, the axis strips or the
    ''' outer (axis label) strips raises their events. In the plot area a left drag zooms, a click finds the
    ''' nearest point for the data cursor and the data hot spot, and a right click shows the custom menu. Z (or
    ''' the menu) undoes a zoom.
    ''' </summary>
    Public Class Pesgo
        Inherits PeChart

        Public Event PeZoomIn As EventHandler
        Public Event PeZoomOut As EventHandler
        Public Event PeCursorMoved As EventHandler
        Public Event PeCustomMenu As EventHandler(Of CustomMenuEventArgs)
        Public Event PeDataHotSpot As EventHandler(Of DataHotSpotEventArgs)
        Public Event PeGraphHotSpot As EventHandler(Of GraphHotSpotEventArgs)
        Public Event PeXAxis As EventHandler(Of XAxisEventArgs)
        Public Event PeYAxis As EventHandler(Of YAxisEventArgs)
        Public Event PeXAxisLabel As EventHandler(Of XAxisLabelEventArgs)
        Public Event PeYAxisLabel As EventHandler(Of YAxisLabelEventArgs)
        Public Event PeMainTitle As EventHandler(Of TitleHotSpotEventArgs)
        Public Event PeSubTitle As EventHandler(Of TitleHotSpotEventArgs)
        ''' <summary>Raised when grid numbers are drawn; none are.</summary>
        Public Event PeCustomGridNumber As EventHandler(Of CustomGridNumberEventArgs)

        Private mLegend As LegendSettings(Of LegendStyle)
        Private ReadOnly mMenu As New ContextMenuStrip()
        Private mDownAt As Point
        Private mZoomBox As Boolean

        Public ReadOnly Property PePlot As PlotSettings(Of SGraphPlottingMethod, SGraphPlottingMethods)
            Get
                Return DirectCast(Plot, PlotSettings(Of SGraphPlottingMethod, SGraphPlottingMethods))
            End Get
        End Property
        Public ReadOnly Property PeLegend As LegendSettings(Of LegendStyle)
            Get
                Return mLegend
            End Get
        End Property

        Friend Overrides Sub Clear()
            MyBase.Clear()
            Plot = New PlotSettings(Of SGraphPlottingMethod, SGraphPlottingMethods)
            mLegend = New LegendSettings(Of LegendStyle)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            PeUserInterface.Cursor.LastMouseMove = e.Location
            Focus()
            MyBase.OnMouseDown(e)
            ' A left drag that starts in the plot area, off a line the program drags, is a zoom box.
            mDownAt = e.Location
            mZoomBox = e.Button = MouseButtons.Left AndAlso PeUserInterface.Allow.Zooming <> AllowZooming.None AndAlso
                PlotArea().Contains(e.Location) AndAlso Not PeFunction.GetHotSpot(e.X, e.Y)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            PeUserInterface.Cursor.LastMouseMove = e.Location
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            PeUserInterface.Cursor.LastMouseMove = e.Location
            Dim moved As Boolean = Math.Abs(e.X - mDownAt.X) > 4 OrElse Math.Abs(e.Y - mDownAt.Y) > 4
            ' The zoom box is taken before the mouse-up reaches the program's handlers.
            If moved AndAlso mZoomBox Then ZoomIn(mDownAt, e.Location)
            MyBase.OnMouseUp(e)
            If Not moved AndAlso e.Button = MouseButtons.Right Then
                ShowMenu(e.Location)
            ElseIf Not moved AndAlso e.Button = MouseButtons.Left Then
                Clicked(e.Location)
            End If
            mZoomBox = False
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If e.Button = MouseButtons.Left AndAlso PeUserInterface.HotSpot.Graph AndAlso PlotArea().Contains(e.Location) Then
                RaiseEvent PeGraphHotSpot(Me, New GraphHotSpotEventArgs With {.DoubleClick = True})
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Z AndAlso PeGrid.Zoom.Mode Then ZoomOut()
        End Sub

        ''' <summary>The zoom window becomes the box (kept inside the plot area) on every axis.</summary>
        Private Sub ZoomIn(ByVal a As Point, ByVal b As Point)
            Dim r As Rectangle = PlotArea(), z As GridZoom = PeGrid.Zoom
            Dim x As Double() = RangeInForce("X"), tx As Double() = RangeInForce("TX"), y As Double() = RangeInForce("Y"), ry As Double() = RangeInForce("RY")
            b = New Point(Math.Max(r.Left, Math.Min(r.Right, b.X)), Math.Max(r.Top, Math.Min(r.Bottom, b.Y)))
            Dim left As Integer = Math.Min(a.X, b.X), right As Integer = Math.Max(a.X, b.X)
            Dim top As Integer = Math.Min(a.Y, b.Y), bottom As Integer = Math.Max(a.Y, b.Y)
            z.MinX = Value(left, x, True) : z.MaxX = Value(right, x, True)
            z.MinTX = Value(left, tx, True) : z.MaxTX = Value(right, tx, True)
            z.MinY = Value(bottom, y, False) : z.MaxY = Value(top, y, False)
            z.MinRY = Value(bottom, ry, False) : z.MaxRY = Value(top, ry, False)
            z.Mode = True
            RaiseEvent PeZoomIn(Me, EventArgs.Empty)
        End Sub

        Private Sub ZoomOut()
            PeGrid.Zoom.Mode = False
            RaiseEvent PeZoomOut(Me, EventArgs.Empty)
        End Sub

        ''' <summary>A click raises the event of what lies under it.</summary>
        Private Sub Clicked(ByVal p As Point)
            Dim r As Rectangle = PlotArea(), hs As UIHotSpot = PeUserInterface.HotSpot, o As GridOption = PeGrid.Option
            If r.Contains(p) Then
                Dim subset, index As Integer
                Dim distance As Double = NearestPoint(p, subset, index)
                With PeUserInterface.Cursor
                    If .Mode <> CursorMode.NoCursor AndAlso .MouseCursorControl AndAlso distance < Double.MaxValue Then
                        .Subset = subset
                        .Point = index
                        RaiseEvent PeCursorMoved(Me, EventArgs.Empty)
                    End If
                End With
                If hs.Data AndAlso distance <= 6 Then RaiseEvent PeDataHotSpot(Me, New DataHotSpotEventArgs With {.SubsetIndex = subset, .PointIndex = index})
                If hs.Graph Then RaiseEvent PeGraphHotSpot(Me, New GraphHotSpotEventArgs)
            ElseIf p.Y < r.Top - 40 Then
                If hs.Title Then RaiseEvent PeMainTitle(Me, New TitleHotSpotEventArgs)
            ElseIf p.Y < r.Top - 20 Then
                If hs.Title Then RaiseEvent PeSubTitle(Me, New TitleHotSpotEventArgs)
            ElseIf p.Y < r.Top Then
                If hs.Axis AndAlso o.ForceTopXAxis AndAlso o.ShowTXAxis <> ShowAxis.None Then RaiseEvent PeXAxis(Me, New XAxisEventArgs With {.Top = True})
            ElseIf p.Y >= r.Bottom + 20 Then
                If hs.AxisLabel Then RaiseEvent PeXAxisLabel(Me, New XAxisLabelEventArgs)
            ElseIf p.Y >= r.Bottom Then
                If hs.Axis Then RaiseEvent PeXAxis(Me, New XAxisEventArgs)
            ElseIf p.X < r.Left - 40 Then
                If hs.AxisLabel Then RaiseEvent PeYAxisLabel(Me, New YAxisLabelEventArgs)
            ElseIf p.X < r.Left Then
                If hs.Axis Then RaiseEvent PeYAxis(Me, New YAxisEventArgs)
            ElseIf p.X < r.Right + 40 Then
                If hs.Axis AndAlso (o.ForceRightYAxis OrElse PePlot.RYAxisComparisonSubsets > 0) AndAlso o.ShowRYAxis <> ShowAxis.None Then
                    RaiseEvent PeYAxis(Me, New YAxisEventArgs With {.Right = True})
                End If
            End If
        End Sub

        ''' <summary>The point nearest the pixel and its distance in pixels (Double.MaxValue if there is none).</summary>
        Private Function NearestPoint(ByVal p As Point, ByRef subset As Integer, ByRef index As Integer) As Double
            Dim d As DataSettings = PeData, best As Double = Double.MaxValue, dx, dy As Double
            Dim x As Double() = RangeInForce("X"), y As Double() = RangeInForce("Y"), ry As Double() = RangeInForce("RY")
            For i As Integer = 0 To Math.Min(d.Subsets * d.Points, Math.Min(d.XData.Length, d.YData.Length)) - 1
                If d.XData(i) <> d.NullDataValueX AndAlso d.YData(i) <> d.NullDataValue Then
                    dx = Pixel(d.XData(i), x, True) - p.X
                    dy = Pixel(d.YData(i), If(i \ d.Points >= d.Subsets - PePlot.RYAxisComparisonSubsets, ry, y), False) - p.Y
                    If Math.Sqrt(dx * dx + dy * dy) < best Then
                        best = Math.Sqrt(dx * dx + dy * dy)
                        subset = i \ d.Points
                        index = i Mod d.Points
                    End If
                End If
            Next
            Return best
        End Function

        ''' <summary>The custom menu items in index order, checked by their state, and Undo Zoom while zoomed.</summary>
        Private Sub ShowMenu(ByVal p As Point)
            Dim mu As UIMenu = PeUserInterface.Menu
            mMenu.Items.Clear()
            For i As Integer = 0 To mu.CustomMenuText.Count() - 1
                If mu.CustomMenuText(i) = "|" Then
                    mMenu.Items.Add(New ToolStripSeparator())
                ElseIf mu.CustomMenuText(i) <> "" AndAlso mu.CustomMenu(i) <> CustomMenu.Hide Then
                    mMenu.Items.Add(New ToolStripMenuItem(mu.CustomMenuText(i), Nothing, AddressOf MenuClicked) With
                        {.Tag = i, .Checked = mu.CustomMenuState(i) = CustomMenuState.Checked})
                End If
            Next
            If PeGrid.Zoom.Mode Then mMenu.Items.Add("Undo Zoom", Nothing, Sub() ZoomOut())
            If mMenu.Items.Count > 0 Then mMenu.Show(Me, p)
        End Sub

        Private Sub MenuClicked(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent PeCustomMenu(Me, New CustomMenuEventArgs With {.MenuIndex = CInt(DirectCast(sender, ToolStripItem).Tag)})
        End Sub
    End Class

    ''' <summary>The 3-D graph: the same kept settings and data (Z too, through Api.PEvsetEx).</summary>
    Public Class Pe3do
        Inherits PeChart

        Private mLegend As LegendSettings(Of SimpleLegendStyle)

        Public ReadOnly Property PePlot As PlotSettings(Of ThreeDGraphPlottingMethod, ThreeDGraphPlottingMethods)
            Get
                Return DirectCast(Plot, PlotSettings(Of ThreeDGraphPlottingMethod, ThreeDGraphPlottingMethods))
            End Get
        End Property
        Public ReadOnly Property PeLegend As LegendSettings(Of SimpleLegendStyle)
            Get
                Return mLegend
            End Get
        End Property

        Friend Overrides Sub Clear()
            MyBase.Clear()
            Plot = New PlotSettings(Of ThreeDGraphPlottingMethod, ThreeDGraphPlottingMethods)
            mLegend = New LegendSettings(Of SimpleLegendStyle)
        End Sub
    End Class
End Namespace
