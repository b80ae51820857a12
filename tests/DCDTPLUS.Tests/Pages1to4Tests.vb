Imports System.Reflection

''' <summary>
''' Pages 1 to 4 of an analysis (meniscus and data region, scans used for dc/dt, average dc/dt,
''' g(s*)) and s(20,w), driven as a user would from the program's start with the sample data, then
''' the rules these pages rest on: pairing and dc/dt, the s* grid and averaging, g(s*) from the
''' average.
''' </summary>
Public Class Pages1to4Tests

    ''' <summary>Raises a control's own event (OnClick, OnLeave, OnMouseDown...) as Windows Forms does.</summary>
    Private Shared Sub Raise(ByVal c As Control, ByVal onEvent As String, ByVal e As EventArgs)
        ' The search starts at the control's own type and climbs through base types, because
        ' DeclaredOnly matches only methods declared on the type being searched. NonPublic is
        ' included because the On* event methods are Protected. The parameter type is taken from e
        ' at run time, so a MouseEventArgs finds OnMouseMove(MouseEventArgs) rather than an
        ' overload taking EventArgs.
        Dim t As Type = c.GetType
        Dim m As MethodInfo = Nothing
        Do While m Is Nothing
            m = t.GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly, Nothing, {e.GetType}, Nothing)
            t = t.BaseType
        Loop
        ' The loop ends at the first type that declares the method, and the call is made on c with
        ' e as its only argument.
        m.Invoke(c, {e})
    End Sub

    ''' <summary>A click, which is how a user checks a box or picks an option.</summary>
    Private Shared Sub Click(ByVal c As Control)
        ' OnClick, not PerformClick, is used because OnClick is where a CheckBox with AutoCheck
        ' toggles and a RadioButton becomes checked, so the handlers a real click would reach run
        ' here too.
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Types into a box and leaves it with Enter.</summary>
    Private Shared Sub TypeAndEnter(ByVal box As TextBox, ByVal text As String)
        ' The text is set before the key press so that a handler keyed to Enter already reads the
        ' new value. The Leave that follows covers handlers that act only when focus goes, so the
        ' box is committed whichever way it listens.
        box.Text = text
        Raise(box, "OnKeyPress", New KeyPressEventArgs(Chr(13)))
        Raise(box, "OnLeave", EventArgs.Empty)
    End Sub

    ''' <summary>Answers the next message boxes or dialogs, one after the other, with the buttons of these captions.</summary>
    Private Shared Sub Answers(ByVal ParamArray captions As String())
        ' The captions are consumed by recursion: each handler clicks the button for the first
        ' caption and then registers a handler for the rest, so the second dialog gets the second
        ' caption. An empty list ends the chain. Ampersands are stripped because they mark
        ' mnemonics in button text, and First throws if no button matches.
        If captions.Length = 0 Then Exit Sub
        AnswerNextDialog(Sub(d)
                             AllControls(d).OfType(Of Button).First(Function(b) String.Equals(b.Text.Replace("&", ""), captions(0), StringComparison.OrdinalIgnoreCase)).PerformClick()
                             Answers(captions.Skip(1).ToArray)
                         End Sub)
    End Sub

    ''' <summary>A left-button drag on a graph from (x1, y1) to (x2, y2) in graph units.</summary>
    Private Shared Sub Drag(ByVal gra As MyControls.MyPesgo, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        ' Each end point in graph units is turned into pixel positions px, py through the graph's
        ' own conversion, so the drag lands where those values are drawn at the graph's current
        ' scale.
        Dim px1, py1, px2, py2, n As Integer
        gra.PeFunction.ConvPixelToGraph(n, px1, py1, x1, y1, False, False, True)
        gra.PeFunction.ConvPixelToGraph(n, px2, py2, x2, y2, False, False, True)
        ' The events come in the order a real drag produces: a move with no button to set the
        ' hover point, then press, a move with the left button held, and release at the end point.
        Raise(gra, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, px1, py1, 0))
        Raise(gra, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, px1, py1, 0))
        Raise(gra, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, px2, py2, 0))
        Raise(gra, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, px2, py2, 0))
    End Sub

    ''' <summary>Drags the graph's vertical line at x1 to x2, at mid height.</summary>
    Private Shared Sub DragLine(ByVal gra As MyControls.MyPesgo, ByVal x1 As Double, ByVal x2 As Double)
        ' The drag starts at mid height and ends a tenth of the Y range higher. For example, with
        ' ManualMinY 0 and ManualMaxY 1 it runs from (x1, 0.5) to (x2, 0.6).
        Dim y As Double = (gra.PeGrid.Configure.ManualMinY + gra.PeGrid.Configure.ManualMaxY) / 2
        Drag(gra, x1, y, x2, y + (gra.PeGrid.Configure.ManualMaxY - gra.PeGrid.Configure.ManualMinY) / 10)
    End Sub

    ''' <summary>
    ''' Setting Value raises only ValueChanged, so OnScroll is raised as well with EndScroll, which
    ''' reaches handlers listening to Scroll.
    ''' </summary>
    Private Shared Sub Scroll(ByVal scr As ScrollBar, ByVal value As Integer)
        scr.Value = value
        Raise(scr, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, value))
    End Sub

    ''' <summary>A new analysis with run1_abs cell 1, brought to page n by Next; page 1 takes the meniscus shown (or typed).</summary>
    Private Shared Function OpenRun1(ByVal page As Integer, Optional ByVal meniscus As String = Nothing) As frmMain
        ' When no meniscus is given, the box's own text is typed back in, which accepts the value
        ' already shown. The loop then adds page - 1 further Nexts, so OpenRun1(1) stays on page 1
        ' and OpenRun1(4) clicks Next four times in all.
        Dim frm As frmMain = NewAnalysis()
        LoadScans(frm, SampleData("run1_abs", "*.RA1"))
        frm.cmdNext.PerformClick()
        TypeAndEnter(frm.txtMeniscus, If(meniscus, frm.txtMeniscus.Text))
        For i As Integer = 2 To page
            frm.cmdNext.PerformClick()
        Next
        ' IsNovice is cleared before SetButtons is called for the current step, so SetButtons runs
        ' with the advanced level already in place.
        frm.IsNovice = False
        frm.SetButtons(frm.CurrentStep)
        Return frm
    End Function

    ''' <summary>Clicks a button and reads the integrals dialog it opens: range, c and s_w from g^(s*), c and s_w and s_n from g(s*).</summary>
    Private Shared Function Integrals(ByVal button As Button) As String()
        ' The handler is registered before the click because the dialog opens inside PerformClick.
        ' The handler fills shown through the closure before PerformClick returns. Indices 0 and 1
        ' are the range, 2 and 3 the g^(s*) values, and 4 to 6 the g(s*) values.
        Dim shown As String() = Nothing
        AnswerNextDialog(Sub(d)
                             Dim f As SedAverage = DirectCast(d, SedAverage)
                             shown = {f.txtStart.Text, f.txtEnd.Text, f._Text1_0.Text, f._Text1_1.Text, f._Text1_4.Text, f._Text1_5.Text, f._Text1_11.Text}
                             f.cmdOK.PerformClick()
                         End Sub)
        button.PerformClick()
        Return shown
    End Function

    ''' <summary>The leading number of a dialog value such as "0.8148 +/- 0.0037 OD".</summary>
    Private Shared Function Lead(ByVal text As String) As Double
        ' Val reads digits up to the first character that cannot continue a number, so "0.8148 +/-
        ' 0.0037 OD" gives 0.8148.
        Return Val(text)
    End Function

    ''' <summary>The .DAT export of one table (CopyDataClip's flag), saved through its dialog and read back.</summary>
    Private Shared Function Export(ByVal flag As Short) As Double()()
        ' The process id and the flag both go into the name, so the three exports of one test, and
        ' test processes running side by side, write to different files.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "pages1to4-" & Process.GetCurrentProcess.Id & "-" & flag & ".DAT")
        AnswerNextDialog(Sub(d)
                             ' The editable (DropDown) combo box is the one taken as the file-name
                             ' box. It is filled with the path before Save is clicked, so ReadDat
                             ' can open the same file afterwards.
                             AllControls(d).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                             AllControls(d).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                         End Sub)
        ' CopyDataClip opens the save dialog, which the handler above answers.
        CopyDataClip(flag, True)
        Return ReadDat(file)
    End Function

    Private Shared Function ReadDat(ByVal file As String) As Double()()
        ' Blank lines are skipped and each remaining line is split on tabs. Values are parsed with
        ' the invariant culture, so "4.5" reads the same on any machine locale. For example,
        ' "4.5<tab>0.81<tab>0.003" becomes {4.5, 0.81, 0.003}.
        Return IO.File.ReadAllLines(file).Where(Function(l) l.Trim <> "").Select(Function(l) l.Split(vbTab).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray).ToArray
    End Function

    ''' <summary>shared/svdata/expected beside the clone (as on CI), or /work/shared's.</summary>
    Private Shared Function ExpectedFile(ByVal name As String) As String
        ' The search climbs from the test assembly's folder toward the root. At the root
        ' GetDirectoryName returns Nothing, and "/work" is used instead. For example, name
        ' "g_of_s" resolves to shared/svdata/expected/abs_cell1_g_of_s.DAT under whichever base
        ' was found.
        Dim dir As String = IO.Path.GetDirectoryName(GetType(Pages1to4Tests).Assembly.Location)
        Do While dir IsNot Nothing AndAlso Not IO.Directory.Exists(IO.Path.Combine(dir, "shared", "svdata", "expected"))
            dir = IO.Path.GetDirectoryName(dir)
        Loop
        Return IO.Path.Combine(If(dir, "/work"), "shared", "svdata", "expected", "abs_cell1_" & name & ".DAT")
    End Function

    <Fact>
    Public Sub Page1MeniscusBoxesAndMarkers()
        OnUi(Sub()
                 ' The meniscus accepted on page 1 sits near 6.05 cm. The clearance and base
                 ' cutoff typed next are read back from Scans.
                 Dim frm As frmMain = OpenRun1(1)
                 Assert.True(frm.Scans.MeniscusSet)
                 Assert.InRange(frm.Scans.Meniscus, 6.049, 6.052)
                 TypeAndEnter(frm.txtMeniscusClearance, "0.02")
                 TypeAndEnter(frm.txtBaseCutoff, "7.05")
                 ' The expected values are Single literals because MeniscusWidth and CellBase are
                 ' Single. A Double 0.02 would not equal a Single 0.02 that has been widened to
                 ' Double.
                 Assert.Equal(0.02F, frm.Scans.MeniscusWidth)
                 Assert.Equal(7.05F, frm.Scans.CellBase)
                 ' Dragging the base line from 7.05 to 7.0 moves CellBase with it, to within the
                 ' pixel rounding the range allows.
                 DragLine(frm.graSetMeniscus, 7.05, 7.0)
                 Assert.InRange(frm.Scans.CellBase, 6.995, 7.005)
                 ' The answer is registered before the drag that raises the question. After "No",
                 ' the meniscus stays where it was dragged, near 6.045, and the log records the
                 ' change.
                 Answers("No")
                 DragLine(frm.graSetMeniscus, frm.Scans.Meniscus, 6.045)
                 Assert.InRange(frm.Scans.Meniscus, 6.042, 6.048)
                 Assert.Contains("Meniscus position changed to " & frm.txtMeniscus.Text & " cm.", frm.rtbLog.Text)
                 ' With the zoomed view and the answer "Yes", the meniscus dragged toward 6.06
                 ' lands back near 6.05, and the log says the value came from the Meniscus Wizard.
                 Answers("Yes")
                 Click(frm.chkZoomMeniscus)
                 DragLine(frm.graSetMeniscus, frm.Scans.Meniscus, 6.06)
                 Assert.InRange(frm.Scans.Meniscus, 6.049, 6.052)
                 Assert.Contains("Meniscus position set as " & frm.txtMeniscus.Text & " cm, as suggested by the Meniscus Wizard.", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Page1ViewsAndDeletingAPointFromItsFile()
        OnUi(Sub()
                 ' The sample scans are copied to a temp folder first, because this test deletes a
                 ' point from a raw file and leaves a .bak beside it. The shared sample files stay
                 ' as they are.
                 Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pages1to4-" & Process.GetCurrentProcess.Id)
                 IO.Directory.CreateDirectory(dir)
                 Dim files As New List(Of String)
                 For Each f As String In SampleData("run1_abs", "*.RA1")
                     files.Add(IO.Path.Combine(dir, IO.Path.GetFileName(f)))
                     IO.File.Copy(f, files.Last, True)
                 Next
                 Dim frm As frmMain = NewAnalysis()
                 LoadScans(frm, files)
                 frm.cmdNext.PerformClick()
                 TypeAndEnter(frm.txtMeniscus, frm.txtMeniscus.Text)
                 frm.IsNovice = False
                 frm.SetButtons(frm.CurrentStep)
                 ' Each view shows one entry per scan: 24 subsets in 3-D, 24 points in the time
                 ' plot, and 24 subsets in 2-D.
                 Click(frm.optMen3d)
                 Assert.Equal(24, frm.graScans3D.PeData.Subsets)
                 Click(frm.optTPlot)
                 Assert.Equal(24, frm.graSetMeniscus.PeData.Points)
                 Click(frm.opt2D)
                 Assert.Equal(24, frm.graSetMeniscus.PeData.Subsets)

                 Click(frm.chkIDScans)
                 ' Point 150 of scan 0 is the target, and its file's line count is noted so the
                 ' deletion can be measured afterwards.
                 Dim x As Single = frm.Scans.DespikedX(150, 0), y As Single = frm.Scans.DespikedY(150, 0), lines As Integer = IO.File.ReadAllLines(files(0)).Length
                 ' A drag of zero length acts as a click on the point. With scan identification
                 ' on, it fills the annotation table with the file name and the x of that point.
                 Drag(frm.graSetMeniscus, x, y, x, y)
                 Assert.StartsWith("00001.RA1 [" & Format(x, "") & " , ", frm.graSetMeniscus.PeAnnotation.Table.Text(0, 0))
                 ' Three "Yes" answers are queued for the questions the second click raises. After
                 ' that click, point 150 holds a different x, the .bak keeps the old line count,
                 ' and the raw file has one line fewer.
                 Answers("Yes", "Yes", "Yes")
                 Drag(frm.graSetMeniscus, x, y, x, y)
                 Assert.NotEqual(x, frm.Scans.DespikedX(150, 0))
                 Assert.Equal(lines, IO.File.ReadAllLines(files(0) & ".bak").Length)
                 Assert.Equal(lines - 1, IO.File.ReadAllLines(files(0)).Length)
                 Assert.Contains("from scan 00001.RA1 was deleted from memory and also from the raw scan.", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Page1InterferenceJitterAndFringeShifts()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 ' These are interference scans from run2_interf. Next moves to page 2, where
                 ' automatic jitter matching is on.
                 LoadScans(frm, SampleData("run2_interf", "*.IP1"))
                 frm.cmdNext.PerformClick()
                 TypeAndEnter(frm.txtMeniscus, frm.txtMeniscus.Text)
                 Assert.InRange(frm.Scans.Meniscus, 6.078, 6.083)
                 frm.cmdNext.PerformClick()
                 ' Automatic jitter matching takes the whole-fringe step of scans 15 to 24 into their offsets.
                 Assert.True(frm.chkJitterAuto.Checked)
                 ' Indices 13 and 14 are scans 14 and 15, so this difference is the step between
                 ' them, expected to be about one whole fringe.
                 Assert.InRange(frm.Scans.Offset(14) - frm.Scans.Offset(13), 0.8, 1.4)
                 frm.cmdBack.PerformClick()
                 frm.IsNovice = False
                 frm.SetButtons(frm.CurrentStep)
                 ' Where the meniscus region matched better, that region follows a meniscus moved right.
                 frm.Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus
                 ' The meniscus is typed 0.01 cm further right with three to five decimals.
                 ' MatchLeft must move by the same amount the meniscus actually moved. For
                 ' example, a meniscus going from 6.080 to 6.090 takes a MatchLeft of 5.95 to
                 ' 5.96.
                 Dim matchLeft As Single = frm.Scans.MatchLeft, meniscus As Single = frm.Scans.Meniscus
                 TypeAndEnter(frm.txtMeniscus, Format(meniscus + 0.01, "0.000##"))
                 Assert.Equal(matchLeft + frm.Scans.Meniscus - meniscus, frm.Scans.MatchLeft, 4)
                 ' This click turns automatic jitter matching off.
                 Click(frm.chkJitterAuto)
                 ' Without it the fringe-shift check finds the step: +1 for scans 15 to 24; dc/dt is to be redone.
                 Assert.Equal(Enumerable.Repeat(0S, 14).Concat(Enumerable.Repeat(1S, 10)), frm.Scans.FringeShift.Take(24))
                 Assert.False(frm.DCDT.DCDTComputed)
                 Click(frm.chkJitterManual)
                 ' The width of the match region is kept so that moving its left edge to 5.9 can
                 ' be shown to move the whole region rather than resize it.
                 Dim width As Single = frm.Scans.MatchRight - frm.Scans.MatchLeft
                 DragLine(frm.graSetMeniscus, frm.Scans.MatchLeft, 5.9)
                 Assert.InRange(frm.Scans.MatchLeft, 5.895, 5.905)
                 Assert.Equal(width, frm.Scans.MatchRight - frm.Scans.MatchLeft, 3)
                 Click(frm.optFringeManual)
                 Dim px, py, n As Integer
                 ' The pointer is moved to (6.6, 1.0) before the double-click so the graph has a
                 ' position to act on. The double-click places the fringe-shift point there.
                 frm.graSetMeniscus.PeFunction.ConvPixelToGraph(n, px, py, 6.6, 1.0, False, False, True)
                 Raise(frm.graSetMeniscus, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, px, py, 0))
                 Raise(frm.graSetMeniscus, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, px, py, 0))
                 Assert.InRange(frm.Scans.FringeShiftPosition, 6.595, 6.605)
             End Sub)
    End Sub

    <Fact>
    Public Sub Page2ScanRangeSectionsAutoAdjustAndTrueMean()
        OnUi(Sub()
                 ' With 24 scans, using 12 from position 4 selects scans 5 to 16, which gives 6
                 ' pairs. The labels confirm both ends.
                 Dim frm As frmMain = OpenRun1(2)
                 Assert.Equal("85", frm.lblPeakBroadening.Text)
                 Scroll(frm.scrScansUsed, 12)
                 Scroll(frm.scrScanPosition, 4)
                 Assert.Equal(6, frm.DCDT.NPairs)
                 Assert.Equal("00005.RA1", frm.lblFirstScan.Text)
                 Assert.Equal("00016.RA1", frm.lblLastScan.Text)
                 ' The "OK" is queued for the message that changing the section count brings up.
                 Answers("OK")
                 frm.spnSegments.Value = 2
                 ' Two sections of three pairs: 5-8, 6-9, 7-10, then 11-14, 12-15, 13-16.
                 Assert.Equal({4S, 5S, 6S, 10S, 11S, 12S}, frm.Scans.SetMap.Take(6))
                 Assert.Equal({7S, 8S, 9S, 13S, 14S, 15S}, frm.DCDT.ReferenceMap)
                 Assert.Equal("00011.RA1 - 00014.RA1", frm.DCDT.PairLabels(3))
                 frm.spnSegments.Value = 1
                 ' Turning on auto adjust rewrites the scan range, and the log quotes the new
                 ' count and end scans from the labels.
                 Click(frm.chkAutoTune)
                 Assert.Contains("by the Auto Adjust wizard to " & frm.lblUsedScans.Text & " total scans, from " & frm.lblFirstScan.Text & " to " & frm.lblLastScan.Text, frm.rtbLog.Text)
                 Answers("Yes")
                 Click(frm.chkUseTrueMean)
                 Assert.True(frm.DCDT.UseTrueMean)
                 Assert.Contains("Turned on 'Use true mean time' option", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Page3LimitsSpacingErrorBarsAndReZero()
        OnUi(Sub()
                 Dim frm As frmMain = OpenRun1(3)
                 Dim d As DCDTclass = frm.DCDT
                 ' This check box lets the g(s*) limit lines on the average graph be dragged, from
                 ' wherever they are to s* 1 and 10.
                 Click(frm.chkGofSRange)
                 DragLine(frm.graDCDTAvg, d.GsSMin, 1.0)
                 DragLine(frm.graDCDTAvg, d.GsSMax, 10.0)
                 Assert.InRange(d.GsSMin, 0.95, 1.05)
                 Assert.InRange(d.GsSMax, 9.95, 10.05)
                 ' Typing a value in the first limit box overrides the dragged lower limit.
                 TypeAndEnter(frm.txtGsLimits(0), "2")
                 Assert.Equal(2.0F, d.GsSMin, 4)
                 ' A spacing typed by hand recomputes the average and keeps the limits chosen.
                 Click(frm.chkAutoDeltaS)
                 TypeAndEnter(frm.txtDeltaS, "0.05")
                 Assert.Equal(0.05F, d.DCDTAverage(1, 0) - d.DCDTAverage(0, 0), 4)
                 Assert.InRange(d.GsSMax, 9.95, 10.05)
                 ' Switching automatic spacing back on replaces the typed 0.05 with the program's
                 ' own 0.04.
                 Click(frm.chkAutoDeltaS)
                 Assert.Equal(0.04, d.SResolution, 5)
                 Click(frm.chkAvgErrorBar)
                 ' After the error-bar toggle, the average graph carries one subset.
                 Assert.Equal(1, frm.graDCDTAvg.PeData.Subsets)

                 ' The value of row 100 is kept before re-zeroing. A vertical drag of 0.00002 at
                 ' s* 5 sets ZeroShift to about that height, and row 100 drops by exactly
                 ' ZeroShift. Undo restores the old value, disables the undo button and logs the
                 ' undo.
                 Dim before As Single = d.DCDTAverage(100, 1)
                 Click(frm.chkRezeroDCDT)
                 Drag(frm.graDCDTAvg, 5, 0, 5, 0.00002)
                 Assert.InRange(d.ZeroShift, 0.000018, 0.000022)
                 Assert.Equal(before - d.ZeroShift, d.DCDTAverage(100, 1), 9)
                 frm.cmdUndoAvgZero.PerformClick()
                 Assert.Equal(before, d.DCDTAverage(100, 1), 9)
                 Assert.False(frm.cmdUndoAvgZero.Enabled)
                 Assert.Contains("The re-zeroing of the average dc/dt curve was undone.", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Page4ViewsNormalizingBroadAlgorithmAndReZero()
        OnUi(Sub()
                 Dim frm As frmMain = OpenRun1(4)
                 Dim d As DCDTclass = frm.DCDT
                 ' Column 1 of GofS holds the g(s*) value and column 0 the s* value, so g100 is
                 ' the value at row 100.
                 Dim g100 As Single = d.GofS(100, 1)
                 ' Each view check box is clicked twice. The first click shows the y-axis label
                 ' for that view, and the second returns to the plain g(s*) view.
                 Click(frm.chkShowGHat)
                 Assert.StartsWith("g^(s*)", frm.graGofS.PeString.YAxisLabel)
                 Click(frm.chkShowGHat)
                 Click(frm.chkShowBigG)
                 Assert.Equal("G(s*)", frm.graGofS.PeString.YAxisLabel)
                 Click(frm.chkShowBigG)
                 ' Normalizing sets a factor near 0.82. Switching it off sets the factor back to
                 ' exactly 1.
                 Click(frm.chkNormalize)
                 Assert.InRange(d.GsNormFactor, 0.8, 0.84)
                 Click(frm.chkNormalize)
                 Assert.Equal(1.0F, d.GsNormFactor)
                 ' The broad algorithm moves row 100 by at most 2 percent. Switching it off gives
                 ' back exactly the original value.
                 Click(frm.chkBroadAlgorithm)
                 Assert.InRange(d.GofS(100, 1), g100 * 0.98, g100 * 1.02)
                 Click(frm.chkBroadAlgorithm)
                 Assert.Equal(g100, d.GofS(100, 1))

                 Click(frm.chkRezeroGs)
                 ' The re-zero line is dragged to s* 10, so g(s*) must be near zero there. The row
                 ' at s* 10 is found from the first s* and the spacing. For example, a first s* of
                 ' 0.4 and a spacing of 0.04 give (10 - 0.4) / 0.04 = 240.
                 DragLine(frm.graGofS, frm.graGofS.PeAnnotation.Line.XAxis(0), 10.0)
                 Assert.NotEqual(0.0F, d.ZeroShift)
                 Assert.InRange(d.GofS(CInt((10.0 - d.GofS(0, 0)) / d.SResolution), 1), -0.002, 0.002)
                 ' Undo restores row 100 to six decimals, sets ZeroShift back to 0 and disables
                 ' the button.
                 frm.cmdUndoGsZero.PerformClick()
                 Assert.Equal(g100, d.GofS(100, 1), 6)
                 Assert.Equal(0.0F, d.ZeroShift)
                 Assert.False(frm.cmdUndoGsZero.Enabled)
                 Assert.Contains("The re-zeroing of the g(s*) curve was undone.", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Page4IntegralsOverTheDistributionAndAChosenRegion()
        OnUi(Sub()
                 ' Typing the meniscus as "6.050" fixes it, so the integrals fall in known ranges:
                 ' loading concentration from g(s*) 0.80 to 0.84, and s_w 4.35 to 4.55.
                 Dim frm As frmMain = OpenRun1(4, "6.050")
                 Dim shown As String() = Integrals(frm.cmdShowAverages)
                 Assert.InRange(Lead(shown(4)), 0.8, 0.84)
                 Assert.InRange(Lead(shown(5)), 4.35, 4.55)
                 ' The number average lies below the weight average.
                 Assert.InRange(Lead(shown(6)), 3.9, Lead(shown(5)))
                 ' In integrate mode, dragging a box from s* 3 to 6 opens the dialog with that
                 ' range. The range handler is kept in a variable so the last step can reuse it.
                 frm.cmdIntegrate.PerformClick()
                 Dim y As Double = frm.graGofS.PeGrid.Configure.ManualMaxY / 2
                 Dim range As Action(Of Form) = Sub(dlg)
                                                    Dim f As SedAverage = DirectCast(dlg, SedAverage)
                                                    shown = {f.txtStart.Text, f.txtEnd.Text}
                                                    f.cmdOK.PerformClick()
                                                End Sub
                 AnswerNextDialog(range)
                 Drag(frm.graGofS, 3, y, 6, y / 2)
                 Assert.Equal({"3", "6"}, shown)
                 ' Clicking integrate again shows the range lines instead. Dragging them to 2 and
                 ' 7 sets IntegrateSMin and IntegrateSMax, and the averages dialog reports that
                 ' range.
                 frm.cmdIntegrate.PerformClick()
                 DragLine(frm.graGofS, frm.DCDT.IntegrateSMin, 2)
                 DragLine(frm.graGofS, frm.DCDT.IntegrateSMax, 7)
                 Assert.Equal({"2", "7"}, Integrals(frm.cmdShowAverages).Take(2))
                 ' A box past the last point (12.56) takes the last row.
                 frm.cmdIntegrate.PerformClick()
                 AnswerNextDialog(range)
                 Drag(frm.graGofS, 12.7, y, 12.9, y / 2)
                 Assert.Equal("12.56", shown(1))
             End Sub)
    End Sub

    <Fact>
    Public Sub S20wConversionAndItsReconfirmationAfterADensityChange()
        OnUi(Sub()
                 Dim frm As frmMain = OpenRun1(4)
                 ' "OK" is queued for the message the s(20,w) conversion shows. After conversion,
                 ' SRatio is about 1.0275 at the default solvent.
                 Answers("OK")
                 Click(frm.chkConvertS20w(2))
                 Assert.True(frm.DCDT.IsS20w)
                 Assert.InRange(frm.DCDT.SRatio, 1.027, 1.028)
                 ' Every X of every subset is checked to be finite, so the conversion produced no
                 ' infinities on the graph. The flat index i is split into subset i \ Points and
                 ' point i Mod Points.
                 With frm.graGofS.PeData
                     Assert.All(Enumerable.Range(0, .Subsets * .Points), Sub(i) Assert.False(Single.IsInfinity(.X(i \ .Points, i Mod .Points))))
                 End With
                 frm.cmdNext.PerformClick()
                 ' Two "OK" answers are queued for the messages raised when the density box is
                 ' left. A density of 1.02 raises SRatio to about 1.071 while the data stay in
                 ' s(20,w).
                 Answers("OK", "OK")
                 frm.txtDensityInput.Text = "1.02"
                 Raise(frm.txtDensityInput, "OnLeave", EventArgs.Empty)
                 Assert.True(frm.DCDT.IsS20w)
                 Assert.InRange(frm.DCDT.SRatio, 1.07, 1.072)
                 ' The density is kept for later analyses, so it goes back to the default.
                 Answers("OK", "OK")
                 frm.txtDensityInput.Text = "1.005235"
                 Raise(frm.txtDensityInput, "OnLeave", EventArgs.Empty)
                 Assert.InRange(frm.DCDT.SRatio, 1.027, 1.028)
             End Sub)
    End Sub

    <Fact>
    Public Sub PairsAreFirstHalfWithSecondHalfAndDcdtIsTheirDifferenceOverTime()
        OnUi(Sub()
                 ' On page 2 with all 24 scans, SetMap is scans 0 to 11 and ReferenceMap is scans
                 ' 12 to 23, so pair k pairs scan k with scan k + 12.
                 Dim frm As frmMain = OpenRun1(2)
                 Dim d As DCDTclass = frm.DCDT, s As ScanClass = frm.Scans
                 Assert.Equal(Enumerable.Range(0, 12).Select(Function(i) CShort(i)), s.SetMap.Take(12))
                 Assert.Equal(Enumerable.Range(12, 12).Select(Function(i) CShort(i)), d.ReferenceMap)
                 ' The first and last pairs are checked at dc/dt point 50, which is raw point
                 ' StartIndex(k) + 50 of scan k.
                 For Each k As Integer In {0, 11}
                     Dim i As Integer = d.StartIndex(k) + 50, r As Integer = k + 12
                     Dim x As Double = s.DespikedX(i, k)
                     ' The reference scan is searched from its point 1, so j - 1 is always a valid
                     ' index. yRef is the straight-line value of the reference scan at the same
                     ' radius x.
                     Dim j As Integer = Enumerable.Range(1, s.DespikedPoints(r) - 1).First(Function(m) s.DespikedX(m, r) >= x)
                     Dim yRef As Double = s.DespikedY(j - 1, r) + (s.DespikedY(j, r) - s.DespikedY(j - 1, r)) * (x - s.DespikedX(j - 1, r)) / (s.DespikedX(j, r) - s.DespikedX(j - 1, r))
                     ' The force used is the harmonic mean of the two scans' force integrals. For
                     ' example, integrals 2 and 4 give 2 / (0.5 + 0.25) = 2.667.
                     Dim meanForce As Double = 2 / (1 / s.ForceIntegral(k) + 1 / s.ForceIntegral(r))
                     ' X is ln(x / meniscus) scaled by 1e13 and divided by the mean force. Y is
                     ' the concentration difference over the elapsed-time difference of the two
                     ' scans.
                     Assert.Equal(Math.Log(x / s.Meniscus) * 10000000000000.0 / meanForce, d.DCDTX(50, k), 3)
                     Assert.Equal((s.DespikedY(i, k) - yRef) / (s.ElapsedTime(r) - s.ElapsedTime(k)), d.DCDTY(50, k), 8)
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub AverageOnTheSGridAndGofSMatchTheIndependentTables()
        OnUi(Sub()
                 Dim frm As frmMain = OpenRun1(4, "6.050")
                 Dim d As DCDTclass = frm.DCDT
                 ' Row 100 of the average is the mean of the pairs' values interpolated at its s*, with its standard error.
                 Dim s As Single = d.DCDTAverage(100, 0)
                 Dim v As Double() = Enumerable.Range(0, d.NPairs).Select(Function(k) As Double
                                                                             Dim j As Integer = Enumerable.Range(1, d.DCDTSetCounts(k) - 1).First(Function(m) d.DCDTX(m, k) >= s)
                                                                             Return CDbl(d.DCDTY(j - 1, k)) + (d.DCDTY(j, k) - d.DCDTY(j - 1, k)) * (s - d.DCDTX(j - 1, k)) / (d.DCDTX(j, k) - d.DCDTX(j - 1, k))
                                                                         End Function).ToArray
                 Assert.Equal(v.Average, d.DCDTAverage(100, 1), 9)
                 ' The standard error is the sample standard deviation over the square root of the
                 ' count. For example, values 1, 2 and 3 give sqrt(2 / 2 / 3) = 0.577.
                 Assert.Equal(Math.Sqrt(v.Sum(Function(a) (a - v.Average) ^ 2) / (v.Length - 1) / v.Length), d.DCDTErrors(100), 9)
                 ' The flags 2, 0 and 1 export the average dc/dt, g(s*) and g^(s*) tables. Each is
                 ' compared with its expected file: the s* column must match exactly, and the
                 ' values must match within a tolerance.
                 For Each t In {New With {.Flag = 2S, .Name = "dcdt_average"}, New With {.Flag = 0S, .Name = "g_of_s"}, New With {.Flag = 1S, .Name = "ghat_of_s"}}
                     Dim mine As Double()() = Export(t.Flag)
                     Dim expected As Double()() = ReadDat(ExpectedFile(t.Name))
                     Assert.Equal(expected.Select(Function(r) r(0)), mine.Select(Function(r) r(0)))
                     ' Within a twentieth of the independent standard error at every s*.
                     Assert.All(Enumerable.Range(0, mine.Length), Sub(i) Assert.InRange(Math.Abs(mine(i)(1) - expected(i)(1)), 0, expected(i)(2) / 20))
                 Next
                 ' The peak is the row with the largest g(s*). UBound on dimension 1 gives the
                 ' last row, and the s* of that row must be 4.3 to 4.6.
                 Dim peak As Integer = Enumerable.Range(0, UBound(d.GofS, 1) + 1).OrderByDescending(Function(i) d.GofS(i, 1)).First
                 Assert.InRange(d.GofS(peak, 0), 4.3, 4.6)
             End Sub)
    End Sub

End Class
