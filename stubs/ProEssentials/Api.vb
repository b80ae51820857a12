' Stand-in for the Gigasoft ProEssentials charting control (see Pesgo.vb): its function-call interface, the
' device calls of the print path, and the structures and event arguments the program uses.
Namespace Gigasoft.ProEssentials

    ''' <summary>Data copied to and from the chart that an HObject (PeSpecial.HObject) names.</summary>
    Public NotInheritable Class Api
        Public Const PEP_faXDATA As Integer = 2135
        Public Const PEP_faYDATA As Integer = 2140
        Friend Const PEP_faZDATA As Integer = 2900
        ''' <summary>Marks a missing point; also a new chart's NullDataValue.</summary>
        Public Const PEDEFAULTVALUE As Single = -3.4E+38F

        ''' <summary>Copies nItems values of the array, from its start, into the chart's X, Y or Z values.</summary>
        Public Shared Sub PEvset(ByVal hObject As Integer, ByVal nProperty As Integer, ByVal data As Single(), ByVal nItems As Integer)
            PEvsetEx(hObject, nProperty, 0, nItems, data, 0)
        End Sub
        ''' <summary>The same, reading nItems values on from the element passed (arr(0)).</summary>
        Public Shared Sub PEvset(ByVal hObject As Integer, ByVal nProperty As Integer, ByRef first As Single, ByVal nItems As Integer)
            Dim chart As PeChart = Nothing
            If PeChart.Live.TryGetValue(hObject, chart) Then chart.PeData.CopyIn(nProperty, 0, nItems, first)
        End Sub
        ''' <summary>Copies nItems values of the array, from nOffset, into the chart's values from nStart.</summary>
        Public Shared Sub PEvsetEx(ByVal hObject As Integer, ByVal nProperty As Integer, ByVal nStart As Integer, ByVal nItems As Integer, ByVal data As Single(), ByVal nOffset As Integer)
            Dim chart As PeChart = Nothing
            nItems = Math.Min(nItems, data.Length - nOffset)
            If nItems > 0 AndAlso PeChart.Live.TryGetValue(hObject, chart) Then chart.PeData.CopyIn(nProperty, nStart, nItems, data(nOffset))
        End Sub
        ''' <summary>Copies the chart's X, Y or Z values into the array, as far as both go.</summary>
        Public Shared Sub PEvget(ByVal hObject As Integer, ByVal nProperty As Integer, ByVal data As Single())
            Dim chart As PeChart = Nothing
            If PeChart.Live.TryGetValue(hObject, chart) Then chart.PeData.CopyOut(nProperty, data)
        End Sub

        ''' <summary>The handle of the chart's picture, for Win32.PlayMetaFile: the chart's own, as it is blank.</summary>
        Public Shared Function PEgetmeta(ByVal hObject As Integer) As Integer
            Return hObject
        End Function
        ''' <summary>Paints the chart's background bitmap and gradients into a device context: there are none.</summary>
        Public Shared Sub PEbitmapandgradients(ByVal hObject As Integer, ByVal hdc As Integer, ByVal hdcBitmap As Integer, ByRef rect As Structs.Rect)
        End Sub
    End Class

    ''' <summary>
    ''' The device-context calls the print path makes around playing the chart's picture. The picture is blank,
    ''' so playing it draws nothing; the mapping mode and viewport set are kept and the previous ones returned.
    ''' </summary>
    Public NotInheritable Class Win32
        Private Shared mMapMode As Integer = 1
        Private Shared mOrigin As Structs.Point
        Private Shared mExtent As New Structs.Point With {.X = 1, .Y = 1}

        Public Shared Function SetMapMode(ByVal hdc As Integer, ByVal mode As Integer) As Integer
            SetMapMode = mMapMode
            mMapMode = mode
        End Function
        Public Shared Function SetViewportOrgEx(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByRef previous As Structs.Point) As Boolean
            previous = mOrigin
            mOrigin = New Structs.Point With {.X = x, .Y = y}
            Return True
        End Function
        Public Shared Function SetViewportExtEx(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByRef previous As Structs.Point) As Boolean
            previous = mExtent
            mExtent = New Structs.Point With {.X = x, .Y = y}
            Return True
        End Function
        Public Shared Function PlayMetaFile(ByVal hdc As Integer, ByVal hMetafile As Integer) As Boolean
            Return True
        End Function
    End Class
End Namespace

Namespace Gigasoft.ProEssentials.Structs
    Public Structure Point
        Public X As Integer
        Public Y As Integer
    End Structure

    Public Structure Rect
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>What PeFunction.GetHotSpot found: its kind and, for a line annotation, the line's index.</summary>
    Public Structure HotSpotData
        Public [Type] As Enums.HotSpotType
        Public Data1 As Integer
    End Structure
End Namespace

Namespace Gigasoft.ProEssentials.EventArg
    Public Class CustomGridNumberEventArgs : Inherits EventArgs
        ''' <summary>0 the Y axis, 1 the right Y axis, 2 the X axis.</summary>
        Public AxisType As Integer
        Public NumberValue As Double
        Public NumberString As String
    End Class
    Public Class XAxisEventArgs : Inherits EventArgs
        Public Top As Boolean
    End Class
    Public Class YAxisEventArgs : Inherits EventArgs
        Public Right As Boolean
    End Class
    Public Class XAxisLabelEventArgs : Inherits EventArgs
    End Class
    Public Class YAxisLabelEventArgs : Inherits EventArgs
    End Class
    Public Class TitleHotSpotEventArgs : Inherits EventArgs
    End Class
    Public Class CustomMenuEventArgs : Inherits EventArgs
        Public MenuIndex As Integer
        Public SubmenuIndex As Integer
    End Class
    Public Class DataHotSpotEventArgs : Inherits EventArgs
        Public SubsetIndex As Integer
        Public PointIndex As Integer
    End Class
    Public Class GraphHotSpotEventArgs : Inherits EventArgs
        Public DoubleClick As Boolean
    End Class
End Namespace
