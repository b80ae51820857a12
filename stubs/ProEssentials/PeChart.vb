' Stand-in for the Gigasoft ProEssentials charting control (see Pesgo.vb): the settings Pesgo and Pe3do share.
' Every value set is kept and read back; with an axis left automatic, a reinitialize makes its manual limits
' read back the data's range, as the program's autoscaling expects.
Imports Gigasoft.ProEssentials.Enums

Namespace Gigasoft.ProEssentials

    ''' <summary>
    ''' Values set by index and read back by index (two indexes where the program gives two). Writing index -1
    ''' forgets every value and makes the written one the value of every index.
    ''' </summary>
    Public Class PeArray(Of T)
        Friend ReadOnly Items As New Dictionary(Of Point, T)
        Private mAll As T

        Default Public Property Item(ByVal i As Integer, Optional ByVal j As Integer = 0) As T
            Get
                Dim v As T
                If Items.TryGetValue(New Point(i, j), v) Then Return v
                Return mAll
            End Get
            Set(ByVal value As T)
                If i < 0 Then
                    Items.Clear()
                    mAll = value
                Else
                    Items(New Point(i, j)) = value
                End If
            End Set
        End Property

        ''' <summary>One past the highest first index set.</summary>
        Friend Function Count() As Integer
            Dim n As Integer
            For Each k As Point In Items.Keys
                n = Math.Max(n, k.X + 1)
            Next
            Return n
        End Function
    End Class

    ''' <summary>
    ''' What Pesgo and Pe3do share: the kept settings and data, and the mapping between pixels and graph units.
    ''' The plot area is the client area less a margin for the titles (two 20-pixel rows and the top axis above
    ''' it), the axes (40 pixels left and right, 20 below) and the axis labels (20 pixels left and below).
    ''' </summary>
    Public MustInherit Class PeChart
        Inherits Control

        ''' <summary>Live charts by HObject, so the Api calls reach the chart they name.</summary>
        Friend Shared ReadOnly Live As New Dictionary(Of Integer, PeChart)
        Private Shared mLastId As Integer
        Private ReadOnly mId As Integer
        Friend Plot As PlotSettings
        Private mData As DataSettings
        Private mGrid As GridSettings
        Private mString As StringSettings
        Private mAnnotation As AnnotationSettings
        Private mColor As ColorSettings
        Private mConfigure As ConfigureSettings
        Private mFont As FontSettings
        Private mFunction As FunctionSettings
        Private mSpecial As SpecialSettings
        Private mUserInterface As UserInterfaceSettings

        Protected Sub New()
            mLastId += 1
            mId = mLastId
            Live(mId) = Me
            Clear()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Live.Remove(mId)
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Every setting back to its default (PeFunction.Reset). Pesgo and Pe3do add plot and legend.</summary>
        Friend Overridable Sub Clear()
            mData = New DataSettings()
            mGrid = New GridSettings()
            mString = New StringSettings(mGrid)
            mAnnotation = New AnnotationSettings()
            mColor = New ColorSettings(Me)
            mConfigure = New ConfigureSettings()
            mFont = New FontSettings()
            mFunction = New FunctionSettings(Me)
            mSpecial = New SpecialSettings(mId)
            mUserInterface = New UserInterfaceSettings()
        End Sub

        Public ReadOnly Property PeData As DataSettings
            Get
                Return mData
            End Get
        End Property
        Public ReadOnly Property PeGrid As GridSettings
            Get
                Return mGrid
            End Get
        End Property
        Public ReadOnly Property PeString As StringSettings
            Get
                Return mString
            End Get
        End Property
        Public ReadOnly Property PeAnnotation As AnnotationSettings
            Get
                Return mAnnotation
            End Get
        End Property
        Public ReadOnly Property PeColor As ColorSettings
            Get
                Return mColor
            End Get
        End Property
        Public ReadOnly Property PeConfigure As ConfigureSettings
            Get
                Return mConfigure
            End Get
        End Property
        Public ReadOnly Property PeFont As FontSettings
            Get
                Return mFont
            End Get
        End Property
        Public ReadOnly Property PeFunction As FunctionSettings
            Get
                Return mFunction
            End Get
        End Property
        Public ReadOnly Property PeSpecial As SpecialSettings
            Get
                Return mSpecial
            End Get
        End Property
        Public ReadOnly Property PeUserInterface As UserInterfaceSettings
            Get
                Return mUserInterface
            End Get
        End Property

        ''' <summary>
        ''' The margins here are fixed pixel counts and take no account of the titles, fonts, legend
        ''' or axis settings. The control lays out its plot area from those, so pixels and graph
        ''' units from this stub differ from the control's for the same chart.
        ''' </summary>
        Friend Function PlotArea() As Rectangle
            Return New Rectangle(60, 60, Math.Max(1, ClientSize.Width - 120), Math.Max(1, ClientSize.Height - 100))
        End Function

        ''' <summary>The pixel of a graph value on an axis range, along X when horizontal, else along Y.</summary>
        Friend Function Pixel(ByVal v As Double, ByVal range As Double(), ByVal horizontal As Boolean) As Double
            ' The mapping here is always linear. A Log setting in YAxisScaleControl,
            ' XAxisScaleControl or RYAxisScaleControl, and InvertedYAxis or InvertedRYAxis, are
            ' kept but never applied, while the control honours them when it maps values to
            ' pixels.
            Dim r As Rectangle = PlotArea()
            If horizontal Then Return r.Left + (v - range(0)) / (range(1) - range(0)) * r.Width
            Return r.Bottom - (v - range(0)) / (range(1) - range(0)) * r.Height
        End Function

        ''' <summary>The graph value of a pixel on an axis range (the inverse of Pixel).</summary>
        Friend Function Value(ByVal px As Integer, ByVal range As Double(), ByVal horizontal As Boolean) As Double
            Dim r As Rectangle = PlotArea()
            If horizontal Then Return range(0) + (px - r.Left) / r.Width * (range(1) - range(0))
            Return range(0) + (r.Bottom - px) / r.Height * (range(1) - range(0))
        End Function

        ''' <summary>
        ''' The range an axis shows: the zoom window while zoomed, else the manual limits, else the data's. The
        ''' axis is "X", "TX" (top), "Y" (the working axis) or "RY" (right).
        ''' </summary>
        Friend Function RangeInForce(ByVal axis As String) As Double()
            ' When an axis is automatic, the data's own minimum and maximum are used unchanged.
            ' AutoMinMaxPadding is kept but pads nothing here.
            Dim z As GridZoom = mGrid.Zoom, c As GridConfigure = mGrid.Configure, r As Double() = Nothing
            If z.Mode Then
                Select Case axis
                    Case "X" : r = {z.MinX, z.MaxX}
                    Case "TX" : r = {z.MinTX, z.MaxTX}
                    Case "Y" : r = {z.MinY, z.MaxY}
                    Case Else : r = {z.MinRY, z.MaxRY}
                End Select
            Else
                Select Case axis
                    Case "X" : If c.ManualScaleControlX <> ManualScaleControl.None Then r = {c.ManualMinX, c.ManualMaxX}
                    Case "TX" : If c.ManualScaleControlTX <> ManualScaleControl.None Then r = {c.ManualMinTX, c.ManualMaxTX}
                    Case "Y" : If c.ManualScaleControlY <> ManualScaleControl.None Then r = {c.ManualMinY, c.ManualMaxY}
                    Case Else : If c.ManualScaleControlRY <> ManualScaleControl.None Then r = {c.ManualMinRY, c.ManualMaxRY}
                End Select
                If r Is Nothing Then r = DataRange(axis, mGrid.WorkingAxis)
            End If
            ' An empty range still maps.
            If Not r(1) > r(0) Then r(1) = r(0) + 1
            Return r
        End Function

        ''' <summary>
        ''' The data's range on an axis, missing points left out. The last RYAxisComparisonSubsets subsets belong
        ''' to the right axis; with stacked axes (MultiAxesSubsets) each Y axis has its own run of subsets.
        ''' </summary>
        Friend Function DataRange(ByVal axis As String, ByVal yAxis As Integer) As Double()
            Dim d As DataSettings = mData, first As Integer = 0, last As Integer = d.Subsets - 1
            Dim onRight As Integer = Plot.RYAxisComparisonSubsets
            If axis = "RY" AndAlso onRight > 0 Then
                first = d.Subsets - onRight
            ElseIf axis = "Y" Then
                last -= onRight
                For k As Integer = 0 To yAxis - 1
                    first += mGrid.MultiAxesSubsets(k)
                Next
                If mGrid.MultiAxesSubsets(yAxis) > 0 Then last = Math.Min(last, first + mGrid.MultiAxesSubsets(yAxis) - 1)
            End If
            Dim v As Single() = If(axis.EndsWith("X"), d.XData, d.YData)
            Dim lo As Double = Double.MaxValue, hi As Double = Double.MinValue
            For i As Integer = Math.Max(0, first) * d.Points To Math.Min((last + 1) * d.Points, Math.Min(d.XData.Length, d.YData.Length)) - 1
                If d.XData(i) <> d.NullDataValueX AndAlso d.YData(i) <> d.NullDataValue Then
                    lo = Math.Min(lo, v(i))
                    hi = Math.Max(hi, v(i))
                End If
            Next
            If lo > hi Then Return {0.0, 1.0}
            Return {lo, hi}
        End Function

        ''' <summary>Reinitialize: the manual limits of the axes left automatic take the data's range.</summary>
        Friend Sub Reinitialize()
            ' A reinitialize here only refreshes the manual limits of the automatic axes and
            ' repaints. The control also recomputes its layout and scales from all the settings.
            Dim c As GridConfigure = mGrid.Configure, r As Double()
            If c.ManualScaleControlX = ManualScaleControl.None Then r = DataRange("X", 0) : c.ManualMinX = r(0) : c.ManualMaxX = r(1)
            If c.ManualScaleControlTX = ManualScaleControl.None Then r = DataRange("TX", 0) : c.ManualMinTX = r(0) : c.ManualMaxTX = r(1)
            If c.ManualScaleControlRY = ManualScaleControl.None Then r = DataRange("RY", 0) : c.ManualMinRY = r(0) : c.ManualMaxRY = r(1)
            For a As Integer = 0 To Math.Max(1, mGrid.MultiAxesSubsets.Count()) - 1
                If c.YScale(a) = ManualScaleControl.None Then r = DataRange("Y", a) : c.MinY(a) = r(0) : c.MaxY(a) = r(1)
            Next
            Invalidate()
        End Sub

        ''' <summary>X, Y and Z values per subset and point, laid out subset after subset, Points values each.</summary>
        Public Class DataSettings
            Friend XData(-1), YData(-1), ZData(-1) As Single
            Private mSubsets, mPoints As Integer
            Public Property NullDataValue As Single = Api.PEDEFAULTVALUE
            Public Property NullDataValueX As Single = Api.PEDEFAULTVALUE
            Public Property AutoScaleData As Boolean

            Public Property Subsets As Integer
                Get
                    Return mSubsets
                End Get
                Set(ByVal value As Integer)
                    mSubsets = value
                    Fit()
                End Set
            End Property
            Public Property Points As Integer
                Get
                    Return mPoints
                End Get
                Set(ByVal value As Integer)
                    mPoints = value
                    Fit()
                End Set
            End Property
            ''' <summary>Point -1 sets every value.</summary>
            Public Property X(ByVal subset As Integer, ByVal point As Integer) As Single
                Get
                    Return Read(XData, subset, point)
                End Get
                Set(ByVal value As Single)
                    Write(XData, subset, point, value)
                End Set
            End Property
            Public Property Y(ByVal subset As Integer, ByVal point As Integer) As Single
                Get
                    Return Read(YData, subset, point)
                End Get
                Set(ByVal value As Single)
                    Write(YData, subset, point, value)
                End Set
            End Property

            Private Sub Fit()
                ReDim Preserve XData(mSubsets * mPoints - 1), YData(mSubsets * mPoints - 1), ZData(mSubsets * mPoints - 1)
            End Sub
            Private Function Read(ByVal values As Single(), ByVal subset As Integer, ByVal point As Integer) As Single
                Dim i As Integer = subset * mPoints + point
                If i >= 0 AndAlso i < values.Length Then Return values(i)
                Return 0
            End Function
            Private Sub Write(ByRef values As Single(), ByVal subset As Integer, ByVal point As Integer, ByVal value As Single)
                Dim i As Integer = subset * mPoints + point
                If point < 0 Then
                    For i = 0 To values.Length - 1
                        values(i) = value
                    Next
                ElseIf i >= 0 Then
                    If i >= values.Length Then ReDim Preserve values(i)
                    values(i) = value
                End If
            End Sub

            ''' <summary>
            ''' Api.PEvset: count values, reading on from first, into X, Y or Z from position start (the values
            ''' grow to take them).
            ''' </summary>
            Friend Sub CopyIn(ByVal prop As Integer, ByVal start As Integer, ByVal count As Integer, ByRef first As Single)
                Select Case prop
                    Case Api.PEP_faXDATA : CopyIn(XData, start, count, first)
                    Case Api.PEP_faYDATA : CopyIn(YData, start, count, first)
                    Case Api.PEP_faZDATA : CopyIn(ZData, start, count, first)
                End Select
            End Sub
            Private Shared Sub CopyIn(ByRef values As Single(), ByVal start As Integer, ByVal count As Integer, ByRef first As Single)
                If values.Length < start + count Then ReDim Preserve values(start + count - 1)
                For i As Integer = 0 To count - 1
                    values(start + i) = System.Runtime.CompilerServices.Unsafe.Add(first, i)
                Next
            End Sub
            ''' <summary>Api.PEvget: X, Y or Z into the array, as far as both go.</summary>
            Friend Sub CopyOut(ByVal prop As Integer, ByVal target As Single())
                Dim values As Single() = If(prop = Api.PEP_faXDATA, XData, If(prop = Api.PEP_faYDATA, YData, ZData))
                Array.Copy(values, target, Math.Min(values.Length, target.Length))
            End Sub
        End Class

        Public Class GridSettings
            Public ReadOnly Property Configure As GridConfigure
            Public ReadOnly Property [Option] As New GridOption
            Public ReadOnly Property Zoom As New GridZoom
            Public Property LineControl As GridLineControl
            Public ReadOnly Property MultiAxesProportions As New PeArray(Of Single)
            Public ReadOnly Property MultiAxesSubsets As New PeArray(Of Integer)
            Public Property Style As GridStyle
            ''' <summary>The Y axis (of stacked axes) that the Y settings and the Y axis label apply to.</summary>
            Public Property WorkingAxis As Integer

            Friend Sub New()
                Configure = New GridConfigure(Me)
            End Sub
        End Class

        ''' <summary>Axis scales. The left Y settings are kept per Y axis: those of PeGrid.WorkingAxis apply.</summary>
        Public Class GridConfigure
            Private ReadOnly mGrid As GridSettings
            Friend ReadOnly MinY As New PeArray(Of Double), MaxY As New PeArray(Of Double)
            Friend ReadOnly YLine As New PeArray(Of Double), YTick As New PeArray(Of Double)
            Friend ReadOnly YTicknLine As New PeArray(Of Boolean), YScale As New PeArray(Of ManualScaleControl)
            Friend ReadOnly YAxisScale As New PeArray(Of ScaleControl)
            Public Property AutoMinMaxPadding As Integer
            Public Property GridLineMultiples As Boolean
            Public Property ManualMinX As Double
            Public Property ManualMaxX As Double
            Public Property ManualMinTX As Double
            Public Property ManualMaxTX As Double
            Public Property ManualMinRY As Double
            Public Property ManualMaxRY As Double
            Public Property ManualMinZ As Double
            Public Property ManualMaxZ As Double
            Public Property ManualXAxisLine As Double
            Public Property ManualXAxisTick As Double
            Public Property ManualXAxisTicknLine As Boolean
            Public Property ManualTXAxisLine As Double
            Public Property ManualTXAxisTick As Double
            Public Property ManualTXAxisTicknLine As Boolean
            Public Property ManualRYAxisLine As Double
            Public Property ManualRYAxisTick As Double
            Public Property ManualRYAxisTicknLine As Boolean
            Public Property ManualZAxisLine As Double
            Public Property ManualScaleControlX As ManualScaleControl
            Public Property ManualScaleControlTX As ManualScaleControl
            Public Property ManualScaleControlRY As ManualScaleControl
            Public Property ManualScaleControlZ As ManualScaleControl
            Public Property XAxisLineLimit As Integer
            Public Property YAxisLineLimit As Integer
            Public Property TXAxisLineLimit As Integer
            Public Property RYAxisLineLimit As Integer
            Public Property XAxisScaleControl As ScaleControl
            Public Property RYAxisScaleControl As ScaleControl
            Public Property YAxisWholeNumbers As Boolean

            Friend Sub New(ByVal grid As GridSettings)
                mGrid = grid
            End Sub

            Public Property ManualMinY As Double
                Get
                    Return MinY(mGrid.WorkingAxis)
                End Get
                Set(ByVal value As Double)
                    MinY(mGrid.WorkingAxis) = value
                End Set
            End Property
            Public Property ManualMaxY As Double
                Get
                    Return MaxY(mGrid.WorkingAxis)
                End Get
                Set(ByVal value As Double)
                    MaxY(mGrid.WorkingAxis) = value
                End Set
            End Property
            Public Property ManualYAxisLine As Double
                Get
                    Return YLine(mGrid.WorkingAxis)
                End Get
                Set(ByVal value As Double)
                    YLine(mGrid.WorkingAxis) = value
                End Set
            End Property
            Public Property ManualYAxisTick As Double
                Get
                    Return YTick(mGrid.WorkingAxis)
                End Get
                Set(ByVal value As Double)
                    YTick(mGrid.WorkingAxis) = value
                End Set
            End Property
            Public Property ManualYAxisTicknLine As Boolean
                Get
                    Return YTicknLine(mGrid.WorkingAxis)
                End Get
                Set(ByVal value As Boolean)
                    YTicknLine(mGrid.WorkingAxis) = value
                End Set
            End Property
            Public Property ManualScaleControlY As ManualScaleControl
                Get
                    Return YScale(mGrid.WorkingAxis)
                End Get
                Set(ByVal value As ManualScaleControl)
                    YScale(mGrid.WorkingAxis) = value
                End Set
            End Property
            Public Property YAxisScaleControl As ScaleControl
                Get
                    Return YAxisScale(mGrid.WorkingAxis)
                End Get
                Set(ByVal value As ScaleControl)
                    YAxisScale(mGrid.WorkingAxis) = value
                End Set
            End Property
        End Class

        Public Class GridOption
            Public Property AxisFormatY As String
            Public Property AxisNumberSpacing As Double
            Public Property CustomGridNumbersX As Boolean
            Public Property CustomGridNumbersY As Boolean
            Public Property CustomGridNumbersRY As Boolean
            Public Property ForceRightYAxis As Boolean
            Public Property ForceTopXAxis As Boolean
            Public Property InvertedYAxis As Boolean
            Public Property InvertedRYAxis As Boolean
            Public Property LogScaleExpLabels As Boolean
            Public Property MultiAxisSeparatorSize As Integer
            Public Property MultiAxisStyle As MultiAxisStyle
            Public Property ShowXAxis As ShowAxis
            Public Property ShowYAxis As ShowAxis
            Public Property ShowTXAxis As ShowAxis
            Public Property ShowRYAxis As ShowAxis
            Public Property ShowTickMarkX As ShowTickMarks
            Public Property ShowTickMarkY As ShowTickMarks
            Public Property ShowTickMarkTX As ShowTickMarks
            Public Property ShowTickMarkRY As ShowTickMarks
        End Class

        Public Class GridZoom
            ''' <summary>While True the Min/Max values below are the ranges shown.</summary>
            Public Property Mode As Boolean
            Public Property MinX As Double
            Public Property MaxX As Double
            Public Property MinY As Double
            Public Property MaxY As Double
            Public Property MinTX As Double
            Public Property MaxTX As Double
            Public Property MinRY As Double
            Public Property MaxRY As Double
        End Class

        Public Class StringSettings
            Private ReadOnly mGrid As GridSettings
            Private ReadOnly mYAxisLabels As New PeArray(Of String)
            Public Property MainTitle As String
            Public Property SubTitle As String
            Public Property XAxisLabel As String
            Public Property RYAxisLabel As String
            Public Property ZAxisLabel As String
            Public ReadOnly Property SubsetLabels As New PeArray(Of String)

            Friend Sub New(ByVal grid As GridSettings)
                mGrid = grid
            End Sub

            ''' <summary>The label of the working Y axis.</summary>
            Public Property YAxisLabel As String
                Get
                    Return mYAxisLabels(mGrid.WorkingAxis)
                End Get
                Set(ByVal value As String)
                    mYAxisLabels(mGrid.WorkingAxis) = value
                End Set
            End Property
        End Class

        Public Class AnnotationSettings
            Public ReadOnly Property Graph As New GraphAnnotations
            Public ReadOnly Property Line As New LineAnnotations
            Public ReadOnly Property Table As New TableAnnotation
            Public Property InFront As Boolean
            Public Property Show As Boolean
        End Class

        ''' <summary>Symbols at graph positions.</summary>
        Public Class GraphAnnotations
            Public ReadOnly Property [Type] As New PeArray(Of Integer)
            Public ReadOnly Property X As New PeArray(Of Double)
            Public ReadOnly Property Y As New PeArray(Of Double)
            Public ReadOnly Property Color As New PeArray(Of System.Drawing.Color)
        End Class

        ''' <summary>Vertical lines at X values and horizontal lines at Y values.</summary>
        Public Class LineAnnotations
            Public ReadOnly Property XAxis As New PeArray(Of Double)
            Public ReadOnly Property XAxisColor As New PeArray(Of Color)
            Public ReadOnly Property XAxisType As New PeArray(Of LineAnnotationType)
            Public Property XAxisShow As Boolean
            Public ReadOnly Property YAxis As New PeArray(Of Double)
            Public ReadOnly Property YAxisAxis As New PeArray(Of Integer)
            Public ReadOnly Property YAxisColor As New PeArray(Of Color)
            Public ReadOnly Property YAxisText As New PeArray(Of String)
            Public ReadOnly Property YAxisType As New PeArray(Of LineAnnotationType)
            Public Property YAxisShow As Boolean
        End Class

        ''' <summary>A table of text (row, column) on the graph.</summary>
        Public Class TableAnnotation
            Public Property Working As Integer
            Public Property Rows As Integer
            Public Property Columns As Integer
            Public ReadOnly Property Text As New PeArray(Of String)
            Public ReadOnly Property Justification As New PeArray(Of TAJustification)
            Public ReadOnly Property ColumnWidth As New PeArray(Of Integer)
            Public Property Location As SGraphTALocation
            Public Property Border As TABorder
            Public Property Show As Boolean
        End Class

        ''' <summary>How subsets are plotted; Pesgo and Pe3do add the plotting methods of their own kind.</summary>
        Public Class PlotSettings
            Public ReadOnly Property Allow As New PlotAllow
            Public ReadOnly Property [Option] As New PlotOption
            Public Property MethodII As SGraphPlottingMethodII
            Public Property ComparisonSubsets As Integer
            ''' <summary>The last this many subsets are plotted against the right Y axis.</summary>
            Public Property RYAxisComparisonSubsets As Integer
            Public ReadOnly Property SubsetColors As New PeArray(Of Color)
            Public ReadOnly Property SubsetLineTypes As New PeArray(Of LineType)
            Public ReadOnly Property SubsetPointTypes As New PeArray(Of PointType)
            Public Property PointSize As PointSize
            Public Property MarkDataPoints As Boolean
            Public Property DataShadows As DataShadows
            Public Property PolyMode As PolyMode
            Public Property DegreeOfRotation As Integer
            Public Property ViewingHeight As Integer
        End Class

        Public Class PlotSettings(Of TMethod, TMethods)
            Inherits PlotSettings
            Public Property Method As TMethod
            Public ReadOnly Property Methods As New PeArray(Of TMethods)
        End Class

        Public Class PlotAllow
            Public Property Line As Boolean
            Public Property Point As Boolean
            Public Property PointsPlusLine As Boolean
            Public Property Surface As Boolean
            Public Property SurfacePixel As Boolean
            Public Property SurfaceShading As Boolean
            Public Property WireFrame As Boolean
        End Class

        Public Class PlotOption
            Public Property AllowDataLabels As AllowDataLabels
            Public Property BarWidth As Double
            Public Property GradientBars As Integer
            Public Property NullDataGaps As Boolean
        End Class

        Public Class LegendSettings(Of TStyle)
            Public Property Show As Boolean
            Public Property Location As LegendLocation
            Public Property Style As TStyle
            Public Property SimpleLine As Boolean
            Public Property SimplePoint As Boolean
            Public Property ContourStyle As Boolean
        End Class

        Public Class ColorSettings
            Private ReadOnly mChart As PeChart
            Public Property BitmapGradientMode As Boolean
            Public Property GraphBackground As Color
            Public Property QuickStyle As QuickStyle
            Public Property ViewingStyle As ViewingStyle
            Public Property YAxis As Color
            Public ReadOnly Property SubsetShades As New PeArray(Of Color)

            Friend Sub New(ByVal chart As PeChart)
                mChart = chart
            End Sub

            ''' <summary>The same colours as PePlot.SubsetColors.</summary>
            Public ReadOnly Property SubsetColors As PeArray(Of Color)
                Get
                    Return mChart.Plot.SubsetColors
                End Get
            End Property
        End Class

        Public Class ConfigureSettings
            Public Property BorderTypes As TABorder
            Public Property CacheBmp As Boolean
            Public Property PrepareImages As Boolean
            Public Property ImageAdjustLeft As Integer
            Public Property ImageAdjustRight As Integer
            Public Property ImageAdjustTop As Integer
            Public Property ImageAdjustBottom As Integer
        End Class

        Public Class FontSettings
            Public Property FontSize As Enums.FontSize
            Public Property DpiX As Integer
            Public Property DpiY As Integer
            Public Property SizeTitleCntl As Single
            Public Property SizeLegendCntl As Single
            Public ReadOnly Property MainTitle As New TitleFont
            Public ReadOnly Property SubTitle As New TitleFont
        End Class

        Public Class TitleFont
            Public Property Font As String
        End Class

        Public Class SpecialSettings
            ''' <summary>The chart's handle for the Api calls.</summary>
            Public ReadOnly Property HObject As Integer
            Public Property DataHotSpotLimit As Integer
            Public Property LogicalLimit As Integer

            Friend Sub New(ByVal id As Integer)
                HObject = id
            End Sub
        End Class

        Public Class UserInterfaceSettings
            Public ReadOnly Property Allow As New UIAllow
            Public ReadOnly Property Cursor As New UICursor
            Public ReadOnly Property Dialog As New UIDialog
            Public ReadOnly Property HotSpot As New UIHotSpot
            Public ReadOnly Property Menu As New UIMenu
            Public ReadOnly Property Scrollbar As New UIScrollbar
        End Class

        Public Class UIAllow
            Public Property Zooming As AllowZooming
            Public Property ZoomStyle As ZoomStyle
            Public Property ZoomInterfaceOnly As Boolean
            Public Property MultiAxesSizing As Boolean
        End Class

        ''' <summary>The data cursor (a subset and point) and the last mouse position over the chart.</summary>
        Public Class UICursor
            Public Property Mode As CursorMode
            ''' <summary>A click moves the cursor to the nearest point.</summary>
            Public Property MouseCursorControl As Boolean
            Public Property Subset As Integer
            Public Property Point As Integer
            Public Property LastMouseMove As System.Drawing.Point
            Public Property PromptLocation As CursorPromptLocation
            Public Property PromptStyle As CursorPromptStyle
            Public Property PromptTracking As Boolean
        End Class

        Public Class UIDialog
            Public Property Color As Boolean
            Public Property Font As Boolean
            Public Property MaxDataPrecision As Integer
        End Class

        ''' <summary>Which parts of the chart answer clicks.</summary>
        Public Class UIHotSpot
            Public Property Data As Boolean
            Public Property Graph As Boolean
            Public Property Axis As Boolean
            Public Property AxisLabel As Boolean
            Public Property Title As Boolean
            Public Property XAxisLineAnnotation As Boolean
            Public Property YAxisLineAnnotation As Boolean
            Public Property Size As HotSpotSize
        End Class

        ''' <summary>The right-click menu: the custom items by index ("|" a separator), their state (index, 0).</summary>
        Public Class UIMenu
            ''' <summary>
            ''' This class only keeps the menu items and their states. No right-click menu is built
            ''' from them here, as the control does.
            ''' </summary>
            Public ReadOnly Property CustomMenuText As New PeArray(Of String)
            Public ReadOnly Property CustomMenuState As New PeArray(Of CustomMenuState)
            Public ReadOnly Property CustomMenu As New PeArray(Of Enums.CustomMenu)
            Public ReadOnly Property CustomMenuLocation As New PeArray(Of CustomMenuLocation)
            Public Property ShowLegend As MenuControl
            Public Property LegendLocation As MenuControl
            Public Property Contour As MenuControl
            Public Property AnnotationControl As Boolean
        End Class

        Public Class UIScrollbar
            Public Property ScrollingHorzZoom As Boolean
        End Class

        Public Class FunctionSettings
            Private ReadOnly mChart As PeChart
            Private mHotSpot As Structs.HotSpotData
            Public ReadOnly Property Image As New FunctionImage
            Public ReadOnly Property Dialog As New FunctionDialog

            Friend Sub New(ByVal chart As PeChart)
                mChart = chart
            End Sub

            Public Sub Reset()
                mChart.Clear()
                mChart.Invalidate()
            End Sub
            ''' <summary>
            ''' All four reinitialize calls below do the same thing here. In the control, the
            ''' ResetImage forms also rebuild the chart's image, and the partial forms redo less of
            ''' the work.
            ''' </summary>
            Public Sub Reinitialize()
                mChart.Reinitialize()
            End Sub
            Public Sub ReinitializeResetImage()
                mChart.Reinitialize()
            End Sub
            Public Sub PartialReinitialize()
                mChart.Reinitialize()
            End Sub
            Public Sub PartialReinitializeResetImage()
                mChart.Reinitialize()
            End Sub
            ''' <summary>Sizes the image for printing; the blank picture needs no size.</summary>
            Public Sub ResetImageEx(ByVal width As Integer, ByVal height As Integer, ByVal left As Integer, ByVal top As Integer)
            End Sub
            ''' <summary>Prints the chart; it draws nothing, so nothing is printed.</summary>
            Public Sub PrintGraph(ByVal width As Integer, ByVal height As Integer, ByVal orientation As DefOrientation)
            End Sub

            ''' <summary>
            ''' Converts the pixel (nX, nY) to graph units (fX, fY) on the ranges in force, or with bViceVersa the
            ''' graph units to the pixel. bRightAxis and bTopAxis use the right Y and top X ranges.
            ''' </summary>
            Public Sub ConvPixelToGraph(ByRef nAxis As Integer, ByRef nX As Integer, ByRef nY As Integer, ByRef fX As Double, ByRef fY As Double, Optional ByVal bRightAxis As Boolean = False, Optional ByVal bTopAxis As Boolean = False, Optional ByVal bViceVersa As Boolean = False)
                ' nAxis is read by reference but never used or changed here. The left Y range is
                ' always that of PeGrid.WorkingAxis, whereas the control chooses among stacked Y
                ' axes by nAxis. Log and inverted axes are not applied in either direction, unlike
                ' the control.
                Dim xr As Double() = mChart.RangeInForce(If(bTopAxis, "TX", "X")), yr As Double() = mChart.RangeInForce(If(bRightAxis, "RY", "Y"))
                If bViceVersa Then
                    nX = CInt(mChart.Pixel(fX, xr, True))
                    nY = CInt(mChart.Pixel(fY, yr, False))
                Else
                    fX = mChart.Value(nX, xr, True)
                    fY = mChart.Value(nY, yr, False)
                End If
            End Sub

            ''' <summary>
            ''' Whether the pixel is on (within 3 pixels of) a line annotation that answers clicks; if so,
            ''' GetHotSpotData tells which (the nearest).
            ''' </summary>
            Public Function GetHotSpot(ByVal x As Integer, ByVal y As Integer) As Boolean
                ' Only X and Y line annotations are found here. The control also reports the other
                ' kinds of hot spot that the flags of PeUserInterface.HotSpot switch on, such as
                ' data points, titles and axes.
                Dim hs As UIHotSpot = mChart.PeUserInterface.HotSpot, ln As LineAnnotations = mChart.PeAnnotation.Line
                Dim best As Double = 4, d As Double, r As Double()
                If Not mChart.PlotArea().Contains(x, y) Then Return False
                If hs.XAxisLineAnnotation Then
                    r = mChart.RangeInForce("X")
                    For Each k As Point In ln.XAxis.Items.Keys
                        d = Math.Abs(mChart.Pixel(ln.XAxis(k.X), r, True) - x)
                        If d < best Then best = d : mHotSpot = New Structs.HotSpotData With {.Type = HotSpotType.XAxisLineAnnotation, .Data1 = k.X}
                    Next
                End If
                If hs.YAxisLineAnnotation Then
                    r = mChart.RangeInForce("Y")
                    For Each k As Point In ln.YAxis.Items.Keys
                        d = Math.Abs(mChart.Pixel(ln.YAxis(k.X), r, False) - y)
                        If d < best Then best = d : mHotSpot = New Structs.HotSpotData With {.Type = HotSpotType.YAxisLineAnnotation, .Data1 = k.X}
                    Next
                End If
                Return best < 4
            End Function
            Public Function GetHotSpotData() As Structs.HotSpotData
                Return mHotSpot
            End Function
        End Class

        ''' <summary>Pictures of the chart: blank, since it draws nothing, but valid and of the size asked.</summary>
        Public Class FunctionImage
            ''' <summary>Writes a placeable Windows metafile; width and height in 0.01 mm.</summary>
            Public Sub MetafileToFile(ByVal width As Integer, ByVal height As Integer, ByVal fileName As String)
                ' The file has the size asked for but carries no drawing. A picture built from it,
                ' such as the one MyRichTextBox.AppendGraph inserts after skipping the first 22
                ' bytes, is therefore blank, whereas the control writes the chart itself.
                IO.File.WriteAllBytes(fileName, BlankMetafile(width, height))
            End Sub
            ''' <summary>Puts the same metafile on the clipboard as a metafile picture.</summary>
            Public Sub MetafileToClipboard(ByVal width As Integer, ByVal height As Integer)
                Clipboard.SetData(DataFormats.MetafilePict, New IO.MemoryStream(BlankMetafile(width, height)))
            End Sub

            ''' <summary>
            ''' A placeable metafile header (22 bytes), a metafile header and three records: window origin, window
            ''' extent and end. Sizes past 16 bits are halved with their units per inch.
            ''' </summary>
            Private Shared Function BlankMetafile(ByVal width As Integer, ByVal height As Integer) As Byte()
                Dim inch As Integer = 2540, check As Short
                Do While width > Short.MaxValue OrElse height > Short.MaxValue
                    width \= 2
                    height \= 2
                    inch \= 2
                Loop
                Dim words As Short() = {&HCDD7S, &H9AC6S, 0, 0, 0, CShort(width), CShort(height), CShort(inch), 0, 0, 0,
                    1, 9, &H300S, 22, 0, 0, 5, 0, 0,
                    5, 0, &H20BS, 0, 0, 5, 0, &H20CS, CShort(height), CShort(width), 3, 0, 0}
                For i As Integer = 0 To 9
                    check = check Xor words(i)
                Next
                words(10) = check
                Dim bytes(words.Length * 2 - 1) As Byte
                Buffer.BlockCopy(words, 0, bytes, 0, bytes.Length)
                Return bytes
            End Function
        End Class

        ''' <summary>The print and export dialogs: there is nothing to print or export.</summary>
        Public Class FunctionDialog
            Public Sub Print(ByVal fullPage As Boolean, ByVal width As Integer, ByVal height As Integer)
            End Sub
            Public Sub Export()
            End Sub
        End Class
    End Class
End Namespace
