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
    Private Function FittedRun1Cell1(Optional ByVal classic As Boolean = False, Optional ByVal onlyS As Boolean = False) As frmMain
        Dim frm As frmMain = NewAnalysis()
        LoadScans(frm, SampleData("run1_abs", "*.RA1"))
        frm.cmdNext.PerformClick()
        frm.txtMeniscus.Text = "6.050"
        ' Calling the protected OnLeave by reflection raises the box's Leave event, which setting
        ' Text alone never does. Whatever the form does when the user tabs out of the meniscus box
        ' then runs before the first Next click.
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.txtMeniscus, {EventArgs.Empty})
        ' The clicker starts before the Next clicks because a modal message box blocks
        ' PerformClick until it is closed. It keeps answering Yes, including the new concentration
        ' guesses question, until it is stopped after the fit.
        Dim yes = Clicking("Yes")
        ' Each pass applies any change a step needs while that step is current, then clicks Next
        ' to leave it. The loop ends once step 8 is reached, so step 8 itself is never changed.
        Do While frm.CurrentStep < 8
            If frm.CurrentStep = 5 And classic Then frm.optClassic.Checked = True
            ' Page 7, with the fit checks, is shown at the More user level.
            If frm.CurrentStep = 5 And onlyS And frm.IsNovice Then frm.cmdUserLevel.PerformClick()
            ' Unchecking fit parameters 0 and 2 leaves s as the only fitted parameter.
            ' GraphBootstrapResultsShowsTheRounds needs this to get one item in each parameter
            ' list.
            If frm.CurrentStep = 7 And onlyS Then
                frm.chkFitParm(0).CheckState = CheckState.Unchecked
                frm.chkFitParm(2).CheckState = CheckState.Unchecked
            End If
            frm.cmdNext.PerformClick()
        Loop
        ' The fit moves the form on to page 9 by itself; the asserts below check both the
        ' completed fit and the step.
        frm.cmdFit.PerformClick()
        ' The timer is stopped here so that dialogs raised later in a test are not answered Yes
        ' behind its back.
        yes.Stop()
        Assert.True(frm.Fit.FitCompleted)
        Assert.Equal(9, frm.CurrentStep)
        Return frm
    End Function

    ''' <summary>Clicks the button captioned caption on every modal form that shows one, until stopped.</summary>
    Private Function Clicking(ByVal caption As String) As Windows.Forms.Timer
        ' A Windows Forms timer ticks on the UI thread through the message loop, and a modal
        ' dialog keeps that loop running. Every 50 ms the tick can therefore reach a dialog that
        ' is blocking a PerformClick call.
        Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 ' ToList takes a snapshot of the open forms, because a click can
                                 ' close a form and change Application.OpenForms during the loop.
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                     If f.Visible AndAlso f.Modal Then
                                         ' The ampersand marks a mnemonic, so a caption written as
                                         ' "&Yes" still matches "Yes". Only the first matching
                                         ' button on each modal form is clicked.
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
        ' If the box is of another type, GetField returns Nothing and the GetValue call throws.
        Return CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Rows of a page 9 grid, its column names first.</summary>
    Private Function Rows(ByVal grid As DataGrid) As List(Of String())
        ' The grid must be bound directly to a DataTable; any other data source makes the cast
        ' throw.
        Dim table = CType(grid.DataSource, Data.DataTable)
        ' The header row comes first, so data row k is at index k. In the page 9 tests, fitted(2)
        ' is the s(1) row and fitted(3) is the M(1) row.
        Dim found As New List(Of String()) From {table.Columns.Cast(Of Data.DataColumn).Select(Function(c) c.ColumnName).ToArray}
        For Each r As Data.DataRow In table.Rows
            found.Add(r.ItemArray.Select(Function(v) CStr(v)).ToArray)
        Next
        Return found
    End Function

    ''' <summary>The control of page 9 that a click on the button's centre reaches.</summary>
    Private Function AtCentreOf(ByVal button As Button) As Control
        ' The centre is computed with integer division, in the parent's coordinates.
        ' GetChildAtPoint returns the control found there, so a sibling lying over the button
        ' would be returned instead of it.
        Return button.Parent.GetChildAtPoint(New Point(button.Left + button.Width \ 2, button.Top + button.Height \ 2))
    End Function

    ''' <summary>Compute confidence intervals, the dialog set by choose and closed with OK.</summary>
    Private Sub ComputeConfidence(ByVal frm As frmMain, ByVal choose As Action(Of ConfidenceInput))
        ' The answer must be registered before the click, because the modal dialog does not let
        ' PerformClick return until it is closed.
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
                 ' Before any confidence intervals exist, the third column holds standard errors.
                 ' It is later replaced by the limits checked in
                 ' ConfidenceIntervalsByEachMethodContainTheFit.
                 Assert.Equal({"Parameter", "Value", "Standard error", "Units"}, fitted(0))
                 Assert.Equal({"Co(1)", "s(1)", "M(1)"}, fitted.Skip(1).Select(Function(r) r(0)))
                 Assert.InRange(CSng(fitted(2)(1)), 4.48, 4.52)
                 Assert.InRange(CSng(fitted(3)(1)), 68.0, 69.2)
                 Assert.Equal("kDa", fitted(3)(3))
                 Assert.InRange(CSng(fitted(3)(2)), 0.01, 2)
                 ' Row 1 of the fixed grid is the offset, held at zero and marked fixed.
                 Assert.Equal({"offset", "0.00000", "OD/S", "fixed"}, Rows(frm.dgParmsFixed)(1))
                 ' 299 degrees of freedom is the v2 used for DesiredF further down.
                 Assert.Equal("299", frm.lblDegFreedom.Text)
                 ' Scaled with the window to its size setting, the label still holds its line.
                 Using g As Graphics = frm.lblDegFreedom.CreateGraphics
                     ' The measured height of the text must fit within the label's client height.
                     Assert.InRange(g.MeasureString(frm.lblDegFreedom.Text, frm.lblDegFreedom.Font).Height, 1, frm.lblDegFreedom.ClientSize.Height)
                 End Using
                 ' The label shows SSQ to at least four decimal places.
                 Assert.Equal(frm.Fit.SSQ, CDbl(frm.lblSSQ.Text), 4)
                 ' With And rather than AndAlso, all three Enabled values are read even if one is
                 ' False.
                 Assert.True(frm.cmdViewCorr.Enabled And frm.cmdPrintReport.Enabled And frm.cmdSendReportToClipboard.Enabled)
                 ' This fit has no constraints, so the button stays hidden until DoConstraints is
                 ' set.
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
                 ' Three fitted parameters give a 3 x 3 matrix, that is 9 cells read row by row.
                 Assert.Equal(9, cells.Count)
                 ' Indices 0, 4 and 8 are the diagonal (row x 3 + column), where each parameter is
                 ' compared with itself.
                 Assert.Equal({"+1.0000", "+1.0000", "+1.0000"}, {cells(0), cells(4), cells(8)})
             End Sub)
    End Sub

    <Fact>
    Public Sub ShowConstraintsListsThoseInForce()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 ' The constraint is written onto the finished fit, not fitted. It links s(2) to
                 ' s(1) with ratio 1.5, which the message below reports as "s(2) = 1.5 x s(1)".
                 frm.Fit.DoConstraints = 1
                 frm.Fit.NumSConstraints = 1
                 frm.Fit.SConstraints = {New GofSFit.SConstraint With {.Linked = 2, .LinkedTo = 1, .Ratio = 1.5}}
                 ' Page 9 is reported before it is shown, as after a fit.
                 frm.cmdBack.PerformClick()
                 frm.cmdNext.PerformClick()
                 Assert.True(frm.cmdShowConstraint.Visible And frm.cmdShowConstraint.Enabled)
                 Dim shown As String = Nothing
                 AnswerNextDialog(Sub(d)
                                      shown = MessageText(d)
                                      d.Close()
                                  End Sub)
                 ' This checks that nothing on page 9 covers the button, so a real click at its
                 ' centre would reach it.
                 Assert.Same(frm.cmdShowConstraint, AtCentreOf(frm.cmdShowConstraint))
                 frm.cmdShowConstraint.PerformClick()
                 ' Trim removes any leading and trailing whitespace around the message text.
                 Assert.Equal("s constraint 1:  s(2) = 1.5 x s(1)", shown.Trim)
             End Sub)
    End Sub

    <Theory>
    <InlineData("ellipse", WNLLSQClass.ConfidenceSearchEnum.VectorOnly)>
    <InlineData("ellipse and axes", WNLLSQClass.ConfidenceSearchEnum.VectorAndAxes)>
    <InlineData("bootstrap sigma", WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma)>
    <InlineData("bootstrap frequencies", WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch)>
    <InlineData("Monte Carlo sigma", WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma)>
    <InlineData("classic, bootstrap sigma", WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma)>
    Public Sub ConfidenceIntervalsByEachMethodContainTheFit(ByVal method As String, ByVal type As WNLLSQClass.ConfidenceSearchEnum)
        OnUi(Sub()
                 ' The classic method's data are resampled, the improved method's residuals.
                 Dim frm = FittedRun1Cell1(method.StartsWith("classic"))
                 ' Single(,) holds values, so the clone is an independent copy of the best-fit
                 ' curve, taken before any probing or rounds.
                 Dim curve = CType(frm.Fit.YFit.Clone, Single(,))
                 ' Any question asked while the intervals are computed is answered No; the clicker
                 ' runs until the dialog has closed.
                 Dim no = Clicking("No")
                 ComputeConfidence(frm, Sub(ci)
                                            Select Case method
                                                Case "ellipse"
                                                    ci.optBootstrap.Checked = True
                                                    ci.optSearchEllipse.Checked = True
                                                Case "ellipse and axes"
                                                    ' For this case no dialog option is set; the search
                                                    ' type is written to gfitCurrentFit while the dialog
                                                    ' is open. The later assert checks that frm.Fit ends
                                                    ' with VectorAndAxes.
                                                    gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.VectorAndAxes
                                                Case "bootstrap sigma", "bootstrap frequencies", "classic, bootstrap sigma"
                                                    ci.optBootstrap.Checked = True
                                                    ' Twenty rounds is also the count used in
                                                    ' BootstrapLimitsComeFromTheSpreadOfTheRounds.
                                                    ci.spnBootstrapRounds.Value = 20
                                                Case Else
                                                    ci.optMonte.Checked = True
                                                    ' Monte Carlo gets only three rounds, set on
                                                    ' gfitCurrentFit rather than through a dialog
                                                    ' control.
                                                    gfitCurrentFit.MonteCarloRounds = 3
                                            End Select
                                            ' Only "bootstrap frequencies" searches the wings,
                                            ' which maps to BootstrapSearch; every other case
                                            ' computes sigma.
                                            If method.EndsWith("frequencies") Then ci.optSearchWings.Checked = True Else ci.optComputeSigma.Checked = True
                                            ci.Option3.Checked = True
                                        End Sub)
                 no.Stop()
                 Assert.True(frm.Fit.ConfidenceIntervalsComputed)
                 Assert.Equal(type, frm.Fit.ConfidenceSearchType)
                 Dim fitted = Rows(frm.dgParmsFitted)
                 ' After the intervals are computed, the standard error column is replaced by the
                 ' 95% lower and upper limits.
                 Assert.Equal({"Parameter", "Value", "95% lower limit", "95% upper limit", "Units"}, fitted(0))
                 For Each r In fitted.Skip(1)
                     ' For every fitted parameter, the value must lie between its own lower and
                     ' upper limits.
                     Assert.InRange(CSng(r(1)), CSng(r(2)), CSng(r(3)))
                 Next
                 ' M about 68.6 kDa (the classic method's own fit is 64.0), its limits below and above it.
                 ' The ellipse gives 0.55 kDa either side. Rounds draw from a generator seeded by the
                 ' clock, so their limits differ from run to run: 20 rounds have given up to 1.02.
                 Dim m As Single = CSng(fitted(3)(1))
                 ' The classic run must land within 63.5 to 64.5 and the improved run within 68.4
                 ' to 68.8 kDa.
                 Assert.InRange(m, If(method.StartsWith("classic"), 63.5F, 68.4F), If(method.StartsWith("classic"), 64.5F, 68.8F))
                 ' A margin of 0.01 to 2 kDa admits both the 0.55 kDa ellipse and the spread of up
                 ' to 1.02 kDa seen from rounds.
                 Assert.InRange(CSng(fitted(3)(2)), m - 2, m - 0.01F)
                 Assert.InRange(CSng(fitted(3)(3)), m + 0.01F, m + 2)
                 ' Both "ellipse" cases leave the bootstrap graph button disabled; every method
                 ' that runs rounds enables it.
                 Assert.Equal(Not method.StartsWith("ellipse"), frm.cmdGraphBootstrap.Enabled)
                 Assert.Contains("95% confidence intervals were computed", frm.rtbLog.Text)
                 ' The fitted curve is the best fit's again, not that of a probe or a round.
                 Assert.Equal(curve, frm.Fit.YFit)
             End Sub)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub GraphBootstrapResultsShowsTheRounds(ByVal onlyS As Boolean)
        OnUi(Sub()
                 ' With s the only fitted parameter, each parameter list holds one item.
                 Dim frm = FittedRun1Cell1(onlyS:=onlyS)
                 ' Only the bootstrap option and the round count are set; every other dialog
                 ' setting keeps its default.
                 ComputeConfidence(frm, Sub(ci)
                                            ci.optBootstrap.Checked = True
                                            ci.spnBootstrapRounds.Value = 20
                                        End Sub)
                 ' All three of points, items and second are Integer; title alone is a String.
                 Dim title As String = Nothing, points, items, second As Integer
                 AnswerNextDialog(Sub(d)
                                      title = d.Text
                                      points = CType(d, BootStrapGraphDialog).Pesgo1.PeData.Points
                                      items = CType(d, BootStrapGraphDialog).cmbParm2.Items.Count
                                      second = CType(d, BootStrapGraphDialog).cmbParm2.SelectedIndex
                                      CType(d, BootStrapGraphDialog).OK_Button.PerformClick()
                                  End Sub)
                 Assert.Same(frm.cmdGraphBootstrap, AtCentreOf(frm.cmdGraphBootstrap))
                 frm.cmdGraphBootstrap.PerformClick()
                 Assert.Equal("Graph Bootstrap Results", title)
                 Assert.True(points > 0)
                 ' The second list has one entry per fitted parameter: three normally, one when s
                 ' alone was fitted.
                 Assert.Equal(If(onlyS, 1, 3), items)
                 Assert.Equal(0, second)
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintReportWritesTheReportAndPrintsAsFarAsThePlatformGoes()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 Dim failure As String = Nothing
                 ' The inner answer is registered before OK is clicked. That OK click leads to the
                 ' failure message box while this handler is still running, so the answer has to
                 ' be in place first.
                 AnswerNextDialog(Sub(d)
                                      AnswerNextDialog(Sub(m)
                                                           failure = MessageText(m)
                                                           m.Close()
                                                       End Sub)
                                      ' First throws if the dialog has no button captioned exactly
                                      ' "OK".
                                      AllControls(d).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                  End Sub)
                 frm.cmdPrintReport.PerformClick()
                 Assert.Contains("Fitted parameters:", frm.rtbReport.Text)
                 Assert.Contains("The meniscus position is 6.050 cm.", frm.rtbReport.Text)
                 ' The regex escapes the parentheses and the dot, so it matches s(1), then
                 ' whitespace, then 4.49.
                 Assert.Matches("s\(1\)\s+4\.49", frm.rtbReport.Text)
                 Assert.Matches("M\(1\)\s+68\.", frm.rtbReport.Text)
                 ' The page goes to the printer through the platform's rich-edit call, which Mono answers with nothing.
                 Assert.Matches("^Printing failed, error code=\d+$", failure)
             End Sub)
    End Sub

    <Fact>
    Public Sub SendReportToClipboardCopiesTheReport()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 ' Clearing first means RTF left over from another test cannot satisfy the
                 ' asserts.
                 Clipboard.Clear()
                 frm.cmdSendReportToClipboard.PerformClick()
                 ' The RTF is loaded into a new RichTextBox only so its plain text can be
                 ' searched.
                 Dim copied As New RichTextBox With {.Rtf = CStr(Clipboard.GetData(DataFormats.Rtf))}
                 Assert.Contains("fit report", copied.Text)
                 Assert.Matches("M\(1\)\s+68\.", copied.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Page10DrawsEachGraphOfTheList()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 frm.cmdNext.PerformClick()
                 Assert.Equal(10, frm.CurrentStep)
                 For i As Integer = 0 To frm.cmbGraphList.Items.Count - 1
                     ' Clearing before each selection means the point count reflects only the
                     ' graph just chosen. The assert message names that graph if it fails.
                     ClearGraph(frm.graVarious)
                     frm.cmbGraphList.SelectedIndex = i
                     Assert.True(frm.graVarious.PeData.Points > 0, CStr(frm.cmbGraphList.Items(i)))
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub CopyGraphPutsAMetafileOnTheClipboard()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 frm.cmdNext.PerformClick()
                 Clipboard.Clear()
                 frm.cmdCopyGraph.PerformClick()
                 Assert.True(Clipboard.ContainsData(DataFormats.MetafilePict))
             End Sub)
    End Sub

    <Fact>
    Public Sub AddGraphToLogPastesTheChosenGraph()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 frm.cmdNext.PerformClick()
                 ' Index 1 is chosen, and the log entry must quote that item's text.
                 frm.cmbGraphList.SelectedIndex = 1
                 frm.cmdAddGraphToLog.PerformClick()
                 Assert.Contains("Pasted '" & CStr(frm.cmbGraphList.Items(1)) & "' graph into log.", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintGraphPrintsTheShownGraph()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 frm.cmdNext.PerformClick()
                 ' The graph control is a stand-in that draws nothing, so its print dialog has nothing to do.
                 frm.cmdPrintGraph.PerformClick()
                 ' Printing the graph leaves the form on page 10.
                 Assert.Equal(10, frm.CurrentStep)
             End Sub)
    End Sub

    <Fact>
    Public Sub LogIsShownZoomedCopiedPrintedAndLeft()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 frm.cmdViewLog.PerformClick()
                 ' Child index 0 is the front of the z-order, so viewing the log brings its panel
                 ' to the front.
                 Assert.Equal(0, frm.LogPanel.Parent.Controls.GetChildIndex(frm.LogPanel))
                 frm.spnLogZoom.Value = 150
                 ' A spin value of 150 sets a zoom factor of 1.5.
                 Assert.Equal(1.5F, frm.rtbLog.ZoomFactor)
                 Clipboard.Clear()
                 frm.cmdCopyLog.PerformClick()
                 ' The copied RTF must contain the "Fit Completed (" entry that the fit wrote to
                 ' the log.
                 Assert.Contains("Fit Completed (", New RichTextBox With {.Rtf = CStr(Clipboard.GetData(DataFormats.Rtf))}.Text)
                 Dim failure As String = Nothing
                 AnswerNextDialog(Sub(d)
                                      AnswerNextDialog(Sub(m)
                                                           failure = MessageText(m)
                                                           m.Close()
                                                       End Sub)
                                      AllControls(d).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                  End Sub)
                 frm.cmdPrintLog.PerformClick()
                 Assert.Matches("^Printing failed, error code=\d+$", failure)
                 frm.cmdExitLog.PerformClick()
                 ' Leaving the log moves its panel off the front, so its child index is no longer
                 ' 0.
                 Assert.NotEqual(0, frm.LogPanel.Parent.Controls.GetChildIndex(frm.LogPanel))
             End Sub)
    End Sub

    ' The rules the intervals rest on.

    <Theory>
    <InlineData(0.05F, 10, 4.1028F)>
    <InlineData(0.01F, 10, 7.5594F)>
    <InlineData(0.317F, 40, 1.18249F)>
    Public Sub CriticalFMatchesTheClosedFormForTwoNumeratorDegrees(ByVal p As Single, ByVal v2 As Integer, ByVal expected As Single)
        ' For 2 and v2 degrees of freedom the upper-tail point is F = (v2/2)(p^(-2/v2) - 1).
        Assert.Equal(CSng(v2 / 2 * (p ^ (-2 / v2) - 1)), expected, 3)
        ' For p = 0.05 and v2 = 10: 0.05^(-0.2) = 1.8206, then (1.8206 - 1) x 5 = 4.103, which
        ' CriticalF must match to three places.
        Assert.Equal(expected, CriticalF(p, 2, v2), 3)
        ' P_of_F must invert CriticalF, returning the same tail probability to four places.
        Assert.Equal(p, P_of_F(CriticalF(p, 2, v2), 2, v2), 4)
    End Sub

    <Fact>
    Public Sub DesiredFIsOnePlusTheScaledCriticalF()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 ' At 95%, the 3 fitted parameters and 299 degrees of freedom reported on page 9
                 ' enter DesiredF.
                 frm.Fit.ConfidenceLevel = 0.95
                 frm.Fit.CalcDesiredF()
                 ' 1 + F(0.05; 3, 299) * 3 / 299, with F = 2.6348 by numerical integration of the F density.
                 Assert.Equal(1.02644, frm.Fit.DesiredF, 4)
             End Sub)
    End Sub

    <Theory>
    <InlineData(0.683, 1.0)>
    <InlineData(0.95, 1.96)>
    <InlineData(0.99, 2.576)>
    Public Sub SigmaFromPIsTheTwoSidedNormalPoint(ByVal p As Double, ByVal z As Single)
        ' For example, 0.95 must give 1.96 to two decimal places.
        Assert.Equal(z, SigmaFromP(p), 2)
    End Sub

    <Fact>
    Public Sub SearchAlongAParameterStopsWhereTheSsqRatioIsTheDesiredF()
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 With frm.Fit
                     .ConfidenceLevel = 0.95
                     .CalcDesiredF()
                     ' The minimum SSQ and the best s are saved before the search changes Parms,
                     ' so the ratio and the direction can be checked afterwards.
                     Dim ssqmin As Double = .SSQ, best As Single = .Parms(1), root As Single, fd As Single
                     .OldParms = CType(.Parms.Clone, Single())
                     For Each direction As Integer In {1, -1}
                         ' Along s(1) alone, in steps of its standard error, as ComputeConfidence2's first pass does.
                         ReDim .EP(.NParms - 1)
                         ' The step is the square root of the PPt diagonal times RMS, which is
                         ' s(1)'s standard error, signed by the direction.
                         .EP(.ParmsFitted(1)) = direction * Math.Sqrt(.PPt(.ParmsFitted(1), .ParmsFitted(1))) * .RMS
                         ' The search starts from the normal point for the level, which is 1.96
                         ' standard errors at 95%.
                         root = SigmaFromP(.ConfidenceLevel)
                         Search_for_F(.DesiredF, 0.0001, ssqmin, root, frm)
                         fd = FDifference(root, .DesiredF, ssqmin, frm)
                         ' At the root that was found, FDifference is within the search tolerance
                         ' of 0.0001.
                         Assert.InRange(fd, -0.0001, 0.0001)
                         ' Here SSQ / ssqmin equals DesiredF, which is about 1.02644 at 95%.
                         Assert.Equal(.DesiredF, .SSQ / ssqmin, 4)
                         ' s(1) moves above its best value for direction +1 and below it for -1.
                         Assert.Equal(Math.Sign(direction), Math.Sign(.Parms(1) - best))
                         ' Halfway there the SSQ is still below the target.
                         Assert.True(FDifference(root / 2, .DesiredF, ssqmin, frm) > 0)
                     Next
                 End With
             End Sub)
    End Sub

    <Theory>
    <InlineData(False, 0.683F)>
    <InlineData(False, 0.95F)>
    <InlineData(True, 0.683F)>
    Public Sub BootstrapLimitsComeFromTheSpreadOfTheRounds(ByVal computeSigma As Boolean, ByVal level As Single)
        OnUi(Sub()
                 Dim frm = FittedRun1Cell1()
                 Const Rounds As Integer = 20
                 frm.Fit.ConfidenceLevel = level
                 Using wait As New WaitForm
                     ' The WaitForm is created and disposed around the call, so it exists only
                     ' while the rounds run.
                     BootStrapResiduals(Rounds, computeSigma, frm, wait)
                 End Using
                 With frm.Fit
                     Assert.True(.ConfidenceIntervalsComputed)
                     For j As Integer = 0 To .NParms - 1
                         ' Rounds and limits both pass through IntToExt with the same p, so they
                         ' are compared in the same units.
                         Dim p As Integer = .ParmsMap(j)
                         ' The rounds are sorted in ascending order, so sets(0) is the lowest and
                         ' sets(Rounds - 1) the highest.
                         Dim sets = Enumerable.Range(0, Rounds).Select(Function(k) IntToExt(.ParameterSets(j, k), p)).OrderBy(Function(v) v).ToArray
                         Dim low = IntToExt(.ConfidenceIntervals(j, 0), p), high = IntToExt(.ConfidenceIntervals(j, 1), p)
                         If computeSigma Then
                             ' Mean of the rounds minus and plus the spreads below and above it, times sigma for P.
                             Dim z = SigmaFromP(CDbl(level)), mean = sets.Average
                             ' The limit is compared as a ratio to 1, to four places, so the
                             ' tolerance scales with the parameter's size.
                             Assert.Equal(1, (mean - .SigmaMinus(j) * z) / low, 4)
                             Assert.Equal(1, (mean + .SigmaPlus(j) * z) / high, 4)
                         Else
                             ' The rounds that cut (1 - P)/2 off each tail: for 20 rounds the 3rd and 18th at
                             ' 68.3%, the lowest and highest at 95%.
                             Dim m = Math.Max(0, CInt(Int(Rounds * (1 - level) / 2)) - 1)
                             Assert.Equal(If(level < 0.9, 2, 0), m)
                             Assert.Equal(1, low / sets(m), 5)
                             ' The upper limit mirrors the lower one: at 68.3% it is index 17, the
                             ' 18th round, and at 95% it is index 19, the highest.
                             Assert.Equal(1, high / sets(Rounds - 1 - m), 5)
                         End If
                     Next
                 End With
             End Sub)
    End Sub
End Class
