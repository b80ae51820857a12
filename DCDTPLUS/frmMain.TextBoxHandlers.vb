Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MyControls

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	
    'Called by either the MouseUp or ValueChanged events of the scrScanPosition scroll bar
    Private Sub scrScanPosition_Change(ByVal newScrollValue As Integer)
        'Change the first (lowest numbered) scan selected
        Dim lngOffset As Integer
        Dim i As Integer
        

        'If called as part of the initial setup of the form, don't do calculations
        'but store the new scroll value as the last scan position
        If mblnSettingButtons Then
            ' During form setup only the position is recorded, so the first real move measures its
            ' offset from here rather than from zero.
            LastScanPosition = newScrollValue

            'If this is an actual change
        Else
            ' Any change to which scans are analysed means the earlier despiking no longer applies
            ' to the current selection.
            Scans.DidDespike = False

            'Have we changed the Scan Position?
            If newScrollValue = LastScanPosition Then
                Exit Sub
            End If

            ' The window slides without changing size: each step includes one scan at one end and
            ' excludes one at the other. Example: scans 5 to 14 moved left by 2 includes 4 and 3,
            ' excludes 14 and 13, and leaves 3 to 12.
            If newScrollValue < LastScanPosition Then
                'Moving to the left
                'Find out how much the scroll bar value changed
                lngOffset = LastScanPosition - newScrollValue

                'Adjust scans to reflect new position
                For i = 1 To lngOffset
                    Scans.ScansIncluded(FirstScan - i) = True
                    ' With i = 1 this drops LastScan itself, so the removed scans are the top
                    ' lngOffset scans of the old window.
                    Scans.ScansIncluded(LastScan - i + 1) = False
                Next
                ' Both ends move by the same offset, so the number of scans used stays the same.
                ' This relies on the scroll bar range set in scrScansUsed_Change to keep the
                ' indexes between 0 and TotalScans - 1.
                FirstScan -= lngOffset
                LastScan -= lngOffset
            Else
                'Moving to the right
                'Find out how much the scroll bar value changed
                lngOffset = newScrollValue - LastScanPosition

                'Adjust scans to reflect new position
                For i = 1 To lngOffset
                    Scans.ScansIncluded(FirstScan + i - 1) = False
                    ' With i = 1 this drops the old FirstScan and adds the scan just above the old
                    ' LastScan.
                    Scans.ScansIncluded(LastScan + i) = True
                Next
                FirstScan += lngOffset
                LastScan += lngOffset
            End If

            'Display the new first scan number and file date
            lblFirstScan.Text = lstFileList.Items(FirstScan).ToString
            ' The file list uses the same zero-based index as ScansIncluded, so FirstScan and
            ' LastScan index it directly.
            lblLastScan.Text = lstFileList.Items(LastScan).ToString

            ' An AutoTune run moves the window itself, so only a move by the user turns AutoTune
            ' off.
            If Not mblnDoingAutoTune Then
                'Turn off AutoTune
                mblnSettingButtons = True
                ' The flag is raised while the checkbox is cleared, so handlers that test
                ' mblnSettingButtons treat the change as made by the program rather than by the
                ' user.
                DCDT.AutoAdjust = False
                chkAutoTune.Checked = False
                mblnSettingButtons = False
            End If

            'Check to see if the excluded points (the "gaps") are outside of the range of the starting guess values
            If Scans.DoMatch And chkJitterAuto.Checked Then
                ' The set map is built before AutoJitter runs, because the jitter step works on
                ' the matched data.
                DCDT.MakeSetMap(False)        'MatchY and then AutoJitter
                AutoJitter()
            End If

            'Recompute the c(s) distribution
            DCDT.CalcDCDT()

            'Recalculate DeltaS if the auto button is checked
            If chkAutoDeltaS.Checked And (gdcCurrentDCDT.SResolution <> DeltaSRecommended()) Then
                ' The recommended resolution can change with the scans selected. The distribution
                ' is then calculated a second time with the new value, so the result always uses
                ' the recommended resolution.
                gdcCurrentDCDT.SResolution = DeltaSRecommended()
                DCDT.CalcDCDT()
            End If

            UpdateTreeStatus()

            'Display c(M)max
            ShowMaxMW()

            GraphAllDCDT(graDCDTAll)

            'Set new last scan position to this one's value
            LastScanPosition = newScrollValue
            ' LastScanPosition is updated only after the recalculation. An early exit above leaves
            ' it unchanged.
            SetWindowText()
        End If

    End Sub

    'Called by either the MouseUp or ValueChanged events of the scrScansUsed scroll bar
    Private Sub scrScansUsed_Change(ByVal newScrollValue As Integer)
        'Change the size of the analyzed data set
        Dim lngOffset As Integer
        Dim i As Integer
        Dim lngScanRange As Integer


        'If this is called from the initial setup of the form, don't do calculations
        'but store the new scroll value
        If mblnSettingButtons Then
            ' During setup only the value is stored. Nothing is recalculated and no scans are
            ' included or excluded.
            LastScansUsed = newScrollValue
            Exit Sub
        End If

        'If LastScansUsed is 0, this must indicate 0 scans are used
        If LastScansUsed = 0 Then LastScansUsed = TotalScans

        ' A change in the number of scans used makes the earlier despiking stale.
        Scans.DidDespike = False

        ' A Windows scroll bar reached by the user stops at Maximum - LargeChange + 1. Any value
        ' past Maximum - LargeChange is therefore taken as a request for Maximum.
        If newScrollValue > scrScansUsed.Maximum - scrScansUsed.LargeChange Then
            If newScrollValue < scrScansUsed.Maximum - scrScansUsed.SmallChange Then
                'Interpolating a value here makes sure that if the arrow keys were used to change the scroll values (instead of the mouse clicking in the scroll bar area),
                'you could hit the up or down arrow key once, and the value would wind up being a number which could be divided evenly by two when the scrScansUsed control is reset
                newScrollValue = scrScansUsed.Maximum
            Else
                'On the other hand, if the new scroll value is within the smaller scroll bar range, then it was changed by clicking with the mouse in the control itself
                newScrollValue = scrScansUsed.Maximum
            End If
        End If


        'Keep the number of scans used even, so that no "empty" scan would wind up being selected at the end of the data set
        'Note that we limit the range from four to 2*(TotalScans/2), because we want the minimum mumber of scans included to be four
        If newScrollValue Mod 2 <> 0 Then
            'The number is odd, so move it by one in the direction of the change
            If newScrollValue >= LastScansUsed Then
                ' An odd value is rounded away from the previous count: going from 10 to 11 gives
                ' 12, and going from 10 to 9 gives 8.
                newScrollValue = newScrollValue + 1
                ' The cap is the largest even count available. Example: TotalScans = 15 gives a
                ' cap of 14.
                If newScrollValue > (2 * (TotalScans \ 2)) Then newScrollValue = (2 * (TotalScans \ 2))
            Else
                newScrollValue = newScrollValue - 1
                ' Four is the smallest number of scans allowed.
                If newScrollValue < 4 Then newScrollValue = 4
            End If
        End If

        'Don't try to call the CalcDCDT procedure if FirstScan and LastScan are identical to the last time
        'This is mostly to beat DoEvents callbacks
        If newScrollValue = LastScansUsed Then Exit Sub

        ' A shrink takes half the difference from each end. Example: 20 scans down to 16 gives an
        ' offset of 2, which excludes FirstScan, FirstScan + 1, LastScan and LastScan - 1. Integer
        ' division drops any odd remainder.
        If newScrollValue < LastScansUsed Then
            'The new number is less than the old number of scans used
            lngOffset = (LastScansUsed - newScrollValue) \ 2 'Find how many scans to subtract from edge(s)
            ' The loop runs from 0 to lngOffset - 1, so an offset of 0 changes nothing.
            lngScanRange = lngOffset - 1
            For i = 0 To lngScanRange
                Scans.ScansIncluded(FirstScan + i) = False
                Scans.ScansIncluded(LastScan - i) = False
            Next
            FirstScan += lngOffset
            LastScan -= lngOffset


        Else
            'The new number is greater than the old number of scans used
            lngOffset = (newScrollValue - LastScansUsed) \ 2 ' Find how many scans to add at edge(s)

            ' Growing past the low end pins the window at scan 0, and the whole new count is
            ' placed from there upward.
            If FirstScan - lngOffset < 0 Then 'set range for included data
                lngScanRange = newScrollValue - 1
                For i = 0 To lngScanRange
                    Scans.ScansIncluded(i) = True
                Next
                FirstScan = 0
                LastScan = newScrollValue - 1
            ElseIf LastScan + lngOffset > TotalScans - 1 Then
                ' Growing past the high end pins the window at the last scan, and the new count is
                ' placed downward from there.
                lngScanRange = newScrollValue - 1
                For i = 0 To lngScanRange
                    Scans.ScansIncluded(TotalScans - 1 - i) = True
                Next
                LastScan = TotalScans - 1
                FirstScan = LastScan - newScrollValue + 1
            Else
                ' Otherwise the window grows by lngOffset scans at each end around its current
                ' centre.
                For i = 1 To lngOffset
                    Scans.ScansIncluded(FirstScan - i) = True
                    Scans.ScansIncluded(LastScan + i) = True
                Next
                FirstScan -= lngOffset
                LastScan += lngOffset
            End If
        End If

        ' scrScanPosition_Change only records the position while this flag is set, so moving that
        ' scroll bar here does not slide the window again.
        mblnSettingButtons = True
        ' The position range is what keeps the window inside the data. Example: 30 scans with 10
        ' used gives a maximum of 20, and position 20 gives scans 20 to 29.
        scrScanPosition.Maximum = TotalScans - newScrollValue
        scrScanPosition.Value = FirstScan
        ' Keeps the stored position equal to the new FirstScan, so the next slide computes its
        ' offset correctly.
        LastScanPosition = FirstScan

        'Screen update disallowed here - so combo is a pain to work with
        System.Windows.Forms.Application.DoEvents()
        lblUsedScans.Text = VB.Format(newScrollValue, "")

        'Display the new first scan number and file date
        lblFirstScan.Text = lstFileList.Items(FirstScan).ToString
        lblLastScan.Text = lstFileList.Items(LastScan).ToString

        If Not mblnDoingAutoTune Then
            'Turn off AutoTune
            DCDT.AutoAdjust = False
            chkAutoTune.Checked = False
        End If


        'If the number of sedimentation coefficient segments selected is higher than the number we are now able to compute, adjust it down to the highest value possible (vital!)
        If spnSegments.Value > (newScrollValue \ 4) Then spnSegments.Value = newScrollValue \ 4

        ' The segment count may be at most a quarter of the scans used, and never more than 10.
        ' Example: 24 scans allow 6 segments, and 40 or more scans allow 10.
        If newScrollValue < 40 Then
            spnSegments.Maximum = newScrollValue \ 4
        Else
            spnSegments.Maximum = 10
        End If

        ' Fewer than 8 scans allow at most one segment, so the control is disabled.
        If newScrollValue < 8 Then
            spnSegments.Enabled = False
            lblSegments.Enabled = False
        Else
            spnSegments.Enabled = True
            lblSegments.Enabled = True
        End If
        ' The flag is cleared before the recalculation so that later control events are treated as
        ' input from the user again.
        mblnSettingButtons = False

        System.Windows.Forms.Application.DoEvents()
        'Check to see if the excluded points (the "gaps") are outside of the range of the starting guess values
        If Scans.DoMatch And chkJitterAuto.Checked Then
            DCDT.MakeSetMap(False)        'MatchY and then AutoJitter
            AutoJitter()
        End If

        'Recompute the c(s) distribution
        DCDT.CalcDCDT()

        'Recalculate DeltaS if the auto button is checked
        If chkAutoDeltaS.Checked And (gdcCurrentDCDT.SResolution <> DeltaSRecommended()) Then
            gdcCurrentDCDT.SResolution = DeltaSRecommended()
            DCDT.CalcDCDT()
        End If

        System.Windows.Forms.Application.DoEvents()
        CheckSequenceStatus()

        'Show cMmax
        ShowMaxMW()

        GraphAllDCDT(graDCDTAll)

        'Set new last scans used to this one's value
        LastScansUsed = newScrollValue
        SetWindowText()

    End Sub

    'UPGRADE_WARNING: Event txtAccuracyInput.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtAccuracyInput.GotFocus was changed to txtAccuracyInput.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtAccuracyInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAccuracyInput.Enter
        'Entering a new value for the precision to which c(s) parameters are determined (for the identifiability criterion)
        HighLightBox(eventSender)

    End Sub

    'UPGRADE_WARNING: Event txtAccuracyInput.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtAccuracyInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAccuracyInput.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtAccuracyInput)
        ' ESC marks the entry as aborted. The Leave handler then restores the previous value
        ' instead of reading the text.
        If KeyAscii = 27 Then 'ESC = Don't accept the value
            Fit.WasAborted = True
            KeyAscii = 0
        ElseIf KeyAscii = 13 Or KeyAscii = 9 Then
            KeyAscii = 0
            cmdCancelGuesses.Focus()
        End If
        ' Handled stops a key that has been set to zero from reaching the text box.
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    'UPGRADE_WARNING: Event txtAccuracyInput.Leave may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtAccuracyInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAccuracyInput.Leave
        'Set the uncertainty threshold (relative uncertainty in a parameter) at which DCDT will accept a parameter as merged
        Dim oldAccuracy As Single = Fit.ParmsAccuracy 'don't really need to find this if WasAborted is set, but don't have to constantly checkthat

        ' The box shows the accuracy as a percentage, and Fit.ParmsAccuracy holds it as a
        ' fraction.
        Unhighlight(txtAccuracyInput)
        If Fit.WasAborted Then
            ' After ESC the text goes back to the previous value, so the range check below tests
            ' that value.
            txtAccuracyInput.Text = Format(100 * msngOldPrecision, "#0.###")

            'Prevents this from being triggered twice (as multiple validate events occur, if we exit the field with the mouse)
            Fit.WasAborted = False
        End If

        ' Accepted entries run from 0.001 to 10 percent, which is stored as 0.00001 to 0.1. An
        ' entry outside this range leaves the setting unchanged and keeps focus in the box.
        If CvSng(txtAccuracyInput.Text) < 0.001 Or CvSng(txtAccuracyInput.Text) > 10 Then
            Beep()
            txtAccuracyInput.Focus()
        Else
            ' Example: an entry of 0.5 stores 0.005.
            Fit.ParmsAccuracy = 0.01 * CvSng(txtAccuracyInput.Text)
            ' The box is rewritten from the stored value, so it shows what is actually used, at up
            ' to three decimals.
            txtAccuracyInput.Text = Format(100 * Fit.ParmsAccuracy, "#0.###")
            '#913 02/22/2010...  Change the test value from "> 0" to "> 0.000002" to agree with the
            'number of decimal places being shown in the input box
            If ((System.Math.Abs(oldAccuracy - Fit.ParmsAccuracy)) / oldAccuracy > 0.000002) Then
                IsDirty = True
                AddtoLog("The parameter accuracy criterion for fit conversion was changed to " & txtAccuracyInput.Text & "%.")
            End If
        End If

    End Sub

    'UPGRADE_WARNING: Event txtBaseCutoff.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtBaseCutoff.GotFocus was changed to txtBaseCutoff.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtBaseCutoff_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBaseCutoff.Enter
        'Entering a new value for the cell bottom radius
        HighLightBox(eventSender)

    End Sub

    'UPGRADE_WARNING: Event txtBaseCutoff.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtBaseCutoff_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtBaseCutoff.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtBaseCutoff)
        If KeyAscii = 13 Or KeyAscii = 9 Or KeyAscii = 27 Then
            KeyAscii = 0
            chkZoomMeniscus.Focus()
        End If
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    'UPGRADE_WARNING: Event txtBaseCutoff.Leave may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtBaseCutoff_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBaseCutoff.Leave
        Dim NewCellBase As Single
        '#292 16-Sep-04...  Re-write this section so that it will check the cell bottom radius entered
        'for validity and warn the user if it appears to be too small or too large, instead of just
        'leaving them in the dark about what is happening.

        Unhighlight(txtBaseCutoff)


        ' The value is in cm.
        NewCellBase = CvSng(txtBaseCutoff.Text)

        ' A near-equal value counts as no change, so leaving the box without an edit does not
        ' invalidate the results.
        If System.Math.Abs(NewCellBase - Scans.CellBase) < 0.000001 Then
            'Do Nothing - A fix to problems it was causing
        ElseIf ((NewCellBase > 5.8) And (NewCellBase < 7.3)) Then
            ' Only values strictly between 5.8 and 7.3 cm are accepted. The value is rounded to
            ' three decimals and read back, so CellBase equals the value shown.
            txtBaseCutoff.Text = VB.Format(NewCellBase, "0.000")
            Scans.CellBase = CvSng(txtBaseCutoff.Text)
            ' The existing distributions no longer match the fitted radius range and must be
            ' recalculated.
            InvalidateDCDT()
            UpdateTreeStatus()
            CheckSequenceStatus()

            ' DCDT automatically restricts c(s) to base cutoff and below.
            ' To show that the region above the base cutoff is outside of calcs: (there is no corresponding upper region routine)
            graSetMeniscus.PeAnnotation.Line.XAxis(0) = Scans.CellBase
            graSetMeniscus.Refresh()
            AddtoLog("Maximum radius being fitted set to " & txtBaseCutoff.Text & " cm.")
        Else
            ' An out-of-range value leaves CellBase unchanged and returns focus to the box.
            Beep()
            txtBaseCutoff.Focus()
        End If

    End Sub

    'UPGRADE_WARNING: Event txtConvergenceInput.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtConvergenceInput.GotFocus was changed to txtConvergenceInput.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtConvergenceInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtConvergenceInput.Enter
        'Entering a new value for the convergence limit (change in Marquardt-Levenberg residual sum of squares from previous iteration)
        'at which nonlinear least squares curve fitting is halted
        HighLightBox(eventSender)

    End Sub

    'UPGRADE_WARNING: Event txtConvergenceInput.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtConvergenceInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtConvergenceInput.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtConvergenceInput)
        If KeyAscii = 13 Or KeyAscii = 9 Or KeyAscii = 27 Then
            KeyAscii = 0
            txtAccuracyInput.Focus()
        End If
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    'UPGRADE_WARNING: Event txtConvergenceInput.Leave may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtConvergenceInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtConvergenceInput.Leave
        Unhighlight(txtConvergenceInput)
        ' The current limit is saved before the text is read, to restore it after ESC and to
        ' measure the change.
        msngOldConvergence = Fit.ConvergenceLimit
        If Fit.WasAborted Then
            txtConvergenceInput.Text = Format(msngOldConvergence * 100, "##0.#")

            'Prevents this from being triggered twice (as multiple validate events occur, if we exit the field with the mouse)
            Fit.WasAborted = False
        End If

        ' Accepted entries run from 0.1 to 100 percent, which is stored as 0.001 to 1. Example: an
        ' entry of 5 stores 0.05.
        If CvSng(txtConvergenceInput.Text) < 0.1 Or CvSng(txtConvergenceInput.Text) > 100 Then
            Beep()
            txtConvergenceInput.Focus()
        Else
            Fit.ConvergenceLimit = CvSng(txtConvergenceInput.Text) / 100
            txtConvergenceInput.Text = Format(Fit.ConvergenceLimit * 100, "##0.#")
            '#913 02/22/2010...  Change the test value from "> 0" to "> 0.000002" to agree with the
            'number of decimal places being shown in the input box
            If ((System.Math.Abs(msngOldConvergence - Fit.ConvergenceLimit)) / Fit.ConvergenceLimit > 0.000002) Then
                AddtoLog("The convergence limit criterion for fit conversion was changed to " & txtConvergenceInput.Text & ".")
                IsDirty = True
            End If
        End If

    End Sub

    'UPGRADE_WARNING: Event txtDeltaS.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtDeltaS.GotFocus was changed to txtDeltaS.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtDeltaS_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDeltaS.Enter
        'Entering a new value for the sedimentation coefficient resolution
        HighLightBox(eventSender)

    End Sub

    'UPGRADE_WARNING: Event txtDeltaS.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtDeltaS_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDeltaS.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtDeltaS)
        If KeyAscii = 13 Or KeyAscii = 9 Or KeyAscii = 27 Then
            KeyAscii = 0
            chkGofSRange.Focus()
        End If
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    'UPGRADE_WARNING: Event txtDeltaS.Leave may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtDeltaS_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDeltaS.Leave
        'Clean up the entry to three significant digits only
        'Take the new value for the resolution limit of the distribution

        Dim strMessage, strStatus, strRecommended As String
        Unhighlight(txtDeltaS)
        ' The old resolution is saved before the box is read, so it can be restored after Cancel
        ' or after a change too small to count.
        Dim oldDeltaS As Single = DCDT.SResolution
        ' Rounded to three significant digits before it is converted.
        txtDeltaS.Text = VB.Format(LogBase10.Rounded(CvSng(txtDeltaS.Text), 3), "") 'round off to nearest three digits

        'Convert change in s to change in s*
        DCDT.SResolution = CSng(txtDeltaS.Text) / DCDT.SRatio

        '09/30/09 Added "If" block for the following, so that the strRecommended parameter is computed once as a useful number of significant figures
        'Recommended resolution depends on scantime
        strRecommended = VB.Format(LogBase10.Rounded(DeltaSRecommended(), 3), "")
        ' The range test uses the converted s* value.
        If DCDT.SResolution < 0.001 Or DCDT.SResolution > 5000 Then
            Beep()

            strMessage = "You must enter a value between 0.001 and 5000 S"

            MsgBox(strMessage, MsgBoxStyle.Exclamation, TheProgram)
            ' After a rejected value the box shows the recommended resolution.
            txtDeltaS.Text = strRecommended
            txtDeltaS.Focus()
            Exit Sub
        End If

        strStatus = "Caution"

        ' No prompt appears for values more than half and less than twice the recommended value.
        ' Example: with a recommendation of 0.1, values of 0.05 or less and 0.2 or more ask for
        ' confirmation. DefaultButton2 makes Enter choose Cancel.
        If DCDT.SResolution <= DeltaSRecommended() / 2 Then
            'Error Condition - value is too small
            strMessage = "Based on the number of data points per scan, the recommended value is " & strRecommended & "; smaller values will give data points which are not independent and therefore underestimates of uncertainties in fitted parameters. Use new value anyway?"

            'Ask if the user really wants to use this value.
            '#499 08/13/2007 - Changcd the default button to [No] on prompts for the resolution and smoothing values because
            '  even though these rely on past data sets and analysis results from other research labs,
            '  it appears that to play safe we must change these defaults in all cases to prevent
            '  the user from making a modificaiton / results model change accidentally.
            If MsgBox(strMessage, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, strStatus) = MsgBoxResult.Cancel Then
                ' Cancel restores the old s* value and shows it converted back to s (multiplied by
                ' SRatio).
                DCDT.SResolution = oldDeltaS
                txtDeltaS.Text = VB.Format(LogBase10.Rounded(DCDT.SResolution * DCDT.SRatio, 3), "")
                chkAutoDeltaS.Focus()
                Exit Sub
            End If
        ElseIf DCDT.SResolution >= 2 * DeltaSRecommended() Then
            'Error condition - value is too large
            strMessage = "Based on the number of data points per scan, the recommended value is " & strRecommended & "; larger values could lead to lowered information content and loss of resolution. Use new value anyway?"
            If MsgBox(strMessage, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, strStatus) = MsgBoxResult.Cancel Then
                DCDT.SResolution = oldDeltaS
                txtDeltaS.Text = VB.Format(LogBase10.Rounded(DCDT.SResolution * DCDT.SRatio, 3), "")
                chkAutoDeltaS.Focus()
                Exit Sub
            End If
        End If

        'Avoids recalcing if the value isn't actually different
        'Note: Changed from an integer compare to account for decimal places
        If System.Math.Abs((DCDT.SResolution - oldDeltaS) / oldDeltaS) > 0.0001 Then
            ' Only a relative change above 0.01 percent triggers a recalculation.
            txtDeltaS.BackColor = System.Drawing.SystemColors.Window
            ' The average is invalidated before CalcAverageDCDT, so the recalculation uses the new
            ' resolution.
            InvalidateAverage()
            ' A manual entry turns off automatic DeltaS. The scroll bar handlers replace the
            ' resolution with DeltaSRecommended only while chkAutoDeltaS is checked.
            chkAutoDeltaS.Checked = False
            DCDT.CalcAverageDCDT()
            GraphDCDTAverage(chkAvgErrorBar.CheckState, graDCDTAvg)
            CheckSequenceStatus()

        Else
            ' Rounding the text can change the value slightly, so the exact original float is put
            ' back when the change is too small to count.
            DCDT.SResolution = oldDeltaS 'make sure number in class has exactly correct floating point number originally
        End If

    End Sub

    'UPGRADE_WARNING: Event txtDensityInput.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtDensityInput.GotFocus was changed to txtDensityInput.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtDensityInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDensityInput.Enter
        HighLightBox(eventSender)
    End Sub

    'UPGRADE_WARNING: Event txtDensityInput.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtDensityInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDensityInput.KeyPress
        '##### NEW CODE - 16-Sep-04
        'If ESC is hit, don't change the value
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtDensityInput)
        If KeyAscii = 13 Or KeyAscii = 9 Or KeyAscii = 27 Then
            KeyAscii = 0
            chkUseSameVbar.Focus()
        End If
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    'UPGRADE_WARNING: Event txtGsLimits.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtGsLimits.GotFocus was changed to txtGsLimits.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtGsLimits_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtGsLimits_1.Enter, _txtGsLimits_0.Enter
        'Focuses on the sedimentation coefficient limits defining the range for g(s*)
        Dim Index As Short = eventSender.tag
        HighLightBox(eventSender)
    End Sub

    'UPGRADE_WARNING: Event txtGsLimits.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtGsLimits_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _txtGsLimits_1.KeyPress, _txtGsLimits_0.KeyPress
        '##### NEW CODE - 17-Sep-04
        'If ESC is hit, don't change the value
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' The Tag gives the index: 0 is the lower limit and 1 is the upper limit.
        Dim Index As Short = eventSender.tag
        Floatin(KeyAscii, txtGsLimits(Index))

        If KeyAscii = 13 Or KeyAscii = 9 Or KeyAscii = 27 Then
            KeyAscii = 0
            ' Enter on the lower limit moves to the upper limit, so both can be entered in order.
            If Index = 0 Then
                txtGsLimits(1).Focus()
            Else
                chkGofSRange.Focus()
            End If
        End If
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    'UPGRADE_WARNING: Event txtGsLimits.Leave may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtGsLimits_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtGsLimits_1.Leave, _txtGsLimits_0.Leave
        Dim Value, OldValue As Single
        Dim Index As Short = eventSender.tag
        Unhighlight(txtGsLimits(Index))
        If Index = 0 Then
            OldValue = DCDT.GsSMin
        Else
            OldValue = DCDT.GsSMax
        End If

        ' The entry in s is converted to s* and snapped to the resolution grid. Example: with
        ' SResolution 0.1, an s* value of 1.26 becomes 13 × 0.1 = 1.3. CInt rounds exact halves to
        ' the nearest even number.
        Value = CvSng(txtGsLimits(Index).Text) / DCDT.SRatio
        Value = CInt(Value / DCDT.SResolution) * DCDT.SResolution 'fix value so it occurs at the exact point value where you want it

        ' The lower limit cannot go below the first grid point of the average distribution. The
        ' upper limit must sit at least one step above the lower limit.
        If (Index = 0) And (Value < DCDT.DCDTAverage(0, 0)) Then
            Value = DCDT.DCDTAverage(0, 0)
        ElseIf (Index = 1) And (Value < DCDT.GsSMin) Then
            Value = DCDT.GsSMin + DCDT.SResolution
        End If
        ' Both limits are clamped to the last grid point of the average distribution.
        If Value > DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0) Then Value = DCDT.DCDTAverage(UBound(DCDT.DCDTAverage), 0)

        ' Only a relative change above 0.01 percent invalidates g(s*) and writes to the log.
        If (System.Math.Abs((Value - OldValue) / OldValue) > 0.0001) Then   'Change makes a difference
            txtGsLimits(Index).BackColor = System.Drawing.SystemColors.Window
            InvalidateGofS()
            If Index = 0 Then
                AddtoLog("Lower sedimentation coefficient limit for g(s*) computation was manually set to " & Format(Value * DCDT.SRatio, "") & " S.")
            Else
                AddtoLog("Upper sedimentation coefficient limit for g(s*) computation was manually set to " & Format(Value * DCDT.SRatio, "") & " S.")
            End If
            UpdateTreeStatus()
            IsDirty = True

            'Redraw the vertical bar in the Average DCDT graph to show the new GofSMin/Max value
            graDCDTAvg.PeAnnotation.Line.XAxis(Index) = Value * DCDT.SRatio
            graDCDTAvg.Refresh()
        Else
            If Index = 0 Then DCDT.GsSMin = OldValue Else DCDT.GsSMax = OldValue
        End If
        ' The snapped and clamped value is always stored, even when the change was too small to
        ' count, so each limit lies on the grid.
        If Index = 0 Then DCDT.GsSMin = Value Else DCDT.GsSMax = Value
        ' The box shows the stored value in s, rounded to five decimals.
        txtGsLimits(Index).Text = Format(System.Math.Round(Value * DCDT.SRatio, 5), "")
    End Sub

    'UPGRADE_WARNING: Event txtMeniscus.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtMeniscus.GotFocus was changed to txtMeniscus.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtMeniscus_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeniscus.Enter
        'If this is invoked, then you are entering a value for the meniscus position and should be able to press Enter
        'This may also be invoked if you are first selecting the meniscus position field in preparation to start
        '  having the NEXT button enabled, forcing you to check the fitting of the menisucs region before accepting
        '  a possibly erroneous flat field meniscus fit
        HighLightBox(eventSender)

    End Sub

    'UPGRADE_WARNING: Event txtMeniscus.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtMeniscus_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMeniscus.KeyPress
        'The only way to leave this routine is by pressing the NEXT button, or going on to the next item
        'So any red "caution" colors about range must be dealt with here rather than with LostFocus
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtMeniscus)
        ' Enter, ESC and Tab all enable cmdNext and move focus to it. The Leave handler then
        ' validates and applies the entry.
        If KeyAscii = 13 Or KeyAscii = 27 Or KeyAscii = 9 Then
            KeyAscii = 0
            cmdNext.Enabled = True
            'prevent infinite loop by letting this routine determine focus instead
            cmdNext.Focus()
        End If

        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    'UPGRADE_WARNING: Event txtMeniscus.Leave may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtMeniscus_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeniscus.Leave
        '#1051 06/13/2011  Move this from the KeyDown event into this routine
        Dim Value, Meniscus As Single
        Dim blnJitterChanged, blnFromWizard As Boolean
        With Scans
            ' The previous meniscus is kept so the match region can be shifted by the size of the
            ' move.
            Meniscus = .Meniscus

            Unhighlight(txtMeniscus)
            Value = CvSng(txtMeniscus.Text)

            'Don't change meniscus unless change is different from the existing one
            If .MeniscusSet And System.Math.Abs(Value - .Meniscus) < 0.000001 Then Exit Sub
            ' Only positions strictly between 5.7 and 7.3 cm are accepted.
            If Value > 5.7 And Value < 7.3 Then

                'An unset meniscus that is already at this position was proposed by the Meniscus Wizard
                If System.Math.Abs(Value - .Meniscus) < 0.000001 Then blnFromWizard = True

                ' blnFromWizard has to be decided before the position is overwritten, because the
                ' test compares against the old position.
                .Meniscus = Value
                txtMeniscus.Text = Format(.Meniscus, "0.000##")
                InvalidateDCDT()
                IsDirty = True

                'Redraw the vertical bars in the Raw Data graph to show the new meniscus position
                graSetMeniscus.PeAnnotation.Line.XAxis(2) = .Meniscus
                graSetMeniscus.PeAnnotation.Line.XAxis(1) = .Meniscus + .MeniscusWidth

                'Toggle between "setting" which is going from unset menisucs to set, and "resetting" which
                'must involve checking for consistency of the meniscus with the menisucs limits for the g(s)
                If .MeniscusSet Then
                    AddtoLog("Meniscus position changed to " & txtMeniscus.Text & " cm.")
                    If optFringeAuto.Checked And (Scans.FringeShiftMethod = ScanClass.FringeShiftMethods.InsideMeniscus) Then CheckFringeShift()

                    '02/23/2015 Handle this with a series of nested If blocks so the logic is a lot cleaner
                    If Scans.DoMatch Then
                        'If the interference direction of fringe shift is selected, and the data matching options are currently set to "Use meniscus region"
                        If .Meniscus > Meniscus Then
                            If chkJitterAuto.Checked Then
                                If .MatchMethod = ScanClass.MatchMethods.matcMeniscus Then
                                    .MatchLeft = .MatchLeft + .Meniscus - Meniscus
                                    .MatchRight = .MatchRight + .Meniscus - Meniscus
                                    MatchY()
                                    blnJitterChanged = True
                                Else
                                    'The region to use for data matching is set by the user's input in miscreant box, so
                                    'don't change the meniscus position for data matching
                                End If
                            End If
                        Else
                            'Change was to the left - move incorrectly excluded / duplicated data region to the left
                            If chkJitterAuto.Checked And Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus Then
                                .MatchLeft = .MatchLeft + .Meniscus - Meniscus
                                .MatchRight = .MatchRight + .Meniscus - Meniscus
                                MatchY()
                                blnJitterChanged = True
                            End If
                        End If
                    End If
                Else
                    '**** NEW - 22-Jul-03 - Keep AutoJitter in synch with meniscus position
                    If blnFromWizard Then
                        AddtoLog("Meniscus position set as " & txtMeniscus.Text & " cm, as suggested by the Meniscus Wizard.")
                    Else
                        AddtoLog("Meniscus position manually set as " & txtMeniscus.Text & " cm.")
                    End If
                    ' For interference or pseudo-absorbance data the automatic jitter runs at once
                    ' only if cmdNext already has focus. Otherwise it is marked pending.
                    If .Interference Or .PseudoAbsorbance Then
                        'The triggering of this check may be delayed if a Windows.Forms.Application.DoEvents callback happens
                        'while this subroutine is still ongoing...
                        If cmdNext.Focused Then
                            DoPendingAutoJitter()
                        Else
                            mblnAutoJitterPending = True
                        End If
                    End If

                    CheckYMatchStatus()
                    ' MeniscusSet becomes True only here, so this first-time branch runs once.
                    ' Later changes go through the logging branch above.
                    .MeniscusSet = True
                    CheckSequenceStatus()
                End If

                lblUserPrompt.Text = ""
                ' A full redraw is needed only when the match region moved. Otherwise a refresh is
                ' enough to show the moved lines.
                If blnJitterChanged Then
                    GraphAllRawData(chkShifted.Checked, True, graSetMeniscus)
                Else
                    graSetMeniscus.Refresh()
                End If

                'Recalculate fit with new meniscus position
                InvalidateDCDT()
                UpdateTreeStatus()
                CheckSequenceStatus()
            Else
                ' An out-of-range position leaves the meniscus unchanged and returns focus to the
                ' box.
                Beep()
                txtMeniscus.Focus()
            End If

        End With
    End Sub

    'UPGRADE_WARNING: Event txtMeniscusClearance.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtMeniscusClearance.GotFocus was changed to txtMeniscusClearance.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtMeniscusClearance_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeniscusClearance.Enter
        'When going into the box, hightlight the existing value
        HighLightBox(eventSender)

    End Sub

    'UPGRADE_WARNING: Event txtMeniscusClearance.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtMeniscusClearance_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMeniscusClearance.KeyPress
        '#934 02/09/2010 If a control tries to throw the Enter key into this thing, eat it up and use it to move
        'into the next contol - don't allow this to be used in this place
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtMeniscusClearance)
        If KeyAscii = 13 Or KeyAscii = 9 Or KeyAscii = 27 Then
            KeyAscii = 0
            txtBaseCutoff.Focus()
        End If
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    'UPGRADE_WARNING: Event txtMeniscusClearance.Leave may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtMeniscusClearance_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeniscusClearance.Leave
        '######## 16-Sep-04 - re-write's first block of code so that
        'that range can be double-checked right when you click away from the box, giving you an immediate
        'warning if the value is too low or too high

        Dim Value, OldWidth As Single
        Dim blnJitterChanged As Boolean

        Unhighlight(txtMeniscusClearance)

        Value = CvSng(txtMeniscusClearance.Text)

        ' A value equal to the current width counts as no change and does nothing.
        If System.Math.Abs(Value - Scans.MeniscusWidth) < 0.000001 Then
        ElseIf (Value > 0!) And (Value < 0.5) Then
            ' The old width is saved before the new one is stored, because the match region is
            ' shifted by the difference.
            OldWidth = Scans.MeniscusWidth
            ' Only widths strictly between 0 and 0.5 cm are accepted. The width is rounded to
            ' three decimals and read back, so MeniscusWidth equals the value shown.
            txtMeniscusClearance.Text = Format(Value, "0.000")
            Scans.MeniscusWidth = CvSng(txtMeniscusClearance.Text)
            InvalidateDCDT()
            UpdateTreeStatus()
            AddtoLog("Meniscus clearance set to " & txtMeniscusClearance.Text & " cm.")
            IsDirty = True

            ' A fringe shift check changes the data, so it also forces a full redraw.
            If optFringeAuto.Checked And (Scans.FringeShiftMethod = ScanClass.FringeShiftMethods.InsideMeniscus) Then
                CheckFringeShift()
                blnJitterChanged = True
            End If


            '02/23/2015 Handle this with a series of nested If blocks so the logic is a lot cleaner
            If Scans.DoMatch Then
                'If the interference direction of fringe shift is selected, and the data matching options are currently set to "Use meniscus region"
                If Scans.MeniscusWidth > OldWidth Then
                    If chkJitterAuto.Checked Then
                        If Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus Then
                            ' With automatic jitter and meniscus matching, the whole match region
                            ' moves by the change in width. Example: a width going from 0.05 to
                            ' 0.08 moves both edges right by 0.03.
                            Scans.MatchLeft = Scans.MatchLeft + Scans.MeniscusWidth - OldWidth
                            Scans.MatchRight = Scans.MatchRight + Scans.MeniscusWidth - OldWidth
                            MatchY()
                            blnJitterChanged = True
                        Else
                            'The region to use for data matching is set by the user's input in miscreant box, so
                            'don't change the meniscus position for data matching
                        End If
                    Else
                        ' Without automatic jitter the user's region stays in place when it lies
                        ' left of the meniscus. It is shifted when the clearance reaches past its
                        ' right edge, and only its left edge moves when the clearance reaches past
                        ' its left edge only.
                        If (Scans.MatchRight < Scans.Meniscus) Then
                            'Miscreant data region is to left of interference region, do nothing
                        ElseIf (Scans.Meniscus + Scans.MeniscusWidth > Scans.MatchRight) Then
                            'Miscreant data region is entirely included in the interference region - shift entire miscreant data region
                            Scans.MatchLeft = Scans.MatchLeft + Scans.MeniscusWidth - OldWidth
                            Scans.MatchRight = Scans.MatchRight + Scans.MeniscusWidth - OldWidth
                            MatchY()
                            blnJitterChanged = True
                        ElseIf (Scans.Meniscus + Scans.MeniscusWidth > Scans.MatchLeft) Then
                            Scans.MatchLeft = Scans.MatchLeft + Scans.MeniscusWidth - OldWidth
                            MatchY()
                            blnJitterChanged = True
                        End If
                    End If
                Else
                    'Change was to the left - move incorrectly excluded / duplicated data region to the left
                    If chkJitterAuto.Checked And Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus Then
                        Scans.MatchLeft = Scans.MatchLeft + Scans.MeniscusWidth - OldWidth
                        Scans.MatchRight = Scans.MatchRight + Scans.MeniscusWidth - OldWidth
                        MatchY()
                        blnJitterChanged = True
                    End If
                End If
            End If

            CheckSequenceStatus()

            'Redraw the vertical bars in the Raw Data graph to show the new meniscus width position
            graSetMeniscus.PeAnnotation.Line.XAxis(1) = Scans.Meniscus + Scans.MeniscusWidth
            ' Any change to the match region or the fringes needs a full redraw. Otherwise a
            ' refresh is enough to show the moved line.
            If blnJitterChanged Then
                GraphAllRawData(chkShifted.Checked, True, graSetMeniscus)
            Else
                graSetMeniscus.Refresh()
            End If
        Else
            ' An out-of-range width leaves MeniscusWidth unchanged and returns focus to the box.
            Beep()
            txtMeniscusClearance.Focus()
        End If

    End Sub

    'UPGRADE_WARNING: Event txtSpikeThreshold.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    'UPGRADE_WARNING: The event txtSpikeThreshold.GotFocus was changed to txtSpikeThreshold.Enter. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0BA686B4-F04F-4F9E-8BA4-72DE9310C8B9"'
    Private Sub txtSpikeThreshold_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSpikeThreshold.Enter
        'Setting d(lnJintensity) - the 'spike size' that triggers the DeSpike routine

        HighLightBox(eventSender)

    End Sub

End Class
