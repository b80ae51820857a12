' Stand-in for the LarcomAndYoung ReSize component, with only the members the program uses. While
' Enabled, it scales the position, size and font of every control on HostContainer by the host's
' client size over the size the layout was made for (InitialHostContainerWidth/Height), raising
' PreResize for each control first. A line of text is whole pixels high and shrinks less than its
' font's size: where a label's text no longer fits the scaled label, its font is made smaller still,
' until the text fits or its line is no taller than the scaled start line. Turning it on again
' takes the host's present layout as the new start.
Namespace LarcomAndYoung.Windows.Forms
    Public Class ReSize
        Inherits System.ComponentModel.Component
        Public Delegate Sub PreResizeEventHandler(ByVal ControlName As String, ByVal ControlType As String, ByRef NewTop As Integer, ByRef NewLeft As Integer, ByRef NewWidth As Integer, ByRef NewHeight As Integer, ByRef NewFontSize As Single, ByRef IgnoreControl As Boolean, ByVal CurrentControl As System.Windows.Forms.Control)
        Public Event PreResize As PreResizeEventHandler
        Private WithEvents mHost As Control
        Private mEnabled As Boolean
        ' Each control's bounds and font size at the start layout.
        Private ReadOnly mStart As New Dictionary(Of Control, Tuple(Of Rectangle, Single))
        Private Shared ReadOnly mMeasure As Graphics = Graphics.FromImage(New Bitmap(1, 1))

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Property About As String
        Public Property AutoCenterFormOnLoad As Boolean
        Public Property InitialHostContainerWidth As Integer
        Public Property InitialHostContainerHeight As Integer
        Public Property Tag As Object

        Public Property Enabled As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                If value And Not mEnabled And mHost IsNot Nothing Then
                    InitialHostContainerWidth = mHost.ClientSize.Width
                    InitialHostContainerHeight = mHost.ClientSize.Height
                    mStart.Clear()
                    Record(mHost)
                End If
                mEnabled = value
            End Set
        End Property

        Public Property HostContainer As Control
            Get
                Return mHost
            End Get
            Set(ByVal value As Control)
                mHost = value
                If TypeOf value Is Form Then AddHandler CType(value, Form).Load, AddressOf Host_Load
            End Set
        End Property

        Public Sub CenterForm()
            Dim area As Rectangle = Screen.FromControl(mHost).WorkingArea
            mHost.Location = New Point(area.Left + (area.Width - mHost.Width) \ 2, area.Top + (area.Height - mHost.Height) \ 2)
        End Sub

        Private Sub Host_Load(ByVal sender As Object, ByVal e As EventArgs)
            If AutoCenterFormOnLoad Then CenterForm()
        End Sub

        ' Controls added after the start layout are taken as they are when first met.
        Private Sub Record(ByVal parent As Control)
            For Each c As Control In parent.Controls
                If Not mStart.ContainsKey(c) Then mStart(c) = Tuple.Create(c.Bounds, c.Font.Size)
                Record(c)
            Next
        End Sub

        Private Sub mHost_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles mHost.Resize
            ' A minimized host has no client area to scale to.
            If Not mEnabled Or mHost.ClientSize.Width = 0 Or mHost.ClientSize.Height = 0 Or InitialHostContainerWidth = 0 Or InitialHostContainerHeight = 0 Then Exit Sub
            Record(mHost)
            ScaleControls(mHost, mHost.ClientSize.Width / InitialHostContainerWidth, mHost.ClientSize.Height / InitialHostContainerHeight)
        End Sub

        Private Sub ScaleControls(ByVal parent As Control, ByVal sx As Double, ByVal sy As Double)
            For Each c As Control In parent.Controls
                Dim r As Rectangle = mStart(c).Item1
                Dim NewTop As Integer = CInt(r.Top * sy), NewLeft As Integer = CInt(r.Left * sx)
                Dim NewWidth As Integer = CInt(r.Width * sx), NewHeight As Integer = CInt(r.Height * sy)
                Dim NewFontSize As Single = CSng(mStart(c).Item2 * Math.Min(sx, sy))
                Dim room As Size = New Size(NewWidth, NewHeight) - (c.Size - c.ClientSize)
                Do While TypeOf c Is Label AndAlso NewFontSize > 1 AndAlso TextSize(c.Font, NewFontSize, c.Text, room.Width).Height > room.Height AndAlso LineHeight(c.Font, NewFontSize) > LineHeight(c.Font, mStart(c).Item2) * Math.Min(sx, sy)
                    NewFontSize -= 0.25F
                Loop
                Dim IgnoreControl As Boolean = False
                RaiseEvent PreResize(c.Name, c.GetType.Name, NewTop, NewLeft, NewWidth, NewHeight, NewFontSize, IgnoreControl, c)
                If Not IgnoreControl Then
                    c.SetBounds(NewLeft, NewTop, NewWidth, NewHeight)
                    If NewFontSize <> c.Font.Size Then c.Font = New Font(c.Font.FontFamily, NewFontSize, c.Font.Style, c.Font.Unit)
                    ScaleControls(c, sx, sy)
                End If
            Next
        End Sub

        ' The size of text in f at this size, laid out in this width as a label lays it out.
        Private Shared Function TextSize(ByVal f As Font, ByVal size As Single, ByVal text As String, ByVal width As Integer) As SizeF
            Using scaled As New Font(f.FontFamily, size, f.Style, f.Unit)
                Return mMeasure.MeasureString(text, scaled, width)
            End Using
        End Function

        Private Shared Function LineHeight(ByVal f As Font, ByVal size As Single) As Single
            Return TextSize(f, size, "X", Integer.MaxValue).Height
        End Function
    End Class
End Namespace
