''' <summary>
''' Pages 9 and 10 after a fit of run1_abs cell 1 (1 species, improved method, fit M): the report,
''' correlations, constraints, confidence intervals, report print and copy, result graphs and the
''' log; then the rules the intervals rest on.
''' </summary>
Public Class Pages9and10Tests

    ''' <summary>
    ''' A new analysis of run1_abs cell 1 fitted as a user does it: load, meniscus typed, Next to
    ''' page 8 (new concentration guesses: Yes), Do fit, which moves on to page 9.
    ''' </summary>
    Private Function FittedRun1Cell1() As frmMain
        Dim frm As frmMain = NewAnalysis()
        LoadScans(frm, SampleData("run1_abs", "*.RA1"))
        frm.cmdNext.PerformClick()
        frm.txtMeniscus.Text = "6.050"
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.txtMeniscus, {EventArgs.Empty})
        ' Page 2 asks for the recommended point spacing before its dc/dt exists (the issue "Pages 1
        ' to 4"), so dc/dt is computed here first.
        frm.DCDT.CalcDCDT()
        Dim yes = Clicking("Yes")
        Do While frm.CurrentStep < 8
            frm.cmdNext.PerformClick()
        Loop
        frm.cmdFit.PerformClick()
        yes.Stop()
        Assert.True(frm.Fit.FitCompleted)
        Assert.Equal(9, frm.CurrentStep)
        Return frm
    End Function

    ''' <summary>Clicks the button captioned caption on every modal form that shows one, until stopped.</summary>
    Private Function Clicking(ByVal caption As String) As Windows.Forms.Timer
        Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                     If f.Visible AndAlso f.Modal Then
                                         Dim b = AllControls(f).OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = caption)
                                         If b IsNot Nothing Then b.PerformClick()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>The text of a message box (Mono's message box form keeps it in a field).</summary>
    Private Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Rows of a page 9 grid, its column names first.</summary>
    Private Function Rows(ByVal grid As DataGrid) As List(Of String())
        Dim table = CType(grid.DataSource, Data.DataTable)
        Dim found As New List(Of String()) From {table.Columns.Cast(Of Data.DataColumn).Select(Function(c) c.ColumnName).ToArray}
        For Each r As Data.DataRow In table.Rows
            found.Add(r.ItemArray.Select(Function(v) CStr(v)).ToArray)
        Next
        Return found
    End Function

    ''' <summary>Compute confidence intervals, the dialog set by choose and closed with OK.</summary>
    Private Sub ComputeConfidence(ByVal frm As frmMain, ByVal choose As Action(Of ConfidenceInput))
        AnswerNextDialog(Sub(d)
                             choose(CType(d, ConfidenceInput))
                             CType(d, ConfidenceInput).OkButton.PerformClick()
                         End Sub)
        frm.cmdComputeConfidence.PerformClick()
    End Sub

    <Fact>
    Public Sub Page9ReportsTheFit()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 Dim fitted = Rows(frm.dgParmsFitted)
                 Assert.Equal({"Parameter", "Value", "Standard error", "Units"}, fitted(0))
                 Assert.Equal({"Co(1)", "s(1)", "M(1)"}, fitted.Skip(1).Select(Function(r) r(0)))
                 Assert.InRange(CSng(fitted(2)(1)), 4.48, 4.52)
                 Assert.InRange(CSng(fitted(3)(1)), 68.0, 69.2)
                 Assert.Equal("kDa", fitted(3)(3))
                 Assert.InRange(CSng(fitted(3)(2)), 0.01, 2)
                 Assert.Equal({"offset", "0.00000", "OD/S", "fixed"}, Rows(frm.dgParmsFixed)(1))
                 Assert.Equal("299", frm.lblDegFreedom.Text)
                 Assert.Equal(frm.Fit.SSQ, CDbl(frm.lblSSQ.Text), 4)
                 Assert.True(frm.cmdViewCorr.Enabled And frm.cmdPrintReport.Enabled And frm.cmdSendReportToClipboard.Enabled)
                 Assert.False(frm.cmdShowConstraint.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub ViewCorrelationsShowsTheMatrix()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 Dim cells As New List(Of String)
                 AnswerNextDialog(Sub(d)
                                      Dim corr = CType(d, Correlation)
                                      For Each r As DataGridViewRow In corr.Grid1.Rows
                                          cells.AddRange(r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
                                      Next
                                      corr.OkButton.PerformClick()
                                  End Sub)
                 frm.cmdViewCorr.PerformClick()
                 Assert.Equal(9, cells.Count)
                 Assert.Equal({"+1.0000", "+1.0000", "+1.0000"}, {cells(0), cells(4), cells(8)})
             End Sub)
    End Sub

    <Fact>
    Public Sub ShowConstraintsListsThoseInForce()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 frm.Fit.DoConstraints = 1
                 frm.Fit.NumSConstraints = 1
                 frm.Fit.SConstraints = {New GofSFit.SConstraint With {.Linked = 2, .LinkedTo = 1, .Ratio = 1.5}}
                 ReportFit(frm)
                 Assert.True(frm.cmdShowConstraint.Visible And frm.cmdShowConstraint.Enabled)
                 Dim shown As String = Nothing
                 AnswerNextDialog(Sub(d)
                                      shown = MessageText(d)
                                      d.Close()
                                  End Sub)
                 frm.cmdShowConstraint.PerformClick()
                 Assert.Equal("s constraint 1:  s(2) = 1.5 x s(1)", shown.Trim)
             End Sub)
    End Sub

    <Theory>
    <InlineData("ellipse", WNLLSQClass.ConfidenceSearchEnum.VectorOnly)>
    <InlineData("ellipse and axes", WNLLSQClass.ConfidenceSearchEnum.VectorAndAxes)>
    <InlineData("bootstrap sigma", WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma)>
    <InlineData("bootstrap frequencies", WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch)>
    <InlineData("Monte Carlo sigma", WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma)>
    Public Sub ConfidenceIntervalsByEachMethodContainTheFit(ByVal method As String, ByVal type As WNLLSQClass.ConfidenceSearchEnum)
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 Dim no = Clicking("No")
                 ComputeConfidence(frm, Sub(ci)
                                            Select Case method
                                                Case "ellipse"
                                                    ci.optBootstrap.Checked = True
                                                    ci.optSearchEllipse.Checked = True
                                                Case "ellipse and axes"
                                                    gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.VectorAndAxes
                                                Case "bootstrap sigma", "bootstrap frequencies"
                                                    ci.optBootstrap.Checked = True
                                                    ci.spnBootstrapRounds.Value = 20
                                                Case Else
                                                    ci.optMonte.Checked = True
                                                    gfitCurrentFit.MonteCarloRounds = 3
                                            End Select
                                            If method.EndsWith("frequencies") Then ci.optSearchWings.Checked = True Else ci.optComputeSigma.Checked = True
                                            ci.Option3.Checked = True
                                        End Sub)
                 no.Stop()
                 Assert.True(frm.Fit.ConfidenceIntervalsComputed)
                 Assert.Equal(type, frm.Fit.ConfidenceSearchType)
                 Dim fitted = Rows(frm.dgParmsFitted)
                 Assert.Equal({"Parameter", "Value", "95% lower limit", "95% upper limit", "Units"}, fitted(0))
                 For Each r In fitted.Skip(1)
                     Assert.InRange(CSng(r(1)), CSng(r(2)), CSng(r(3)))
                 Next
                 Assert.InRange(CSng(fitted(3)(2)), 67.0, 68.62)
                 Assert.InRange(CSng(fitted(3)(3)), 68.62, 70.0)
                 Assert.Equal(Not method.StartsWith("ellipse"), frm.cmdGraphBootstrap.Enabled)
                 Assert.Contains("95% confidence intervals were computed", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub GraphBootstrapResultsShowsTheRounds()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 ComputeConfidence(frm, Sub(ci)
                                            ci.optBootstrap.Checked = True
                                            ci.spnBootstrapRounds.Value = 20
                                        End Sub)
                 Dim title As String = Nothing, points As Integer
                 AnswerNextDialog(Sub(d)
                                      title = d.Text
                                      points = CType(d, BootStrapGraphDialog).Pesgo1.PeData.Points
                                      CType(d, BootStrapGraphDialog).OK_Button.PerformClick()
                                  End Sub)
                 frm.cmdGraphBootstrap.PerformClick()
                 Assert.Equal("Graph Bootstrap Results", title)
                 Assert.True(points > 0)
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintReportWritesTheReportAndPrintsAsFarAsThePlatformGoes()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 Dim failure As String = Nothing
                 AnswerNextDialog(Sub(d)
                                      AnswerNextDialog(Sub(m)
                                                           failure = MessageText(m)
                                                           IO.File.AppendAllText("/tmp/p910.log", m.GetType.FullName & " " & m.Text & ": " & failure & vbLf)
                                                           m.Close()
                                                       End Sub)
                                      IO.File.AppendAllText("/tmp/p910.log", d.GetType.FullName & " " & d.Text & ": " & String.Join("|", AllControls(d).OfType(Of Button).Select(Function(b) b.Text)) & vbLf)
                                      AllControls(d).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Print" OrElse b.Text.Replace("&", "") = "OK").PerformClick()
                                  End Sub)
                 frm.cmdPrintReport.PerformClick()
                 IO.File.AppendAllText("/tmp/p910.log", frm.rtbReport.Text & vbLf & "=====" & vbLf & frm.rtbLog.Text)
                 Assert.Contains("Fitted parameters:", frm.rtbReport.Text)
                 Assert.Contains("The meniscus position is 6.050 cm.", frm.rtbReport.Text)
                 Assert.Matches("s\(1\)\s+4\.49", frm.rtbReport.Text)
                 Assert.Matches("M\(1\)\s+68\.", frm.rtbReport.Text)
                 Assert.NotNull(failure)
             End Sub)
    End Sub
End Class
