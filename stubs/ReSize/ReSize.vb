Namespace LarcomAndYoung.Windows.Forms
    Public Class ReSize
        Inherits System.ComponentModel.Component
        Public Delegate Sub PreResizeEventHandler(ByVal ControlName As String, ByVal ControlType As String, ByRef NewTop As Integer, ByRef NewLeft As Integer, ByRef NewWidth As Integer, ByRef NewHeight As Integer, ByRef NewFontSize As Single, ByRef IgnoreControl As Boolean, ByVal CurrentControl As System.Windows.Forms.Control)
        Public Event PreResize As PreResizeEventHandler
        Public Sub New(ByVal container As System.ComponentModel.IContainer)
        End Sub
        Public Property About As String
        Public Property AutoCenterFormOnLoad As Boolean
        Public Property Enabled As Boolean
        Public Property HostContainer As Control
        Public Property InitialHostContainerWidth As Integer
        Public Property InitialHostContainerHeight As Integer
        Public Property Tag As Object
        Public Sub CenterForm()
        End Sub
    End Class
End Namespace
