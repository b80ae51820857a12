' Settings of the charting control stand-in (see Pesgo.vb): the members the program names. Values are
' set only where the program also passes the bare number (CType(5, ShowAxis) where elsewhere it writes
' ShowAxis.LabelOnly; Cursor.Mode = False for NoCursor; the point-size arithmetic in BootStrapGraphDialog).
' [Default] names the value 0 of enums the program only fills with numbers.
Namespace Gigasoft.ProEssentials.Enums
    Public Enum AllowDataLabels
        None
    End Enum
    Public Enum AllowZooming
        None
        HorzAndVert
    End Enum
    Public Enum CursorMode
        NoCursor
        DataCross
        DataSquare
    End Enum
    Public Enum CursorPromptLocation
        [Default]
    End Enum
    Public Enum CursorPromptStyle
        None
        XYValues
    End Enum
    Public Enum CustomMenu
        Hide = 1
    End Enum
    Public Enum CustomMenuLocation
        [Default]
    End Enum
    Public Enum CustomMenuState
        Unchecked
        Checked
    End Enum
    Public Enum DataShadows
        None
    End Enum
    Public Enum DefOrientation
        Landscape
    End Enum
    Public Enum FontSize
        Large
    End Enum
    Public Enum GridLineControl
        None
        YAxis
    End Enum
    Public Enum GridStyle
        Dot
    End Enum
    Public Enum HotSpotSize
        [Default]
    End Enum
    Public Enum HotSpotType
        YAxisLineAnnotation = 9
        XAxisLineAnnotation = 10
    End Enum
    Public Enum LegendLocation
        Bottom
        Left
        Right
    End Enum
    Public Enum LegendStyle
        TwoLine
    End Enum
    Public Enum LineAnnotationType
        ThinSolid
        ExtraThinSolid
        Dot = 2
        ExtraThickSolid
        Axis
    End Enum
    Public Enum LineType
        ThinSolid
        MediumSolid
        ExtraThickSolid
    End Enum
    Public Enum ManualScaleControl
        None
        MinMax
    End Enum
    Public Enum MenuControl
        Show = 1
    End Enum
    Public Enum MultiAxisStyle
        GroupAllAxes = 1
    End Enum
    Public Enum PointSize
        Small
        Medium
        Large
        Micro
    End Enum
    Public Enum PointType
        Dot
        DotSolid
        Plus
        Square
    End Enum
    Public Enum PolyMode
        Scatter
    End Enum
    Public Enum QuickStyle
        MediumInset
    End Enum
    Public Enum SGraphPlottingMethod
        Line
        Bar
        Point
        PointsPlusLine
        ConnectedPoints
        Histogram
        PointSingleColor
    End Enum
    Public Enum SGraphPlottingMethodII
        Point
        [Double]
    End Enum
    Public Enum SGraphPlottingMethods
        Line
        Point
        Area
    End Enum
    Public Enum SGraphTALocation
        InsideTop
    End Enum
    Public Enum ScaleControl
        Normal
        Log
    End Enum
    Public Enum ShowAxis
        All
        Empty
        None = 3
        LabelOnly = 5
    End Enum
    Public Enum ShowTickMarks
        TicksInside
    End Enum
    Public Enum SimpleLegendStyle
        [Default]
    End Enum
    Public Enum TABorder
        SingleLine
        DropShadow
    End Enum
    Public Enum TAJustification
        Center
    End Enum
    Public Enum ThreeDGraphPlottingMethod
        Three
    End Enum
    Public Enum ThreeDGraphPlottingMethods
        [Default]
    End Enum
    Public Enum ViewingStyle
        Color
        Monochrome
    End Enum
    Public Enum ZoomStyle
        [Default]
    End Enum
End Namespace
