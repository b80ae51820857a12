' Event handlers behind the main form's check boxes, fringe-method combo box and command buttons,
' which step the user through loading scans, computing dc/dt and g(s*) distributions, fitting and
' confidence intervals. A typical handler changes state on the shared DCDT, Scans or Fit objects,
' writes the change to the log with AddtoLog, recalculates or invalidates what depends on it,
' redraws the affected graph and calls CheckSequenceStatus. IsInitializing and mblnSettingButtons
' make most handlers return early, so controls changed during construction or by code setting
' buttons do no work. Page moves go through SetButtons with a step number. Modal dialogs report a
' cancel through Fit.WasAborted, which the handlers read and then clear.
Option Strict Off
Option Explicit On

Imports MyControls.MyPesgo
Imports Gigasoft.ProEssentials.Const
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.Structs

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates a new form when there is none yet or the last one was disposed;
    ''' m_InitializingDefInstance is True only while that constructor runs, and the setter replaces
    ''' the instance without any check.
    ''' </summary>
    Public Shared Property DefInstance() As frmMain
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMain()
                m_InitializingDefInstance = False
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMain)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub DisableVbarFrame()

        ' Passing False turns the whole vbar frame off.
        Call EnableVbarFrame1(False)

    End Sub

    Private Sub EnableVbarFrame1(ByRef flag As Boolean)

        ' Does nothing during construction, so the frame keeps its designer state until
        ' initialization ends.
        If IsInitializing Then Exit Sub

        'disable/enable all the buttons within the frame
        'and the label of the frame itself
        fraVBar.Enabled = flag
        lblSolventDensity.Enabled = flag
        chkUseSameVbar.Enabled = flag
        lblUseSameVbar.Enabled = flag
        txtDensityInput.Enabled = flag
        'setting first one handles visible case
        _txtVBarInput_0.Enabled = flag
        _lblVbar_0.Enabled = flag
        ' When one vbar is shared, the species 1 to 4 inputs and labels are left as
        ' chkUseSameVbar_CheckStateChanged set them (disabled), so enabling the frame does not
        ' reopen them.
        If chkUseSameVbar.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            _lblVbar_1.Enabled = flag
            _lblVbar_2.Enabled = flag
            _lblVbar_3.Enabled = flag
            _lblVbar_4.Enabled = flag
            _txtVBarInput_1.Enabled = flag
            _txtVBarInput_2.Enabled = flag
            _txtVBarInput_3.Enabled = flag
            _txtVBarInput_4.Enabled = flag
        End If

    End Sub

    Private Sub chkAvgErrorBar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAvgErrorBar.CheckStateChanged

        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        ' The error-bar flag passed on is -1 (True) when checked and 0 when unchecked.
        If chkAvgErrorBar.CheckState Then
            Call GraphDCDTAverage(-1, graDCDTAvg)
        Else
            Call GraphDCDTAverage(0, graDCDTAvg)
        End If

    End Sub

    Private Sub chkConvertS20w_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkConvertS20w_1.CheckStateChanged, _chkConvertS20w_2.CheckStateChanged, _chkConvertS20w_0.CheckStateChanged

        ' The sender's Tag chooses which graph is redrawn at the end: 1 the average dc/dt, 2
        ' g(s*), any other value all the dc/dt curves.
        Dim Index As Short = eventSender.tag

        ' These hold the kDa units, solvent density (AddTo), sample temperature (Vb) and five
        ' vbars before the dialog, so the later comparison can tell whether any of them changed.
        Dim Vbar5 As Single
        Dim AddTo As Single
        Dim Vb As Single
        Dim Vbar1 As Single
        Dim Vbar2 As Single
        Dim Vbar3 As Single
        Dim Vbar4 As Single
        Dim OldkDa As Short

        ' Record whether the display limits GsSMin and GsSMax reach the first and last s values of
        ' the average data, so after recalculating they can be moved to the new ends.
        Dim LowGoodSc As Boolean
        Dim HiGoodSc As Boolean

        If IsInitializing Or mblnSettingButtons Then Exit Sub

        ' Each click toggles units: from s20w back to raw with no dialog, or from raw to s20w
        ' through s20wForm.
        If DCDT.IsS20w Then

            DCDT.IsS20w = False
            ' An SRatio of 1 leaves s values unscaled; txtDeltaS shows SResolution times SRatio.
            DCDT.SRatio = 1
            If chkAutoDeltaS.Checked Then
                If DCDT.GsSMin <= DCDT.DCDTAverage(0, 0) Then LowGoodSc = True
                If DCDT.GsSMax >= DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0) Then HiGoodSc = True
                ' The new spacing must be set before CalcDCDT and CalcAverageDCDT run, since the
                ' first and last entries of DCDTAverage read below come from that recalculation.
                DCDT.SResolution = DeltaSRecommended()
                DCDT.CalcDCDT()
                DCDT.CalcAverageDCDT()
                If LowGoodSc Then DCDT.GsSMin = DCDT.DCDTAverage(0, 0)
                If HiGoodSc Then DCDT.GsSMax = DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0)
                ' Rounds each limit to the nearest multiple of the spacing, e.g. GsSMax 7.34 with
                ' SResolution 0.2 gives CInt(36.7) = 37, so 7.4; CInt rounds exact halves to even.
                DCDT.GsSMax = CInt(DCDT.GsSMax / DCDT.SResolution) * DCDT.SResolution
                DCDT.GsSMin = CInt(DCDT.GsSMin / DCDT.SResolution) * DCDT.SResolution
                ' Rounding can push a limit past the data, so each limit is pulled back to the
                ' first or last s value of the average.
                If DCDT.GsSMin < DCDT.DCDTAverage(0, 0) Then DCDT.GsSMin = DCDT.DCDTAverage(0, 0)
                If DCDT.GsSMax > DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0) Then DCDT.GsSMax = DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0)
                Call AddtoLog("Switched to raw sedimentation coefficient units. Recalculating dc/dt using X-axis point spacing of " & Format(Rounded(DCDT.SResolution, 3), "") & " S.")
            Else
                Call AddtoLog("Switched to raw sedimentation coefficient units.")
            End If
            ' Units are converted only after the spacing and limits have been reset.
            Call ConvertFromS20w()
        Else

            ' Cleared first so that only a cancel inside s20wForm leaves it True.
            Fit.WasAborted = False
            OldkDa = Fit.kDaUnits
            AddTo = DCDT.SolventDensity
            Vb = Scans.SampleTemp
            Vbar1 = DCDT.Vbar(0)
            Vbar2 = DCDT.Vbar(1)
            Vbar3 = DCDT.Vbar(2)
            Vbar4 = DCDT.Vbar(3)
            Vbar5 = DCDT.Vbar(4)
            Dim frm As New s20wForm
            frm.ShowDialog()
            frm.Dispose()
            ' A cancelled dialog leaves the data in raw units with no conversion.
            If Fit.WasAborted Then
                Fit.WasAborted = False
                DCDT.SRatio = 1
                DCDT.IsS20w = False
            Else
                DCDT.IsS20w = True
                ' Same spacing and limit recalculation as the raw-units branch above, followed by
                ' a sequence status update before logging.
                If chkAutoDeltaS.Checked Then
                    If DCDT.GsSMin <= DCDT.DCDTAverage(0, 0) Then LowGoodSc = True
                    If DCDT.GsSMax >= DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0) Then HiGoodSc = True
                    DCDT.SResolution = DeltaSRecommended()
                    DCDT.CalcDCDT()
                    DCDT.CalcAverageDCDT()
                    If LowGoodSc Then DCDT.GsSMin = DCDT.DCDTAverage(0, 0)
                    If HiGoodSc Then DCDT.GsSMax = DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0)
                    DCDT.GsSMax = CInt(DCDT.GsSMax / DCDT.SResolution) * DCDT.SResolution
                    DCDT.GsSMin = CInt(DCDT.GsSMin / DCDT.SResolution) * DCDT.SResolution
                    If DCDT.GsSMin < DCDT.DCDTAverage(0, 0) Then DCDT.GsSMin = DCDT.DCDTAverage(0, 0)
                    If DCDT.GsSMax > DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0) Then DCDT.GsSMax = DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0)
                    Call CheckSequenceStatus()
                    Call AddtoLog("Switched to standardized s(20,w) sedimentation coefficient units. Recalculating dc/dt using X-axis point spacing of " & Format(Rounded(DCDT.SResolution, 3), "") & " S. Vbar(T = " _
                        & Format(Scans.SampleTemp, "") & " C) = " & Format(DCDT.Vbar(0), "") & " mL/g, vbar(20 C) = " & Format(DCDT.Vbar20, "") & " mL/g, solvent density(T) = " & Format(DCDT.SolventDensity, "") & " mL/g, and solvent viscosity(T) = " & Format(DCDT.SolventViscosity, "") & " cp.")
                Else
                    Call AddtoLog("Switched to standardized s(20,w) sedimentation coefficient units. Vbar(T = " & Format(Scans.SampleTemp, "") & " C) = " & Format(DCDT.Vbar(0), "") & " mL/g, vbar(20 C) = " & Format(DCDT.Vbar20, "") & " mL/g, solvent density(T) = " & Format(DCDT.SolventDensity, "") & " mL/g, and solvent viscosity(T) = " & Format(DCDT.SolventViscosity, "") & " cp.")
                End If
                Call ConvertToS20w()
            End If

            ' The Then branch is empty: labels, parameter formats, the scale table and parameter
            ' bounds are rebuilt only when the dialog changed the kDa units, density, temperature
            ' or any of the five vbars.
            If Fit.kDaUnits = OldkDa And DCDT.SolventDensity = AddTo And Scans.SampleTemp = Vb And DCDT.Vbar(0) = Vbar1 And DCDT.Vbar(1) = Vbar2 And DCDT.Vbar(2) = Vbar3 And DCDT.Vbar(3) = Vbar4 And DCDT.Vbar(4) = Vbar5 Then
            Else
                Call EstablishLabels()
                Call SetParmFormats()
                Call SetScaleTable()
                Call SetParmBounds()
            End If
        End If

        Call DisplayGsLimits()
        ' Shows the spacing in the current units, rounded to 3 places, e.g. SResolution 0.1 with
        ' SRatio 1.05 shows 0.105.
        txtDeltaS.Text = Format(Rounded(DCDT.SResolution * DCDT.SRatio, 3), "")
        If Index = 1 Then
            Call GraphDCDTAverage(chkAvgErrorBar.CheckState, graDCDTAvg)
        ElseIf Index = 2 Then
            ' g(s*) is recomputed before graphing because units or spacing may have just changed;
            ' a checked chkShowBigG draws the G plot instead.
            Call DCDT.CalcGofS()
            If (chkShowBigG.CheckState = 1) Then
                Call GraphBigG(chkShowGHat.CheckState, graGofS)
            Else
                Call GraphGofS(chkShowGHat.CheckState, chkGsErrorBar.CheckState, graGofS)
            End If
        Else
            Call GraphAllDCDT(graDCDTAll)
        End If

        Call CheckSequenceStatus()

    End Sub

    Private Sub chkDespike_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDespike.CheckStateChanged

        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        ' Only the setting is stored here; despiking happens when the scans are next processed.
        If chkDespike.Checked Then
            Scans.DoDespike = True
            Call AddtoLog("Scan despiking turned on, spike threshold = " & Format(Scans.SpikeThreshold, "") & ".")
        Else
            Scans.DoDespike = False
            Call AddtoLog("Scan despiking turned off.")
        End If
        'flag will cause everything (including the
        'absorbance range) to be recalculated
        Scans.DidDespike = False

    End Sub

    Private Sub chkFitParm_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        ' The check box's Tag is its row; ShownParmsMap turns that row into the parameter's index
        ' in Fit.
        Dim Index As Integer = CType(eventSender, System.Windows.Forms.CheckBox).Tag

        If IsInitializing Then Exit Sub

        If chkFitParm(Index).Visible Then
            ' Checked stores 0 in ParmsFitted and shows "Yes", unchecked stores -1 and shows "No";
            ' hidden rows are ignored.
            If chkFitParm(Index).CheckState = System.Windows.Forms.CheckState.Checked Then
                chkFitParm(Index).Text = "Yes"
                Fit.ParmsFitted(ShownParmsMap(Index)) = 0
                Call AddtoLog("Fitting of parameter " & Fit.ParmLabels(ShownParmsMap(Index)) & " was turned on.")
            Else
                chkFitParm(Index).Text = "No"
                Fit.ParmsFitted(ShownParmsMap(Index)) = -1
                Call AddtoLog("Fitting of parameter " & Fit.ParmLabels(ShownParmsMap(Index)) & " was turned off.")
            End If
            ' When code is setting the buttons only the text and ParmsFitted change; a user click
            ' also discards earlier fit results and marks the session dirty.
            If Not mblnSettingButtons Then
                Call Fit.InvalidateFitResults()
                Call CheckSequenceStatus()
                IsDirty = True
            End If
        End If

    End Sub

    Private Sub chkGsErrorBar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkGsErrorBar.CheckStateChanged

        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        ' Redraws g(s*) with error bars on (-1) or off (0), keeping the current g-hat setting.
        If chkGsErrorBar.CheckState Then
            Call GraphGofS(chkShowGHat.CheckState, -1, graGofS)
        Else
            Call GraphGofS(chkShowGHat.CheckState, 0, graGofS)
        End If

    End Sub

    Private Sub chkLoadEveryN_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLoadEveryN.CheckStateChanged

        If IsInitializing Then Exit Sub

        ' The every-N spinner is usable only while this box is checked.
        If chkLoadEveryN.CheckState Then
            spnLoadEveryN.Enabled = True
        Else
            spnLoadEveryN.Enabled = False
        End If

    End Sub

    Private Sub chkBroadAlgorithm_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBroadAlgorithm.CheckStateChanged

        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        If chkBroadAlgorithm.CheckState = 1 Then
            ' The flag is set before ReCalcGofS so the new g(s*) uses the broad algorithm.
            DCDT.BroadAlgorithm = True
            Call DCDT.ReCalcGofS()
            ' chkNormalize is cleared with mblnSettingButtons held True, so its own handler does
            ' no work for this change.
            mblnSettingButtons = True
            chkNormalize.Checked = False
            mblnSettingButtons = False
            Call AddtoLog("Turned on the broad algorithm for calculating the average dc/dt.")
            Call CheckSequenceStatus()
            If (chkShowBigG.CheckState = 1) Then
                Call GraphBigG(chkShowGHat.CheckState, graGofS)
            Else
                Call GraphGofS(chkShowGHat.CheckState, chkGsErrorBar.CheckState, graGofS)
            End If
        Else
            ' The average dc/dt is recalculated while BroadAlgorithm is still True, and the flag
            ' is cleared before g(s*) is recalculated.
            Call DCDT.CalcAverageDCDT()
            DCDT.BroadAlgorithm = False
            Call DCDT.ReCalcGofS()
            mblnSettingButtons = True
            chkNormalize.Checked = False
            mblnSettingButtons = False
            Call AddtoLog("Turned off the broad algorithm for calculating the average dc/dt.")
            Call CheckSequenceStatus()
            If (chkShowBigG.CheckState = 1) Then
                Call GraphBigG(chkShowGHat.CheckState, graGofS)
            Else
                Call GraphGofS(chkShowGHat.CheckState, chkGsErrorBar.CheckState, graGofS)
            End If
        End If

    End Sub

    Private Sub chkRezeroDCDT_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRezeroDCDT.CheckStateChanged

        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        ' Only checking starts the rezero; unchecking does nothing here.
        If chkRezeroDCDT.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Shows a draggable red horizontal line on the average dc/dt graph and makes it a
            ' hotspot; mblnGraphInteractionIsPending marks that a drag on the graph is awaited.
            graDCDTAvg.PeAnnotation.Line.YAxisColor(0) = System.Drawing.ColorTranslator.FromOle(QBColor(12))
            graDCDTAvg.PeAnnotation.Line.YAxisShow = True
            graDCDTAvg.PeUserInterface.HotSpot.YAxisLineAnnotation = True
            graDCDTAvg.Refresh()
            lblUserPrompt.Text = "Drag red marker to new zero level (will set upon release)"
            mblnGraphInteractionIsPending = True
            graDCDTAvg.Focus()
        End If

    End Sub

    Private Sub chkRezeroGs_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRezeroGs.CheckStateChanged

        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        If chkRezeroGs.CheckState = System.Windows.Forms.CheckState.Checked Then
            graGofS.PeAnnotation.Line.XAxis(-1) = 0
            ' The marker starts at the midpoint of the manual X range, e.g. 0 to 10 gives 5, or
            ' 2 to 10 gives 6.
            graGofS.PeAnnotation.Line.XAxis(0) = (graGofS.PeGrid.Configure.ManualMaxX + graGofS.PeGrid.Configure.ManualMinX) / 2
            graGofS.PeAnnotation.Line.XAxisColor(0) = System.Drawing.ColorTranslator.FromOle(QBColor(10))
            graGofS.PeAnnotation.Line.XAxisType(0) = 0   'line annotation
            graGofS.PeAnnotation.Line.XAxisShow = True
            graGofS.PeUserInterface.HotSpot.XAxisLineAnnotation = True
            graGofS.Refresh()
            lblUserPrompt.Text = "Drag green marker to X position where g(s*) should be zero"
            mblnGraphInteractionIsPending = True
            ' Marks the pending drag as a g(s*) rezero rather than another graph interaction.
            mbDoingGsRezero = True
            graGofS.Focus()
        End If

    End Sub

    Private Sub chkUseSameVbar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseSameVbar.CheckStateChanged

        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        Dim i As Integer

        If chkUseSameVbar.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            ' Species 0 always keeps its own input; only species 1 through MaxSpecies - 1 are
            ' unlocked or locked.
            For i = 1 To Fit.MaxSpecies - 1
                txtVBarInput(i).Enabled = True
                lblVBar(i).Enabled = True
            Next
            _lblVbar_0.Text = "partial specific volume for species &1 (ml/g)"
            Call AddtoLog("The constraint that the vbar for all species is the same was removed.")
        ElseIf chkUseSameVbar.CheckState = System.Windows.Forms.CheckState.Checked Then
            For i = 1 To Fit.MaxSpecies - 1
                ' Every species takes the vbar of species 0, and its input is shown with four
                ' decimals and disabled.
                DCDT.Vbar(i) = DCDT.Vbar(0)
                txtVBarInput(i).Text = Format(DCDT.Vbar(1), "0.0000")
                txtVBarInput(i).Enabled = False
                lblVBar(i).Enabled = False
            Next
            _lblVbar_0.Text = "partial specific volume for &all species (ml/g)"
            If txtVBarInput(0).Visible Then txtVBarInput(0).Focus()
            ' The vbar change may change the units, so they are reset before logging the shared
            ' value.
            Call ResetUnits()
            Call AddtoLog("The vbar for all species was constrained to be the same (" & txtVBarInput(0).Text & " mL/g).")
        End If

    End Sub

    Private Sub chkUseTrueMean_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseTrueMean.CheckStateChanged

        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        If chkUseTrueMean.Checked Then
            ' The default button is No, so pressing Enter declines.
            If MsgBox("Warning, this should only be used if the peaks are being severely broadened and distorted by a large range of boundary movement, and if you will be doing a multi-species fit to the distribution using the ""improved method"". Do NOT use this option for purposes such as calculating weight-average sedimentation coefficients. Do you still want to use this option?", vbExclamation Or vbYesNo Or vbDefaultButton2, TheProgram) = vbYes Then
                DCDT.UseTrueMean = True
                ' The old dc/dt results are invalidated before CalcDCDT so the new mean setting is
                ' used.
                Call InvalidateDCDT()
                Call DCDT.CalcDCDT()
                Call GraphAllDCDT(graDCDTAll)
                Call CheckSequenceStatus()
            Else
                ' Unchecking under mblnSettingButtons stops this handler's Else branch from
                ' running and recalculating.
                mblnSettingButtons = True
                chkUseTrueMean.Checked = False
                mblnSettingButtons = False
            End If
        Else
            DCDT.UseTrueMean = False
            Call InvalidateDCDT()
            Call DCDT.CalcDCDT()
            Call GraphAllDCDT(graDCDTAll)
            Call CheckSequenceStatus()
        End If

    End Sub

    Private Sub cmbFringeMethod_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFringeMethod.SelectedIndexChanged

        If mblnSettingButtons Then Exit Sub

        ' A pending automatic jitter correction runs first, still under the old fringe method.
        If mblnAutoJitterPending Then Call DoPendingAutoJitter()

        Scans.FringeShiftMethod = cmbFringeMethod.SelectedIndex
        ' Turning automatic mode off and back on raises its change events again, so the automatic
        ' fringe handling reruns with the new method.
        If optFringeAuto.Checked Then
            optFringeAuto.Checked = False
            optFringeAuto.Checked = True
        End If
        ' The drop-down widens the box by 1.5, and 2/3 undoes it, e.g. 120 to 180 and back to 120;
        ' the flag stops the width from growing on repeat opens.
        If mblnFringeMethodExpanded Then
            cmbFringeMethod.Width = cmbFringeMethod.Width * 2 / 3
            mblnFringeMethodExpanded = False
        End If

    End Sub

    ''' <summary>
    ''' Widens the box while the list is open so longer method names fit.
    ''' </summary>
    Private Sub cmbFringeMethod_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFringeMethod.DropDown

        If Not mblnFringeMethodExpanded Then
            With cmbFringeMethod
                .Width *= 1.5
            End With
            mblnFringeMethodExpanded = True
        End If

    End Sub

    ''' <summary>
    ''' Restores the width if the list closed without a selection change.
    ''' </summary>
    Private Sub cmbFringeMethod_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFringeMethod.Leave

        If mblnFringeMethodExpanded Then
            cmbFringeMethod.Width = cmbFringeMethod.Width * 2 / 3
            mblnFringeMethodExpanded = False
        End If

    End Sub

    Private Sub cmbGraphList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbGraphList.SelectedIndexChanged

        If mblnSettingButtons Then Exit Sub

        ' The selected row number is passed on as the graph to draw.
        Call GraphFromList(cmbGraphList.SelectedIndex)

    End Sub

    Private Sub cmdAddMoreScans_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddMoreScans.Click

        ' False adds scans to the current set; a cancelled load leaves the dc/dt results intact.
        Call LoadFileGroup(False)
        If Fit.WasAborted Then
            Fit.WasAborted = False
        Else
            Call InvalidateDCDT()
            Call CheckSequenceStatus()
        End If

    End Sub

    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click

        ' SetButtons always moves back one step from the value CurrentStep has after these cases,
        ' so each decrement skips one extra page.
        Select Case CurrentStep

            Case eStep.step8_SetupFit 'enabling/disabling of buttons is moderately complex

                ' Going back from fit setup stops a running fit and resets its buttons; beginners
                ' then skip the initial conditions page, mirroring cmdNext.
                If Fit.DoingFit Then
                    ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
                    Fit.DoingFit = False
                    cmdSimulate.Enabled = True
                    cmdCancelFit.Enabled = False
                End If
                If IsNovice Then CurrentStep -= 1

            Case eStep.step10_GraphVariousDepths 'if error, cannot proceed
                'past this (or maybe even to here)

                If Not Fit.FitCompleted Then
                    ' Without a completed fit, the page before this one has nothing to show, so it
                    ' is skipped.
                    CurrentStep -= 1
                End If

        End Select

        Call SetButtons(CurrentStep - 1)

    End Sub

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click

        ' The mirror of cmdBack: the work that leaving this page calls for, then the next page.
        Dim NextStep As Integer = CurrentStep + 1
        Select Case CurrentStep
            Case 0
                ' Leaving the first page fixes the meniscus position.
                Call SetMeniscus()
            Case 1
                If mblnAutoJitterPending Then Call DoPendingAutoJitter()
            Case 5
                Call LogFitModel()
            Case 6
                ' The data set is created only if it has not been loaded yet.
                If Not Fit.DataLoaded Then Call CreateDataSet()
                If optInitSpecies(0).Checked Then Call CalcInitialGuesses(graSetRange)
                ' Beginners skip the initial conditions page, as cmdBack does.
                If IsNovice Then
                    Call DoFitSetup()
                    If Not SetFitControl() Then Exit Sub
                    NextStep += 1
                End If
            Case 7
                ' VB's And evaluates both sides, so SetFitControl runs even when no parameter is
                ' fitted; either failing leaves the page unchanged.
                If Not (SomeParametersAreFitted() And SetFitControl()) Then Exit Sub
            Case 8
                ' An unfinished simulation skips the next page.
                If Not Fit.FitCompleted And Fit.IsSimulation Then NextStep += 1
        End Select
        Call SetButtons(NextStep)

    End Sub

    Private Sub cmdLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoad.Click, cmdReplaceScans.Click

        ' True replaces the current scans; the same handler serves both the Load and Replace
        ' buttons.
        Call LoadFileGroup(True)
        If Fit.WasAborted Then
            Fit.WasAborted = False
        Else
            ' A new set of scans starts the analysis over.
            Call RestoreNewDataState(False)
            Call InvalidateDCDT()
            ' The scan editing buttons are usable only when enough scans are loaded.
            cmdAddMoreScans.Enabled = Scans.ScansLoaded
            cmdReplaceScans.Enabled = Scans.ScansLoaded
            cmdRemoveScans.Enabled = Scans.ScansLoaded
            Call CheckSequenceStatus()
        End If

    End Sub

    Private Sub cmdRemoveScans_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveScans.Click

        Dim i As Integer
        Dim intcount As Integer
        ' Nothing happens when no rows are selected.
        Dim intDeleted As Integer = lstFileList.SelectedIndices.Count
        Dim temp As String = ""

        If intDeleted = 0 Then Exit Sub
        ' From the last selected scan down, so the rows still to go keep their indices.
        For i = intDeleted - 1 To 0 Step -1
            ' Names are prepended so the log lists them in list order, e.g. rows 2 and 5 add the
            ' row-5 name first, then give "row2, row5".
            If temp <> "" Then temp = ", " & temp
            temp = Scans.ScanList(lstFileList.SelectedIndices(i)) & temp
            Scans.DeleteScan(lstFileList.SelectedIndices(i))
        Next i
        ' As after a load, at least 4 included scans count as loaded.
        For i = 0 To Scans.HighestIndex - 1
            If Scans.ScansIncluded(i) Then intcount += 1
        Next i
        ' With at least 4 included scans the set counts as loaded, e.g. 3 gives False and disables
        ' the scan buttons.
        Scans.ScansLoaded = intcount > 3
        ' The file lists are reloaded after deletion so the rows match the remaining scans.
        Call LoadFileLists()
        Call InvalidateDCDT()
        AddtoLog("Deleted " & Format(intDeleted) & " scans: " & temp)
        cmdAddMoreScans.Enabled = Scans.ScansLoaded
        cmdReplaceScans.Enabled = Scans.ScansLoaded
        cmdRemoveScans.Enabled = Scans.ScansLoaded
        Call CheckSequenceStatus()

    End Sub

    Private Sub cmdClaverie_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClaverie.Click

        Dim frmClav As New ClavForm
        ' ClavForm's Cancel, before or during the run, sets WasAborted.
        Fit.WasAborted = False
        frmClav.ShowDialog()
        If Fit.WasAborted Then
            Fit.WasAborted = False
        Else
            Call UseClaverieData()
        End If

    End Sub

    ''' <summary>
    ''' The scans ClavForm made (TransferClavData) become this analysis's data, with the
    ''' simulation's meniscus set.
    ''' </summary>
    Friend Sub UseClaverieData()

        ' A summed simulation adds its loading concentration to the total the graphs scale to.
        If ClaverieSummed Then
            TotalClaverieConcentration += gclvCurrentClavParms.LoadC
        Else
            TotalClaverieConcentration = gclvCurrentClavParms.LoadC
        End If
        ' The current simulation parameters become this analysis's record of them.
        ClaverieParms = gclvCurrentClavParms
        Scans.IsClaverie = True
        Call RestoreNewDataState(False)
        Scans.MeniscusSet = True
        Call InvalidateDCDT()
        txtComment.Text = Scans.Comment(0)
        AddtoLog("Generated " & Format(Scans.HighestIndex) & " scans by Claverie simulation: " & Scans.Comment(0))
        ' A full refresh of page 0 shows the new scans, their data type and the buttons.
        mblnJustLoadedSession = False
        ' The flag is cleared so SetButtons does a full refresh rather than treating the page as a
        ' loaded session.
        Call SetButtons(0)

    End Sub

    Private Sub cmdUserLevel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUserLevel.Click

        ' Switches between beginner and expert mode and redraws the same page for it.
        IsNovice = Not IsNovice
        Call SetButtons(CurrentStep)

    End Sub

    Private Sub cmdCancelFit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancelFit.Click

        ' The progress bar is reset even when no fit is running.
        ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        If Not Fit.DoingFit Then Exit Sub
        Call Fit.AbortOperation()
        Call AddtoLog("Fitting manually terminated after " & Format(Fit.Iterations, "") & " iterations.")
        lblFitStatus.Text = "fit canceled"
        Fit.DoingFit = False
        Call Fit.InvalidateFitResults()
        cmdSimulate.Enabled = True
        cmdCancelFit.Enabled = False

    End Sub

    Private Sub cmdCancelGuesses_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancelGuesses.Click

        Dim i As Integer

        ' Restores the parameters, their fitted flags, the accuracy and the convergence limit
        ' saved in OldParms, mintOldControl, msngOldPrecision and msngOldConvergence, then shows
        ' them again.
        For i = 0 To Fit.MaxParms - 1
            Fit.Parms(i) = Fit.OldParms(i)
        Next
        For i = 0 To Fit.MaxParms - 1
            Fit.ParmsFitted(i) = mintOldControl(i)
        Next
        Fit.ParmsAccuracy = msngOldPrecision
        Fit.ConvergenceLimit = msngOldConvergence
        Call ShowGuesses()

    End Sub

    Private Sub cmdComputeConfidence_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdComputeConfidence.Click

        Dim Accum As String
        Dim OldConfLevel As Single
        ' Saved so a cancelled ConfidenceInput leaves the earlier confidence level in place.
        OldConfLevel = Fit.ConfidenceLevel

        'modify calculations if starting over or if not compatible
        Using frm As New ConfidenceInput
            Fit.WasAborted = False
            frm.ShowDialog()
            If Fit.WasAborted Then
                Fit.WasAborted = False
                Fit.ConfidenceLevel = OldConfLevel
                Exit Sub
            End If
            Using frm2 As New WaitForm
                ' The input form's options tell WaitForm whether to compute standard deviations or
                ' how much Monte Carlo noise to add.
                If frm.optComputeSigma.Checked Then frm2.DoSigmaCalc = True
                If frm.optMonte.Checked Then frm2.MonteNoiseToAdd = frm.txtNoiseLevel.Value
                ' lblFitStatus.Tag is "1" while the wait form runs and is cleared to ""
                ' afterwards.
                lblFitStatus.Tag = "1"
                frm2.CallingForm = Me
                ' The main form stays disabled while the wait form is open; DoEvents lets pending
                ' messages be processed before the modal dialog starts.
                gfrmMainForm.Enabled = False
                System.Windows.Forms.Application.DoEvents()
                frm2.ShowDialog()
                frm2.Close()
            End Using
        End Using

        ' The graph button's caption follows the search type, bootstrap or Monte Carlo.
        If Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Then
            cmdGraphBootstrap.Text = "&Graph bootstrap results"
        Else
            cmdGraphBootstrap.Text = "&Graph Monte Carlo results"
        End If
        ' Re-enabled after either outcome of the wait form.
        gfrmMainForm.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        lblFitStatus.Tag = ""

        If Fit.ConfidenceIntervalsComputed Then
            ' Builds one log sentence, e.g. level 0.95 with bootstrap gives "95% confidence
            ' intervals were computed using N rounds of bootstrap and ...".
            Accum = Format(100 * Fit.ConfidenceLevel, "") _
                & "% confidence intervals were computed"
            If Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Then
                Accum = Accum & " using " & Format(Fit.BootstrapRounds, "") & " rounds of bootstrap "
                If Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Then
                    Accum = Accum & "and integrating the tails of the resulting distribution."
                Else
                    Accum = Accum & "and calculating the standard deviations from the resulting distribution."
                End If
            ElseIf Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma Then
                Accum = Accum & " using " & Format(Fit.MonteCarloRounds, "") & " rounds of Monte Carlo simulation "
                If Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch Then
                    Accum = Accum & "and integrating the tails of the resulting distribution."
                Else
                    Accum = Accum & "and calculating the standard deviations from the resulting distribution."
                End If
            Else
                ' For the variance-ratio searches the log gives the target F value with up to five
                ' decimals and names the search method.
                Accum = Accum & " for a 1 + (Nparm/NDF)*F(NParm,NDF,1-P) = " & Format(Fit.DesiredF, "0.#####")
                If Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.FullFit Then
                    Accum = Accum & " variance ratio by varying one parameter while re-fitting the others."
                Else
                    Accum = Accum & " variance ratio by the Johnson & Faunt 'preferred method'."
                End If
            End If
            Call AddtoLog(Accum)
            Call ReportFit(Me)
            ' The results graph is offered only for the bootstrap and Monte Carlo searches, which
            ' produce a distribution to plot.
            If Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch Then
                cmdGraphBootstrap.Enabled = True
            Else
                cmdGraphBootstrap.Enabled = False
            End If
            IsDirty = True
            Call CheckSequenceStatus()
        End If

    End Sub

    Private Sub cmdCopyGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyGraph.Click

        ' Copies a metafile 20000 units wide with the control's aspect ratio, e.g. a 600 by 400
        ' control gives 20000 by 13333.
        graVarious.PeFunction.Image.MetafileToClipboard(20000, 20000 * graVarious.Height / graVarious.Width)

    End Sub

    Private Sub cmdFit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFit.Click

        Call AddtoLog("Full fit started...")

        ' Before the fit the fit buttons are disabled and Cancel is enabled and focused, so the
        ' fit can be stopped through cmdCancelFit.
        Fit.ShowIterations = -1
        cmdCancelFit.Enabled = True
        If Not Fit.DoingFit Then Fit.DoingFit = True
        ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        cmdCancelFit.Focus()
        cmdFit.Enabled = False
        cmdNextIter.Enabled = False
        cmdSimulate.Enabled = False
        ' Cleared so that only a cancel during this fit leaves it True.
        Fit.WasAborted = False
        Call PerformFit(Me)
        ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        IsDirty = True
        Call CheckSequenceStatus()
        If Fit.FitCompleted Then
            Call AddReporttoLog(False)
            Call CheckSequenceStatus()
            ' A completed fit logs its report and advances through cmdNext, whose step 8 case
            ' moves to the next page.
            cmdNext.PerformClick()
        Else
            Call AddtoLog("Fit not successfully completed.")
            Call CheckSequenceStatus()
        End If

    End Sub
End Class
