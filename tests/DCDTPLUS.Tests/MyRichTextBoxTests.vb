Imports MyControls

''' <summary>
''' Every test except the skipped one builds its box inside OnUi, so the control is created and
''' checked within the same call.
''' </summary>
Public Class MyRichTextBoxTests
    <Fact>
    Public Sub AppendTextLineEndsEachLine()
        OnUi(Sub()
                Dim box As New MyRichTextBox
                box.AppendTextLine("meniscus 6.050")
                box.AppendTextLine("")
                box.AppendTextLine("s 4.50 S")
                ' Each call ends its text with a line break, so three calls give a fourth, empty
                ' entry in Lines, and the empty argument still makes a line of its own.
                Assert.Equal({"meniscus 6.050", "", "s 4.50 S", ""}, box.Lines)
             End Sub)
    End Sub

    <Fact>
    Public Sub AppendTableWritesRowsWithBoldHeader()
        OnUi(Sub()
                Dim box As New MyRichTextBox
                box.AppendTextLine("Scans:")
                ' The flags here are False then True; the next test passes True then False and
                ' checks centring, while this one checks the bold first row.
                box.AppendTable({{"File Name", "Jitter"}, {"00001.RA1", "0.0012"}, {"00002.RA1", "-0.0003"}}, False, True)
                ' With centring off, each row starts with one space and its cells are joined by
                ' single spaces without padding; Take(4) ignores whatever follows the last row.
                Assert.Equal({"Scans:", " File Name Jitter", " 00001.RA1 0.0012", " 00002.RA1 -0.0003"}, box.Lines.Take(4))
                ' Selecting the six letters of "Jitter" tests the first row's font, while "00001"
                ' from the first data row must not be bold.
                box.Select(box.Text.IndexOf("Jitter"), 6)
                Assert.True(box.SelectionFont.Bold)
                box.Select(box.Text.IndexOf("00001"), 5)
                Assert.False(box.SelectionFont.Bold)
             End Sub)
    End Sub

    <Fact>
    Public Sub AppendTableCentresColumns()
        OnUi(Sub()
                Dim box As New MyRichTextBox
                box.AppendTable({{"File Name", "s"}, {"x", "4.50"}, {"00001.RA1", "4.48"}}, True, False)
                ' The widest cell keeps its one lead space; narrower ones get more, the narrowest the most.
                Dim lead = Function(line As String) line.Length - line.TrimStart().Length
                Assert.Equal(" 00001.RA1 4.48", box.Lines(2))
                Assert.Equal("x 4.50", box.Lines(1).TrimStart())
                ' Row 0 must lead with at least two spaces, but with fewer than the row whose
                ' first cell is the one-letter "x".
                Assert.InRange(lead(box.Lines(0)), 2, lead(box.Lines(1)) - 1)
                ' The header "s" is narrower than "4.50" and "4.48", so centring pads it with at
                ' least two spaces before it and none after.
                Assert.Matches("^ +File Name {2,}s$", box.Lines(0))
             End Sub)
    End Sub

    <Fact(Skip:="Mono's RichTextBox keeps no table codes: its Rtf has no \cellx to rescale. The program never calls RescaleTables.")>
    Public Sub RescaleTablesScalesColumnEdges()
        Dim box As New MyRichTextBox
        ' The two column edges are 1000 and 2500 twips, and scaling by 1.5 must give 1500 and
        ' 3750.
        box.Rtf = "{\rtf1 \trowd \cellx1000 \cellx2500 \intbl a\cell b\cell \row }"
        box.RescaleTables(1.5)
        Assert.Contains("\cellx1500 \cellx3750", box.Rtf)
    End Sub
End Class
