Namespace Gigasoft.ProEssentials.Enums
    Public Enum AllowDataLabels
        None = 0
    End Enum
    Public Enum AllowZooming
        HorzAndVert = 0
    End Enum
    Public Enum CursorMode
        DataCross = 0
        DataSquare = 1
        NoCursor = 2
    End Enum
    Public Enum CursorPromptStyle
        None = 0
        XYValues = 1
    End Enum
    Public Enum CustomMenuState
        Checked = 0
    End Enum
    Public Enum DataShadows
        None = 0
    End Enum
    Public Enum DefOrientation
        Landscape = 0
    End Enum
    Public Enum GridLineControl
        None = 0
        YAxis = 1
    End Enum
    Public Enum GridStyle
        Dot = 0
    End Enum
    Public Enum LegendLocation
        Bottom = 0
        Left = 1
        Right = 2
    End Enum
    Public Enum LegendStyle
        TwoLine = 0
    End Enum
    Public Enum LineAnnotationType
        Axis = 0
        Dot = 1
        ExtraThickSolid = 2
        ExtraThinSolid = 3
        ThinSolid = 4
    End Enum
    Public Enum LineType
        ExtraThickSolid = 0
        MediumSolid = 1
        ThinSolid = 2
    End Enum
    Public Enum ManualScaleControl
        MinMax = 0
        None = 1
    End Enum
    Public Enum MenuControl
        Show = 0
    End Enum
    Public Enum MultiAxisStyle
        GroupAllAxes = 0
    End Enum
    Public Enum PointSize
        Large = 0
        Medium = 1
        Micro = 2
        Small = 3
    End Enum
    Public Enum PointType
        Dot = 0
        DotSolid = 1
        Plus = 2
        Square = 3
    End Enum
    Public Enum PolyMode
        Scatter = 0
    End Enum
    Public Enum QuickStyle
        MediumInset = 0
    End Enum
    Public Enum SGraphPlottingMethod
        Bar = 0
        ConnectedPoints = 1
        Histogram = 2
        Line = 3
        Point = 4
        PointSingleColor = 5
        PointsPlusLine = 6
    End Enum
    Public Enum SGraphPlottingMethodII
        [Double] = 0
        Point = 1
    End Enum
    Public Enum SGraphPlottingMethods
        Area = 0
        Line = 1
        Point = 2
    End Enum
    Public Enum ScaleControl
        Log = 0
        Normal = 1
    End Enum
    Public Enum ShowAxis
        All = 0
        Empty = 1
        LabelOnly = 2
        None = 3
    End Enum
    Public Enum ShowTickMarks
        TicksInside = 0
    End Enum
    Public Enum TABorder
        DropShadow = 0
        SingleLine = 1
    End Enum
    Public Enum ThreeDGraphPlottingMethod
        Three = 0
    End Enum
    Public Enum ViewingStyle
        Color = 0
        Monochrome = 1
    End Enum
End Namespace
