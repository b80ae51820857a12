Namespace Gigasoft.ProEssentials
    Public Class Pesgo
        Inherits Control
        Public ReadOnly Property PeGrid As Object = New Object
        Public ReadOnly Property PeString As Object = New Object
        Public ReadOnly Property PeUserInterface As Object = New Object
        Public ReadOnly Property PeSpecial As Object = New Object
        Public ReadOnly Property PeFunction As Object = New Object
        Public ReadOnly Property PeData As Object = New Object
        Public ReadOnly Property PeAnnotation As Object = New Object
        Public ReadOnly Property PeColor As Object = New Object
        Public ReadOnly Property PeConfigure As Object = New Object
        Public ReadOnly Property PeFont As Object = New Object
        Public ReadOnly Property PeLegend As Object = New Object
        Public ReadOnly Property PePlot As Object = New Object
        Public Event PeCustomGridNumber As EventHandler(Of EventArg.CustomGridNumberEventArgs)
        Public Event PeZoomIn As EventHandler
        Public Event PeZoomOut As EventHandler
        Public Event PeXAxisLabel As EventHandler(Of EventArg.XAxisLabelEventArgs)
        Public Event PeYAxisLabel As EventHandler(Of EventArg.YAxisLabelEventArgs)
        Public Event PeMainTitle As EventHandler(Of EventArg.TitleHotSpotEventArgs)
        Public Event PeSubTitle As EventHandler(Of EventArg.TitleHotSpotEventArgs)
        Public Event PeXAxis As EventHandler(Of EventArg.XAxisEventArgs)
        Public Event PeYAxis As EventHandler(Of EventArg.YAxisEventArgs)
        Public Event PeCursorMoved As EventHandler
        Public Event PeCustomMenu As EventHandler(Of EventArg.CustomMenuEventArgs)
        Public Event PeDataHotSpot As EventHandler(Of EventArg.DataHotSpotEventArgs)
        Public Event PeGraphHotSpot As EventHandler(Of EventArg.GraphHotSpotEventArgs)
    End Class
End Namespace
Namespace Gigasoft.ProEssentials.EventArg
    Public Class CustomGridNumberEventArgs : Inherits EventArgs
        Public AxisType As Integer
        Public NumberValue As Double
        Public NumberString As String
    End Class
    Public Class XAxisLabelEventArgs : Inherits EventArgs
    End Class
    Public Class YAxisLabelEventArgs : Inherits EventArgs
    End Class
    Public Class TitleHotSpotEventArgs : Inherits EventArgs
    End Class
    Public Class XAxisEventArgs : Inherits EventArgs
        Public Top As Boolean
    End Class
    Public Class YAxisEventArgs : Inherits EventArgs
        Public Right As Boolean
    End Class
End Namespace
Namespace Gigasoft.ProEssentials
    Public Class Pe3do
        Inherits Pesgo
    End Class
End Namespace
Namespace Gigasoft.ProEssentials.EventArg
    Public Class CustomMenuEventArgs : Inherits EventArgs
    End Class
    Public Class DataHotSpotEventArgs : Inherits EventArgs
    End Class
    Public Class GraphHotSpotEventArgs : Inherits EventArgs
    End Class
End Namespace
