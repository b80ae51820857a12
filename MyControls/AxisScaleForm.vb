Public Class AxisScaleForm
    Public CallingGraph As MyPesgo
    ''' <summary>
    ''' Both fields must be set before the form loads, because Load reads CallingGraph straight away
    ''' and fails if it is Nothing.
    ''' </summary>
    Public CallingAxis As Integer			'which axis is this for 0=X, 1=TX, 2=Y, 3=RY

    Dim OldMin As Single
    Dim OldMax As Single
    Dim OldMajor As Single
    Dim OldMinor As Single
    Dim OldShowMinor As Boolean

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Values are written and redrawn before the form closes.
        ApplyValues()
        Me.Close()
    End Sub

    Private Sub AxisScaleForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' need this to be clever because of zoom properties vs config properties
        If CallingGraph.PeGrid.Zoom.Mode Then
            ' CallingAxis values outside 0 to 3 match no case. The boxes then show 0, and
            ' ApplyValues changes nothing but still redraws.
            Select Case CallingAxis
                Case 0
                    OldMax = CallingGraph.PeGrid.Zoom.MaxX
                    OldMin = CallingGraph.PeGrid.Zoom.MinX
                    OldMajor = CallingGraph.PeGrid.Configure.ManualXAxisLine
                    OldMinor = CallingGraph.PeGrid.Configure.ManualXAxisTick
                    ' need to test for special case
                    If CallingGraph.PeGrid.Option.ShowTickMarkX <> 2 Then
                        chkShowMinor.Checked = True
                    Else
                        chkShowMinor.Checked = False
                    End If
                Case 1
                    OldMax = CallingGraph.PeGrid.Zoom.MaxTX
                    OldMin = CallingGraph.PeGrid.Zoom.MinTX
                    OldMajor = CallingGraph.PeGrid.Configure.ManualTXAxisLine
                    OldMinor = CallingGraph.PeGrid.Configure.ManualTXAxisTick
                    ' need to test for special case
                    If CallingGraph.PeGrid.Option.ShowTickMarkTX <> 2 Then
                        chkShowMinor.Checked = True
                    Else
                        chkShowMinor.Checked = False
                    End If
                Case 2
                    OldMax = CallingGraph.PeGrid.Zoom.MaxY
                    OldMin = CallingGraph.PeGrid.Zoom.MinY
                    OldMajor = CallingGraph.PeGrid.Configure.ManualYAxisLine
                    OldMinor = CallingGraph.PeGrid.Configure.ManualYAxisTick
                    ' need to test for special case
                    If CallingGraph.PeGrid.Option.ShowTickMarkY <> 2 Then
                        chkShowMinor.Checked = True
                    Else
                        chkShowMinor.Checked = False
                    End If
                Case 3
                    OldMax = CallingGraph.PeGrid.Zoom.MaxRY
                    OldMin = CallingGraph.PeGrid.Zoom.MinRY
                    OldMajor = CallingGraph.PeGrid.Configure.ManualRYAxisLine
                    OldMinor = CallingGraph.PeGrid.Configure.ManualRYAxisTick
                    ' need to test for special case
                    If CallingGraph.PeGrid.Option.ShowTickMarkRY <> 2 Then
                        chkShowMinor.Checked = True
                    Else
                        chkShowMinor.Checked = False
                    End If
            End Select
        Else        ' we are using configure
            Select Case CallingAxis
                Case 0
                    OldMax = CallingGraph.PeGrid.Configure.ManualMaxX
                    OldMin = CallingGraph.PeGrid.Configure.ManualMinX
                    OldMajor = CallingGraph.PeGrid.Configure.ManualXAxisLine
                    OldMinor = CallingGraph.PeGrid.Configure.ManualXAxisTick
                    ' need to test for special case
                    If CallingGraph.PeGrid.Option.ShowTickMarkX <> 2 Then
                        chkShowMinor.Checked = True
                    Else
                        chkShowMinor.Checked = False
                    End If
                Case 1
                    OldMax = CallingGraph.PeGrid.Configure.ManualMaxTX
                    OldMin = CallingGraph.PeGrid.Configure.ManualMinTX
                    OldMajor = CallingGraph.PeGrid.Configure.ManualTXAxisLine
                    OldMinor = CallingGraph.PeGrid.Configure.ManualTXAxisTick
                    ' need to test for special case
                    If CallingGraph.PeGrid.Option.ShowTickMarkTX <> 2 Then
                        chkShowMinor.Checked = True
                    Else
                        chkShowMinor.Checked = False
                    End If
                Case 2
                    OldMax = CallingGraph.PeGrid.Configure.ManualMaxY
                    OldMin = CallingGraph.PeGrid.Configure.ManualMinY
                    OldMajor = CallingGraph.PeGrid.Configure.ManualYAxisLine
                    OldMinor = CallingGraph.PeGrid.Configure.ManualYAxisTick
                    ' need to test for special case
                    If CallingGraph.PeGrid.Option.ShowTickMarkY <> 2 Then
                        chkShowMinor.Checked = True
                    Else
                        chkShowMinor.Checked = False
                    End If
                Case 3
                    OldMax = CallingGraph.PeGrid.Configure.ManualMaxRY
                    OldMin = CallingGraph.PeGrid.Configure.ManualMinRY
                    OldMajor = CallingGraph.PeGrid.Configure.ManualRYAxisLine
                    OldMinor = CallingGraph.PeGrid.Configure.ManualRYAxisTick
                    ' need to test for special case
                    If CallingGraph.PeGrid.Option.ShowTickMarkRY <> 2 Then
                        chkShowMinor.Checked = True
                    Else
                        chkShowMinor.Checked = False
                    End If
            End Select

        End If

        ' fix PESGO adjusting them
        txtMaximum.Value = CSng(OldMax / 1.000001)
        ' The limits are divided by the same factors ApplyValues multiplies them by, so a value
        ' that was applied and reopened shows as typed. For example, a maximum of 100 is stored as
        ' 100.0001 and shown again as 100, and a minimum of 50 is stored as 49.99995 and shown
        ' again as 50.
        txtMinimum.Value = CSng(OldMin / 0.999999)
        txtMajor.Value = OldMajor
        txtMinor.Value = OldMinor
        ' This is taken after the box has been set from the graph, so it holds the graph's setting
        ' and not the designer default.
        OldShowMinor = chkShowMinor.Checked

    End Sub
    ''' <summary>
    ''' This is public and shared by Ok and Apply. It writes the entered values as they are and does
    ''' not compare minimum with maximum.
    ''' </summary>
    Public Sub ApplyValues()

        ' need this to be clever because of zoom properties vs config properties
        Select Case CallingAxis
            Case 0
                ' Zoom.Mode decides whether the limits go to the zoom properties or the manual
                ' configure properties. Tick intervals always go to Configure in both modes.
                If CallingGraph.PeGrid.Zoom.Mode Then
                    ' Maximum is scaled by 1.000001 and minimum by 0.999999. Load divides by the
                    ' same factors, so these two steps must be changed together.
                    CallingGraph.PeGrid.Zoom.MaxX = CDbl(txtMaximum.Value * 1.000001)  'Set to max X value
                    CallingGraph.PeGrid.Zoom.MinX = CDbl(txtMinimum.Value * 0.999999)  'Set to min X value
                Else
                    CallingGraph.PeGrid.Configure.ManualMaxX = CDbl(txtMaximum.Value * 1.000001)  'Set to max X value
                    CallingGraph.PeGrid.Configure.ManualMinX = CDbl(txtMinimum.Value * 0.999999)  'Set to min X value
                End If
                CallingGraph.PeGrid.Configure.ManualXAxisLine = CDbl(txtMajor.Value)  'Set to #ofXTick
                CallingGraph.PeGrid.Configure.ManualXAxisTick = CDbl(txtMinor.Value)  'Set to #ofXTick
                If chkShowMinor.Checked Then
                    CallingGraph.PeGrid.Option.ShowTickMarkX = 0
                Else
                    CallingGraph.PeGrid.Option.ShowTickMarkX = 2
                End If

            Case 1
                If CallingGraph.PeGrid.Zoom.Mode Then
                    CallingGraph.PeGrid.Zoom.MaxTX = CDbl(txtMaximum.Value * 1.000001)  'Set to max X value
                    CallingGraph.PeGrid.Zoom.MinTX = CDbl(txtMinimum.Value * 0.999999)  'Set to min X value
                Else
                    CallingGraph.PeGrid.Configure.ManualMaxTX = CDbl(txtMaximum.Value * 1.000001)  'Set to max X value
                    CallingGraph.PeGrid.Configure.ManualMinTX = CDbl(txtMinimum.Value * 0.999999)  'Set to min X value
                End If
                CallingGraph.PeGrid.Configure.ManualTXAxisLine = CDbl(txtMajor.Value)  'Set to #ofXTick
                CallingGraph.PeGrid.Configure.ManualTXAxisTick = CDbl(txtMinor.Value)  'Set to #ofXTick
                If chkShowMinor.Checked Then
                    CallingGraph.PeGrid.Option.ShowTickMarkTX = 0
                Else
                    CallingGraph.PeGrid.Option.ShowTickMarkTX = 2
                End If

            Case 2
                If CallingGraph.PeGrid.Zoom.Mode Then
                    CallingGraph.PeGrid.Zoom.MaxY = CDbl(txtMaximum.Value * 1.000001)  'Set to max Y value
                    CallingGraph.PeGrid.Zoom.MinY = CDbl(txtMinimum.Value * 0.999999)  'Set to min Y value
                Else
                    CallingGraph.PeGrid.Configure.ManualMaxY = CDbl(txtMaximum.Value * 1.000001)  'Set to max Y value
                    CallingGraph.PeGrid.Configure.ManualMinY = CDbl(txtMinimum.Value * 0.999999)  'Set to min Y value
                End If
                CallingGraph.PeGrid.Configure.ManualYAxisLine = CDbl(txtMajor.Value)  'Set to #ofYTick
                CallingGraph.PeGrid.Configure.ManualYAxisTick = CDbl(txtMinor.Value)  'Set to #ofYTick
                If chkShowMinor.Checked Then
                    CallingGraph.PeGrid.Option.ShowTickMarkY = 0
                Else
                    CallingGraph.PeGrid.Option.ShowTickMarkY = 2
                End If

            Case 3
                If CallingGraph.PeGrid.Zoom.Mode Then
                    CallingGraph.PeGrid.Zoom.MaxRY = CDbl(txtMaximum.Value * 1.000001)  'Set to max Y value
                    CallingGraph.PeGrid.Zoom.MinRY = CDbl(txtMinimum.Value * 0.999999)  'Set to min Y value
                Else
                    CallingGraph.PeGrid.Configure.ManualMaxRY = CDbl(txtMaximum.Value * 1.000001)  'Set to max Y value
                    CallingGraph.PeGrid.Configure.ManualMinRY = CDbl(txtMinimum.Value * 0.999999)  'Set to min Y value
                End If
                CallingGraph.PeGrid.Configure.ManualRYAxisLine = CDbl(txtMajor.Value)  'Set to #ofYTick
                CallingGraph.PeGrid.Configure.ManualRYAxisTick = CDbl(txtMinor.Value)  'Set to #ofYTick
                If chkShowMinor.Checked Then
                    CallingGraph.PeGrid.Option.ShowTickMarkRY = 0
                Else
                    CallingGraph.PeGrid.Option.ShowTickMarkRY = 2
                End If

        End Select

        ' The redraw lets Apply show the new scale while the dialog stays open.
        CallingGraph.Refresh()
    End Sub

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        ' The form stays open after Apply, so the Old values still hold the state from when the
        ' form loaded. Cancel after Apply therefore goes back to that state.
        ApplyValues()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'reset it to original
        Select Case CallingAxis
            Case 0
                If CallingGraph.PeGrid.Zoom.Mode Then
                    ' OldMax and OldMin were read from the graph as they were, so they go back
                    ' without the scaling that ApplyValues uses.
                    CallingGraph.PeGrid.Zoom.MaxX = OldMax
                    CallingGraph.PeGrid.Zoom.MinX = OldMin
                Else
                    CallingGraph.PeGrid.Configure.ManualMaxX = OldMax    'Set to max X value
                    CallingGraph.PeGrid.Configure.ManualMinX = OldMin    'Set to min X value
                End If
                CallingGraph.PeGrid.Configure.ManualXAxisLine = OldMajor    'Set to #ofXTick
                CallingGraph.PeGrid.Configure.ManualXAxisTick = OldMinor    'Set to #ofXTick
                If OldShowMinor Then
                    CallingGraph.PeGrid.Option.ShowTickMarkX = 0
                Else
                    CallingGraph.PeGrid.Option.ShowTickMarkX = 2
                End If
            Case 1
                If CallingGraph.PeGrid.Zoom.Mode Then
                    CallingGraph.PeGrid.Zoom.MaxTX = OldMax
                    CallingGraph.PeGrid.Zoom.MinTX = OldMin
                Else
                    CallingGraph.PeGrid.Configure.ManualMaxTX = OldMax    'Set to max X value
                    CallingGraph.PeGrid.Configure.ManualMinTX = OldMin    'Set to min X value
                End If
                CallingGraph.PeGrid.Configure.ManualTXAxisLine = OldMajor    'Set to #ofXTick
                CallingGraph.PeGrid.Configure.ManualTXAxisTick = OldMinor    'Set to #ofXTick
                If OldShowMinor Then
                    CallingGraph.PeGrid.Option.ShowTickMarkTX = 0
                Else
                    CallingGraph.PeGrid.Option.ShowTickMarkTX = 2
                End If
            Case 2
                If CallingGraph.PeGrid.Zoom.Mode Then
                    CallingGraph.PeGrid.Zoom.MaxY = OldMax
                    CallingGraph.PeGrid.Zoom.MinY = OldMin
                Else
                    CallingGraph.PeGrid.Configure.ManualMaxY = OldMax    'Set to max Y value
                    CallingGraph.PeGrid.Configure.ManualMinY = OldMin    'Set to min Y value
                End If
                CallingGraph.PeGrid.Configure.ManualYAxisLine = OldMajor    'Set to #ofYTick
                CallingGraph.PeGrid.Configure.ManualYAxisTick = OldMinor    'Set to #ofYTick
                If OldShowMinor Then
                    CallingGraph.PeGrid.Option.ShowTickMarkY = 0
                Else
                    CallingGraph.PeGrid.Option.ShowTickMarkY = 2
                End If
            Case 3
                If CallingGraph.PeGrid.Zoom.Mode Then
                    CallingGraph.PeGrid.Zoom.MaxRY = OldMax
                    CallingGraph.PeGrid.Zoom.MinRY = OldMin
                Else
                    CallingGraph.PeGrid.Configure.ManualMaxRY = OldMax    'Set to max Y value
                    CallingGraph.PeGrid.Configure.ManualMinRY = OldMin    'Set to min Y value
                End If
                CallingGraph.PeGrid.Configure.ManualRYAxisLine = OldMajor    'Set to #ofYTick
                CallingGraph.PeGrid.Configure.ManualRYAxisTick = OldMinor    'Set to #ofYTick
                If OldShowMinor Then
                    CallingGraph.PeGrid.Option.ShowTickMarkRY = 0
                Else
                    CallingGraph.PeGrid.Option.ShowTickMarkRY = 2
                End If
        End Select
        ' The designer gives this button DialogResult.Cancel. When the form is shown with
        ' ShowDialog, that closes it after this handler, so no Close call is made here.
        CallingGraph.Refresh()
    End Sub

End Class
