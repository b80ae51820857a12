Imports MyControls

' Tests share NUMINPUT2's module state and Mono's Windows Forms, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A FloatBox that is typed into and left as a user would: each key goes through the box's own
''' KeyPress filter, and a key it lets through is inserted at the caret as the TextBox would.
''' </summary>
Friend Class TypedBox
    Inherits FloatBox
    ''' <summary>
    ''' Each character goes through the box's own OnKeyPress first. Only if the filter leaves
    ''' e.Handled False is e.KeyChar inserted at the caret through SelectedText. Because the
    ''' inserted character is read from e.KeyChar after the filter, a filter that rewrites the key,
    ''' or edits Text itself, shows in the result.
    ''' </summary>
    Sub Type(ByVal keys As String)
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            If Not e.Handled Then SelectedText = e.KeyChar
        Next
    End Sub
    ''' <summary>
    ''' OnEnter is called directly, so the box's enter handling runs without the box needing focus
    ''' or a shown form.
    ''' </summary>
    Sub EnterBox()
        OnEnter(EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' The text is set before OnLeave runs, so the leave handling reads the typed text as if the
    ''' user had typed it and tabbed away.
    ''' </summary>
    Sub LeaveBox(ByVal typed As String)
        Text = typed
        OnLeave(EventArgs.Empty)
    End Sub
End Class

Public Class FloatBoxTests
    <Fact>
    Public Sub ShowsValueInItsFormat()
        OnUi(Sub()
                ' With no settings, 1234.567 shows its own digits. With 3 significant figures and
                ' rounding it shows as 1230. With the format string "0.00" in use, 3.14159 shows
                ' as 3.14.
                Dim box As New TypedBox With {.Value = 1234.567}
                Assert.Equal("1234.567", box.Text)
                box.SignificantFigures = 3
                box.FormatRounded = True
                box.Value = 1234.567
                Assert.Equal("1230", box.Text)
                box.FormatString = "0.00"
                box.FormatWithString = True
                box.Value = 3.14159
                Assert.Equal("3.14", box.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub TakesTypedValueOnlyWhenItChangesBeyondDisplayPrecision()
        OnUi(Sub()
                ' "100.0005" differs from 100 only below what the box shows, so Value stays 100
                ' and the text is redrawn as "100". "100.002" is taken, and compares equal to the
                ' Single 100.002F. At 2 significant figures, "100.5" leaves the value unchanged.
                Dim box As New TypedBox With {.Value = 100}
                box.LeaveBox("100.0005")
                Assert.Equal(100, box.Value)
                Assert.Equal("100", box.Text)
                box.LeaveBox("100.002")
                Assert.Equal(100.002F, box.Value)
                box.SignificantFigures = 2
                box.LeaveBox("100.5")
                Assert.Equal(100.002F, box.Value)
             End Sub)
    End Sub

    <Fact>
    Public Sub TakesValuesWithinLimitsAndAnyValueWithoutRangeTest()
        OnUi(Sub()
                ' Inside LowerLimit 0 to UpperLimit 10, 7.5 is taken. Once TestRange is False, -5
                ' and 25 are both taken although they lie outside the limits.
                Dim box As New TypedBox With {.LowerLimit = 0, .UpperLimit = 10}
                box.LeaveBox("7.5")
                Assert.Equal(7.5F, box.Value)
                box.TestRange = False
                box.LeaveBox("-5")
                Assert.Equal(-5, box.Value)
                box.LeaveBox("25")
                Assert.Equal(25, box.Value)
             End Sub)
    End Sub
End Class

Public Class NumberInputFilterTests
    <Fact>
    Public Sub AcceptsDigitsAndOneDecimalMarkerOnly()
        OnUi(Sub()
                Dim box As New TypedBox
                ' From "12a.3.4 x", the letters, the space and the second decimal marker are
                ' refused, leaving "12.34".
                box.Type("12a.3.4 x")
                Assert.Equal("12.34", box.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub AcceptsOneLeadingSignAndNoDigitBeforeIt()
        OnUi(Sub()
                Dim box As New TypedBox
                ' In "-+5-+", only the first sign is kept, and signs after a digit are refused,
                ' giving "-5". With the caret before the "-", neither "7" nor another "-" goes in.
                ' Typed into an empty box, "+.5" gives "+0.5", so a leading decimal marker gets a
                ' 0 in front of it.
                box.Type("-+5-+")
                Assert.Equal("-5", box.Text)
                box.SelectionStart = 0
                box.Type("7-")
                Assert.Equal("-5", box.Text)
                box.Text = ""
                box.Type("+.5")
                Assert.Equal("+0.5", box.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub AcceptsOneSignedExponentAtTheEnd()
        OnUi(Sub()
                Dim box As New TypedBox
                ' Typed into an empty box, "E-+3E." gives "1.0E-3". The first E gets "1.0" in
                ' front of it, a second sign after E is refused, and a second E and a marker after
                ' the exponent are refused too. ".25e6" becomes "0.25E6" with an upper-case E. An
                ' E typed at position 1, before the exponent already there, is refused.
                box.Type("E-+3E.")
                Assert.Equal("1.0E-3", box.Text)
                box.Text = ""
                box.Type(".25e6")
                Assert.Equal("0.25E6", box.Text)
                box.SelectionStart = 1
                box.Type("E")
                Assert.Equal("0.25E6", box.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub FirstKeyAfterEnteringReplacesTheText()
        OnUi(Sub()
                ' After entering, the first key replaces the whole "123" instead of being
                ' inserted. A Tab key typed after entering leaves "4" as it stands.
                Dim box As New TypedBox With {.Value = 123}
                box.EnterBox()
                box.Type("4")
                Assert.Equal("4", box.Text)
                box.EnterBox()
                box.Type(ChrW(9))
                Assert.Equal("4", box.Text)
             End Sub)
    End Sub
End Class
