' Two WinForms controls live here. FloatBox is a TextBox that holds a Single value: the Value
' setter and the Leave handler write the displayed text through FormatValue, and the Leave handler
' parses the typed text with NUMINPUT2.CvSng, checks it against the limits and keeps it only if it
' differs enough from the stored value. Keystrokes go through NUMINPUT2.Floatin, and Tab, Enter or
' Escape move focus on. MyPesgo is a Pesgo chart whose properties control how grid numbers are
' labelled. Clicks on its titles, axis labels and axes open input boxes or an AxisScaleForm, and
' it can copy the bottom X or left Y scale onto the top or right axis.
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums

''' <summary>
''' A TextBox control for entering numbers.  FloatBox allows formatting of input box
''' number display as well as limiting upper and lower value range.
''' To avoid round-off problems when reformatting the numeric display,  the current
''' available precision is taken as a change in input value. To avoid perpetually
''' having to retype which are already reading correctly, only a change slightly larger
''' than the full display format is considered as a valid change.
''' </summary>
Public Class FloatBox
    Inherits TextBox

    ''' <summary>
    ''' Left as Nothing, or holding a control that cannot take focus, makes the KeyPress handler
    ''' fall back to the form's tab order.
    ''' </summary>
    <System.ComponentModel.Description("Control which gets focus after Tab or Enter key")> _
               Public Property NextControl() As Windows.Forms.Control
        Get
            Return cntrNextControl
        End Get
        Set(ByVal Value As Windows.Forms.Control)
            cntrNextControl = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Value reformats Text at once, so anything the user typed but has not yet committed
    ''' by leaving the box is replaced.
    ''' </summary>
    <System.ComponentModel.Description("Current value of this input")> _
               Public Property Value() As Single
        Get
            Return sngValue
        End Get
        Set(ByVal Value As Single)
            sngValue = Value
            FormatValue()
        End Set
    End Property

    ''' <summary>
    ''' FormatValue reads this only when FormatWithString is True and the string is not empty.
    ''' Changing it does not redraw the text until Value is set again or the box loses focus.
    ''' </summary>
    <System.ComponentModel.Description("Format string used when FormatWithString is true")> _
               Public Property FormatString() As String
        Get
            Return strFormatString
        End Get
        Set(ByVal Value As String)
            strFormatString = Value
        End Set
    End Property

    <System.ComponentModel.Description("Minimum allowed value if TestRange is true")> _
               Public Property LowerLimit() As Single
        Get
            Return sngLowerLimit
        End Get
        Set(ByVal Value As Single)
            sngLowerLimit = Value
        End Set
    End Property

    <System.ComponentModel.Description("Maximum allowed value if TestRange is true")> _
               Public Property UpperLimit() As Single
        Get
            Return sngUpperLimit
        End Get
        Set(ByVal Value As Single)
            sngUpperLimit = Value
        End Set
    End Property

    <System.ComponentModel.Description("Limit range between UpperLimit and LowerLimit")> _
           Public Property TestRange() As Boolean
        Get
            Return blnTestRange
        End Get
        Set(ByVal Value As Boolean)
            blnTestRange = Value
        End Set
    End Property

    <System.ComponentModel.Description("Sets significant figures for displayed text if FormatRounded is true")> _
               Public Property SignificantFigures() As Integer
        Get
            Return intSignificantFigures
        End Get
        Set(ByVal Value As Integer)
            ' Only 1 to 7 figures are accepted. Any other value is silently ignored, leaving both
            ' the figure count and SmallChange as they were.
            If Value > 0 And Value < 8 Then
                intSignificantFigures = Value
                ' SmallChange is the relative-change threshold used on Leave, for example 5
                ' figures gives 10^-5 = 0.00001, the same as the field's default.
                SmallChange = CSng(10 ^ (-intSignificantFigures))
            End If
        End Set
    End Property

    <System.ComponentModel.Description("If true then displayed value will be rounded to SignificantFigures setting")> _
        Public Property FormatRounded() As Boolean
        Get
            Return blnFormatRounded
        End Get
        Set(ByVal Value As Boolean)
            blnFormatRounded = Value
            ' FormatRounded and FormatWithString exclude each other: whichever is set True last
            ' wins, and setting either to False leaves the other untouched.
            If Value = True Then
                blnFormatWithString = False
            End If
        End Set
    End Property

    Public Property FormatWithString() As Boolean
        Get
            Return blnFormatWithString
        End Get
        Set(ByVal Value As Boolean)
            blnFormatWithString = Value
            If Value = True Then
                blnFormatRounded = False
            End If
        End Set
    End Property

    Private strFormatString As String = ""
    Private sngValue As Single = 0.0
    Private intSignificantFigures As Integer = 5
    Private blnFormatRounded As Boolean
    Private blnFormatWithString As Boolean
    Private blnTestRange As Boolean = True
    ''' <summary>
    ''' The default limits of plus and minus 1E+38 lie near the ends of the Single range, so range
    ''' testing is on by default but blocks almost nothing.
    ''' </summary>
    Private sngUpperLimit As Single = 1.0E+38
    Private sngLowerLimit As Single = -1.0E+38
    Private cntrNextControl As Windows.Forms.Control
    ''' <summary>
    ''' Only the SignificantFigures setter changes this, so it keeps 0.00001 unless that property is
    ''' assigned.
    ''' </summary>
    Private SmallChange As Single = 0.00001
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Private Sub FloatBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        NUMINPUT2.HighLightBox(sender)
    End Sub

    Private Sub FloatBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Asc gives the character code. Keys.Tab (9), Keys.Enter (13) and Keys.Escape (27) share
        ' their values with the Tab, carriage-return and Escape characters, which lets the Select
        ' Case below compare them directly.
        Dim intVal As Short = Asc(e.KeyChar)
        NUMINPUT2.Floatin(intVal, Me)
        ' Floatin may change the key (an exponent marker is stored in upper case).
        e.KeyChar = Chr(intVal)
        Select Case intVal
            ' Escape moves focus on just like Tab and Enter. It does not restore the old text;
            ' that is decided later by the Leave handler.
            Case Keys.Tab, Keys.Enter, Keys.Escape
                intVal = 0
                If cntrNextControl Is Nothing Then
                    ' The fallback calls SelectNextControl with the forward, tab-stop-only, nested
                    ' and wrap flags all set.
                    SelectNextControl(GetNextControl(Me, True), True, True, True, True)
                Else
                    If cntrNextControl.CanFocus Then
                        cntrNextControl.Focus()
                    Else
                        SelectNextControl(GetNextControl(Me, True), True, True, True, True)
                    End If
                End If
        End Select
        ' A zero code, whether set by Floatin or by the navigation branch above, marks the key as
        ' handled so the TextBox never inserts it.
        If intVal = 0 Then e.Handled = True
    End Sub

    Private Sub FloatBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Dim sngInputValue As Single

        'Make sure highlight background color is removed
        NUMINPUT2.Unhighlight(sender)
        ' The text is parsed only here, on Leave. Between focus changes sngValue still holds the
        ' last accepted number, whatever is on screen.
        sngInputValue = NUMINPUT2.CvSng(Text)

        'If range testing then put value back within range
        If blnTestRange Then
            If sngInputValue < LowerLimit Then
                Beep()
                ' The empty Yes branch keeps the previous sngValue (revert). Answering No clamps
                ' the value to the limit. In both cases the text is rewritten from sngValue.
                If MsgBox("Input value below lower limit = " & Format(sngLowerLimit, "") & "; revert to former value?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Else
                    sngValue = sngLowerLimit
                End If
                FormatValue()
                ' Focus goes back to the box and the method returns before the change test, so an
                ' out-of-range entry is never stored as typed.
                Focus()
                Exit Sub
            End If
            If sngInputValue > UpperLimit Then
                Beep()
                If MsgBox("Input value above upper limit = " & Format(sngUpperLimit, "") & "; revert to former value?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Else
                    sngValue = sngUpperLimit
                End If
                FormatValue()
                Focus()
                Exit Sub
            End If
        End If
        ' The change is relative: with sngValue = 2.0, typing 2.00001 gives 0.000005, which is
        ' under 0.00001 and keeps 2.0, while 2.0001 gives 0.00005 and is accepted. When sngValue
        ' is 0, a nonzero input divides to Infinity and is accepted, and 0 over 0 gives NaN, which
        ' fails the comparison and keeps 0.
        If Math.Abs((sngInputValue - sngValue) / sngValue) > SmallChange Then
            sngValue = sngInputValue
        Else
        End If
        FormatValue()
    End Sub

    Private Sub FormatValue()
        ' The magnitude test keeps out values too large for the Decimal that RoundPlaces returns.
        ' Those values fall through to the string or general format.
        If blnFormatRounded = True And Math.Abs(sngValue) < Decimal.MaxValue Then
            Text = Format(RoundPlaces(sngValue, intSignificantFigures), "")
        Else
            If blnFormatWithString = True And Len(strFormatString) > 0 Then
                Text = Format(sngValue, strFormatString)
            Else
                Text = Format(sngValue, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rounds to Places significant figures, not decimal places. For x = 123.456 and Places = 5:
    ''' Log10 gives 2.09, Int gives 2, the exponent is 2 - 5 + 1 = -2, dFactor = 0.01, x / dFactor =
    ''' 12345.6, the Long conversion rounds it to 12346, and the result is 123.46.
    ''' </summary>
    Private Function RoundPlaces(ByRef x As Single, ByRef Places As Integer) As Decimal
        Dim iFactor As Long
        Dim dFactor, dResult As Decimal
        Try
            ' Int rounds toward minus infinity, so small magnitudes work too. For x = -0.0123456
            ' and Places = 3, Int(-1.908) is -2, dFactor = 0.0001, and the result is -0.0123.
            dFactor = CType((10 ^ (Int(Math.Log10(Math.Abs(x))) - Places + 1)), Decimal)
            iFactor = CType((x / dFactor), Long)
            dResult = iFactor * dFactor
        Catch ex As System.Exception
            ' If any conversion in the calculation throws, the input is returned unrounded as a
            ' Decimal.
            Return CType(x, Decimal)
        End Try
        Return dResult
    End Function

End Class

''' <summary>
''' A Pesgo control with formatting properties to allow access to customization of
''' tick mark numbering.
''' </summary>
Public Class MyPesgo
    Inherits Pesgo

#Region "Properties"

    ''' <summary>
    ''' Setting this also sets the chart's CustomGridNumbersX option. The PeCustomGridNumber handler
    ''' rewrites X labels only while this flag is True; the Y and right-Y properties pair the same
    ''' way.
    ''' </summary>
    <System.ComponentModel.Description("Use scientific notation for X axis labels")> _
        Public Property XAxisScientific() As Boolean
        Get
            Return blnXAxisScientific
        End Get
        Set(ByVal Value As Boolean)
            blnXAxisScientific = Value
            PeGrid.Option.CustomGridNumbersX = Value
        End Set
    End Property

    <System.ComponentModel.Description("Use scientific notation for Y axis labels")> _
    Public Property YAxisScientific() As Boolean
        Get
            Return blnYAxisScientific
        End Get
        Set(ByVal Value As Boolean)
            blnYAxisScientific = Value
            PeGrid.Option.CustomGridNumbersY = Value
        End Set
    End Property

    <System.ComponentModel.Description("Use scientific notation for right Y axis labels")> _
    Public Property RYAxisScientific() As Boolean
        Get
            Return blnRYAxisScientific
        End Get
        Set(ByVal Value As Boolean)
            blnRYAxisScientific = Value
            PeGrid.Option.CustomGridNumbersRY = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the fallback label pattern, for example 3 gives "######0.000". Zero or negative
    ''' values give "######0", with no decimal point. The pattern applies only when YLabelFormat is
    ''' empty.
    ''' </summary>
    <System.ComponentModel.Description("Number of decimal places for Y axis scientific notation labels")> _
    Public Property YTicDecimals() As Integer
        Get
            Return intYTicDecimals
        End Get
        Set(ByVal Value As Integer)
            intYTicDecimals = Value
            If Value > 0 Then
                strYDecFormat = "######0." & StrDup(Value, "0")
            Else
                strYDecFormat = "######0"
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Number of decimal places for right Y axis scientific notation labels")> _
    Public Property RYTicDecimals() As Integer
        Get
            Return intRYTicDecimals
        End Get
        Set(ByVal Value As Integer)
            intRYTicDecimals = Value
            If Value > 0 Then
                strRYDecFormat = "######0." & StrDup(Value, "0")
            Else
                strRYDecFormat = "######0"
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Number of decimal places for X axis scientific notation labels")> _
    Public Property XTicDecimals() As Integer
        Get
            Return intXTicDecimals
        End Get
        Set(ByVal Value As Integer)
            intXTicDecimals = Value
            If Value > 0 Then
                strXDecFormat = "######0." & StrDup(Value, "0")
            Else
                strXDecFormat = "######0"
            End If
        End Set
    End Property

    ''' <summary>
    ''' A non-empty label format takes precedence over the pattern built from the tick-decimal
    ''' count. The exact-zero tick is the exception and is always written by hand.
    ''' </summary>
    <System.ComponentModel.Description("Format string for Y axis labels")> _
    Public Property YLabelFormat() As String

        Get
            Return strYLabelFormat
        End Get
        Set(ByVal Value As String)
            strYLabelFormat = Value
        End Set
    End Property

    <System.ComponentModel.Description("Format string for right Y axis labels")> _
        Public Property RYLabelFormat() As String
        Get
            Return strRYLabelFormat
        End Get
        Set(ByVal Value As String)
            strRYLabelFormat = Value
        End Set
    End Property

    <System.ComponentModel.Description("Format string for X axis labels")> _
    Public Property XLabelFormat() As String
        Get
            Return strXLabelFormat
        End Get
        Set(ByVal Value As String)
            strXLabelFormat = Value
        End Set
    End Property

    <System.ComponentModel.Description("Round axis scales after zoom")> _
    Public Property RoundOnZoom() As Boolean
        Get
            Return blnRoundOnZoom
        End Get
        Set(ByVal Value As Boolean)
            blnRoundOnZoom = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only by the PeYAxis handler, after the scale dialog closes for the left Y axis.
    ''' </summary>
    <System.ComponentModel.Description("MatchRightYScale")> _
        Public Property MatchRightYScale() As Boolean
        Get
            Return blnMatchRightYScale
        End Get
        Set(ByVal Value As Boolean)
            blnMatchRightYScale = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only by the PeXAxis handler, after the scale dialog closes for the bottom X axis.
    ''' </summary>
    <System.ComponentModel.Description("MatchTopXScale")> _
        Public Property MatchTopXScale() As Boolean
        Get
            Return blnMatchTopXScale
        End Get
        Set(ByVal Value As Boolean)
            blnMatchTopXScale = Value
        End Set
    End Property

#End Region

    Public Sub New()
        MyBase.New()
        ' These hot spots make clicks on axis labels, titles and axes raise the label, title and
        ' axis events that the handlers below turn into edit prompts and scale dialogs.
        PeUserInterface.HotSpot.AxisLabel = True
        PeUserInterface.HotSpot.Title = True
        PeUserInterface.HotSpot.Axis = True
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Private blnXAxisScientific As Boolean
    Private blnYAxisScientific As Boolean
    Private blnRYAxisScientific As Boolean
    Private blnMatchRightYScale As Boolean
    Private blnMatchTopXScale As Boolean
    Private blnRoundOnZoom As Boolean
    Private strXLabelFormat As String = ""
    Private strYLabelFormat As String = ""
    Private strRYLabelFormat As String = ""
    Private intXTicDecimals As Integer = 0
    Private intYTicDecimals As Integer = 0
    Private intRYTicDecimals As Integer = 0
    Private strXDecFormat As String = "######0"
    Private strYDecFormat As String = "######0"
    Private strRYDecFormat As String = "######0"

    Private Sub MyPesgo_PeCustomGridNumber(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomGridNumberEventArgs) Handles MyBase.PeCustomGridNumber
        ' If formatting throws, execution skips to the next statement, so that label keeps
        ' whatever NumberString already held.
        On Error Resume Next
        ' AxisType 2 is the X axis, 0 is Y and 1 is right Y. Each block tests its own code, so at
        ' most one block rewrites a given label.
        If blnXAxisScientific = True And e.AxisType = 2 Then    'X AXIS
            ' An exact zero is written as "0.0" or "0" by hand, so it never goes through the
            ' format. Any decimal count above zero still gives one decimal place here, so 3
            ' decimals shows "0.0", not "0.000".
            If e.NumberValue = 0 Then
                If XTicDecimals > 0 Then
                    e.NumberString = "0.0"
                Else
                    e.NumberString = "0"
                End If
            Else
                If Not XLabelFormat = "" Then
                    e.NumberString = Format(e.NumberValue, XLabelFormat)
                Else
                    e.NumberString = Format(e.NumberValue, strXDecFormat)
                End If
            End If
        End If
        If blnYAxisScientific = True And e.AxisType = 0 Then    'Y AXIS
            If e.NumberValue = 0 Then
                If YTicDecimals > 0 Then
                    e.NumberString = "0.0"
                Else
                    e.NumberString = "0"
                End If
            Else
                If Not YLabelFormat = "" Then
                    e.NumberString = Format(e.NumberValue, YLabelFormat)
                Else
                    e.NumberString = Format(e.NumberValue, strYDecFormat)
                End If
            End If
        End If
        If blnRYAxisScientific = True And e.AxisType = 1 Then    'YR AXIS
            If e.NumberValue = 0 Then
                If RYTicDecimals > 0 Then
                    e.NumberString = "0.0"
                Else
                    e.NumberString = "0"
                End If
            Else
                If Not RYLabelFormat = "" Then
                    e.NumberString = Format(e.NumberValue, RYLabelFormat)
                Else
                    e.NumberString = Format(e.NumberValue, strRYDecFormat)
                End If
            End If
        End If
    End Sub

    Private Sub MyPesgo_PeZoomIn(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PeZoomIn
        ' Zooming in sets PeSpecial.LogicalLimit to 0, and zooming out sets it back to 10000. The
        ' two handlers only toggle between these two values.
        PeSpecial.LogicalLimit = 0
    End Sub

    Private Sub MyPesgo_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PeZoomOut
        PeSpecial.LogicalLimit = 10000
    End Sub


    Private Sub MyPesgo_PeXAxisLabel(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.XAxisLabelEventArgs) Handles MyBase.PeXAxisLabel
        Dim strNewLabel As String
        ' InputBox returns an empty string both on Cancel and on an empty entry, and either one
        ' leaves the label as it was. That is why a blank label needs a single space instead.
        strNewLabel = InputBox("Edit the X axis label. Enter a space character for a blank label.", "Customize axis title", PeString.XAxisLabel())
        If strNewLabel = "" Then
            Exit Sub
        End If
        PeString.XAxisLabel() = strNewLabel
        Refresh()
    End Sub

    Private Sub MyPesgo_PeYAxisLabel(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.YAxisLabelEventArgs) Handles MyBase.PeYAxisLabel
        Dim strNewLabel As String
        strNewLabel = InputBox("Edit the Y axis label. Enter a space character for a blank label.", "Customize axis title", PeString.YAxisLabel)
        If strNewLabel = "" Then
            Exit Sub
        End If
        PeString.YAxisLabel = strNewLabel
        Refresh()
    End Sub

    Private Sub MyPesgo_PeMainTitle(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.TitleHotSpotEventArgs) Handles MyBase.PeMainTitle
        Dim strNewLabel As String
        strNewLabel = InputBox("Edit the main title. Enter a space character for a blank title.", "Customize graph title", PeString.MainTitle)
        If strNewLabel = "" Then
            Exit Sub
        End If
        PeString.MainTitle = strNewLabel
        Refresh()
    End Sub

    Private Sub MyPesgo_PeSubTitle(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.TitleHotSpotEventArgs) Handles MyBase.PeSubTitle
        Dim strNewLabel As String
        strNewLabel = InputBox("Edit the subtitle. Enter a space character for a blank subtitle.", "Customize graph title", PeString.SubTitle)
        If strNewLabel = "" Then
            Exit Sub
        End If
        PeString.SubTitle = strNewLabel
        Refresh()
    End Sub

    Private Sub MyPesgo_PeXAxis(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.XAxisEventArgs) Handles MyBase.PeXAxis
        ' The clicked axis is switched to a manual MinMax scale with manual tick and line spacing
        ' before the dialog opens, so the values the dialog edits take effect.
        If e.Top = True Then
            PeGrid.Configure.ManualScaleControlTX = ManualScaleControl.MinMax
            PeGrid.Configure.ManualTXAxisTicknLine = True
        Else
            PeGrid.Configure.ManualScaleControlX = ManualScaleControl.MinMax
            PeGrid.Configure.ManualXAxisTicknLine = True
        End If

        ' CallingAxis tells the dialog which axis to edit: 0 is the bottom X axis, 1 the top X
        ' axis, 2 left Y and 3 right Y. ShowDialog blocks until the form closes.
        Dim frmDialog As New AxisScaleForm
        frmDialog.CallingGraph = Me
        If e.Top = True Then
            frmDialog.CallingAxis = 1
        Else
            frmDialog.CallingAxis = 0
        End If
        frmDialog.ShowDialog()
        ' Matching only copies from bottom to top, after the bottom axis was edited. Editing the
        ' top axis never changes the bottom one, and the top axis's ManualScaleControlTX is not
        ' set here.
        If e.Top = False And blnMatchTopXScale = True Then
            PeGrid.Configure.ManualMaxTX = PeGrid.Configure.ManualMaxX
            PeGrid.Configure.ManualMinTX = PeGrid.Configure.ManualMinX
            PeGrid.Configure.ManualTXAxisTick = PeGrid.Configure.ManualXAxisTick
            PeGrid.Configure.ManualTXAxisLine = PeGrid.Configure.ManualXAxisLine
            PeGrid.Option.ShowTickMarkTX = PeGrid.Option.ShowTickMarkX
            ' Tick-mark style is copied only when the bottom axis uses style 2. Any other style
            ' turns the top axis tick marks to 0.
            If PeGrid.Option.ShowTickMarkX = 2 Then
                PeGrid.Option.ShowTickMarkTX = PeGrid.Option.ShowTickMarkX
            Else
                PeGrid.Option.ShowTickMarkTX = 0
            End If
            Refresh()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' after the scale values are read back.
        frmDialog.Dispose()
    End Sub


    Private Sub MyPesgo_PeYAxis(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.YAxisEventArgs) Handles MyBase.PeYAxis

        ' Same flow as the X handler: put the clicked axis into manual MinMax with manual ticks
        ' before the dialog reads and edits it.
        If e.Right = True Then
            PeGrid.Configure.ManualScaleControlRY = ManualScaleControl.MinMax
            PeGrid.Configure.ManualRYAxisTicknLine = True
        Else
            PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
            PeGrid.Configure.ManualYAxisTicknLine = True
        End If

        Dim frmDialog As New AxisScaleForm
        frmDialog.CallingGraph = Me
        If e.Right = True Then
            frmDialog.CallingAxis = 3
        Else
            frmDialog.CallingAxis = 2
        End If
        frmDialog.ShowDialog()

        ' Left-to-right only: after the left Y axis is edited, its min, max, tick and line
        ' settings are copied to the right axis. Tick style is copied only when the left style is
        ' 2; otherwise the right axis tick style is set to 0.
        If e.Right = False And blnMatchRightYScale = True Then
            PeGrid.Configure.ManualMaxRY = PeGrid.Configure.ManualMaxY
            PeGrid.Configure.ManualMinRY = PeGrid.Configure.ManualMinY
            PeGrid.Configure.ManualRYAxisTick = PeGrid.Configure.ManualYAxisTick
            PeGrid.Configure.ManualRYAxisLine = PeGrid.Configure.ManualYAxisLine
            If PeGrid.Option.ShowTickMarkY = 2 Then
                PeGrid.Option.ShowTickMarkRY = PeGrid.Option.ShowTickMarkY
            Else
                PeGrid.Option.ShowTickMarkRY = 0
            End If
            Refresh()
        End If
        frmDialog.Dispose()
    End Sub

End Class
