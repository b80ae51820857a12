' Lets the user drag vertical marker lines on the graSetRange graph to set the lower and upper
' limits of the fitting range and the starting peak position of each species, and keeps the form's
' menus in step with what has been computed. A marker number in gintMarkerDragged drives
' everything: 1 is the left range line, 2 the right range line, and 3 and up are peak lines, so
' annotation line index is the marker number minus 1 and species index is the marker number minus
' 3. MouseMove only moves the pbRangeMarker picture and the annotation line, clamped in pixels.
' MouseUp snaps the value to the data grid, writes it into Fit, logs it, resets gintMarkerDragged
' to 0 and clears the pending flag that Validating checks.
Option Strict Off
Option Explicit On

Imports LarcomAndYoung.Windows.Forms
Imports Gigasoft.ProEssentials.Enums
Imports MyControls
Imports System
Imports System.Math


Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Runs only while the left button is held and a marker number is set. It works in pixels: it
    ''' finds the allowed horizontal span, clamps the cursor into it, then converts the clamped
    ''' pixel back to graph units for the annotation line. Fit values are not changed here.
    ''' </summary>
    Private Sub graSetRange_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles graSetRange.MouseMove
        Dim CurX As Integer, CurY As Integer
        Dim XL As Integer, XR As Integer, YB As Integer, YT As Integer
        Dim oldX As Double, oldY As Double
        Dim minY As Double, maxY As Double
        Dim newX As Double, newY As Double
        Dim Changed As Boolean
        Dim nct As Integer
        Dim Tval As Double

        If e.Button = MouseButtons.Left Then
            ' if dragging a marker, erase it and redraw it where the mouse is moved

            If Not gintMarkerDragged = 0 Then
                ' The pixel position comes from the chart's own last-mouse-move record rather than
                ' from e.
                With graSetRange.PeUserInterface.Cursor.LastMouseMove
                    CurX = .X : CurY = .Y
                End With

                ' With the last argument False this converts pixel to graph units; newX keeps the
                ' unclamped position and is used only in the prompt text.
                graSetRange.PeFunction.ConvPixelToGraph(Nothing, CurX, CurY, newX, newY, False, False, False) ' new position
                oldX = newX : oldY = newY ' old position, below

                '     check limits on X
                If gintMarkerDragged < 3 Then
                    '       X min should not pass current X max -2
                    If graSetRange.PeGrid.Zoom.Mode = True Then
                        ' The axis extents come from the zoom window when zoomed, otherwise from
                        ' the manual scale. XL and XR from these conversions are overwritten
                        ' below, so only YT is used, to place the marker picture's top.
                        oldX = graSetRange.PeGrid.Zoom.MinX : oldY = graSetRange.PeGrid.Zoom.MinY
                    Else
                        oldX = graSetRange.PeGrid.Configure.ManualMinX : oldY = graSetRange.PeGrid.Configure.ManualMinY
                    End If
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, XL, YB, oldX, oldY, False, False, True) ' convert min to screen
                    If graSetRange.PeGrid.Zoom.Mode = True Then
                        oldX = graSetRange.PeGrid.Zoom.MaxX : oldY = graSetRange.PeGrid.Zoom.MaxY
                    Else
                        oldX = graSetRange.PeGrid.Configure.ManualMaxX : oldY = graSetRange.PeGrid.Configure.ManualMaxY
                    End If
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, XR, YT, oldX, oldY, False, False, True) ' convert max to screen

                    pbRangeMarker.Top = YT + graSetRange.Top

                    ' The horizontal limits become the pixels of the last and first data points;
                    ' this relies on X values being in ascending order.
                    oldX = graSetRange.PeData.X(0, graSetRange.PeData.Points - 1) ' assume data is in order
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, XR, YT, oldX, oldY, False, False, True) ' convert max to screen
                    oldX = graSetRange.PeData.X(0, 0) ' assume data is in order
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, XL, YB, oldX, oldY, False, False, True) ' convert min to screen

                    ' Every third entry of Fit.Parms, starting at index 1, holds a species' peak
                    ' position, and Tval ends as the smallest. The left marker may then go no
                    ' closer than 2 pixels left of that peak.
                    If gintMarkerDragged = 1 Then
                        '         check for>min peak position
                        Tval = 1.0E+38
                        For nct = 0 To Fit.NumSpecies - 1
                            If Fit.Parms(3 * nct + 1) < Tval Then Tval = Fit.Parms(3 * nct + 1)
                        Next
                        oldX = Tval * DCDT.SRatio
                        graSetRange.PeFunction.ConvPixelToGraph(Nothing, XR, YT, oldX, oldY, False, False, True) ' convert max to screen
                        XR = XR - 2
                    End If

                    ' Tval is still its default 0 on this path, so the largest peak found is never
                    ' below zero. The right marker must stay at least 2 pixels right of that peak.
                    If gintMarkerDragged = 2 Then
                        '         check for max< peak positions
                        For nct = 0 To Fit.NumSpecies - 1
                            If Fit.Parms(3 * nct + 1) > Tval Then Tval = Fit.Parms(3 * nct + 1)
                        Next
                        oldX = Tval * DCDT.SRatio
                        graSetRange.PeFunction.ConvPixelToGraph(Nothing, XL, YB, oldX, oldY, False, False, True) ' convert max to screen
                        XL = XL + 2
                    End If

                    ' Clamping sets Changed so the warning stays in the prompt instead of being
                    ' replaced by the drag readout.
                    If CurX < XL Then Beep() : lblUserPrompt.Text = "right range marker must be > all peak locations" : Changed = True : CurX = XL
                    If CurX > XR Then Beep() : lblUserPrompt.Text = "left range marker must be < all peak locations" : Changed = True : CurX = XR

                    pbRangeMarker.Left = CurX + graSetRange.Left
                    ' The clamped pixel goes back to graph units, so the line never shows outside
                    ' the allowed span even though the prompt shows newX.
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, CurX, CurY, oldX, oldY, False, False, False) ' new position
                    graSetRange.PeAnnotation.Line.XAxis(gintMarkerDragged - 1) = oldX
                    If Not Changed Then
                        If gintMarkerDragged = 1 Then
                            lblUserPrompt.Text = "dragging left range marker, X = " & Format(newX, "0.0000")
                        Else
                            lblUserPrompt.Text = "dragging right range marker, X = " & Format(newX, "0.0000")
                        End If
                    End If
                Else
                    If graSetRange.PeGrid.Zoom.Mode = True Then
                        oldX = graSetRange.PeGrid.Zoom.MinX : oldY = graSetRange.PeGrid.Zoom.MinY
                    Else
                        oldX = graSetRange.PeGrid.Configure.ManualMinX : oldY = graSetRange.PeGrid.Configure.ManualMinY
                    End If
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, XL, YB, oldX, oldY, False, False, True) ' convert min to screen
                    If graSetRange.PeGrid.Zoom.Mode = True Then
                        oldX = graSetRange.PeGrid.Zoom.MaxX : oldY = graSetRange.PeGrid.Zoom.MaxY
                    Else
                        oldX = graSetRange.PeGrid.Configure.ManualMaxX : oldY = graSetRange.PeGrid.Configure.ManualMaxY
                    End If
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, XR, YT, oldX, oldY, False, False, True) ' convert max to screen
                    pbRangeMarker.Top = YT + graSetRange.Top
                    oldX = graSetRange.PeAnnotation.Line.XAxis(1)
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, XR, YT, oldX, oldY, False, False, True) ' convert max to screen
                    oldX = graSetRange.PeAnnotation.Line.XAxis(0)
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, XL, YB, oldX, oldY, False, False, True) ' convert min to screen
                    ' For example, with range lines at pixels 100 and 400, a peak marker can move
                    ' between pixels 102 and 398.
                    XL = XL + 2 : XR = XR - 2
                    If CurX < XL Then Beep() : lblUserPrompt.Text = "peak position must be within data range" : Changed = True : CurX = XL
                    If CurX > XR Then Beep() : lblUserPrompt.Text = "peak position must be within data range" : Changed = True : CurX = XR
                    pbRangeMarker.Left = CurX + graSetRange.Left
                    graSetRange.PeFunction.ConvPixelToGraph(Nothing, CurX, CurY, oldX, oldY, False, False, False) ' new position
                    graSetRange.PeAnnotation.Line.XAxis(gintMarkerDragged - 1) = oldX
                    ' Str puts a leading space before a positive number, so marker 4 gives
                    ' "dragging peak 2 marker".
                    If Not Changed Then lblUserPrompt.Text = "dragging peak" & Str(gintMarkerDragged - 2) & " marker, X = " & Format(newX, "0.0000")

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits the drag. Range limits are pulled back from the outermost peaks and then snapped to
    ''' a point of the curve being fitted; a peak position is kept 3 pixels inside the range and
    ''' stored in Fit.Parms. The common tail then ends the drag.
    ''' </summary>
    Private Sub graSetRange_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles graSetRange.MouseUp
        Dim XL As Integer, XR As Integer, YB As Integer, YT As Integer
        Dim newX As Double, SVal As Double
        Dim newY As Double, nct As Integer
        Dim Tval As Integer
        Dim NewVal As Double

        With e
            ' newX, as left by MarkerMouseUp, is taken as the release position in graph units.
            MarkerMouseUp(.X, .Y, newX, newY, pbRangeMarker, graSetRange, lblUserPrompt)
        End With
        ' SVal is in the unscaled units used by Fit and the data arrays; the graph shows values
        ' multiplied by DCDT.SRatio.
        SVal = newX / DCDT.SRatio ' get true value before constraints

        Select Case gintMarkerDragged
            Case 1 ' move left side of range
                '      check for peak position
                NewVal = 1.0E+38
                For nct = 0 To Fit.NumSpecies - 1
                    If Fit.Parms(3 * nct + 1) < NewVal Then NewVal = Fit.Parms(3 * nct + 1)
                Next
                NewVal = NewVal * DCDT.SRatio
                ' In these calls the second argument receives the horizontal pixel and the third
                ' the vertical, so here YB holds the peak's X pixel. Moving it 3 pixels and
                ' converting back gives the graph value just left of the smallest peak.
                graSetRange.PeFunction.ConvPixelToGraph(YT, YB, XL, NewVal, newY, False, False, True) ' convert peak to screen
                YB = YB - 3
                graSetRange.PeFunction.ConvPixelToGraph(YT, YB, XL, NewVal, newY, False, False, False) ' back to graph
                NewVal = NewVal / DCDT.SRatio
                ' The lower limit is capped at that value so it always stays below every peak.
                If SVal > NewVal Then SVal = NewVal

                If Fit.FitDCDT Then
                    ' Snap to the nearest grid point. For example, SVal 2.37, first point 2.0 and
                    ' SResolution 0.1 give 3.7, which CInt rounds to index 4.
                    nct = CInt((SVal - DCDT.DCDTAverage(0, 0)) / DCDT.SResolution)
                    If nct < 0 Then nct = 0
                    ' The index is kept within the rows of the array; the annotation line and
                    ' Fit.FitSMin both take the X value of the chosen row, so they always agree.
                    If nct > UBound(DCDT.DCDTAverage) Then nct = UBound(DCDT.DCDTAverage) - 1
                    graSetRange.PeAnnotation.Line.XAxis(0) = DCDT.DCDTAverage(nct, 0) * DCDT.SRatio
                    Fit.FitSMin = DCDT.DCDTAverage(nct, 0)
                Else
                    nct = CInt((SVal - DCDT.GofS(0, 0)) / DCDT.SResolution)
                    If nct < 0 Then nct = 0
                    If nct > UBound(DCDT.GofS) Then nct = UBound(DCDT.GofS) - 1
                    graSetRange.PeAnnotation.Line.XAxis(0) = DCDT.GofS(nct, 0) * DCDT.SRatio
                    Fit.FitSMin = DCDT.GofS(nct, 0)
                End If
                ' Changing the range makes the loaded fit data stale, so it is marked as not
                ' loaded and invalidated.
                Fit.DataLoaded = False

                lblUserPrompt.Text = "lower fitting limit = " & Format(Fit.FitSMin * DCDT.SRatio, "0.0000") & " S"
                txtFitLeft.Text = Format(Fit.FitSMin * DCDT.SRatio)
                AddtoLog("Lower limit of fitting range was set to " & txtFitLeft.Text & " S.")
                txtFitLeft.BackColor = System.Drawing.SystemColors.Window
                ' Resetting the text box colour and invalidating the fit data follow every change
                ' to the lower limit.
                Fit.InvalidateFitData()

            Case 2 ' move right side of range
                '      check for peak positions
                For nct = 0 To Fit.NumSpecies - 1
                    ' NewVal is still 0 on this path, so the largest peak found is never below
                    ' zero.
                    If Fit.Parms(3 * nct + 1) > NewVal Then NewVal = Fit.Parms(3 * nct + 1)
                Next
                NewVal = NewVal * DCDT.SRatio
                ' Here XR holds the horizontal pixel; 3 pixels to the right of the largest peak
                ' becomes the floor for the upper limit.
                graSetRange.PeFunction.ConvPixelToGraph(YT, XR, YB, NewVal, newY, False, False, True) ' convert peak to screen
                XR = XR + 3
                graSetRange.PeFunction.ConvPixelToGraph(YT, XR, YB, NewVal, newY, False, False, False) ' back to graph
                NewVal = NewVal / DCDT.SRatio
                If SVal < NewVal Then SVal = NewVal

                If Fit.FitDCDT Then
                    nct = CInt((SVal - DCDT.DCDTAverage(0, 0)) / DCDT.SResolution)
                    ' The lowest allowed index is 1 rather than 0, and an index past the end takes
                    ' the last row.
                    If nct < 1 Then nct = 1
                    If nct > UBound(DCDT.DCDTAverage) Then nct = UBound(DCDT.DCDTAverage)
                    graSetRange.PeAnnotation.Line.XAxis(1) = DCDT.DCDTAverage(nct, 0) * DCDT.SRatio
                    Fit.FitSMax = DCDT.DCDTAverage(nct, 0)
                Else
                    nct = CInt((SVal - DCDT.GofS(0, 0)) / DCDT.SResolution)
                    If nct < 1 Then nct = 1
                    If nct > UBound(DCDT.GofS) Then nct = UBound(DCDT.GofS)
                    graSetRange.PeAnnotation.Line.XAxis(1) = DCDT.GofS(nct, 0) * DCDT.SRatio
                    Fit.FitSMax = DCDT.GofS(nct, 0)
                End If
                Fit.DataLoaded = False

                lblUserPrompt.Text = "upper fitting limit = " & Format(Fit.FitSMax * DCDT.SRatio, "0.0000") & " S"
                txtFitRight.Text = Format(Fit.FitSMax * DCDT.SRatio)
                AddtoLog("Upper limit of fitting range was set to " & txtFitRight.Text & " S.")
                txtFitRight.BackColor = System.Drawing.SystemColors.Window
                Fit.InvalidateFitData()

            Case Is >= 3 ' if dragging a specified peak
                ' Only markers that belong to an existing species are committed; a higher marker
                ' number falls through to the common tail.
                If gintMarkerDragged <= Fit.NumSpecies + 2 Then
                    ' check limits on range
                    NewVal = Fit.FitSMin * DCDT.SRatio ' min value
                    ' The peak is clamped to lie 3 pixels inside the current fitting range,
                    ' converting each limit to pixels and back as in the range cases.
                    graSetRange.PeFunction.ConvPixelToGraph(YT, XL, YB, NewVal, newY, False, False, True) ' convert min to screen
                    XL = XL + 3
                    graSetRange.PeFunction.ConvPixelToGraph(YT, XL, YB, NewVal, newY, False, False, False) ' back to graph
                    If newX < NewVal Then newX = NewVal
                    NewVal = Fit.FitSMax * DCDT.SRatio ' max value
                    graSetRange.PeFunction.ConvPixelToGraph(YT, XR, YB, NewVal, newY, False, False, True) ' convert max to screen
                    XR = XR - 3
                    graSetRange.PeFunction.ConvPixelToGraph(YT, XR, YB, NewVal, newY, False, False, False) ' back to graph
                    If newX > NewVal Then newX = NewVal

                    ' The position is stored unscaled. For example, marker 3 writes Fit.Parms(1)
                    ' and marker 4 writes Fit.Parms(4).
                    Fit.Parms(3 * (gintMarkerDragged - 3) + 1) = newX / DCDT.SRatio
                    graSetRange.PeAnnotation.Line.XAxis(gintMarkerDragged - 1) = newX
                    AddtoLog("Initial guess for sedimentation coefficient of species " & Format(gintMarkerDragged - 2) & " set to " & Format(LogBase10.Rounded(newX, 4)) & " S.")
                    ' Moving a peak by hand selects the first initial-species option and
                    ' invalidates only the fit results, not the fit data.
                    optInitSpecies(0).Checked = True
                    lblUserPrompt.Text = "peak " & Format(gintMarkerDragged - 2) & " position = " & Format(newX, "0.00") & " S"
                    Fit.InvalidateFitResults()
                End If

        End Select
        ' Ending the drag clears gintMarkerDragged, so later mouse moves do nothing, and clears
        ' the pending flag that blocks leaving the graph.
        graSetRange.Refresh()
        IsDirty = True
        CheckSequenceStatus()
        gintMarkerDragged = 0
        mblnGraphInteractionIsPending = False
    End Sub

    Private Sub graSetRange_Validating1(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles graSetRange.Validating
        ' While a graph interaction is pending, focus cannot leave graSetRange until MouseUp
        ' clears the flag.
        If mblnGraphInteractionIsPending Then
            ' don't leave the form if we have set but not used a range --- user should accept or reset
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The three graphs share the same zoom handling: autoscale the zoomed axes on zoom-in and
    ''' restore them on zoom-out.
    ''' </summary>
    Private Sub graSetRange_PeZoomIn(sender As Object, e As System.EventArgs) Handles graSetRange.PeZoomIn
        AutoscaleZoomedAxes(graSetRange)
        lblUserPrompt.Text = "Hit Z to unzoom"
    End Sub

    Private Sub graSetRange_PeZoomOut(sender As Object, e As System.EventArgs) Handles graSetRange.PeZoomOut
        RestoreAfterZoom(graSetRange)
    End Sub

    Private Sub graVarious_PeZoomIn(sender As Object, e As System.EventArgs) Handles graVarious.PeZoomIn
        AutoscaleZoomedAxes(graVarious)
        lblUserPrompt.Text = "Hit Z to unzoom"
    End Sub

    Private Sub graVarious_PeZoomOut(sender As Object, e As System.EventArgs) Handles graVarious.PeZoomOut
        RestoreAfterZoom(graVarious)
    End Sub

    Private Sub graDCDTAll_PeZoomIn(sender As Object, e As System.EventArgs) Handles graDCDTAll.PeZoomIn
        AutoscaleZoomedAxes(graDCDTAll)
        lblUserPrompt.Text = "Hit Z to unzoom"
    End Sub

    Private Sub graDCDTAll_PeZoomOut(sender As Object, e As System.EventArgs) Handles graDCDTAll.PeZoomOut
        RestoreAfterZoom(graDCDTAll)
    End Sub

    ''' <summary>
    ''' Each group of copy and write menus is enabled from its own DCDT or Fit flag. Saving needs
    ''' both a computed dc/dt and unsaved changes. Overlay menus are set by CheckOverlayStatus at
    ''' the end.
    ''' </summary>
    Public Sub CheckMenuStatus()
		' Enable submenus and controls depending on what has been done so far
		
		If DCDT.DCDTComputed = True Then
			gfrmMainForm.mnuCopyDcdtAll.Enabled = True
			gfrmMainForm.mnuWriteDcdtAll.Enabled = True
			' allow saving fit data
			If IsDirty = True Then
				gfrmMainForm.mnuDoFitSaveAs.Enabled = True
				' Plain Save needs a fit that was saved before; otherwise only Save As is offered.
				If gfitCurrentFit.WasSaved = True Then gfrmMainForm.mnuDoFitSave.Enabled = True Else gfrmMainForm.mnuDoFitSave.Enabled = False
				gfrmMainForm.SaveToolStripButton.Enabled = True
			Else
				gfrmMainForm.mnuDoFitSaveAs.Enabled = False
				gfrmMainForm.mnuDoFitSave.Enabled = False
				gfrmMainForm.SaveToolStripButton.Enabled = False
			End If
        Else            ' disable saving fit data
            gfrmMainForm.mnuCopyDcdtAll.Enabled = False
            gfrmMainForm.mnuWriteDcdtAll.Enabled = False
            gfrmMainForm.mnuDoFitSaveAs.Enabled = False
            gfrmMainForm.SaveToolStripButton.Enabled = False
        End If

        If DCDT.AverageComputed = True Then
            gfrmMainForm.mnuCopyDcdtAverage.Enabled = True
            gfrmMainForm.mnuWriteDcdtAverage.Enabled = True
        Else
            gfrmMainForm.mnuCopyDcdtAverage.Enabled = False
            gfrmMainForm.mnuWriteDcdtAverage.Enabled = False
        End If

        If DCDT.GofSComputed = True Then
            gfrmMainForm.mnuCopyGofs.Enabled = True
            gfrmMainForm.mnuWriteGofs.Enabled = True
            gfrmMainForm.mnuCopyGhatofs.Enabled = True
            gfrmMainForm.mnuWriteGhatofs.Enabled = True
        Else
            gfrmMainForm.mnuCopyGofs.Enabled = False
            gfrmMainForm.mnuWriteGofs.Enabled = False
            gfrmMainForm.mnuCopyGhatofs.Enabled = False
            gfrmMainForm.mnuWriteGhatofs.Enabled = False
        End If

        If Fit.FunctionComputed = True Then
            gfrmMainForm.mnuCopyFitData.Enabled = True
            gfrmMainForm.mnuCopyFitFunction.Enabled = True
            gfrmMainForm.mnuCopyResiduals.Enabled = True
            gfrmMainForm.mnuWriteFitData.Enabled = True
            gfrmMainForm.mnuWriteFitFunction.Enabled = True
            gfrmMainForm.mnuWriteResiduals.Enabled = True

            ' Per-species output is offered only when more than one species is fitted.
            If gfitCurrentFit.NumSpecies > 1 Then
                gfrmMainForm.mnuCopySpecies.Enabled = True
            Else
                gfrmMainForm.mnuCopySpecies.Enabled = False
            End If
            If gfitCurrentFit.NumSpecies > 1 Then
                gfrmMainForm.mnuWriteSpecies.Enabled = True
            Else
                gfrmMainForm.mnuWriteSpecies.Enabled = False
            End If
        Else
            gfrmMainForm.mnuCopyFitData.Enabled = False
            gfrmMainForm.mnuCopyFitFunction.Enabled = False
            gfrmMainForm.mnuCopyResiduals.Enabled = False
            gfrmMainForm.mnuWriteFitData.Enabled = False
            gfrmMainForm.mnuWriteFitFunction.Enabled = False
            gfrmMainForm.mnuWriteResiduals.Enabled = False
            gfrmMainForm.mnuCopySpecies.Enabled = False
            gfrmMainForm.mnuWriteSpecies.Enabled = False
        End If

        ' Scan-data export is offered only on step 1 and only when optMen3d is not checked.
        If CurrentStep = 1 And Not optMen3d.Checked Then
            gfrmMainForm.mnuCopyScanData.Enabled = True
            gfrmMainForm.mnuWriteScanData.Enabled = True
        Else
            gfrmMainForm.mnuCopyScanData.Enabled = False
            gfrmMainForm.mnuWriteScanData.Enabled = False
        End If

        ' allow saving overlays
        CheckOverlayStatus()

    End Sub
End Class
