Imports System.Reflection

''' <summary>
''' Pages 5 to 8 of an analysis (fitting model, fit range, guesses, the fit) on run1_abs, driven
''' through the program's own controls from its start.
''' </summary>
Public Class Pages5to8Tests

    ''' <summary>
    ''' A new analysis with a cell's scans loaded and the meniscus typed in, on page 5 at the
    ''' advanced level ("More").
    ''' </summary>
    Private Shared Function ToPage5(ByVal pattern As String, ByVal meniscus As String) As frmMain
        ' Next is clicked only once ScansLoaded is true, so the first Next acts on loaded scans.
        ' The meniscus is typed on page 1, four more Nexts reach page 5, and the user level is
        ' switched only when the form is in novice mode.
        Dim frm As frmMain = NewAnalysis()
        LoadScans(frm, SampleData("run1_abs", pattern))
        WaitFor(Function() frm.Scans.ScansLoaded)
        frm.cmdNext.PerformClick()
        Enter(frm, frm.txtMeniscus, meniscus)
        For i As Integer = 1 To 4
            frm.cmdNext.PerformClick()
        Next
        If frm.IsNovice Then frm.cmdUserLevel.PerformClick()
        Assert.Equal(5, frm.CurrentStep)
        Return frm
    End Function

    ''' <summary>Types text into a box and leaves it, as Tab does.</summary>
    Private Shared Sub Enter(ByVal frm As ContainerControl, ByVal box As Control, ByVal text As String, Optional ByVal nextBox As Control = Nothing)
        ' Moving ActiveControl onto the box and then off it makes focus leave the box, so its
        ' Leave and Validating handlers run as they would after Tab. Without nextBox, focus goes
        ' to cmdNext, which needs frm to be a frmMain. Dialogs therefore pass their own OK button.
        frm.ActiveControl = box
        box.Text = text
        frm.ActiveControl = If(nextBox, CType(frm, frmMain).cmdNext)
    End Sub

    ''' <summary>Next from page 5 to page 8, then "1 Iteration" until the fit is complete.</summary>
    Private Shared Sub FitByIterations(ByVal frm As frmMain)
        ' At most 40 single iterations are run, and the loop stops as soon as FitCompleted is set.
        ' The assert fails the test if 40 were not enough.
        Do While frm.CurrentStep < 8
            frm.cmdNext.PerformClick()
        Loop
        For k As Integer = 1 To 40
            frm.cmdNextIter.PerformClick()
            If frm.Fit.FitCompleted Then Exit For
        Next
        Assert.True(frm.Fit.FitCompleted)
    End Sub

    Private Shared Function Parm(ByVal frm As frmMain, ByVal n As Integer) As Single
        ' Parameter n is read through IntToExt with its own index, and the tests compare against
        ' that value.
        Return IntToExt(frm.Fit.Parms(n), n)
    End Function

    Private Shared Sub Mouse(ByVal gra As Control, ByVal what As String, ByVal x As Integer, ByVal y As Integer)
        ' The method is found on Control by name, for example "OnMouseDown", and Invoke runs the
        ' graph's override of it. Every event, Move included, reports the left button held with
        ' one click.
        GetType(Control).GetMethod("OnMouse" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(gra, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Public Sub OneSpeciesImprovedFitOfMassConvergesOnTheKnownValues()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 ' The improved model fitting mass goes straight to page 7. One species gives 4
                 ' guess rows: 3 per species plus the offset.
                 frm.optImproved.Checked = True
                 frm.optFitM.Checked = True
                 frm.cmdNext.PerformClick()
                 frm.cmdNext.PerformClick()
                 Assert.Equal(7, frm.CurrentStep)
                 Assert.Equal(4, frm.txtParmGuess.Length)
                 Assert.StartsWith("s(1)", frm.lblParameterName(1).Text)
                 Assert.Equal("Yes", frm.chkFitParm(1).Text)
                 FitByIterations(frm)
                 Assert.Equal(4.5, Parm(frm, 1), 1)
                 Assert.InRange(Parm(frm, 2), 68.1, 69.1)
                 ' The iteration label must show the same count the fit reports and the log
                 ' records.
                 Assert.Equal(frm.Fit.Iterations, CInt(frm.lblIterNum.Text))
                 Assert.True(frm.cmdNext.Enabled)
                 Assert.Contains("Fit Completed (" & frm.Fit.Iterations & " iterations).", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Theory>
    <InlineData("s/D", 0.75, 0.01)>
    <InlineData("buoyant", 18.28, 0.2)>
    <InlineData("25 C, 1.010 g/mL, 0.740 mL/g", 73.6, 0.6)>
    <InlineData("classic, dc/dt, D", 6.0, 1.0)>
    Public Sub ModelChoicesOnPage5CarryIntoTheFit(ByVal choice As String, ByVal expected As Double, ByVal within As Double)
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 Try
                     ' Each case sets the model on page 5, and the fit must then put parameter 2
                     ' within the given width of the expected value. Vbar is checked at index 1
                     ' although its box is index 0.
                     Select Case choice
                         Case "s/D"
                             frm.optSOverD.Checked = True
                         Case "buoyant"
                             frm.optBuoyantMass.Checked = True
                         Case "classic, dc/dt, D"
                             frm.optClassic.Checked = True
                             frm.optFitDCDT.Checked = True
                             frm.optFitD.Checked = True
                         Case Else
                             Enter(frm, frm.txtTempInput, "25.0")
                             Enter(frm, frm.txtDensityInput, "1.0100")
                             Enter(frm, frm.txtVBarInput(0), "0.7400")
                             Assert.Equal(0.74F, frm.DCDT.Vbar(1))
                     End Select
                     frm.cmdNext.PerformClick()
                     Assert.Contains("Current fitting model is 1 species", frm.rtbLog.Text)
                     FitByIterations(frm)
                     ' s(1) must stay near 4.5 whatever the model, so these models differ only in
                     ' parameter 2.
                     Assert.InRange(Parm(frm, 1), 4.4, 4.6)
                     Assert.InRange(Parm(frm, 2), expected - within, expected + within)
                 Finally
                     ' Later analyses start with the last sample's solvent and vbar.
                     frm.DCDT.SolventDensity = 1.005235F
                     For i As Integer = 0 To frm.Fit.MaxSpecies - 1
                         frm.DCDT.Vbar(i) = 0.73F
                     Next
                     SaveLastSample()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub TwoSpeciesFitFindsMonomerAndDimer()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA2", "6.100")
                 ' With 3 parameters per species, s(1) is parameter 1 and s(2) is parameter 4. The
                 ' expected values are near 4.5 and 6.5.
                 frm.spnSpecies.Value = 2
                 FitByIterations(frm)
                 Assert.InRange(Parm(frm, 1), 4.45, 4.55)
                 Assert.InRange(Parm(frm, 4), 6.4, 6.6)
             End Sub)
    End Sub

    <Fact>
    Public Sub SConstraintSetInTheDialogIsHeldByTheFit()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA2", "6.100")
                 frm.spnSpecies.Value = 2
                 ' The handler is registered before the constraints button opens the dialog. It
                 ' checks that link frame 2 starts disabled, picks the option that enables ratio
                 ' input 1, and types the ratio before OK.
                 AnswerNextDialog(Sub(d)
                                      Dim c As ConstraintForm = d
                                      Assert.False(c._LinkToFrame_2.Enabled)
                                      c._optLinkTo_6.Checked = True
                                      Assert.True(c._RatioInput_1.Enabled)
                                      Enter(c, c._RatioInput_1, "1.4444", c.OkButton)
                                      c.OkButton.PerformClick()
                                  End Sub)
                 frm.cmdSetConstraints.PerformClick()
                 ' After the dialog closes, the main form is enabled again and constraints are in
                 ' use, with s(2) linked to s(1).
                 Assert.True(gfrmMainForm.Enabled)
                 Assert.True(frm.chkConstraintsInUse.Checked)
                 Assert.Equal(1, CInt(frm.Fit.DoConstraints))
                 Assert.Equal(2, CInt(frm.Fit.SConstraints(0).Linked))
                 Assert.Equal(1, CInt(frm.Fit.SConstraints(0).LinkedTo))
                 ' The typed 1.4444 is held as 1.444, as both the log and the four-decimal ratio
                 ' check after the fit show.
                 Assert.Contains("s(2) is constrained to be 1.444 times s(1)", frm.rtbLog.Text)
                 FitByIterations(frm)
                 Assert.Equal("constrained", frm.chkFitParm(4).Text)
                 Assert.InRange(Parm(frm, 1), 4.45, 4.55)
                 Assert.Equal(1.444, Parm(frm, 4) / Parm(frm, 1), 4)
             End Sub)
    End Sub

    <Fact>
    Public Sub ConstraintDialogRefusesChainsAndItsCancelPutsBackWhatWasThere()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA2", "6.100")
                 frm.spnSpecies.Value = 3
                 ' A mass link 3 -> 1 with the power law, by the check box.
                 AnswerNextDialog(Sub(d)
                                      Dim c As ConstraintForm = d
                                      c._MoptLinkTo_11.Checked = True
                                      Enter(c, c._MWRatioInput_2, "-1", c.OkButton)
                                      Assert.Equal("-1.000", c._MWRatioInput_2.Text)
                                      c.OkButton.PerformClick()
                                  End Sub)
                 frm.chkConstraintsInUse.Checked = True
                 Assert.Equal(2, CInt(frm.Fit.DoConstraints))
                 Assert.Equal(-1.0F, frm.Fit.MConstraints(0).Ratio)
                 ' Links 2 -> 1, then refuses 3 -> 2 (a chain) and 1 -> 2 (a loop); clears all; cancels.
                 AnswerNextDialog(Sub(d)
                                      Dim c As ConstraintForm = d
                                      ' The earlier mass link is shown on opening. Where a choice
                                      ' is refused, its frame falls back to option 10 or option 0
                                      ' and the link to option 6 stays. The cancel at the end
                                      ' leaves the first dialog's constraints in force.
                                      Assert.True(c._MoptLinkTo_11.Checked)
                                      c._optLinkTo_6.Checked = True
                                      c._optLinkTo_12.Checked = True
                                      Assert.True(c._optLinkTo_10.Checked)
                                      c._optLinkTo_1.Checked = True
                                      Assert.True(c._optLinkTo_0.Checked)
                                      Assert.True(c._optLinkTo_6.Checked)
                                      c.cmdSwitchOligomers.PerformClick()
                                      Assert.Equal("pentamer - pentagon", c._Label2_0.Text)
                                      c.ClearAllButton.PerformClick()
                                      Assert.True(c._MoptLinkTo_10.Checked)
                                      c.CancelButton_Renamed.PerformClick()
                                  End Sub)
                 frm.cmdSetConstraints.PerformClick()
                 Assert.True(frm.chkConstraintsInUse.Checked)
                 Assert.Equal(2, CInt(frm.Fit.DoConstraints))
                 Assert.Equal(0, CInt(frm.Fit.NumSConstraints))
                 Assert.Equal(3, CInt(frm.Fit.MConstraints(0).Linked))
             End Sub)
    End Sub

    <Fact>
    Public Sub FitRangeMarkerDraggedOnPage6AndRangeTypedSetTheFitRange()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 frm.cmdNext.PerformClick()
                 Dim gra = frm.graSetRange, x, y, toX As Integer, toS As Double = 2.0
                 gra.PeFunction.ConvPixelToGraph(0, x, y, CDbl(gra.PeAnnotation.Line.XAxis(0)), 0.0, False, False, True)
                 gra.PeFunction.ConvPixelToGraph(0, toX, y, toS, 0.0, False, False, True)
                 y = gra.Height \ 2
                 Mouse(gra, "Down", x, y)
                 Mouse(gra, "Move", toX, y)
                 Mouse(gra, "Up", toX, y)
                 Assert.InRange(frm.Fit.FitSMin, 1.9, 2.1)
                 Assert.Equal(frm.Fit.FitSMin, CSng(frm.txtFitLeft.Text), 3)
                 Assert.Contains("Lower limit of fitting range was set to " & frm.txtFitLeft.Text, frm.rtbLog.Text)
                 ' The peak marker of species 1 (line 2) moves the guess of s(1).
                 gra.PeFunction.ConvPixelToGraph(0, x, 0, CDbl(gra.PeAnnotation.Line.XAxis(2)), 0.0, False, False, True)
                 toS = 4.3
                 gra.PeFunction.ConvPixelToGraph(0, toX, 0, toS, 0.0, False, False, True)
                 Mouse(gra, "Down", x, y)
                 Mouse(gra, "Move", toX, y)
                 Mouse(gra, "Up", toX, y)
                 Assert.Equal(4.3, Parm(frm, 1), 1)
                 Assert.Contains("Initial guess for sedimentation coefficient of species 1 set to", frm.rtbLog.Text)
                 Enter(frm, frm.txtFitRight, "8")
                 Assert.Equal(8.0, frm.Fit.FitSMax, 1)
                 ' Going on to page 8 copies the range into the fit data, so its first and last s*
                 ' are 2 and 8.
                 frm.cmdNext.PerformClick()
                 Assert.Equal(2.0, frm.Fit.X(0, 0), 1)
                 Assert.Equal(8.0, frm.Fit.X(frm.Fit.NPts - 1, 0), 1)
             End Sub)
    End Sub

    <Fact>
    Public Sub GuessesFitChecksAndBoundsOnPage7RuleTheFit()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 frm.cmdNext.PerformClick()
                 frm.cmdNext.PerformClick()
                 ' The offset row shows parameter 15 in row 3.
                 Enter(frm, frm.txtParmGuess(3), "0.001")
                 Assert.Equal(0.001, Parm(frm, 15), 4)
                 ' Checking the offset's fit box leaves ParmsFitted(15) at 0.
                 frm.chkFitParm(3).CheckState = CheckState.Checked
                 Assert.Equal(0, CInt(frm.Fit.ParmsFitted(15)))
                 frm.chkFitParm(3).CheckState = CheckState.Unchecked
                 Enter(frm, frm.txtParmGuess(1), "4.2")
                 Assert.Equal(4.2, Parm(frm, 1), 3)
                 Assert.Contains("The value of parameter s(1) was changed to 4.200.", frm.rtbLog.Text)
                 ' The bounds dialog is answered before it opens. It sets the upper bound of
                 ' parameter 1 to 4.4, and the form is enabled again once the dialog closes.
                 AnswerNextDialog(Sub(d)
                                      Dim b As BoundsForm = d
                                      Enter(b, b.UpperB(1), "4.4", b.OkButton)
                                      b.OkButton.PerformClick()
                                  End Sub)
                 frm.cmdSetBounds.PerformClick()
                 Assert.Equal(4.4F, frm.Fit.ParmBounds(1, 1))
                 Assert.True(gfrmMainForm.Enabled)
                 frm.cmdNext.PerformClick()
                 ' The best s, 4.5, lies past the bound: the fit stops s at it.
                 For k As Integer = 1 To 8
                     frm.cmdNextIter.PerformClick()
                     Assert.InRange(Parm(frm, 1), 4.2, 4.4001)
                 Next
                 Assert.Equal(4.4, Parm(frm, 1), 3)
                 Assert.True(frm.Fit.ParameterUnbounded)
             End Sub)
    End Sub

    <Fact>
    Public Sub FitSetupRaisesAConcentrationGuessBelowTheFloor()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 frm.cmdNext.PerformClick()
                 frm.cmdNext.PerformClick()
                 ' The guess of 0.001 is held as typed on page 7. Going on to page 8 raises it to
                 ' 0.01.
                 Enter(frm, frm.txtParmGuess(0), "0.001")
                 Assert.Equal(0.001, Parm(frm, 0), 4)
                 frm.cmdNext.PerformClick()
                 Assert.Equal(0.01, Parm(frm, 0), 4)
             End Sub)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub KeptGuessesOnNewDataAskForNewConcentrations(ByVal dcdt As Boolean)
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 ' The theory runs with the dc/dt fit both off and on. Choosing optInitSpecies(1)
                 ' on page 6 and answering "Yes" makes new concentration guesses. The guess is
                 ' range-checked only when dc/dt is not fitted.
                 frm.optFitDCDT.Checked = dcdt
                 frm.cmdNext.PerformClick()
                 frm.optInitSpecies(1).Checked = True
                 AnswerNextDialog(Sub(d) ClickButton(d, "Yes"))
                 frm.cmdNext.PerformClick()
                 Assert.Equal(7, frm.CurrentStep)
                 Assert.Contains("Made new initial guesses for loading concentration of", frm.rtbLog.Text)
                 If Not dcdt Then Assert.InRange(Parm(frm, 0), 0.75, 0.85)
             End Sub)
    End Sub

    <Fact>
    Public Sub GuessRowsThatOverflowGoOnPage2()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 ' At the minimum height the 16 rows of five species do not fit. The last row, the
                 ' offset starting at 0, only appears after the page 2 button is pressed, and a
                 ' second press brings the first page back.
                 frm.Height = frm.MinimumSize.Height
                 frm.spnSpecies.Value = 5
                 frm.cmdNext.PerformClick()
                 frm.cmdNext.PerformClick()
                 Dim rows As Integer = frm.txtParmGuess.Length
                 Assert.Equal(16, rows)
                 Assert.True(frm.cmdPage2.Visible)
                 Assert.True(frm.txtParmGuess(0).Visible)
                 Assert.False(frm.txtParmGuess(rows - 1).Visible)
                 frm.cmdPage2.PerformClick()
                 Assert.False(frm.txtParmGuess(0).Visible)
                 Assert.True(frm.txtParmGuess(rows - 1).Visible)
                 Assert.Equal("0.00000", frm.txtParmGuess(rows - 1).Text)
                 frm.cmdPage2.PerformClick()
                 Assert.True(frm.txtParmGuess(0).Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub MoreGuessRowsMoveTheColumnBreak()
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 ' The test goes to page 7 with 4 species, back to page 5, then forward with 5.
                 ' The 16 rows must not overlap, and row 8 starts the second column at the height
                 ' of row 0.
                 frm.spnSpecies.Value = 4
                 frm.cmdNext.PerformClick()
                 frm.cmdNext.PerformClick()
                 frm.cmdBack.PerformClick()
                 frm.cmdBack.PerformClick()
                 frm.spnSpecies.Value = 5
                 frm.cmdNext.PerformClick()
                 frm.cmdNext.PerformClick()
                 ' 16 rows: 0 to 7 on the left, 8 to 15 on the right, none on top of another.
                 Assert.Equal(16, frm.txtParmGuess.Select(Function(t) t.Location).Distinct.Count)
                 Assert.Equal(frm.txtParmGuess(0).Top, frm.txtParmGuess(8).Top)
             End Sub)
    End Sub

    <Theory>
    <InlineData("No")>
    <InlineData("Yes")>
    Public Sub SimulateComputesTheModelAndLetsNextGoOn(ByVal overwrite As String)
        OnUi(Sub()
                 Dim frm As frmMain = ToPage5("*.RA1", "6.050")
                 Do While frm.CurrentStep < 8
                     frm.cmdNext.PerformClick()
                 Loop
                 ' The data value at point 40 is kept before the simulation. The answer sets
                 ' whether the simulated model replaces the data.
                 Dim data As Single = frm.Fit.Y(40, 0)
                 AnswerNextDialog(Sub(d) ClickButton(d, overwrite))
                 frm.cmdSimulate.PerformClick()
                 Assert.True(frm.Fit.IsSimulation And frm.Fit.FunctionComputed)
                 Assert.True(frm.cmdNext.Enabled)
                 Assert.NotEqual("", frm.txtCurValue(frm.Fit.NParms).Text)
                 ' The model must agree with the data to one decimal. With "Yes" the data become
                 ' the model and SSQ is 0, and with "No" the data are left as they were.
                 Assert.Equal(data, frm.Fit.YFit(40, 0), 1)
                 If overwrite = "Yes" Then
                     Assert.Equal(frm.Fit.YFit(40, 0), frm.Fit.Y(40, 0))
                     Assert.Equal(0.0, frm.Fit.SSQ)
                 Else
                     Assert.Equal(data, frm.Fit.Y(40, 0))
                 End If
             End Sub)
    End Sub

End Class
