' Event handlers for the main analysis form: the page menu, the check boxes and spinners on each
' page, and the sample and parameter input boxes. Most handlers end by refreshing the DCDT
' results, the graphs or the log after changing shared objects (DCDT, Scans, Fit). Wherever code
' sets a check box itself, it raises mblnSettingButtons first, and the CheckedChanged handlers
' here exit while that flag or IsInitializing is set. This keeps programmatic changes from
' re-running user actions. Data points on the meniscus graph are deleted by clicking the same
' point twice, tracked through lastSubset and lastIndex.
#Region "Imports"
Imports System
Imports System.ComponentModel
Imports System.Diagnostics.Process
Imports System.IO
Imports System.Math
Imports MyControls
Imports Gigasoft.ProEssentials.Enums
Imports DCDTPLUS.DCDTModule
Imports System.Resources
#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Event Handlers"

    ''' <summary>
    ''' Each click on a point writes that point's scan label and X,Y values into the graph's
    ''' annotation table. A second consecutive click on the same point offers to delete it from
    ''' memory, and optionally from its scan file. The file removal can be permanent or can mark the
    ''' point as bad.
    ''' </summary>
    Private Sub graSetMeniscus_PeDataHotSpot(ByVal sender As System.Object, ByVal e As Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs) Handles graSetMeniscus.PeDataHotSpot
        Dim index1 As Integer, index2 As Integer
        Dim strUndoCmd As String = ""
        graSetMeniscus.PeAnnotation.Table.Text(0, 0) = _
            graSetMeniscus.PeString.SubsetLabels(e.SubsetIndex) _
            & " [" & Format(graSetMeniscus.PeData.X(e.SubsetIndex, e.PointIndex), "") & " , " _
            & Format(graSetMeniscus.PeData.Y(e.SubsetIndex, e.PointIndex), "") & "]"

        ' Deletion is offered only when this click hits the same subset and point index as the
        ' previous click; lastSubset and lastIndex are updated at the end of every call.
        If e.SubsetIndex = lastSubset And e.PointIndex = lastIndex Then
            strUndoCmd = "The data point at X = " & Format(graSetMeniscus.PeData.X(e.SubsetIndex, e.PointIndex), "") _
                & ", Y = " & Format(graSetMeniscus.PeData.Y(e.SubsetIndex, e.PointIndex), "") _
                & " from scan " & graSetMeniscus.PeString.SubsetLabels(e.SubsetIndex) & " was deleted from memory"

            If MsgBox("Do you want to delete the selected data point (it will not be used within this analysis window)?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, WGNLLS1.TheProgram) = MsgBoxResult.Yes Then
                If MsgBox("Do you also want to remove the selected data point from its scan file " _
                      & "(you will be given the choice of doing this reversibly or permanently)?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, WGNLLS1.TheProgram) = MsgBoxResult.Yes Then
                    If MsgBox("Do you want this point totally removed from its scan file (the only option that works " _
                                & "with SEDFIT/SEDPHAT) [answer Yes], or just temporarily marked as bad (works with DCDT+, " _
                                & "SVEDBERG, HETEROANALYSIS, SEDANAL) [answer No]? If you answer Yes then the " _
                                & "original file will be renamed with an added '.bak' extension to backup the unaltered raw data.", _
                               MsgBoxStyle.Question + MsgBoxStyle.YesNo, WGNLLS1.TheProgram) = MsgBoxResult.Yes Then
                        ' The two flags passed to DeletePointFromRawArrays follow the answers
                        ' given: (True, False) for full removal from the file, (True, True) for
                        ' marking the point bad, and (False, False) for removal from memory only.
                        DeletePointFromRawArrays(e.SubsetIndex, e.PointIndex, True, False)
                        AddtoLog(strUndoCmd & " and also from the raw scan.")
                    Else
                        DeletePointFromRawArrays(e.SubsetIndex, e.PointIndex, True, True)
                        AddtoLog(strUndoCmd & " and also marked as bad in the raw scan using the 'UConn convention'.")
                    End If
                Else
                    DeletePointFromRawArrays(e.SubsetIndex, e.PointIndex, False, False)
                    AddtoLog(strUndoCmd & ".")
                End If
                ' Later points of the same subset are shifted one slot left in the graph arrays.
                ' With 5 points and point 2 deleted, slots 2 and 3 receive the former points 3 and
                ' 4, and slot 4 keeps its old value.
                For index1 = e.PointIndex To graSetMeniscus.PeData.Points - 2
                    index2 = index1 + 1
                    graSetMeniscus.PeData.X(e.SubsetIndex, index1) = graSetMeniscus.PeData.X(e.SubsetIndex, index2)
                    graSetMeniscus.PeData.Y(e.SubsetIndex, index1) = graSetMeniscus.PeData.Y(e.SubsetIndex, index2)
                Next
                InvalidateDCDT()
                ' The flag is raised around the programmatic check so that handlers testing
                ' mblnSettingButtons ignore the change.
                mblnSettingButtons = True
                chkIDScans.Checked = True
                mblnSettingButtons = False
                ' The annotation still holds the deleted point's label, written at the top of this
                ' handler, so it is prefixed with "deleted".
                graSetMeniscus.PeAnnotation.Table.Text(0, 0) = "deleted " & graSetMeniscus.PeAnnotation.Table.Text(0, 0)
                graSetMeniscus.Refresh()
            Else
                'undo
                graSetMeniscus.PeAnnotation.Table.Text(0, 0) = _
                    graSetMeniscus.PeString.SubsetLabels(e.SubsetIndex) _
                    & " [" & Format(graSetMeniscus.PeData.X(e.SubsetIndex, e.PointIndex), "") & " , " _
                    & Format(graSetMeniscus.PeData.Y(e.SubsetIndex, e.PointIndex), "") & "]"
            End If
        Else
            ' A first click only shows the point and primes lastSubset/lastIndex for a deleting
            ' second click.
            lblUserPrompt.Text = ("Click the same point again if you want to delete it.")
        End If
        ' After a deletion the same index holds the shifted-in next point, so clicking that
        ' position again would offer to delete that neighbour.
        lastSubset = e.SubsetIndex
        lastIndex = e.PointIndex
    End Sub


    ''' <summary>
    ''' Forms are cascaded diagonally. Top is the cascade slot times the non-client height less 6,
    ''' and Left equals Top. For example, Height 600 and ClientSize.Height 560 give a step of 34, so
    ''' slot 2 puts the form at 68,68.
    ''' </summary>
    Friend Sub PositionForm()
        CascadeIndex = -1   'if at end of procedure, it causes index for previous modeless propertyform to be lost
        CascadeIndex = gfrmMainForm.FindCascadePosition()
        Me.Top = CascadeIndex * (Me.Height - Me.ClientSize.Height - 6)
        Me.Left = Me.Top
    End Sub

    ''' <summary>
    ''' The form is repositioned every time it becomes visible, not only on first load.
    ''' </summary>
    Private Sub frmMain_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then Me.PositionForm()
    End Sub

    ''' <summary>
    ''' Checking the box normalizes the DCDT data. Unchecking it only clears the flag and resets
    ''' both normalization factors to 1. Either way a computed fit gets its scale table and model
    ''' rebuilt, G(s) is redrawn, and any overlay window with a graph is refreshed from this form.
    ''' </summary>
    Private Sub chkNormalize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNormalize.CheckedChanged
        If mblnSettingButtons Then Exit Sub
        If chkNormalize.Checked Then
            DCDT.Normalize()
        Else
            DCDT.IsNormalized = False
            DCDT.GsNormFactor = 1
            DCDT.GHatNormFactor = 1
        End If
        If Fit.FunctionComputed Then
            SetScaleTable()
            SetModel()
        End If
        ' CShort of a CheckState gives 0 for Unchecked, 1 for Checked and 2 for Indeterminate.
        GraphGofS(CShort(chkShowGHat.CheckState), CShort(chkGsErrorBar.CheckState), graGofS)
        IsDirty = True
        If Not (gfrmOverlay Is Nothing) Then
            If gfrmOverlay.GraphPresent Then
                gfrmOverlay.TransferDataFromWindow(Me)
                gfrmOverlay.GraphAll()
            End If
        End If
        CheckMenuStatus()
    End Sub

    ''' <summary>
    ''' Manual jitter correction. Any pending automatic correction runs first. Checking the box
    ''' clears the automatic box under the guard flag, sets DoMatch to -1 and puts the raw-data
    ''' graph into drag mode. Unchecking it sets DoMatch to 0 and recomputes the shifted data.
    ''' </summary>
    Private Sub chkJitterManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJitterManual.CheckedChanged
        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub

        If mblnAutoJitterPending Then
            DoPendingAutoJitter()
        End If

        If Not chkJitterManual.Checked Then
            Scans.DoMatch = 0
            CheckFringeShift()
            chkShifted.Enabled = True
            UpdateTreeStatus()
            InvalidateDCDT()
            ' Setting chkShifted false and then true makes its CheckedChanged handler run even if
            ' it was already checked; the box always ends up checked.
            chkShifted.Checked = False
            chkShifted.Checked = True
        Else
            mblnSettingButtons = True
            chkJitterAuto.Checked = False
            mblnSettingButtons = False
            Scans.DoMatch = -1
            GraphAllRawData(True, True, graSetMeniscus)
            lblUserPrompt.Text = ("Drag gray bars to alignment position; with SHIFT key to move separately")
            mblnGraphInteractionIsPending = True
            Me.graSetMeniscus.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Automatic jitter correction. Checking runs AutoJitter over the Scans.MatchLeft to MatchRight
    ''' region and logs that region and the fringe shift. Unchecking sets DoMatch to 0. In both
    ''' cases the manual box is kept off and the shifted display is re-triggered.
    ''' </summary>
    Private Sub chkJitterAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJitterAuto.CheckedChanged
        If IsInitializing Then Exit Sub
        If mblnSettingButtons Then Exit Sub
        If Not chkJitterAuto.Checked Then
            Scans.DoMatch = 0
            AddtoLog("Automatic jitter correction turned off.")
            InvalidateDCDT()
        Else
            mblnSettingButtons = True
            chkJitterManual.Checked = False
            mblnSettingButtons = False
            AutoJitter()
            AddtoLog("Automatic jitter correction performed in the region from " _
                 & Format(Scans.MatchLeft, "") & " to " & Format(Scans.MatchRight, "") & " cm.")

            LogFringeShift()

            chkShifted.Enabled = True
            UpdateTreeStatus()
            InvalidateDCDT()
        End If
        chkShifted.Checked = False
        chkShifted.Checked = True
    End Sub

    ''' <summary>
    ''' Auto Adjust wizard for how many scans feed dc/dt. It finds the middle scan using all scans,
    ''' then starts from 4 scans positioned near that middle. It grows the count by 2 while the
    ''' relative difference between the first and last curve areas near the peak stays small.
    ''' Finally it chooses a count from the recorded differences.
    ''' </summary>
    Private Sub chkAutoTune_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoTune.CheckedChanged
        If mblnSettingButtons Or IsInitializing Then Exit Sub
        If chkAutoTune.Checked Then
            mblnDoingAutoTune = True

            Dim index As Integer, index2 As Integer, vindex1 As Integer, vindex2 As Integer, middle As Integer
            Dim vgs1 As Single, vgs2 As Single, vint1 As Single, vint2 As Single, diff As Single
            Dim logMessage As String, maxdiff As Single
            Dim m As DCDTclass = gdcCurrentDCDT
            ' Running with the maximum scan count first lets MiddleScan see the whole data set
            ' before the count drops to 4.
            scrScansUsed.Value = scrScansUsed.Maximum
            scrScansUsed_Change(scrScansUsed.Maximum)
            middle = MiddleScan()
            scrScansUsed.Value = 4
            scrScansUsed_Change(4)
            If middle + 2 > scrScanPosition.Maximum Then middle = scrScanPosition.Maximum - 2
            ' These clamps keep the scroll position, middle + 2, within the scrollbar range; the
            ' second one yields exactly Minimum.
            If middle + 2 < scrScanPosition.Minimum Then middle = scrScanPosition.Minimum - 2
            scrScanPosition.Value = middle + 2
            gdcCurrentDCDT.SResolution = DeltaSRecommended()
            scrScanPosition_Change(scrScanPosition.Value)
            index = m.DCDTPeakIndex()
            ' The area window spans a tenth of the s-grid on each side of the peak, clamped to the
            ' grid ends. With UBound 199, that is peak - 19 to peak + 19.
            vindex1 = index - UBound(m.DCDTAverage, 1) \ 10
            If vindex1 < 0 Then vindex1 = 0
            vgs1 = m.DCDTAverage(vindex1, 0)
            vindex2 = index + UBound(m.DCDTAverage, 1) \ 10
            If vindex2 > UBound(m.DCDTAverage, 1) Then vindex2 = UBound(m.DCDTAverage, 1)
            vgs2 = m.DCDTAverage(vindex2, 0)
            vint1 = m.DCDTArea(vgs1, vgs2, 0)
            vint2 = m.DCDTArea(vgs1, vgs2, 1)
            ' diff is the relative area change between the first curve and a later one; 0.12 (12
            ' %) is the threshold used below.
            diff = Abs((vint1 - vint2) / vint1)
            ' middle is reused as the target scan count: 14 by default, or for more than 30 scans
            ' CInt(TotalScans / 4) * 2. For 50 scans, CInt(12.5) rounds to even 12, giving a
            ' target of 24.
            middle = 4 + 10
            If TotalScans > 30 Then middle = (CInt(TotalScans / 4) * 2)
            ' diffs has one slot per even scan count from 4 upward; slot = scans \ 2 - 2, so 4
            ' maps to 0 and 14 maps to 5. Slots never reached stay 0.
            Dim diffs(CInt(middle / 2 - 2)) As Single
            diffs(0) = diff
            ' And binds tighter than Or. The loop continues while (diff < 0.12 and below the
            ' target) or while fewer than 14 scans are used, and stops early at the scrollbar
            ' maximum.
            While (diff < 0.12F And scrScansUsed.Value < middle Or scrScansUsed.Value < 14)
                If scrScansUsed.Value + 2 > scrScansUsed.Maximum Then Exit While
                scrScansUsed.Value = scrScansUsed.Value + 2
                scrScansUsed_Change(scrScansUsed.Value)
                index = m.DCDTPeakIndex()
                vindex1 = index - UBound(m.DCDTAverage, 1) \ 10
                If vindex1 < 0 Then vindex1 = 0
                vgs1 = m.DCDTAverage(vindex1, 0)
                vindex2 = index + UBound(m.DCDTAverage, 1) \ 10
                If vindex2 > UBound(m.DCDTAverage, 1) Then vindex2 = UBound(m.DCDTAverage, 1)
                vgs2 = m.DCDTAverage(vindex2, 0)
                vint1 = m.DCDTArea(vgs1, vgs2, 0)
                vint2 = m.DCDTArea(vgs1, vgs2, UBound(m.DCDTY, 2))
                diff = Abs((vint1 - vint2) / vint1)
                diffs(scrScansUsed.Value \ 2 - 2) = diff
            End While
            ' With at most 14 scans in use, the smallest of slots 0-5 gives index2. If that
            ' minimum lies in slots 1-3, each later slot below 5 whose diff exceeds the minimum by
            ' more than 12 % resets the count to 4 + 2 * slot. The loop does not exit, so the last
            ' such slot wins. Otherwise the first slot above 0.12 sets the count, if that slot is
            ' below 5.
            If scrScansUsed.Value <= 14 Then
                maxdiff = 10000
                For index = 0 To 5
                    If diffs(index) < maxdiff Then
                        maxdiff = diffs(index)
                        index2 = index
                    End If
                Next index
                If index2 > 0 And index2 < 4 Then
                    For index = index2 + 1 To 5
                        If (diffs(index) / maxdiff) > 1.12F Then
                            If index < 5 Then
                                scrScansUsed.Value = 4 + 2 * index
                                scrScansUsed_Change(scrScansUsed.Value)
                            End If
                        End If
                    Next index
                Else
                    For index = 0 To 5
                        If diffs(index) > 0.12F Then
                            If index < 5 Then
                                scrScansUsed.Value = 4 + 2 * index
                                scrScansUsed_Change(scrScansUsed.Value)
                            End If
                            Exit For
                        End If
                    Next index
                End If
            End If
            logMessage = "Scans used for calculating dc/dt were "
            ' The first log entry says "set" and later ones say "changed". The logged range ends
            ' at ScanList(position + scans used - 1).
            If mblnScansLogged Then
                logMessage = logMessage & "changed "
                AddtoLog(logMessage & "by the Auto Adjust wizard to " & Format(scrScansUsed.Value, "") & " total scans, from " & Scans.ScanList(scrScanPosition.Value) & " to " & Scans.ScanList(scrScanPosition.Value + scrScansUsed.Value - 1))
            Else
                logMessage = logMessage & "set "
                AddtoLog(logMessage & "by the Auto Adjust wizard to " & Format(scrScansUsed.Value, "") & " total scans, from " & Scans.ScanList(scrScanPosition.Value) & " to " & Scans.ScanList(scrScanPosition.Value + scrScansUsed.Value - 1))
                mblnScansLogged = True
            End If
            ' AutoAdjust marks the DCDT object as tuned by the wizard. mblnDoingAutoTune is
            ' cleared only after all scrollbar changes are done.
            m.AutoAdjust = True
            m = Nothing
            mblnDoingAutoTune = False
            cmdNext.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Any key press while the box has focus flips it, which in turn fires the CheckedChanged
    ''' handler above.
    ''' </summary>
    Private Sub chkAutoTune_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chkAutoTune.KeyPress
        chkAutoTune.Checked = Not chkAutoTune.Checked
    End Sub


    ''' <summary>
    ''' Shows the G(s) limits and the s resolution in display units (times SRatio). A limit box is
    ''' tinted when it equals the first or last s value of DCDTAverage column 0, that is, the full
    ''' data range. The resolution box is tinted when it equals the recommended value.
    ''' </summary>
    Friend Sub DisplayGsLimits()
        txtGsLimits(0).Text = Format(Round(DCDT.GsSMin * DCDT.SRatio, 5), "")
        If DCDT.GsSMin = DCDT.DCDTAverage(0, 0) Then
            txtGsLimits(0).BackColor = System.Drawing.Color.LightGoldenrodYellow
        Else
            txtGsLimits(0).BackColor = System.Drawing.SystemColors.Window
        End If
        txtGsLimits(1).Text = Format(Round(DCDT.GsSMax * DCDT.SRatio, 5), "")
        If DCDT.GsSMax = DCDT.DCDTAverage(UBound(DCDT.DCDTAverage, 1), 0) Then
            txtGsLimits(1).BackColor = System.Drawing.Color.LightGoldenrodYellow
        Else
            txtGsLimits(1).BackColor = System.Drawing.SystemColors.Window
        End If
        txtDeltaS.Text = Format(Round(DCDT.SResolution * DCDT.SRatio, 3), "")
        If DCDT.SResolution = DeltaSRecommended() Then
            txtDeltaS.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Else
            txtDeltaS.BackColor = System.Drawing.SystemColors.Window
        End If
    End Sub


    ''' <summary>
    ''' The data-type and cell frames are enabled only while preselection is checked.
    ''' </summary>
    Private Sub chkPreselect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPreselect.CheckedChanged
        If IsInitializing Then Exit Sub
        If chkPreselect.Checked Then
            fraDataType.Enabled = True
            fraCell.Enabled = True
        Else
            fraDataType.Enabled = False
            fraCell.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each page menu item passes its page number to SetButtons; mnuPage10 maps to page 10.
    ''' </summary>
    Private Sub mnuPage0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage0.Click
        SetButtons(0)
    End Sub

    Private Sub mnuPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage1.Click
        SetButtons(1)
    End Sub

    Private Sub mnuPage10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage10.Click
        SetButtons(10)
    End Sub

    Private Sub mnuPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage2.Click
        SetButtons(2)
    End Sub

    Private Sub mnuPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage3.Click
        SetButtons(3)
    End Sub

    Private Sub mnuPage4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage4.Click
        SetButtons(4)
    End Sub

    Private Sub mnuPage5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage5.Click
        SetButtons(5)
    End Sub

    Private Sub mnuPage6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage6.Click
        SetButtons(6)
    End Sub

    Private Sub mnuPage7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage7.Click
        SetButtons(7)
    End Sub

    Private Sub mnuPage8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage8.Click
        SetButtons(8)
    End Sub

    Private Sub mnuPage9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPage9.Click
        SetButtons(9)
    End Sub

    ''' <summary>
    ''' Out-of-range typed text is clamped to the spinner limit with a beep, and Cancel keeps focus
    ''' in the control. Val of non-numeric text is 0, so "abc" with Minimum 1 becomes 1.
    ''' </summary>
    Private Sub spnCell_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles spnCell.Validating
        If Val(spnCell.Text) < spnCell.Minimum Then
            Beep()
            spnCell.Value = spnCell.Minimum
            e.Cancel = True
        ElseIf (Val(spnCell.Text) > spnCell.Maximum) Then
            Beep()
            spnCell.Value = spnCell.Maximum
            e.Cancel = True
        End If
    End Sub


    Private Sub spnLoadEveryN_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles spnLoadEveryN.Validating
        If Val(spnLoadEveryN.Text) < spnLoadEveryN.Minimum Then
            Beep()
            spnLoadEveryN.Value = spnLoadEveryN.Minimum
            e.Cancel = True
        ElseIf (Val(spnLoadEveryN.Text) > spnLoadEveryN.Maximum) Then
            Beep()
            spnLoadEveryN.Value = spnLoadEveryN.Maximum
            e.Cancel = True
        End If
    End Sub

    Private Sub spnSpecies_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles spnSpecies.Validating
        If Val(spnSpecies.Text) < spnSpecies.Minimum Then
            Beep()
            spnSpecies.Value = spnSpecies.Minimum
            e.Cancel = True
        ElseIf (Val(spnSpecies.Text) > spnSpecies.Maximum) Then
            Beep()
            spnSpecies.Value = spnSpecies.Maximum
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Commits an edited starting guess for one fit parameter. If the fit was aborted, the box is
    ''' simply restored from the current value. Otherwise the value is range-checked against single
    ''' precision and the parameter's bounds. The Yes/No prompts default to No.
    ''' </summary>
    Private Sub txtParmGuess_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The row comes from the control array; the box's Tag holds its parameter.
        Dim index As Integer = Array.IndexOf(txtParmGuess, sender)
        Dim formatString As String, sngProposed As Double, ParmIndex As Integer
        If mblnSettingButtons Then Exit Sub
        ParmIndex = CShort(Val(txtParmGuess(index).Tag))
        Unhighlight(txtParmGuess(index))
        formatString = StripForm(Fit.ParmFormats(ParmIndex))
        If Not Fit.WasAborted Then
            sngProposed = txtParmGuess(index).Value
            ' The ±1E+38 test keeps values within Single range, since the parameter is later
            ' stored through CSng.
            If sngProposed > 1.0E+38 Or sngProposed < -1.0E+38 Then
                MsgBox("The value you input for " & Fit.ParmLabels(ParmIndex) & " is outside the range for single precision values.  Try again.", MsgBoxStyle.Exclamation, WGNLLS1.TheProgram & " - Parameter Out of Bounds")
                GoTo LeaveBox
            End If
            'out of bounds checking
            If sngProposed < Fit.ParmBounds(ParmIndex, 0) Then
                If MsgBox("The value of " & Fit.ParmLabels(ParmIndex) & " is below the current lower bound of " & Format(Fit.ParmBounds(ParmIndex, 0), Fit.ParmFormats(ParmIndex)) & ".  Do you want to use the new value anyway?", MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, WGNLLS1.TheProgram & " - Parameter Out of Bounds") = MsgBoxResult.No Then
                    txtParmGuess(index).Text = Format(Fit.ParmBounds(ParmIndex, 0), formatString)
                End If
            End If
            If sngProposed > Fit.ParmBounds(ParmIndex, 1) Then
                If MsgBox("The value of " & Fit.ParmLabels(ParmIndex) & " is above the current upper bound of " & Format(Fit.ParmBounds(ParmIndex, 1), Fit.ParmFormats(ParmIndex)) & ".  Do you want to use the new value anyway?", MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, WGNLLS1.TheProgram & " - Parameter Out of Bounds") = MsgBoxResult.No Then
                    txtParmGuess(index).Text = Format(Fit.ParmBounds(ParmIndex, 1), formatString)
                    GoTo LeaveBox
                End If
            End If
            ' The parameter changes only if the box text differs from the current value formatted
            ' the same way. Leaving an unedited box therefore neither invalidates the fit nor adds
            ' a log entry. Values are stored in internal form through ExtToInt and shown through
            ' IntToExt.
            If CStr(txtParmGuess(index).Text) <> Format(IntToExt(Fit.Parms(ParmIndex), ParmIndex), formatString) Then
                Fit.Parms(ParmIndex) = ExtToInt(CSng(sngProposed), ParmIndex)
                Fit.InvalidateFitResults()
                IsDirty = True
                AddtoLog("The value of parameter " & Fit.ParmLabels(ParmIndex) & " was changed to " & txtParmGuess(index).Text & ".")
                CheckSequenceStatus()
            End If
        Else
            'Invalid number OR NumInput OR UseParam button
            txtParmGuess(index).Text = Format(IntToExt(Fit.Parms(ParmIndex), ParmIndex), formatString)
            Fit.WasAborted = False
        End If
        Exit Sub
' LeaveBox sends focus back to the box so the user can re-enter the value.
LeaveBox:
        txtParmGuess(index).Focus()
    End Sub


    ''' <summary>
    ''' Species index comes from the box's Tag. The text is rounded to four decimals before it is
    ''' read back, so the stored v-bar matches what is displayed.
    ''' </summary>
    Private Sub txtVBarInput_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _txtVBarInput_4.Leave, _txtVBarInput_3.Leave, _
        _txtVBarInput_2.Leave, _txtVBarInput_0.Leave, _txtVBarInput_1.Leave
        Dim index As Short, VbarOrig As Single, sngProposed As Single, xindex As Integer
        index = CShort(Val(sender.tag))
        VbarOrig = DCDT.Vbar(index)
        Unhighlight(txtVBarInput(index))
        txtVBarInput(index).Text = Format(CvSng(txtVBarInput(index).Text), "0.0000")
        sngProposed = CvSng(txtVBarInput(index).Text)
        If sngProposed <= 0 Then
            Beep()
            MsgBox("You must enter a positive, non-zero value for v-bar", MsgBoxStyle.Exclamation, WGNLLS1.TheProgram)
            txtVBarInput(index).Focus()
            Exit Sub
        Else
            ' Changes smaller than 1 part in 100,000 are ignored. For example, 0.73 to 0.7301 is a
            ' change of about 0.000137, so it is applied.
            If (Abs(VbarOrig - sngProposed) / VbarOrig) > 0.00001 Then
                DCDT.Vbar(index) = sngProposed
                ' With the same-v-bar option checked, every species from 0 to MaxSpecies - 1
                ' receives the new value, and its box is updated to match.
                If chkUseSameVbar.CheckState = CheckState.Checked Then
                    For xindex = 0 To Fit.MaxSpecies - 1
                        If xindex <> index Then
                            DCDT.Vbar(xindex) = DCDT.Vbar(index)
                        End If
                        If xindex <> index Then txtVBarInput(xindex).Text = Format(DCDT.Vbar(index), "0.0000")
                    Next
                    AddtoLog("The vbar for all species was changed to " & txtVBarInput(index).Text & "mL/g.")
                Else
                    AddtoLog("The vbar for species " & Format(index + 1, "") & " was changed to " & txtVBarInput(index).Text & "mL/g.")
                End If
                ResetUnits()
                SaveLastSample()
            End If
        End If
    End Sub

    ''' <summary>
    ''' VbarOrig here holds the old solvent density. A non-positive entry restores the old density
    ''' in the box and keeps focus there. A change above the 1E-5 relative threshold updates units
    ''' and saves the sample.
    ''' </summary>
    Private Sub txtDensityInput_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDensityInput.Leave
        Dim sngProposed As Single, VbarOrig As Single
        VbarOrig = DCDT.SolventDensity
        Unhighlight(txtDensityInput)
        sngProposed = CvSng(txtDensityInput.Text)
        If sngProposed <= 0 Then
            Beep()
            MsgBox("You must enter a positive, non-zero value for solvent density", MsgBoxStyle.Exclamation, WGNLLS1.TheProgram)
            txtDensityInput.Text = Format(DCDT.SolventDensity, "0.000000")
            txtDensityInput.Focus()
            Exit Sub
        Else
            txtDensityInput.Text = Format(sngProposed, "0.000000")
            If Abs(VbarOrig - sngProposed) / VbarOrig > 0.00001 Then
                DCDT.SolventDensity = sngProposed
                ResetUnits()
                SaveLastSample()
                AddtoLog("Solvent density changed to " & txtDensityInput.Text & " g/mL.")
                If DCDT.IsS20w Then
                    MsgBox("Since you have altered the solvent density, please re-confirm the data used " & _
                        "for converting to s(20,w) units in the following dialog box.", MsgBoxStyle.Information, WGNLLS1.TheProgram)
                    ' The s(20,w) handler runs twice, whichever box was used: back to raw units,
                    ' then the conversion again, which prompts for its data using the new value.
                    chkConvertS20w_CheckStateChanged(chkConvertS20w(0), New EventArgs())
                    chkConvertS20w_CheckStateChanged(chkConvertS20w(0), New EventArgs())
                End If
            End If
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Temperatures outside -20 to 40 are rejected with only a beep, and the old value is restored.
    ''' Accepted values are stored rounded to one decimal even when the change falls below the
    ''' threshold.
    ''' </summary>
    Private Sub txtTempInput_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTempInput.Leave
        Dim sngProposed As Single, VbarOrig As Single
        VbarOrig = Scans.SampleTemp
        Unhighlight(txtTempInput)
        sngProposed = CvSng(txtTempInput.Text)
        If sngProposed < -20 Or sngProposed > 40 Then
            Beep()
            txtTempInput.Text = Format(Scans.SampleTemp, "#0.0")
            txtTempInput.Focus()
            Exit Sub
        Else
            txtTempInput.Text = Format(sngProposed, "#0.0")
            Scans.SampleTemp = CSng(txtTempInput.Text)
            If (Abs(VbarOrig - sngProposed) / VbarOrig) > 0.00001 Then
                ResetUnits()
                AddtoLog("The sample temperature was changed to " & txtTempInput.Text & " C.")
                If DCDT.IsS20w Then
                    MsgBox("Since you have altered the recorded sample temperature, please re-confirm the data used " & _
                        "for converting to s(20,w) units in the following dialog box.", MsgBoxStyle.Information, WGNLLS1.TheProgram)
                    ' As in the density handler, the s(20,w) handler runs twice so the conversion
                    ' is redone with the new temperature.
                    chkConvertS20w_CheckStateChanged(chkConvertS20w(0), New EventArgs())
                    chkConvertS20w_CheckStateChanged(chkConvertS20w(0), New EventArgs())
                End If
            End If
        End If
        Exit Sub
    End Sub

#End Region

#Region "Mouse Events"

    ''' <summary>
    ''' A right-click on the form, the first tab page or any page panel opens the navigation context
    ''' menu at the click position. It does not open while one of the listed graphs is the active
    ''' control.
    ''' </summary>
    Private Sub frmMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, _tabFitMon_TabPage0.MouseUp, _
        Panel0.MouseUp, Panel1.MouseUp, Panel2.MouseUp, Panel3.MouseUp, Panel4.MouseUp, Panel5.MouseUp, Panel6.MouseUp, Panel7.MouseUp, _
        Panel8.MouseUp, Panel9.MouseUp, Panel10.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If Me.ActiveControl Is graVarious Or Me.ActiveControl Is graSetMeniscus Or Me.ActiveControl Is graDCDTAvg Or Me.ActiveControl Is graDCDTAll Or Me.ActiveControl Is graFitOverlay Or Me.ActiveControl Is graSetRange Or Me.ActiveControl Is graGofS Or Me.ActiveControl Is graScans3D Then
                Exit Sub
            Else
                mnuNavigationContextStrip.Show(Me, New Point(e.X, e.Y))
            End If
        End If
    End Sub

#End Region
End Class
