' SetButtons moves the main form to wizard step tb, from 0 to 10. For that step it fills the
' panel's controls from the Scans, DCDT, Fit and gdcCurrentDCDT state, and starts any calculation
' that is still pending. It also switches the panel between its novice and advanced layouts, then
' brings the panel forward with ActivatePanel. mintOldButton and the Static blnWasNovice array
' hold the step and user level from earlier calls. With them, an unchanged step can be skipped and
' each layout change is applied only once. Step 2 stores the used-scan count and range, and later
' calls compare against them when writing to the log.
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
#Region "RememberLastButton"

    ' We need (among other things) to save the last button so we will know when it has changed
    Private mintOldButton As Integer

    ''' <summary>
    ''' tb is ByRef, so the clamp of a negative value to 0 also reaches the caller. The Static
    ''' blnWasNovice array keeps one flag per step between calls, recording whether that step's
    ''' panel was last laid out for a novice. Its initial False values mean each panel starts out in
    ''' its advanced layout.
    ''' </summary>
    Public Sub SetButtons(ByRef tb As Int32)
        'Attempt to generalize the button management so that the "form" takes care of the visibility and enabling
        'of the proper control buttons.  Therefore, an MDI form could then manage the buttons, and call a specific
        'routine here when it needs to execute the buttons

        Static blnWasNovice(10) As Boolean


        ' Changing steps while a fit runs sets the fit's abort flag first. DoEvents then processes
        ' the pending window messages before the panels are rebuilt.
        If Fit.DoingFit Then
            ' Don't do this if we are in the midst of a fit
            Fit.WasAborted = True
            System.Windows.Forms.Application.DoEvents()
        End If
        ' Only the low end is clamped. The cases below handle 0 through 10, and blnWasNovice is
        ' dimensioned to match.
        If tb < 0 Then tb = 0

        ' Stays True while control values are being written here, and is cleared again after the
        ' Select.
        mblnSettingButtons = True

        ' The user-level button is updated before the early exit below, so its label, icon and
        ' tooltip follow IsNovice even when the rest of the panel is left as it is.
        If IsNovice Then
            cmdUserLevel.Text = "More"
            cmdUserLevel.Image = My.Resources.Resources.Expand_large
            ToolTip1.SetToolTip(cmdUserLevel, "Click to see advanced options and settings")
        Else
            cmdUserLevel.Text = "Less"
            cmdUserLevel.Image = My.Resources.Resources.Collapse_large
            ToolTip1.SetToolTip(cmdUserLevel, "Click to remove advanced options and settings")
        End If

        ' Don't bother setting the toolbar unless we have changed steps
        If tb = mintOldButton And mblnJustLoadedSession And IsNovice = blnWasNovice(tb) Then
            ' The rebuild is skipped only when all three hold: the step is the same as last time,
            ' the session flag is already set, and the user level for this step has not changed
            ' since it was last shown.
            Exit Sub
        Else
            ' Any code that clears this flag forces the next call to rebuild the panel even for
            ' the same step. The flag is then set again here.
            mblnJustLoadedSession = True
        End If

        ' Logging waits until step 2 has stored the used-scan values (mblnCalcedUsedScans) and the
        ' user has gone past step 1. On the first pass there is nothing to compare against yet.
        If HighestStep > 1 And mblnCalcedUsedScans Then
            ' Log the number of scans only if this is not the first time we have chosen the scans
            Dim intTotalScans As Int32
            Dim intUsedScans As Int32
            Dim intFirstScan As Int32
            Dim intLastScan As Int32
            Dim blnLastScanMoving As Boolean
            Dim strUsed As String
            CountScans(intTotalScans, intUsedScans, intFirstScan, intLastScan, blnLastScanMoving)
            ' CountScans can return an odd count, while step 2 stores it rounded down to even, for
            ' example 15 becomes 14. Rounding here too keeps the comparison below from seeing a
            ' change that is not there.
            If intUsedScans Mod 2 <> 0 Then intUsedScans -= 1 ' match the even count stored at step 2

            strUsed = "Scans used for calculating dc/dt "


            ' The first time, the log gets a "set as" entry and mblnScansLogged is set. After
            ' that, an entry is written only when the count, the first scan or the last scan
            ' differs from the values step 2 stored.
            If mblnScansLogged Then
                If intUsedScans <> mintUsedScans Or intFirstScan <> mintFirstScan Or intLastScan <> mintLastScan Then
                    strUsed = strUsed & "changed to "
                    ' intFirstScan and intLastScan are indexes from CountScans into
                    ' Scans.ScanList. The list entries, not the indexes, appear in the log text.
                    AddtoLog(strUsed & Format(intUsedScans, "") & " total scans, from " & Scans.ScanList(intFirstScan) & " to " & Scans.ScanList(intLastScan))
                End If
            Else
                strUsed = strUsed & "set as "
                AddtoLog(strUsed & Format(intUsedScans, "") & " total scans, from " & Scans.ScanList(intFirstScan) & " to " & Scans.ScanList(intLastScan))
                mblnScansLogged = True
            End If

        End If


        Select Case tb

            ' Step 0 is loading the scans. Its controls mirror the load options kept in Scans.
            Case 0
                If Scans.DoDespike Then
                    chkDespike.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkDespike.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If


                ' Interference takes priority over fluorescence. Absorbance is selected only when
                ' neither flag is set.
                If Scans.Interference Then
                    optInterference.Checked = True
                ElseIf Scans.Fluorescence Then
                    optFluorescence.Checked = True
                Else
                    optAbsorbance.Checked = True
                End If


                If Scans.LoadEveryN Then
                    chkLoadEveryN.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkLoadEveryN.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                ' A stored interval of 0 counts as unset. It is replaced by 2 and written back
                ' into Scans before the spinner is filled, so the spinner never gets 0 from here.
                If Scans.LastLoadInterval = 0 Then Scans.LastLoadInterval = 2
                spnLoadEveryN.Value = Scans.LastLoadInterval
                ' A zero threshold is likewise replaced by 0.2 in Scans itself, and then shown
                ' with three decimals, as "0.200".
                If Scans.SpikeThreshold = 0 Then Scans.SpikeThreshold = 0.2!
                txtSpikeThreshold.Text = Format(Scans.SpikeThreshold, "0.000")

                LoadFileLists()
                ' Adding, replacing or removing scans needs scans already loaded, so all three
                ' buttons follow Scans.ScansLoaded together.
                If Scans.ScansLoaded Then
                    cmdAddMoreScans.Enabled = True
                    cmdReplaceScans.Enabled = True
                    cmdRemoveScans.Enabled = True
                Else
                    cmdAddMoreScans.Enabled = False
                    cmdReplaceScans.Enabled = False
                    cmdRemoveScans.Enabled = False
                End If

                ' The layout changes only when the user level differs from the one recorded for
                ' this step. The 36-pixel shrink and grow therefore happen once per change of
                ' level and cannot build up over repeated visits.
                If IsNovice And Not blnWasNovice(tb) Then
                    ' shorten a few items
                    chkDespike.Visible = False
                    txtSpikeThreshold.Visible = False
                    _lblAny_0.Visible = False
                    fraLoadOptions.Height -= 36

                ElseIf Not IsNovice And blnWasNovice(tb) Then
                    ' Add the advanced options
                    fraLoadOptions.Height += 36
                    chkDespike.Visible = True
                    txtSpikeThreshold.Visible = True
                    _lblAny_0.Visible = True
                End If

                ' Despiking and its threshold apply only to absorbance data. They are disabled for
                ' interference and fluorescence.
                If Not Scans.Interference And Not Scans.Fluorescence Then
                    chkDespike.Enabled = True
                    txtSpikeThreshold.Enabled = True
                Else
                    chkDespike.Enabled = False
                    txtSpikeThreshold.Enabled = False
                End If

                ActivatePanel(tb)

            ' Step 1 is setting the meniscus, the base cutoff and the fringe and jitter
            ' corrections.
            Case 1
                'Set Meniscus

                txtMeniscus.Text = Format(Scans.Meniscus, "0.000##")
                txtMeniscusClearance.Text = Format(Scans.MeniscusWidth, "0.000")
                txtBaseCutoff.Text = Format(Scans.CellBase, "0.000")
                ' FringeShiftMethod is used directly as the combo index, so the enumeration's
                ' values must match the order of the combo items.
                cmbFringeMethod.SelectedIndex = Scans.FringeShiftMethod
                ' The meniscus marker and the zoom are reset every time this step is entered.
                pbMeniscusMarker(0).Visible = False
                chkZoomMeniscus.Checked = False

                ' Fringe-shift controls are enabled only for interference data.
                If Scans.Interference Then
                    fraFringe.Enabled = True
                    optFringeAuto.Enabled = True
                    optFringeManual.Enabled = True
                    cmbFringeMethod.Enabled = True
                    chkShifted.Enabled = True
                Else
                    fraFringe.Enabled = False
                    optFringeAuto.Enabled = False
                    optFringeManual.Enabled = False
                    cmbFringeMethod.Enabled = False
                End If

                ' Jitter correction is offered for interference or pseudo-absorbance data. In that
                ' case chkShifted is also checked.
                If Scans.Interference Or Scans.PseudoAbsorbance Then
                    fraJitter.Enabled = True
                    chkJitterAuto.Enabled = True
                    chkJitterManual.Enabled = True
                    chkShifted.Checked = True
                Else
                    fraJitter.Enabled = False
                    chkJitterAuto.Enabled = False
                    chkJitterManual.Enabled = False
                    chkShifted.Enabled = False
                End If

                ' DoMatch is mapped onto the two checkboxes. AUTO checks the auto box, any other
                ' value except NONE checks the manual box, and NONE clears both.
                If Scans.DoMatch = WNLLSQClass.JitterCorrection.AUTO Then
                    chkJitterAuto.CheckState = System.Windows.Forms.CheckState.Checked
                ElseIf Scans.DoMatch <> WNLLSQClass.JitterCorrection.NONE Then
                    chkJitterManual.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkJitterAuto.CheckState = System.Windows.Forms.CheckState.Unchecked
                    chkJitterManual.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                ' A FringeShiftPosition of 0 means automatic fringe placement. Any other value
                ' selects manual placement.
                If Scans.FringeShiftPosition = 0 Then
                    optFringeAuto.Checked = True
                Else
                    optFringeManual.Checked = True
                End If

                ' If the 3D view was left selected, this switches back to the 2D meniscus graph
                ' and re-enables the controls the 3D view needs disabled, so the step always opens
                ' in 2D.
                If optMen3d.Checked Then
                    graScans3D.Visible = False
                    graSetMeniscus.Visible = True
                    graSetMeniscus.Enabled = True
                    optMen3d.Checked = False
                    opt2D.Checked = True
                    chkIDScans.Enabled = True
                    chkZoomMeniscus.Enabled = True
                    txtMeniscus.Enabled = True
                    txtMeniscusClearance.Enabled = True
                    txtBaseCutoff.Enabled = True
                End If

                chkIDScans.Checked = False
                opt2D.Checked = True

                ' The jitter frame's height is the amount removed from the data-marking frame. The
                ' two graphs move up by that amount and grow by it, and the advanced branch
                ' reverses this using the same height.
                If IsNovice And Not blnWasNovice(tb) Then
                    ' shorten a few items
                    fraJitter.Visible = False
                    fraFringe.Visible = False
                    fraMenDisplay.Visible = False
                    chkZoomMeniscus.Visible = False
                    chkIDScans.Visible = False
                    fraDataMarking.Height -= fraJitter.Height
                    graSetMeniscus.Top -= fraJitter.Height
                    graSetMeniscus.Height += fraJitter.Height
                    graScans3D.Top -= fraJitter.Height
                    graScans3D.Height += fraJitter.Height
                ElseIf Not IsNovice And blnWasNovice(tb) Then
                    ' Add the advanced options
                    fraJitter.Visible = True
                    fraFringe.Visible = True
                    fraMenDisplay.Visible = True
                    chkZoomMeniscus.Visible = True
                    chkIDScans.Visible = True
                    fraDataMarking.Height += fraJitter.Height
                    graSetMeniscus.Height -= fraJitter.Height
                    graSetMeniscus.Top += fraJitter.Height
                    graScans3D.Height -= fraJitter.Height
                    graScans3D.Top += fraJitter.Height
                End If

                ' The panel is activated before the scans are drawn, so DisplayAllScans works with
                ' the panel now showing.
                ActivatePanel(tb)
                DisplayAllScans()

                ' Until a meniscus has been set, focus goes to the meniscus box so the user can
                ' type one. Otherwise focus goes to the Next button.
                If Not Scans.MeniscusSet Then
                    txtMeniscus.Focus()
                Else
                    cmdNext.Focus()
                End If

            ' Step 2 sets up dc/dt and decides which scans are used.
            Case 2
                'Setup dC/dT
                Dim intTotalScans As Int32
                Dim intUsedScans As Int32
                Dim intFirstScan As Int32
                Dim intLastScan As Int32
                Dim blnLastScanMoving As Boolean
                ' In the novice layout the s20,w checkbox is centred vertically in the options
                ' frame. The advanced layout puts it at 18/108 of the frame's height, which is 18
                ' pixels for a 108-pixel frame.
                If IsNovice And Not blnWasNovice(tb) Then
                    ' shorten a few items
                    chkUseTrueMean.Visible = False
                    spnSegments.Visible = False
                    lblSegments.Visible = False
                    chkConvertS20w(0).Top = CInt((fraDcdtOptions.Height - chkConvertS20w(0).Height) / 2)
                ElseIf Not IsNovice And blnWasNovice(tb) Then
                    ' Show the advanced options
                    chkUseTrueMean.Visible = True
                    chkConvertS20w(0).Top = CInt(18 * fraDcdtOptions.Height / 108)
                    spnSegments.Visible = True
                    lblSegments.Visible = True
                End If

                If DCDT.IsS20w Then
                    chkConvertS20w(0).CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkConvertS20w(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                If (DCDT.AutoAdjust) Then
                    chkAutoTune.Checked = True
                Else
                    chkAutoTune.Checked = False
                End If

                ' The segment count comes from gdcCurrentDCDT. It may be lowered below once the
                ' number of used scans is known.
                spnSegments.Value = gdcCurrentDCDT.DcdtSections
                LoadFileLists()

                ' Counting the scans again and storing the even count and its range gives the
                ' reference values the logging at the top of this method compares against.
                CountScans(intTotalScans, intUsedScans, intFirstScan, intLastScan, blnLastScanMoving)
                If intUsedScans Mod 2 <> 0 Then intUsedScans -= 1 ' make sure this is an even number
                mintUsedScans = intUsedScans
                mintFirstScan = intFirstScan
                mintLastScan = intLastScan
                mblnCalcedUsedScans = True

                lblTotalScans.Text = Format(intTotalScans, "")
                lblUsedScans.Text = Format(intUsedScans, "")

                ' Scrollbars for choosing how many scans to use and where they start are enabled
                ' only when CountScans reports that the last scan can move. Otherwise the labels
                ' just show the fixed first and last scans.
                If blnLastScanMoving Then
                    scrScansUsed.Enabled = True
                    scrScanPosition.Enabled = True
                    scrScansUsed.Maximum = intTotalScans
                    ' LargeChange is always even, so a page step keeps the used count even. For 48
                    ' scans it is 2*CInt(4) = 8. For 30 scans, 30/12 = 2.5 rounds to 2 (banker's
                    ' rounding), giving 4. Up to 23 scans it is 2.
                    If intTotalScans > 23 Then
                        scrScansUsed.LargeChange = CInt(2 * CInt(intTotalScans / 12))
                    Else
                        scrScansUsed.LargeChange = 2
                    End If
                    scrScansUsed.Value = intUsedScans
                    LastScansUsed = intUsedScans

                    lblFirstScan.Text = lstFilesUsed.Items(intFirstScan).ToString
                    ' The last label is counted from the first used scan. Starting at index 5 with
                    ' 20 used gives item 24.
                    lblLastScan.Text = lstFilesUsed.Items(intFirstScan + scrScansUsed.Value - 1).ToString
                    ' The position can move only as far as the scans left over. For example, 40
                    ' total with 20 used gives a maximum of 20.
                    scrScanPosition.Maximum = scrScansUsed.Maximum - scrScansUsed.Value
                    scrScanPosition.Value = intFirstScan
                    LastScanPosition = intFirstScan
                    TotalScans = intTotalScans
                    FirstScan = intFirstScan
                    LastScan = intLastScan
                Else

                    scrScansUsed.Enabled = False
                    scrScanPosition.Enabled = False
                    lblFirstScan.Text = lstFilesUsed.Items(intFirstScan).ToString
                    lblLastScan.Text = lstFilesUsed.Items(intLastScan).ToString

                End If

                ' Each segment needs at least four used scans, so the count is capped at
                ' intUsedScans \ 4 and the cap is saved back. With 18 used scans the cap is 4.
                If spnSegments.Value > CDec(intUsedScans \ 4) Then
                    spnSegments.Value = CDec(intUsedScans \ 4)
                    gdcCurrentDCDT.DcdtSections = spnSegments.Value
                End If
                ' Below 40 used scans the spinner maximum follows the same \4 rule. From 40 up it
                ' is fixed at 10, which is where the two rules meet, since 40 \ 4 = 10.
                If intUsedScans < 40 Then
                    spnSegments.Maximum = CDec(intUsedScans \ 4)
                Else
                    spnSegments.Maximum = 10
                End If
                ' With fewer than 8 used scans at most one segment is possible, so the segment
                ' controls are disabled.
                If intUsedScans < 8 Then
                    spnSegments.Enabled = False
                    lblSegments.Enabled = False
                Else
                    spnSegments.Enabled = True
                    lblSegments.Enabled = True
                End If

                If DCDT.UseTrueMean Then
                    chkUseTrueMean.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkUseTrueMean.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                ' The calculation runs only if it is still pending. Auto delta-s, or a resolution
                ' still at 0, then takes the value recommended from the dc/dt s* range.
                If Not DCDT.DCDTComputed Then DCDT.CalcDCDT()
                If (chkAutoDeltaS.Checked Or gdcCurrentDCDT.SResolution = 0) Then gdcCurrentDCDT.SResolution = DCDTModule.DeltaSRecommended()
                ' The window title, the graph and the maximum molecular weight are refreshed after
                ' any recalculation above, so they reflect the current values.
                SetWindowText()
                ActivatePanel(tb)
                ' Fix the graph
                GraphAllDCDT(graDCDTAll)
                ShowMaxMW()
                chkAutoTune.Focus()

            ' Step 3 shows the averaged dc/dt and the s* limits used for g(s).
            Case 3
                'dC/dT Averages

                If DCDT.IsS20w Then
                    chkConvertS20w(1).CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkConvertS20w(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                ' With auto delta-s checked, a resolution that differs from the recommended one is
                ' replaced by it and the averages are recalculated. An unchanged resolution
                ' triggers no recalculation.
                If chkAutoDeltaS.CheckState = System.Windows.Forms.CheckState.Checked Then
                    If gdcCurrentDCDT.SResolution <> DCDTModule.DeltaSRecommended Then
                        gdcCurrentDCDT.SResolution = DCDTModule.DeltaSRecommended()
                        DCDT.CalcAverageDCDT()
                    End If
                End If
                ' The g(s) limits are kept inside the s* range of the averaged data. Column 0 of
                ' the first and last rows gives the bounds, and a GsSMax of 0 counts as unset.
                ' Without averages, the limits fall back to 0.5 and 20.
                If DCDT.AverageComputed Then
                    If DCDT.GsSMin < DCDT.DCDTAverage(0, 0) Then DCDT.GsSMin = DCDT.DCDTAverage(0, 0)
                    If DCDT.GsSMax > DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0) Or DCDT.GsSMax = 0 Then DCDT.GsSMax = DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0)
                Else
                    DCDT.GsSMin = 0.5!
                    DCDT.GsSMax = 20.0!
                End If

                pbRezeroDCDT.Visible = False
                pbGofSLimit.Visible = False
                DisplayGsLimits()

                ' The auto checkbox is set from whether the current resolution equals the
                ' recommended one. It is not changed here by the user.
                If DCDT.SResolution <> DCDTModule.DeltaSRecommended Then
                    chkAutoDeltaS.CheckState = System.Windows.Forms.CheckState.Unchecked
                Else
                    chkAutoDeltaS.CheckState = System.Windows.Forms.CheckState.Checked
                End If

                ' The displayed delta-s is SResolution times SRatio, passed through
                ' LogBase10.Rounded with 3 before formatting.
                txtDeltaS.Text = Format(LogBase10.Rounded(CSng(DCDT.SResolution * DCDT.SRatio), 3), "")
                If DCDT.ZeroReset = DCDTclass.ZeroResetType.FromDCDT Then
                    chkRezeroDCDT.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkRezeroDCDT.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                Dim intOffset As Integer

                ' In the novice layout the graph moves up by the limit box's height plus 5 and
                ' grows by the same amount. The limit boxes and their labels are placed in one row
                ' to the right of chkGofSRange, using fractions of the form width. On a 1000-pixel
                ' form, the first box starts 14 pixels past the checkbox and the second box 105
                ' pixels after the first.
                If IsNovice And Not blnWasNovice(tb) Then
                    ' shorten a few items
                    intOffset = txtGsLimits(0).Height + 5
                    graDCDTAvg.Top -= intOffset
                    graDCDTAvg.Height += intOffset
                    fraAverageDisplay.Visible = False
                    fraDeltaS.Visible = False
                    fraAdjustAvg.Visible = False
                    txtGsLimits(0).Left = CInt(chkGofSRange.Left + chkGofSRange.Width + 0.014 * Me.Width)
                    _lblAny_17.Left = CInt(txtGsLimits(0).Left + 0.075 * Me.Width)
                    txtGsLimits(1).Left = CInt(txtGsLimits(0).Left + 0.105 * Me.Width)
                    _lblAny_18.Left = CInt(txtGsLimits(1).Left + 0.075 * Me.Width)
                    txtGsLimits(0).Top = chkGofSRange.Top + 1
                    txtGsLimits(1).Top = txtGsLimits(0).Top
                    _lblAny_17.Top = chkGofSRange.Top + 2
                    _lblAny_18.Top = _lblAny_17.Top
                    chkConvertS20w(1).Width = chkGofSRange.Width
                    chkConvertS20w(1).Left = CInt(_lblAny_18.Left + _lblAny_18.Width + 0.014 * Me.Width)
                    chkConvertS20w(1).Top = chkGofSRange.Top - 1
                    chkConvertS20w(1).Height = chkGofSRange.Height

                ElseIf Not IsNovice And blnWasNovice(tb) Then
                    ' Add the advanced options
                    intOffset = txtGsLimits(0).Height + 5
                    graDCDTAvg.Top += intOffset
                    graDCDTAvg.Height -= intOffset
                    fraAverageDisplay.Visible = True
                    fraDeltaS.Visible = True
                    fraAdjustAvg.Visible = True
                    txtGsLimits(0).Left = chkGofSRange.Left
                    _lblAny_17.Left = CInt(txtGsLimits(0).Left + 0.07 * Me.Width)
                    txtGsLimits(1).Left = CInt(txtGsLimits(0).Left + 0.095 * Me.Width)
                    _lblAny_18.Left = CInt(txtGsLimits(1).Left + 0.075 * Me.Width)
                    txtGsLimits(0).Top = chkGofSRange.Top + chkGofSRange.Height + 3
                    txtGsLimits(1).Top = txtGsLimits(0).Top
                    _lblAny_17.Top = txtGsLimits(0).Top + 2
                    _lblAny_18.Top = _lblAny_17.Top
                    chkConvertS20w(1).Width = CInt(0.103 * Me.Width)
                    chkConvertS20w(1).Left = CInt(chkGofSRange.Left + chkGofSRange.Width + 0.017 * Me.Width)
                    chkConvertS20w(1).Top = chkGofSRange.Top - 2
                    chkConvertS20w(1).Height = chkGofSRange.Height + txtGsLimits(0).Height + 4
                End If

                ' The average is computed only if it is still pending, and before the graph is
                ' drawn from it.
                If DCDT.AverageComputed = False Then DCDT.CalcAverageDCDT()
                ActivatePanel(tb)
                GraphDCDTAverage((chkAvgErrorBar.CheckState), graDCDTAvg)
                chkGofSRange.CheckState = System.Windows.Forms.CheckState.Unchecked
                cmdNext.Focus()

            ' Step 4 computes and shows g(s*).
            Case 4
                'Compute g(s)
                If DCDT.IsS20w Then
                    chkConvertS20w(2).Checked = True
                Else
                    chkConvertS20w(2).Checked = False
                End If


                If DCDT.ZeroReset = DCDTclass.ZeroResetType.FromGofS Then
                    chkRezeroGs.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkRezeroGs.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                If DCDT.BroadAlgorithm Then
                    chkBroadAlgorithm.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkBroadAlgorithm.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                ' g(s) is calculated only when still pending, before the layout and the graph. The
                ' rezero and integration markers are hidden on entry.
                If Not DCDT.GofSComputed Then DCDT.CalcGofS()
                pbRezeroGs.Visible = False
                pbIntegrateLimit.Visible = False

                Dim intOffset As Integer

                ' In the novice layout the four controls sit in one centred row with 32-pixel
                ' gaps. The 96 is the three gaps, so the left margin is half of the panel width
                ' less the widths and gaps. The graph gains 1.5 button heights.
                If IsNovice And Not blnWasNovice(tb) Then
                    ' shorten a few items
                    fraGsDisplay.Visible = False
                    fraAdjustGs.Visible = False
                    chkBroadAlgorithm.Visible = False
                    cmdShowAverages.Top -= cmdShowAverages.Height \ 5
                    cmdIntegrate.Top = cmdShowAverages.Top
                    cmdShowAverages.Left = CInt((Panel4.Width - cmdShowAverages.Width - cmdIntegrate.Width - chkNormalize.Width - _chkConvertS20w_2.Width - 96) / 2)
                    cmdIntegrate.Left = cmdShowAverages.Left + cmdShowAverages.Width + 32
                    chkNormalize.Top = cmdShowAverages.Top
                    _chkConvertS20w_2.Top = cmdShowAverages.Top
                    chkNormalize.Left = cmdIntegrate.Left + cmdIntegrate.Width + 32
                    _chkConvertS20w_2.Left = chkNormalize.Left + chkNormalize.Width + 32
                    intOffset = CInt(cmdIntegrate.Height * 1.5)
                    graGofS.Top -= intOffset
                    graGofS.Height += intOffset

                ElseIf Not IsNovice And blnWasNovice(tb) Then
                    ' Add the advanced options
                    fraGsDisplay.Visible = True
                    fraAdjustGs.Visible = True
                    chkBroadAlgorithm.Visible = True
                    cmdShowAverages.Top += cmdShowAverages.Height \ 5
                    cmdIntegrate.Top = cmdShowAverages.Top + cmdShowAverages.Height + 4
                    chkNormalize.Top = cmdIntegrate.Top
                    cmdShowAverages.Left = 3
                    cmdIntegrate.Left = cmdShowAverages.Left
                    chkNormalize.Left = cmdIntegrate.Left + cmdIntegrate.Width + 5
                    _chkConvertS20w_2.Left = chkBroadAlgorithm.Left
                    _chkConvertS20w_2.Top = cmdShowAverages.Top
                    intOffset = CInt(cmdIntegrate.Height * 1.5)
                    graGofS.Height -= intOffset
                    graGofS.Top += intOffset
                End If

                chkNormalize.Checked = DCDT.IsNormalized
                ActivatePanel(tb)


                ' The big-G graph is drawn in place of g(s) when its box is checked. Normalization
                ' is turned off for it, and is turned back on only for the g(s) graph.
                If (chkShowBigG.CheckState = System.Windows.Forms.CheckState.Checked) Then
                    GraphBigG((chkShowGHat.CheckState <> System.Windows.Forms.CheckState.Unchecked), graGofS)
                    chkNormalize.Enabled = False
                Else
                    GraphGofS((chkShowGHat.CheckState), (chkGsErrorBar.CheckState), graGofS)
                    chkNormalize.Enabled = True
                End If

                cmdNext.Focus()

            ' Step 5 sets the fitting options and the units used to convert the fit results.
            Case 5
                'Set fitting options
                If IsNovice And Not blnWasNovice(tb) Then
                    ' shorten a few items
                    fraFunction.Visible = False
                    fraFuncType.Visible = False
                    fraDorM.Visible = False
                    fraWeighting.Visible = False
                    chkConstraintsInUse.Visible = False
                    cmdSetConstraints.Visible = False
                    ' Hiding the function, weighting and constraint controls shrinks the options
                    ' frame by the function frame's height plus the constraints button's height
                    ' plus 16. The units and vbar frames move up by the same amount, and the
                    ' advanced branch adds it back.
                    fraOptions.Height -= fraFunction.Height + cmdSetConstraints.Height + 16
                    fraMWUnits.Top -= fraFunction.Height + cmdSetConstraints.Height + 16
                    fraVBar.Top = fraMWUnits.Top

                ElseIf Not IsNovice And blnWasNovice(tb) Then
                    ' Add the advanced options
                    fraFunction.Visible = True
                    fraFuncType.Visible = True
                    fraDorM.Visible = True
                    fraWeighting.Visible = True
                    chkConstraintsInUse.Visible = True
                    cmdSetConstraints.Visible = True
                    fraOptions.Height += fraFunction.Height + cmdSetConstraints.Height + 16
                    fraMWUnits.Top += fraFunction.Height + cmdSetConstraints.Height + 16
                    fraVBar.Top = fraMWUnits.Top
                End If

                ' A species count of 0 counts as unset and becomes 1 before the spinner is filled.
                If Fit.NumSpecies = 0 Then Fit.NumSpecies = 1
                spnSpecies.Value = Fit.NumSpecies
                ' The improved fit cannot use the broad algorithm. After switching to the standard
                ' one, the averages, g(s) and the fit data set are rebuilt in that order, since
                ' each depends on the one before.
                If Fit.ImprovedMethod And DCDT.BroadAlgorithm Then
                    MsgBox("Note: the improved fitting function requires the standard algorithm for computing dc/dt and g(s*). Switching now to the standard algorithm", MsgBoxStyle.Information, "Fitting Options")
                    DCDT.BroadAlgorithm = False
                    DCDT.CalcAverageDCDT()
                    DCDT.ReCalcGofS()
                    CreateDataSet()
                End If
                If Fit.ImprovedMethod Then optImproved.Checked = True Else optClassic.Checked = True
                ' Weighting option 1 is available only when fitting g(s). Fitting dc/dt disables
                ' it.
                If Fit.FitDCDT Then
                    optFitDCDT.Checked = True
                    optWeighted(1).Enabled = False
                Else
                    optFitGs.Checked = True
                    optWeighted(1).Enabled = True ' Only allow this for fitting g(s)
                End If
                If Fit.DoMW Then optFitM.Checked = True Else optFitD.Checked = True
                ' An IsWeighted of -1 selects weighting option 0, 1 selects option 1, and any
                ' other value selects unweighted.
                If Fit.IsWeighted = -1 Then
                    optWeighted(0).Checked = True
                ElseIf Fit.IsWeighted = 1 Then
                    optWeighted(1).Checked = True
                Else
                    optUnWeighted.Checked = True
                End If

                ' Only true mass needs a partial specific volume, so the vbar frame is enabled for
                ' it alone. Buoyant mass and s/D disable it.
                If Fit.kDaUnits = GofSFit.MWUnitsEnum.TrueM Then
                    optTrueMass.Checked = True
                    EnableVBarFrame()
                ElseIf Fit.kDaUnits = GofSFit.MWUnitsEnum.Buoyant Then
                    optBuoyantMass.Checked = True
                    DisableVbarFrame()
                Else
                    optSOverD.Checked = True
                    DisableVbarFrame()
                End If

                ' Constraints are possible only with more than one species. With a single species
                ' they are turned off in Fit too, so the check below leaves the box unchecked.
                If Fit.NumSpecies > 1 Then
                    chkConstraintsInUse.Enabled = True
                    cmdSetConstraints.Enabled = True
                Else
                    chkConstraintsInUse.Enabled = False
                    cmdSetConstraints.Enabled = False
                    ' This is here in case we decrease the # of species to 1. Then by definition, we aren't using constraints
                    Fit.DoConstraints = GofSFit.ConstraintsEnum.IS_NONE
                    chkConstraintsInUse.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                If Fit.DoConstraints <> GofSFit.ConstraintsEnum.IS_NONE Then
                    chkConstraintsInUse.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkConstraintsInUse.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                txtDensityInput.Text = Format(DCDT.SolventDensity, "0.000000")

                For i As Integer = 0 To Fit.MaxSpecies - 1
                    txtVBarInput(i).Text = Format(DCDT.Vbar(i), "0.0000")
                Next
                txtTempInput.Text = Format(Scans.SampleTemp, "#0.0")
                ' Every pair of vbar values is compared, stopping at the first difference. The
                ' "same vbar" box is checked only when all values are equal, and it is never
                ' cleared here.
                Dim blnFoundDifference As Boolean = False
                For i As Integer = 0 To Fit.MaxSpecies - 1
                    For j As Integer = i + 1 To Fit.MaxSpecies - 1
                        If DCDT.Vbar(i) <> DCDT.Vbar(j) Then
                            blnFoundDifference = True
                            Exit For
                        End If
                    Next j
                    If blnFoundDifference = True Then Exit For
                Next i
                If blnFoundDifference = False Then chkUseSameVbar.CheckState = System.Windows.Forms.CheckState.Checked

                If spnSpecies.Visible And spnSpecies.Enabled = True Then spnSpecies.Focus()
                ActivatePanel(tb)
                cmdNext.Focus()

            Case 6
                'Fit Range

                If Fit.ModelEstablished = False Then SetModel()
                ' Step 6 chooses the fit range. New data starts from the first initial-species
                ' option, and otherwise the second is used. The panel is activated before the
                ' range graph is drawn.
                pbRangeMarker.Visible = False
                If Fit.IsNewData Then
                    optInitSpecies(0).Checked = True
                Else
                    optInitSpecies(1).Checked = True
                End If
                ActivatePanel(tb)
                FitRange(graSetRange)
                DisplayFitRange()

                cmdNext.Focus()

            Case 7
                'Set fit initial conditions
                If Fit.ModelEstablished = False Then SetModel()
                ' Setup runs only while no fit has been completed, so completed results are not
                ' reset when the user comes back to this step.
                If Fit.FitCompleted = False Then DoFitSetup()
                ShowGuesses()
                ActivatePanel(tb)

            Case 8
                'Do fit and show monitor
                tabFitMon.SelectedIndex = 0
                If Fit.IsSimulation Then tabFitMon.SelectedIndex = 0
                If Fit.ModelEstablished = False Then SetModel()
                ' Simulations and completed fits skip the fit setup. The guesses and fit-control
                ' displays are filled only for advanced users.
                If Fit.FitCompleted = False And Fit.IsSimulation = False Then
                    DoFitSetup()
                    If Not IsNovice Then
                        ShowGuesses()
                        SetFitControl()
                    End If


                End If
                ShowFitMon()

                ' mintOldButton still holds the previous step here, because it is updated only at
                ' the end of this method.
                If mintOldButton = 6 Or mintOldButton = 7 Then tabFitMon.SelectedIndex = 0 ' go to the first tab automatically, regardless of whether this is the first time
                ' The cancel button starts disabled each time the fit monitor is entered.
                cmdCancelFit.Enabled = False
                ActivatePanel(tb)


                ' The species overlay is drawn after the panel is active so it matches the panel
                ' as now shown.
                GraphSpecies(False, False, True, graFitOverlay)

                cmdFit.Focus()

            Case 9
                'Report fit
                WGNLLS1.ReportFit(Me)

                ' The results graph is offered only when confidence intervals have been computed
                ' by one of the bootstrap or Monte Carlo searches. The button caption names
                ' whichever of the two was used.
                If Fit.ConfidenceIntervalsComputed = True And (Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch) Then
                    cmdGraphBootstrap.Enabled = True
                Else
                    cmdGraphBootstrap.Enabled = False
                End If
                If Fit.ConfidenceIntervalsComputed = True And (Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or Fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma) Then _
                    cmdGraphBootstrap.Text = "&Graph bootstrap results" Else cmdGraphBootstrap.Text = "&Graph Monte Carlo results"

                'Redraw any residuals or overlays, so they will be in the same proportion
                ActivatePanel(tb)

                ' The grids' child controls are their scroll bars (Mono keeps them out of Controls).
                For Each c As Control In dgParmsFitted.Controls : c.Enabled = True : Next
                ' Re-enabling these children after ActivatePanel keeps both grids scrollable.
                For Each c As Control In dgParmsFixed.Controls : c.Enabled = True : Next
                cmdNext.Focus()

            Case 10
                'Report graph
                If cmbGraphList.SelectedIndex = -1 Then cmbGraphList.SelectedIndex = 0
                ' With nothing selected in the graph list, the first entry is chosen, so
                ' GraphFromList always gets an index of 0 or more.
                ActivatePanel(tb)

                GraphFromList((cmbGraphList.SelectedIndex))
        End Select

        ' These steps come last on purpose. HighestStep only ever grows, so the scan logging above
        ' unlocks once step 2 has been passed. blnWasNovice is recorded after the layout changes,
        ' so the next visit compares against the layout that is now on screen.
        mblnSettingButtons = False
        CurrentStep = tb
        If CurrentStep > HighestStep Then HighestStep = CurrentStep
        mintOldButton = tb
        blnWasNovice(tb) = IsNovice
        ' The sequence status is checked after CurrentStep and HighestStep have their new values.
        CheckSequenceStatus()
    End Sub

#End Region
End Class
