' Handles this part of the main form's UI: the s-resolution choice, the g(s*) and fitting-range
' limits, fitting constraints, overlay menu enabling, the navigation panel's position, file-list
' context menus and the automatic jitter matching. Most handlers first check IsInitializing and
' mblnSettingButtons; code that changes controls itself (SetFileTypeButtons, SetConstraints)
' raises mblnSettingButtons so those handlers return early. Edits that alter results mark the fit
' or average invalid, set IsDirty, log to rtbLog and redraw the affected graph. The state shared
' across these handlers lives in the DCDT, Fit and Scans objects.
Option Explicit On

Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	'***** UI methods

	Private Sub chkAutoDeltaS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoDeltaS.CheckedChanged
		If IsInitializing Then Exit Sub

		Dim sngAvg As Single

		' mblnSettingButtons is set while code changes controls, so a programmatic check change
		' does not trigger a recalculation here.
		If mblnSettingButtons Then Exit Sub

		If chkAutoDeltaS.Checked Then
			' Keep the old resolution so the relative change can be measured after
			' DeltaSRecommended replaces it.
			sngAvg = DCDT.SResolution
			DCDT.SResolution = DeltaSRecommended()
			' The box shows the value in display units (internal value times SRatio), rounded to 3
			' decimals.
			txtDeltaS.Text = Format(Rounded(DCDT.SResolution * DCDT.SRatio, 3), "")
			' Recompute only on a relative change above 0.0001; for example, going from 0.05 to
			' 0.0501 is a change of 0.002, so the average is invalidated, recalculated, regraphed
			' and the sequence status is rechecked, in that order.
			If Math.Abs((DCDT.SResolution - sngAvg) / sngAvg) > 0.0001 Then
				InvalidateAverage()
				DCDT.CalcAverageDCDT()
				GraphDCDTAverage(CShort(chkAvgErrorBar.CheckState), graDCDTAvg)
				CheckSequenceStatus()
			End If

			' The pale yellow marks an automatically chosen value; DisplayFitRange uses the same
			' color.
			txtDeltaS.BackColor = Color.LightGoldenrodYellow
		Else
			txtDeltaS.BackColor = SystemColors.Window
		End If

		chkGofSRange.Focus()
	End Sub

	Private Sub chkLoadEveryN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoadEveryN.CheckedChanged
		'ASK WHETHER ABSORBANCE USE OF LOAD EVERY N IS OK
		Static blnAsked As Boolean

		' blnAsked is Static, so the warning appears at most once while the program runs. It is
		' set only after the question has actually been asked, which needs a novice user,
		' absorbance data and a checked box.
		If Not blnAsked Then
			If chkLoadEveryN.Checked And IsNovice And optAbsorbance.Checked Then
				If MsgBox("Use of this feature is not recommended for absorbance scans. Hit cancel to turn it back off.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, TheProgram) = MsgBoxResult.Cancel Then
					' Unchecking raises this handler again, but the Checked test then fails, so
					' the question is not repeated.
					chkLoadEveryN.Checked = False
				End If
				blnAsked = True
			End If
		End If
	End Sub

	Private Sub ResetUnits()
		' Labels, formats, the scale table and parameter bounds are rebuilt in this order, then
		' the form is marked as having unsaved changes.
		EstablishLabels()
		SetParmFormats()
		SetScaleTable()
		SetParmBounds()
		IsDirty = True
	End Sub

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		' The timer is stopped first, so the prompt is cleared once per start and not on every
		' interval.
		Timer1.Stop()
		lblUserPrompt.Text = ""
	End Sub

	Private Sub lblUserPrompt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUserPrompt.TextChanged
		If IsInitializing Or mblnSettingButtons Then Exit Sub

		' Stopping before starting restarts the countdown, so the prompt is cleared one full
		' interval after its latest change.
		If Timer1.Enabled Then Timer1.Stop()
		Timer1.Start()
	End Sub

	Private Sub SaveLastDataType()
		Dim fEnable As Short
		'See ResetScanLimits
		If Scans.Interference Then
			' Interference is tested first, so it wins if both flags are set; the codes are 1 for
			' interference, 2 for fluorescence and 0 for anything else.
			fEnable = 1
		ElseIf Scans.Fluorescence Then
			fEnable = 2
		Else
			fEnable = 0
		End If
		gfrmMainForm.LastDataType = fEnable


		' The code is also written to the user's settings under DCDTPLUS/dcdtplus/LastDataType, so
		' it is available in later sessions.
		SaveSetting("DCDTPLUS", "dcdtplus", "LastDataType", Format(fEnable, ""))
	End Sub

	Friend Sub CheckOverlayStatus()
		' When overlay is not permitted, the overlay form's graph button (if that form exists) and
		' both menu items are disabled, and View Overlay is unchecked. Re-enabling does not
		' restore the check mark.
		If Not gfrmMainForm.OverlayPermitted() Then
			If Not gfrmOverlay Is Nothing Then
				gfrmOverlay.cmdGraph.Enabled = False
			End If
			gfrmMainForm.mnuShowOverlay.Enabled = False
			gfrmMainForm.mnuViewOverlay.Enabled = False
			gfrmMainForm.mnuViewOverlay.Checked = False
		Else
			If Not gfrmOverlay Is Nothing Then
				gfrmOverlay.cmdGraph.Enabled = True
			End If
			gfrmMainForm.mnuShowOverlay.Enabled = True
			gfrmMainForm.mnuViewOverlay.Enabled = True
		End If
	End Sub

	Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		' The Static variable remembers the window state from the previous resize.
		Static wstateprev As System.Windows.Forms.FormWindowState = System.Windows.Forms.FormWindowState.Normal

		' Overlay status is rechecked only when the window leaves or enters the minimized state;
		' ordinary resizes skip it.
		If wstateprev = System.Windows.Forms.FormWindowState.Minimized Then
			CheckOverlayStatus()
		ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
			CheckOverlayStatus()
		End If
		wstateprev = Me.WindowState
	End Sub

	Private Sub chkGofSRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGofSRange.CheckedChanged
		If IsInitializing Then Exit Sub

		If mblnSettingButtons Then Exit Sub

		If chkGofSRange.Checked Then
			' Clamp the g(s*) limits to the x range of the averaged curve: column 0 of the first
			' and last rows of DCDTAverage. A GsSMax of 0 counts as unset and is replaced by the
			' last x.
			If DCDT.GsSMin < DCDT.DCDTAverage(0, 0) Then DCDT.GsSMin = DCDT.DCDTAverage(0, 0)
			If DCDT.GsSMax > DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0) Or DCDT.GsSMax = 0 Then DCDT.GsSMax = DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0)

			' Markers 0 and 1 are placed in display units (internal s times SRatio); QBColor(13)
			' is the magenta named in the prompt.
			graDCDTAvg.PeAnnotation.Line.XAxis(0) = DCDT.GsSMin * DCDT.SRatio
			graDCDTAvg.PeAnnotation.Line.XAxisColor(0) = System.Drawing.ColorTranslator.FromOle(QBColor(13))
			graDCDTAvg.PeAnnotation.Line.XAxisType(0) = LineAnnotationType.ThinSolid
			graDCDTAvg.PeAnnotation.Line.XAxis(1) = DCDT.GsSMax * DCDT.SRatio
			graDCDTAvg.PeAnnotation.Line.XAxisColor(1) = System.Drawing.ColorTranslator.FromOle(QBColor(13))
			graDCDTAvg.PeAnnotation.Line.XAxisType(1) = LineAnnotationType.ThinSolid
			graDCDTAvg.PeAnnotation.Line.XAxisShow = True
			' Enabling the hot spot lets the user drag the marker lines on the graph.
			graDCDTAvg.PeUserInterface.HotSpot.XAxisLineAnnotation = True

			lblUserPrompt.Text = "Move magenta markers to define limits for computing g(s*) distribution"
			mblnGraphInteractionIsPending = True

			graDCDTAvg.Focus()
		Else
			graDCDTAvg.PeAnnotation.Line.XAxisShow = False
			graDCDTAvg.PeAnnotation.Line.XAxis(-1) = 0
		End If
		' The redraw runs in both branches, so showing or hiding the markers takes effect at once.
		graDCDTAvg.Refresh()

	End Sub

	Friend Sub SetFileTypeButtons()
		Dim sTemp As Decimal

		' Raise the flag so that checking the option buttons below does not run their own
		' handlers' side effects.
		mblnSettingButtons = True

		' The two characters after the first "." decide the data type; for example, "run1.ip3"
		' gives "IP", which means interference. Without a "." InStr returns 0, so the first two
		' characters of the name are tested instead. Despiking is enabled only for absorbance.
		If UCase(Mid(gstrTheFileName, InStr(gstrTheFileName, ".") + 1, 2)) = "IP" Then
			optInterference.Checked = True
			gscnCurrentScans.Interference = True
			gscnCurrentScans.Fluorescence = False
			chkDespike.Enabled = False
			txtSpikeThreshold.Enabled = False
		ElseIf UCase(Mid(gstrTheFileName, InStr(gstrTheFileName, ".") + 1, 2)) = "FI" Then
			optFluorescence.Checked = True
			gscnCurrentScans.Fluorescence = True
			gscnCurrentScans.Interference = False
			chkDespike.Enabled = False
			txtSpikeThreshold.Enabled = False
		Else
			optAbsorbance.Checked = True
			gscnCurrentScans.Fluorescence = False
			gscnCurrentScans.Interference = False
			chkDespike.Enabled = True
			txtSpikeThreshold.Enabled = True
		End If

		'Cell number extension replaces version number in new scheme.
		sTemp = CDec(Val(Microsoft.VisualBasic.Right(gstrTheFileName, 1)))
		' The last character of the name is read as the cell number; a non-digit gives 0. The
		' spinner changes only when the value lies within its range, for example 3 from
		' "run1.IP3".
		If sTemp >= spnCell.Minimum And sTemp <= spnCell.Maximum Then
			spnCell.Value = sTemp
		End If
		mblnSettingButtons = False
	End Sub


	Private Sub chkConstraintsInUse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConstraintsInUse.CheckedChanged
		If IsInitializing Then Exit Sub
		If mblnSettingButtons Then Exit Sub

		If chkConstraintsInUse.Checked Then
			' Checking the box opens the dialog; unchecking removes every s and M constraint,
			' drops the model and logs the removal.
			SetConstraints()
		Else
			Fit.DoConstraints = 0
			Fit.NumSConstraints = 0
			Fit.NumMConstraints = 0
			Fit.ModelEstablished = False
			Fit.InvalidateFitResults()
			IsDirty = True
			CheckSequenceStatus()
			AddtoLog("All fitting constraints were removed.")
		End If
	End Sub

	Private Sub cmdSetConstraints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetConstraints.Click
		SetConstraints()
	End Sub

	''' <summary>
	''' Opens the constraints dialog and reads back what it leaves in force; the box follows.
	''' </summary>
	Private Sub SetConstraints()
			' Using disposes the dialog after it closes; the Fit settings it leaves behind decide
			' what happens next.
			Using frmCon As New ConstraintForm
				frmCon.ShowDialog()
				If Fit.DoConstraints = 0 Then
					' If the box was checked, this change raises
					' chkConstraintsInUse_CheckedChanged, which clears the constraint counts and
					' logs their removal.
					chkConstraintsInUse.Checked = False
				Else
					' The flag stops the box's own handler from reopening this dialog when it is
					' checked from code.
					mblnSettingButtons = True
					chkConstraintsInUse.Checked = True
					mblnSettingButtons = False
					Fit.ModelEstablished = False
					Fit.InvalidateFitResults()
					IsDirty = True
					CheckSequenceStatus()
					AddtoLog("The following fitting constraints were imposed:")
					' Constraint lines are indented in the log, and the indent is reset to 0 after
					' the last line.
					rtbLog.SelectionIndent = gintReportIndent
					Dim i As Integer
					' DoConstraints is read as bit flags: bit 1 enables s constraints and bit 2
					' enables M constraints, and both can be set, as in 3. Each line reads, for
					' example, "s(2) is constrained to be 0.5 times s(1)".
					If gfitCurrentFit.DoConstraints And 1 Then
						For i = 0 To gfitCurrentFit.NumSConstraints - 1
							rtbLog.AppendTextLine("s(" & Format(gfitCurrentFit.SConstraints(i).Linked, "0") & ") is constrained to be " & Format(gfitCurrentFit.SConstraints(i).Ratio) & " times s(" & Format(gfitCurrentFit.SConstraints(i).LinkedTo, "0") & ")")
						Next i
					End If
					If gfitCurrentFit.DoConstraints And 2 Then
						For i = 0 To gfitCurrentFit.NumMConstraints - 1
							rtbLog.AppendTextLine("M(" & Format(gfitCurrentFit.MConstraints(i).Linked, "0") & ") is constrained to be " & Format(gfitCurrentFit.MConstraints(i).Ratio) & " times M(" & Format(gfitCurrentFit.MConstraints(i).LinkedTo, "0") & ")")
						Next i
					End If
					rtbLog.SelectionIndent = 0
				End If
			End Using
	End Sub

	Public Sub DisplayAllScans()
		' Before the meniscus is set, the 2D view is forced and the scans are drawn unshifted;
		' after that, the Shifted box decides.
		If Not Scans.MeniscusSet Then
			opt2D.Checked = True
			GraphAllRawData(False, True, graSetMeniscus)
		Else
			If chkShifted.Checked Then
				GraphAllRawData(True, True, graSetMeniscus)
			Else
				GraphAllRawData(False, True, graSetMeniscus)
			End If
		End If
	End Sub

	Private Sub dgParmsFitted_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgParmsFitted.Resize
		If IsInitializing Then Exit Sub

		' The fit report is redrawn on resize only at step 9, after a fit has completed.
		If CurrentStep = 9 And Fit.FitCompleted Then
			ReportFit(Me)
		End If
	End Sub

	Private Sub DisplayFitRange()
		' Both limits are shown in display units rounded to 5 places. The yellow background marks
		' a limit that exactly equals the matching g(s*) limit.
		txtFitLeft.Text = Format(Math.Round(Fit.FitSMin * DCDT.SRatio, 5), "")
		If Fit.FitSMin = DCDT.GsSMin Then
			txtFitLeft.BackColor = Color.LightGoldenrodYellow
		Else
			txtFitLeft.BackColor = SystemColors.Window
		End If
		txtFitRight.Text = Format(Math.Round(Fit.FitSMax * DCDT.SRatio, 5), "")
		If Fit.FitSMax = DCDT.GsSMax Then
			txtFitRight.BackColor = Color.LightGoldenrodYellow
		Else
			txtFitRight.BackColor = SystemColors.Window
		End If
	End Sub

	Private Sub txtFitLeft_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFitLeft.Leave
		Dim sng0, sng1 As Single
		Unhighlight(txtFitLeft)
		sng0 = Fit.FitSMin
		' Convert the typed display value back to internal units.
		sng1 = CvSng(txtFitLeft.Text) / DCDT.SRatio

		' Snap to a whole multiple of SResolution; for example, with a resolution of 0.1, an entry
		' of 23.4 internal becomes 234 steps and then 23.4, while 23.46 becomes 23.5.
		sng1 = CInt(sng1 / DCDT.SResolution) * DCDT.SResolution
		' Keep the lower limit inside the g(s*) range and at least one resolution step below
		' GsSMax, so the fitting range never collapses.
		If sng1 < DCDT.GsSMin Then sng1 = DCDT.GsSMin
		If sng1 > DCDT.GsSMax - DCDT.SResolution Then sng1 = DCDT.GsSMax - DCDT.SResolution

		' A relative change above 0.0001 invalidates the fit data, logs the new limit and moves
		' marker 0 on graSetRange.
		If Math.Abs((sng1 - sng0) / sng0) > 0.0001 Then
			txtFitLeft.BackColor = SystemColors.Window
			Fit.InvalidateFitData()
			UpdateTreeStatus()
			IsDirty = True
			AddtoLog("Lower limit of fitting range was set to " & Format(Math.Round(sng1 * DCDT.SRatio, 5), "") & " S.")

			graSetRange.PeAnnotation.Line.XAxis(0) = sng1 * DCDT.SRatio
			graSetRange.Refresh()
		Else
			Fit.FitSMin = sng0
		End If
		' The snapped and clamped value is stored and written back to the box in both branches, so
		' the box always shows what is in use.
		Fit.FitSMin = sng1
		txtFitLeft.Text = Format(Math.Round(sng1 * DCDT.SRatio, 5), "")
	End Sub

	Private Sub txtFitLeft_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFitLeft.Enter
		HighLightBox(txtFitLeft)
	End Sub

	Private Sub txtFitLeft_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFitLeft.KeyPress
		Dim iKeyCode As Short
		iKeyCode = Asc(e.KeyChar)

		' Floatin handles the key for this box first; after the Select, a key code of 0 swallows
		' the keystroke.
		Floatin(iKeyCode, txtFitLeft)
		Select Case iKeyCode
			' Enter, Tab and Escape all move focus on to the upper-limit box.
			Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Escape
				iKeyCode = 0
				txtFitRight.Focus()
		End Select
		If iKeyCode = 0 Then e.Handled = True

	End Sub

	Private Sub txtFitRight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFitRight.KeyPress
		Dim iKeyCode As Short
		iKeyCode = Asc(e.KeyChar)

		Floatin(iKeyCode, txtFitRight)
		Select Case iKeyCode
			Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Escape
				iKeyCode = 0
				' From the upper-limit box, these keys move focus to the Next button.
				cmdNext.Focus()
		End Select
		If iKeyCode = 0 Then e.Handled = True
	End Sub

	Private Sub txtFitRight_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFitRight.Enter
		HighLightBox(txtFitRight)
	End Sub

	Private Sub txtFitRight_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFitRight.Leave
		Dim sng0, sng1 As Single
		Unhighlight(txtFitRight)
		sng0 = Fit.FitSMax
		sng1 = CvSng(txtFitRight.Text) / DCDT.SRatio

		sng1 = CInt(sng1 / DCDT.SResolution) * DCDT.SResolution
		' This mirrors the lower limit: the upper limit stays at least one step above GsSMin and
		' no higher than GsSMax, and a changed value moves marker 1.
		If sng1 < DCDT.GsSMin + DCDT.SResolution Then sng1 = DCDT.GsSMin + DCDT.SResolution
		If sng1 > DCDT.GsSMax Then sng1 = DCDT.GsSMax

		If Math.Abs((sng1 - sng0) / sng0) > 0.0001 Then
			txtFitRight.BackColor = SystemColors.Window
			Fit.InvalidateFitData()

			UpdateTreeStatus()
			IsDirty = True
			AddtoLog("Upper limit of fitting range was set to " & Format(Math.Round(sng1 * DCDT.SRatio, 5), "") & " S.")
			graSetRange.PeAnnotation.Line.XAxis(1) = sng1 * DCDT.SRatio
			graSetRange.Refresh()
		Else
			Fit.FitSMax = sng0
		End If
		Fit.FitSMax = sng1
		txtFitRight.Text = Format(Math.Round(sng1 * DCDT.SRatio, 5), "")

	End Sub

	Public Sub AutoJitter()
		Dim iTpos As Integer
		Dim bDoExist As Boolean
		Dim sClose As Single
		Dim sngXtie, sngSmallestX, sDeviation, sRMS, sngMinDev, sngMinRMS As Single

		Dim sngAirYTop(Scans.MaxScans - 1) As Single
		Dim sngAirYBot(Scans.MaxScans - 1) As Single
		Dim sngTopXLeft, sngTopXRight, sngBotXLeft, sngBotXRight As Single

		' sngXtie is the mean x spacing of the first despiked scan; for example, 100 points from
		' 5.9 to 6.9 give 0.01. Every matching window below is 19 spacings wide.
		sngXtie = (Scans.DespikedX(Scans.DespikedPoints(0) - 1, 0) - Scans.DespikedX(0, 0)) / Scans.DespikedPoints(0)

		sngSmallestX = Scans.DespikedX(0, 0)
		' When the first point lies above 5.83, the top window starts at the first point and spans
		' points 0 to 19.
		If sngSmallestX > 5.83 Then
			Scans.MatchLeft = Scans.DespikedX(0, 0)
			Scans.MatchRight = Scans.DespikedX(19, 0)
			Scans.DoMatch = -1
			' MatchYWithDeviation reports the match deviation through its argument; the matching
			' offsets and window are saved as the best top candidate.
			MatchYWithDeviation(sngMinDev)
			sngTopXLeft = Scans.MatchLeft
			sngTopXRight = Scans.MatchRight
			Array.Copy(Scans.Offset, sngAirYTop, Scans.MaxScans)
		Else
			Dim iDif As Integer
			Dim ii As Integer

			iDif = CInt((5.83 - sngSmallestX) / sngXtie)

			' Otherwise the top window starts at 5.83 and spans 19 spacings.
			Scans.MatchLeft = 5.83
			Scans.MatchRight = 5.83 + 19 * sngXtie
			Scans.DoMatch = -1
			MatchYWithDeviation(sngMinDev)
			sngTopXLeft = Scans.MatchLeft
			sngTopXRight = Scans.MatchRight
			Array.Copy(Scans.Offset, sngAirYTop, Scans.MaxScans)

			' If that match deviates by more than 0.01, up to three windows are tried, starting
			' 0.01, 0.02 and 0.03 lower. A start at or below the first point uses points 0 to 10
			' instead and ends the search after that try.
			If sngMinDev > 0.01 Then
				For ii = 1 To 3
					sClose = 5.83 - 0.01 * ii
					If sngSmallestX >= sClose Then

						Scans.MatchLeft = Scans.DespikedX(0, 0)
						Scans.MatchRight = Scans.DespikedX(10, 0)
						bDoExist = True

					Else
						Scans.MatchLeft = sClose

						Scans.MatchRight = sClose + 19 * sngXtie
					End If
					MatchYWithDeviation(sDeviation)
					' Using <= means that on a tie the later, lower window replaces the earlier
					' one.
					If sDeviation <= sngMinDev Then
						sngMinDev = sDeviation
						sngTopXLeft = Scans.MatchLeft
						sngTopXRight = Scans.MatchRight
						Array.Copy(Scans.Offset, sngAirYTop, Scans.MaxScans)
					Else
					End If

					If bDoExist Then
						Exit For
					End If
				Next ii
			End If


		End If

		' The bottom window starts 0.007 past the meniscus plus its width. It then steps 20
		' spacings four times, so five windows are tried in all, and only a strictly smaller RMS
		' replaces the best.
		Scans.MatchLeft = Scans.Meniscus + Scans.MeniscusWidth + 0.007
		Scans.MatchRight = Scans.MatchLeft + 19 * sngXtie

		MatchYWithDeviation(sngMinRMS)
		sngBotXLeft = Scans.MatchLeft
		sngBotXRight = Scans.MatchRight
		Array.Copy(Scans.Offset, sngAirYBot, Scans.MaxScans)
		For iTpos = 1 To 4
			Scans.MatchLeft += 20 * sngXtie
			Scans.MatchRight += 20 * sngXtie
			MatchYWithDeviation(sRMS)
			If sRMS < sngMinRMS Then
				sngMinRMS = sRMS
				sngBotXLeft = Scans.MatchLeft
				sngBotXRight = Scans.MatchRight
				Array.Copy(Scans.Offset, sngAirYBot, Scans.MaxScans)
			Else
			End If
		Next iTpos

		' The window with the smaller value wins, and its limits and offsets are restored; on a
		' tie the meniscus window is chosen.
		If sngMinRMS > sngMinDev Then
			Scans.MatchLeft = sngTopXLeft
			Scans.MatchRight = sngTopXRight
			Array.Copy(sngAirYTop, Scans.Offset, Scans.MaxScans)
			Scans.MatchMethod = ScanClass.MatchMethods.matcAirAir
		Else
			Scans.MatchLeft = sngBotXLeft
			Scans.MatchRight = sngBotXRight
			Array.Copy(sngAirYBot, Scans.Offset, Scans.MaxScans)
			Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus
		End If

		' Once the match is settled, the pending flag is cleared before the fringe shift is
		' checked.
		Scans.DoMatch = 2
		mblnAutoJitterPending = False
		CheckFringeShift()

	End Sub

	Private Sub graSetMeniscus_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles graSetMeniscus.PeCustomMenu
		' Each graph's custom-menu event goes to ProcessCustomMenu together with the graph that
		' raised it.
		ProcessCustomMenu(e, graSetMeniscus)
	End Sub

	Private Sub graDCDTAll_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles graDCDTAll.PeCustomMenu
		ProcessCustomMenu(e, graDCDTAll)
	End Sub

	Private Sub graDCDTAvg_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles graDCDTAvg.PeCustomMenu
		ProcessCustomMenu(e, graDCDTAvg)
	End Sub

	Private Sub graFitOverlay_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles graFitOverlay.PeCustomMenu
		ProcessCustomMenu(e, graFitOverlay)
	End Sub

	Private Sub graGofS_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles graGofS.PeCustomMenu
		ProcessCustomMenu(e, graGofS)
	End Sub

	Private Sub graSetRange_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles graSetRange.PeCustomMenu
		ProcessCustomMenu(e, graSetRange)
	End Sub

	Private Sub graVarious_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles graVarious.PeCustomMenu
		ProcessCustomMenu(e, graVarious)
	End Sub

	Friend Sub DoPendingAutoJitter()
		If mblnSettingButtons Then Exit Sub
		Scans.MeniscusSet = True
		' The set map is built before its inverse; for interference or pseudo-absorbance data,
		' auto jitter is checked and the shifted view is turned on.
		DCDT.MakeSetMap(False)
		MakeSetInverse()
		If Scans.Interference Or Scans.PseudoAbsorbance Then
			chkJitterAuto.CheckState = System.Windows.Forms.CheckState.Checked
			' Setting Checked to a value it already has raises no event, so in that case the graph
			' is refreshed directly.
			If Not chkShifted.Checked Then
				chkShifted.Checked = True
			Else
				graSetMeniscus.Refresh()
			End If
		End If
		' The pending flag is cleared for every data type, not only those that were matched.
		mblnAutoJitterPending = False
	End Sub

	Private Sub chkZoomMeniscus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZoomMeniscus.CheckedChanged
		If IsInitializing Then Exit Sub

		If mblnSettingButtons Then Exit Sub

		'Display Meniscus Zoomed
		If chkZoomMeniscus.Checked Then

			If chkIDScans.Checked Then chkIDScans.Checked = False
			' A pending auto-jitter runs before zooming, so the zoomed view shows the matched
			' scans.
			If mblnAutoJitterPending Then DoPendingAutoJitter()

			' The zoom spans 0.06 on each side of the meniscus and uses the graph's manual y
			' limits, before the axes are autoscaled, zoom mode is turned on and the reset image
			' is rebuilt.
			graSetMeniscus.PeGrid.Zoom.MaxX = Scans.Meniscus + 0.06
			graSetMeniscus.PeGrid.Zoom.MinX = Scans.Meniscus - 0.06

			graSetMeniscus.PeGrid.Zoom.MaxY = graSetMeniscus.PeGrid.Configure.ManualMaxY
			graSetMeniscus.PeGrid.Zoom.MinY = graSetMeniscus.PeGrid.Configure.ManualMinY

			graSetMeniscus.PeUserInterface.Scrollbar.ScrollingHorzZoom = True

			AutoscaleZoomedAxes(graSetMeniscus)
			graSetMeniscus.PeGrid.Zoom.Mode = True
			graSetMeniscus.PeFunction.ReinitializeResetImage()
		Else
			graSetMeniscus.PeGrid.Zoom.Mode = False
			RestoreAfterZoom(graSetMeniscus)
			lblUserPrompt.Text = ""
		End If
	End Sub

	Private Sub pnlNavStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlNavStatus.Click
		Me.Activate()
	End Sub

	Friend Sub SwitchButtonPanel()
		Dim iCtrl As Integer
		Dim fEnable As String

		' The panel toggles between bottom and top. At the top, each panel in mctrlPanels is moved
		' down by the panel's height so it is not covered; "1" or "0" under ToolBarTop saves the
		' choice.
		If pnlNavStatus.Dock = DockStyle.Bottom Then
			pnlNavStatus.Dock = DockStyle.Top
			For iCtrl = 0 To UBound(mctrlPanels)
				mctrlPanels(iCtrl).Top = pnlNavStatus.Height
			Next
			fEnable = "1"
		Else
			pnlNavStatus.Dock = DockStyle.Bottom
			For iCtrl = 0 To UBound(mctrlPanels)
				mctrlPanels(iCtrl).Top = 0
			Next
			fEnable = "0"
		End If
		Me.Refresh()
		SaveSetting("DCDTPLUS", "dcdtplus", "ToolBarTop", fEnable)
	End Sub

	Private Sub mnuToggleNavStatusPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToggleNavStatusPanel.Click
		SwitchButtonPanel()
	End Sub

	Private Sub mnuFileListContextStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuFileListContextStrip.Opening
		' And binds tighter than Or, so the items are disabled when the list that opened the menu
		' has no selection.
		If mnuFileListContextStrip.SourceControl Is lstFileList And lstFileList.SelectedIndex = -1 Or mnuFileListContextStrip.SourceControl Is lstFilesUsed And lstFilesUsed.SelectedIndex = -1 Then
			mnuShowHeader.Enabled = False
			mnuEditScan.Enabled = False
		ElseIf mnuFileListContextStrip.SourceControl Is lstFilesUsed AndAlso lstFilesUsed.GetItemText(lstFilesUsed.SelectedItem) = "-" Then
			mnuShowHeader.Enabled = False
			mnuEditScan.Enabled = False
		Else
			mnuShowHeader.Enabled = True
			mnuEditScan.Enabled = True
		End If
	End Sub

	Private Sub mnuShowHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowHeader.Click
		Dim frmInfo As New InfoBox

		If mnuFileListContextStrip.SourceControl Is lstFileList And lstFileList.SelectedIndex >= 0 Then
			' The info box is placed horizontally at the list's center, offset by the analysis
			' tree's width, with its top level with the list's top.
			ShowInfo(lstFileList.SelectedIndex, lstFileList.TopIndex, Me.Left + lstFileList.Left + Panel0.Left + gfrmMainForm.trvAnalTree.Width + lstFileList.Width \ 2, Me.Top + lstFileList.Top + Panel0.Top, frmInfo)
		ElseIf lstFilesUsed.SelectedIndex >= 0 Then
			ShowInfo(lstFilesUsed.SelectedIndex, lstFilesUsed.TopIndex, Me.Left + lstFilesUsed.Left + Panel0.Left + gfrmMainForm.trvAnalTree.Width + lstFilesUsed.Width \ 2, Me.Top + lstFilesUsed.Top + Panel0.Top, frmInfo)
		End If
	End Sub

End Class
