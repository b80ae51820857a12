' Handles the main form's scan lists, restores the workflow step from saved flags, reacts to
' species-count changes, and drives marker dragging, zooming and re-zeroing on the g(s*), average
' dc/dt, meniscus and fit-overlay graphs. Marker positions on the graphs are in display units,
' which are internal s values times DCDT.SRatio. They are mapped back to rows of DCDT.GofS or
' DCDT.DCDTAverage by subtracting the first row's s and dividing by DCDT.SResolution.
' gintMarkerDragged carries the grabbed marker number from mouse-down through move to mouse-up,
' which resets it. mblnGraphInteractionIsPending makes the Validating handlers keep focus on a
' graph until an interaction ends. mblnSettingButtons is raised around code-driven control changes
' so that their handlers return early.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    'Fit Setup

    'State variables

    'Object declarations

    Private at As Boolean

    ''' <summary>
    ''' Fills two parallel lists row by row: lstFileList gets every scan, and lstFilesUsed gets the
    ''' same scan or "-" when it is excluded, so row i of both refers to scan i. For example, with
    ''' HighestIndex 3 and ScansIncluded(1) false, lstFilesUsed shows scan 0, "-", scan 2.
    ''' </summary>
    Public Sub LoadFileLists()
        ' During initialization the lists are left as they are, not even cleared.
        If IsInitializing Then Exit Sub

        lstFileList.Items.Clear()
        lstFilesUsed.Items.Clear()

        ' Both lists are cleared first, so with HighestIndex 0 or 1, or no first scan, they stay
        ' empty.
        If Scans.HighestIndex = 0 Or Scans.HighestIndex = 1 Then Exit Sub
        If Scans.ScanList(0) Is Nothing Then Exit Sub

        Dim lngScanIndex As Integer

        ' Repainting is suspended while the rows are added and resumed after the loop.
        lstFileList.BeginUpdate()
        lstFilesUsed.BeginUpdate()

        For lngScanIndex = 0 To Scans.HighestIndex - 1
            lstFileList.Items.Add(Scans.ScanList(lngScanIndex))
            If Scans.ScansIncluded(lngScanIndex) = True Then
                lstFilesUsed.Items.Add(Scans.ScanList(lngScanIndex))
            Else
                ' The placeholder keeps lstFilesUsed the same length as lstFileList so the rows
                ' stay aligned.
                lstFilesUsed.Items.Add("-")
            End If
        Next lngScanIndex

        lstFileList.EndUpdate()
        lstFilesUsed.EndUpdate()
    End Sub

    ''' <summary>
    ''' Picks the furthest stage reached by testing flags from the latest stage to the earliest, so
    ''' the first true flag wins. Completed fit gives highest 10 with current 9, simulation 10/10,
    ''' loaded data with a model 6, g(s*) 4, average 3, dc/dt 2, loaded scans 1, otherwise 0. For
    ''' example, with DCDTComputed and AverageComputed true but GofSComputed false, both steps
    ''' become 3.
    ''' </summary>
    Public Sub RestoreHighestState()
        Dim intHighestStep As Short
        Dim intCurrentStep As Short

        ' A completed fit sets the current step one below the highest, unlike every other branch.
        If Fit.FitCompleted = True Then
            intHighestStep = 10
            intCurrentStep = 9
            HighestStep = intHighestStep
            CurrentStep = intCurrentStep
            Call CheckSequenceStatus()
            Call SetButtons(9)
        ElseIf Fit.IsSimulation = True Then
            intHighestStep = 10
            intCurrentStep = 10
            HighestStep = intHighestStep
            CurrentStep = intCurrentStep
            Call CheckSequenceStatus()
            Call SetButtons(10)
        ElseIf Fit.DataLoaded = True And Fit.ModelEstablished = True Then
            intHighestStep = 6
            intCurrentStep = 6
            HighestStep = intHighestStep
            CurrentStep = intCurrentStep
            Call CheckSequenceStatus()
            Call SetButtons(6)
        ElseIf DCDT.GofSComputed = True Then
            intHighestStep = 4
            intCurrentStep = 4
            HighestStep = intHighestStep
            CurrentStep = intCurrentStep
            Call CheckSequenceStatus()
            Call SetButtons(4)
        ElseIf DCDT.AverageComputed = True Then
            intHighestStep = 3
            intCurrentStep = 3
            HighestStep = intHighestStep
            CurrentStep = intCurrentStep
            Call CheckSequenceStatus()
            Call SetButtons(3)
        ElseIf DCDT.DCDTComputed = True Then
            intHighestStep = 2
            intCurrentStep = 2
            HighestStep = intHighestStep
            CurrentStep = intCurrentStep
            Call CheckSequenceStatus()
            Call SetButtons(2)
        ElseIf Scans.ScansLoaded = True Then
            intHighestStep = 1
            intCurrentStep = 1
            HighestStep = intHighestStep
            CurrentStep = intCurrentStep
            Call CheckSequenceStatus()
            Call SetButtons(1)
        Else
            intHighestStep = 0
            intCurrentStep = 0
            HighestStep = intHighestStep
            CurrentStep = intCurrentStep
            Call CheckSequenceStatus()
            Call SetButtons(0)
        End If

        'set ui to show current state
        HighestStep = intHighestStep
        CurrentStep = intCurrentStep
        Call SetButtons(intCurrentStep)
        Call CheckSequenceStatus()

        'restore novice mode
        Dim blnMadeNotNovice As Boolean
        ' Only a user in novice mode is switched. Any one of ImprovedMethod, FitDCDT, DoMW off,
        ' IsWeighted = 1 or a nonzero DoConstraints leaves novice mode, and the buttons are reset
        ' once at the end only if something changed.
        If IsNovice = True Then
            If Fit.ImprovedMethod = True Then
                IsNovice = False
                blnMadeNotNovice = True
            End If
            If Fit.FitDCDT = True Then
                IsNovice = False
                blnMadeNotNovice = True
            End If
            If Fit.DoMW = False Then
                IsNovice = False
                blnMadeNotNovice = True
            End If
            If Fit.IsWeighted = 1 Then
                IsNovice = False
                blnMadeNotNovice = True
            End If
            If Fit.DoConstraints <> 0 Then
                IsNovice = False
                blnMadeNotNovice = True
            End If
            If blnMadeNotNovice = True Then Call SetButtons(intCurrentStep)
        End If

    End Sub

    ''' <summary>
    ''' Acts only on EndScroll, so the change routine runs once with the final value rather than on
    ''' every intermediate scroll event.
    ''' </summary>
    Private Sub scrScanPosition_Scroll(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrScanPosition.Scroll
        Select Case e.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                Call scrScanPosition_Change(e.NewValue)
        End Select
    End Sub
    ''' <summary>
    ''' Same EndScroll-only rule as the scan-position scrollbar.
    ''' </summary>
    Private Sub scrScansUsed_Scroll(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrScansUsed.Scroll
        Select Case e.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                Call scrScansUsed_Change(e.NewValue)
        End Select
    End Sub

    ''' <summary>
    ''' Stores the new species count and drops the established model and fit results. It also marks
    ''' the document dirty and logs the change.
    ''' </summary>
    Private Sub spnSpecies_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnSpecies.ValueChanged
        ' Changes made by initialization or by code setting the buttons are ignored, so they do
        ' not invalidate the model.
        If IsInitializing = True Then Exit Sub
        If mblnSettingButtons = True Then Exit Sub

        Dim intLastNumSpecies As Short

        ' The old count is kept to detect a decrease. Going from 3 to 2 runs CheckConstraints,
        ' while 2 to 3 does not.
        intLastNumSpecies = Fit.NumSpecies
        Fit.NumSpecies = CShort(spnSpecies.Value)

        If Fit.NumSpecies < intLastNumSpecies Then
            Call CheckConstraints()
        End If

        ' With one species the constraint controls are disabled and any constraints in use are
        ' switched off.
        If Fit.NumSpecies > 1 Then
            chkConstraintsInUse.Enabled = True
            cmdSetConstraints.Enabled = True
        Else
            chkConstraintsInUse.Enabled = False
            cmdSetConstraints.Enabled = False
            Fit.DoConstraints = 0
            chkConstraintsInUse.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        Fit.ModelEstablished = False
        Fit.InvalidateFitResults()

        IsDirty = True

        Call AddtoLog("Changed number of species to " & Format(spnSpecies.Value, "") & ".")

        Call CheckSequenceStatus()

    End Sub

    ''' <summary>
    ''' Snaps a released integration marker to the nearest g(s*) row. Marker 1 either re-zeros the
    ''' curve or sets IntegrateSMin, and marker 2 sets IntegrateSMax.
    ''' </summary>
    Private Sub graGofS_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graGofS.MouseUp
        Dim x As Single
        Dim y As Single
        Dim X0 As Double
        Dim Y0 As Double
        Dim lngScanIndex As Integer

        x = e.X
        y = e.Y

        Call MarkerMouseUp2V1H(x, y, X0, Y0, pbIntegrateLimit, pbIntegrateLimit, graGofS, lblUserPrompt)

        Select Case gintMarkerDragged
            Case 1
                ' Row index is round((X0 / SRatio - GofS(0,0)) / SResolution). For example, with
                ' SRatio 1, GofS(0,0) 0.5, SResolution 0.1 and X0 1.26, this gives 7.6, which
                ' rounds to row 8, and the marker is redrawn at GofS(8,0).
                lngScanIndex = CInt(((X0 / DCDT.SRatio) - DCDT.GofS(0, 0)) / DCDT.SResolution)
                If lngScanIndex < 0 Then lngScanIndex = 0
                If lngScanIndex > UBound(DCDT.GofS, 1) Then lngScanIndex = UBound(DCDT.GofS, 1) - 1

                graGofS.PeAnnotation.Line.XAxis.Item(0) = DCDT.GofS(lngScanIndex, 0) * DCDT.SRatio
                ' In re-zero mode the marker is hidden and the curve is re-zeroed at that row's s
                ' value. The normalize box is cleared without its handler, the graph is redrawn,
                ' and fit data is invalidated because the curve changed.
                If mbDoingGsRezero = True Then
                    graGofS.PeAnnotation.Line.XAxis.Item(-1) = 0
                    graGofS.PeAnnotation.Line.XAxisShow = False
                    pbIntegrateLimit.Visible = False
                    Call DCDT.ReZeroGofS(DCDT.GofS(lngScanIndex, 0))
                    Call AddtoLog("The g(s*) curve was manually re-zeroed at a sedimentation coefficient of " & Format(X0, "") & ".")
                    mblnSettingButtons = True
                    chkNormalize.Checked = False
                    mblnSettingButtons = False
                    Call GraphGofS(CShort(chkShowGHat.CheckState), CShort(chkGsErrorBar.CheckState), graGofS)
                    chkRezeroGs.CheckState = System.Windows.Forms.CheckState.Unchecked
                    chkRezeroGs.Enabled = True
                    cmdUndoGsZero.Enabled = True

                    lblUserPrompt.Text = ""
                    mbDoingGsRezero = False
                    Call UpdateTreeStatus()
                    Call Fit.InvalidateFitData()
                Else
                    DCDT.IntegrateSMin = DCDT.GofS(lngScanIndex, 0)
                End If
            Case 2
                lngScanIndex = CInt(((X0 / DCDT.SRatio) - DCDT.GofS(0, 0)) / DCDT.SResolution)
                ' The upper limit is held to rows 1 through UBound.
                If lngScanIndex < 1 Then lngScanIndex = 1
                If lngScanIndex > UBound(DCDT.GofS, 1) Then lngScanIndex = UBound(DCDT.GofS, 1)

                graGofS.PeAnnotation.Line.XAxis.Item(1) = DCDT.GofS(lngScanIndex, 0) * DCDT.SRatio
                DCDT.IntegrateSMax = DCDT.GofS(lngScanIndex, 0)
        End Select

        ' Clearing the marker number and the pending flag ends the drag and lets focus leave the
        ' graph again.
        graGofS.Refresh()
        gintMarkerDragged = 0
        mblnGraphInteractionIsPending = False
    End Sub
    ''' <summary>
    ''' While an interaction is pending, validation is cancelled so focus stays on the graph until
    ''' the user finishes.
    ''' </summary>
    Private Sub graGofS_Validating1(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles graGofS.Validating
        Dim Cancel As Boolean = e.Cancel
        If mblnGraphInteractionIsPending = True Then Cancel = True
        e.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Has two roles. In integration mode, started by cmdIntegrate, a dragged box sets the limits
    ''' instead of zooming. Otherwise it zooms normally with autoscaled axes.
    ''' </summary>
    Private Sub graGofS_PeZoomIn(ByVal sender As Object, ByVal e As System.EventArgs) Handles graGofS.PeZoomIn
        Dim lngScanMinIndex As Integer
        Dim lngScanMaxIndex As Integer

        If mblnGraphInteractionIsPending = True Then
            lngScanMinIndex = CInt(((graGofS.PeGrid.Zoom.MinX / DCDT.SRatio) - DCDT.GofS(0, 0)) / DCDT.SResolution)
            ' The upper row is the lower row plus the box width in rows. With MinX 2.0, MaxX 3.0,
            ' SRatio 1, GofS(0,0) 0.5 and SResolution 0.1, the rows are 15 and 15 + 10 = 25.
            lngScanMaxIndex = CInt(lngScanMinIndex + (graGofS.PeGrid.Zoom.MaxX - graGofS.PeGrid.Zoom.MinX) / (DCDT.SRatio * DCDT.SResolution))
            If lngScanMinIndex < 0 Then lngScanMinIndex = 0
            If lngScanMinIndex > UBound(DCDT.GofS, 1) Then lngScanMinIndex = UBound(DCDT.GofS, 1) - 1
            ' The range is kept at least one row wide.
            If lngScanMaxIndex <= lngScanMinIndex Then lngScanMaxIndex = lngScanMinIndex + 1

            DCDT.IntegrateSMin = DCDT.GofS(lngScanMinIndex, 0)
            If lngScanMaxIndex > UBound(DCDT.GofS, 1) Then lngScanMaxIndex = UBound(DCDT.GofS, 1)

            DCDT.IntegrateSMax = DCDT.GofS(lngScanMaxIndex, 0)

            mblnGraphInteractionIsPending = False
            ' Zoom mode is turned off because the box was used for the limits, and the averages
            ' dialog then shows the integrals over the new range.
            graGofS.PeGrid.Zoom.Mode = False
            graGofS.PeUserInterface.Allow.ZoomInterfaceOnly = False
            lblUserPrompt.Text = ""

            Call ShowSedAverages()
            Exit Sub
        Else
            graGofS.PeGrid.Zoom.Mode = True
            Call AutoscaleZoomedAxes(graGofS)
            lblUserPrompt.Text = "Hit Z to unzoom"
        End If
    End Sub
    Private Sub graGofS_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles graGofS.PeZoomOut
        Call RestoreAfterZoom(graGofS)
    End Sub

    ''' <summary>
    ''' The integrals over g(s*) from DCDT.IntegrateSMin to DCDT.IntegrateSMax, in the SedAverage
    ''' dialog.
    ''' </summary>
    Private Sub ShowSedAverages()
        Using frmSedAverage As New SedAverage
            ' The range is filled in and the integrals computed once the dialog's own Load has
            ' built its boxes. (A form shown and hidden again to run its Load stays disabled as a
            ' dialog under Mono.)
            AddHandler frmSedAverage.Load, Sub()
                                               With frmSedAverage
                                                   ' Limits are kept in internal units and shown
                                                   ' multiplied by SRatio, the same scale as the graph
                                                   ' markers. The full-range box is cleared before
                                                   ' CalcAverages runs.
                                                   .txtStart.Text = Format(LogBase10.Rounded(DCDT.IntegrateSMin * DCDT.SRatio, 5), "")
                                                   .txtEnd.Text = Format(LogBase10.Rounded(DCDT.IntegrateSMax * DCDT.SRatio, 5), "")
                                                   .chkFullRange.Checked = False
                                                   .CalcAverages()
                                               End With
                                           End Sub
            ' The Using block disposes of the dialog once the modal call returns.
            frmSedAverage.ShowDialog()
        End Using
    End Sub

    Private Sub cmdShowAverages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShowAverages.Click
        Call ShowSedAverages()
    End Sub

    Private Sub cmdIntegrate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIntegrate.Click
        ' Unset limits start where the integrals dialog puts them.
        If DCDT.IntegrateSMin = 0 Then DCDT.IntegrateSMin = DCDT.GofS(1, 0)
        If DCDT.IntegrateSMax = 0 Then DCDT.IntegrateSMax = DCDT.GofS(UBound(DCDT.GofS, 1), 0)
        ' Markers 1 and 2 are the limits graGofS_MouseUp takes; a box dragged over the graph is
        ' taken by graGofS_PeZoomIn instead of zooming.
        graGofS.PeAnnotation.Line.XAxis(0) = DCDT.IntegrateSMin * DCDT.SRatio
        ' Both limit markers get the same colour and a thin solid line.
        graGofS.PeAnnotation.Line.XAxisColor(0) = System.Drawing.ColorTranslator.FromOle(QBColor(13))
        graGofS.PeAnnotation.Line.XAxisType(0) = Gigasoft.ProEssentials.Enums.LineAnnotationType.ThinSolid
        graGofS.PeAnnotation.Line.XAxis(1) = DCDT.IntegrateSMax * DCDT.SRatio
        graGofS.PeAnnotation.Line.XAxisColor(1) = System.Drawing.ColorTranslator.FromOle(QBColor(13))
        graGofS.PeAnnotation.Line.XAxisType(1) = Gigasoft.ProEssentials.Enums.LineAnnotationType.ThinSolid
        ' Hotspots on x-axis line annotations let the two markers be grabbed. ZoomInterfaceOnly
        ' turns a drag into a box that reaches graGofS_PeZoomIn.
        graGofS.PeAnnotation.Line.XAxisShow = True
        graGofS.PeUserInterface.HotSpot.XAxisLineAnnotation = True
        graGofS.PeUserInterface.Allow.ZoomInterfaceOnly = True
        graGofS.Refresh()
        lblUserPrompt.Text = "Drag a box over the region to integrate, or move the magenta markers to its limits"
        ' The pending flag routes the next zoom box to the integration branch and blocks
        ' validation, and focus is moved to the graph so it receives the keys.
        mblnGraphInteractionIsPending = True
        graGofS.Focus()
    End Sub

    ''' <summary>
    ''' Removes the shift, recomputes g(s*) and redraws either the G or the g(s*) view, depending on
    ''' chkShowBigG. It then disables the undo button and invalidates the fit data.
    ''' </summary>
    Private Sub cmdUndoGsZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndoGsZero.Click
        Call DCDT.RemoveZeroShift()
        Call DCDT.ReCalcGofS()
        ' ReCalcGofS drops the normalization, so the box is cleared without its handler.
        mblnSettingButtons = True
        chkNormalize.Checked = False
        mblnSettingButtons = False
        If (chkShowBigG.CheckState = System.Windows.Forms.CheckState.Checked) Then
            Call GraphBigG(chkShowGHat.CheckState, graGofS)
        Else
            Call GraphGofS(CShort(chkShowGHat.CheckState), CShort(chkGsErrorBar.CheckState), graGofS)
        End If
        cmdUndoGsZero.Enabled = False
        Call AddtoLog("The re-zeroing of the g(s*) curve was undone.")
        Call UpdateTreeStatus()
        Call Fit.InvalidateFitData()
    End Sub
    ''' <summary>
    ''' Acts only on a double click after Enter has armed mblnDoubleClickFlag. It stores the
    ''' horizontal graph coordinate at the last mouse position as FringeShiftPosition, leaves cursor
    ''' mode and re-checks the fringe shift.
    ''' </summary>
    Private Sub graSetMeniscus_PeGraphHotSpot(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.GraphHotSpotEventArgs) Handles graSetMeniscus.PeGraphHotSpot
        'this event will handle a doubleclick on the graph using the mouse cursor
        Dim intAxisIndexDummy As Integer

        Dim dblYValue1 As Double
        Dim dblSValue1 As Double

        If e.DoubleClick = True Then
            If mblnDoubleClickFlag = True Then
                Dim p As System.Drawing.Point = graSetMeniscus.PeUserInterface.Cursor.LastMouseMove
                Dim intXPixel As Integer = p.X
                Dim intYPixel As Integer = p.Y

                ' The fourth argument receives the horizontal value; the reverse conversions in
                ' graSetMeniscus_MouseDown pass ManualMinX in the same slot.
                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisIndexDummy, intXPixel, intYPixel, dblYValue1, dblSValue1, False, False, False)

                Scans.FringeShiftPosition = dblYValue1
                Call CheckFringeShift()
                graSetMeniscus.PeUserInterface.HotSpot.XAxisLineAnnotation = True
                graSetMeniscus.PeUserInterface.HotSpot.Graph = False
                graSetMeniscus.PeUserInterface.Cursor.MouseCursorControl = False
                graSetMeniscus.PeUserInterface.Cursor.Mode = False
                lblUserPrompt.Text = ""
                chkShifted.Enabled = True
                ' Unchecking and then rechecking raises the box's change event even when it was
                ' already checked, so the shifted view is always rebuilt.
                chkShifted.Checked = False
                chkShifted.Checked = True
                mblnDoubleClickFlag = False
                mblnGraphInteractionIsPending = False
            End If
        End If
    End Sub
    Private Sub graSetMeniscus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles graSetMeniscus.KeyPress
        ' Enter arms the double-click handler. Without it a double click on the meniscus graph
        ' does nothing.
        If e.KeyChar = Chr(System.Windows.Forms.Keys.Enter) Then mblnDoubleClickFlag = True
    End Sub
    ''' <summary>
    ''' Hit-tests the last mouse position. A left press on a line-annotation hotspot grabs marker
    ''' number annotation index + 1, and a gray bar picture spanning the plot height is shown at the
    ''' cursor. Any press other than on marker 3 runs a pending auto-jitter.
    ''' </summary>
    Private Sub graSetMeniscus_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graSetMeniscus.MouseDown
        Dim strMessage As String

        Dim intYPixel1 As Integer
        Dim intYPixel2 As Integer
        Dim intSPixel1 As Integer
        Dim intSPixel2 As Integer
        Dim intAxisIndexDummy As Integer
        Dim dblYValue1 As Double
        Dim dblSValue1 As Double

        Dim p As System.Drawing.Point = graSetMeniscus.PeUserInterface.Cursor.LastMouseMove
        Dim intXPixel As Integer = p.X
        Dim intYPixel As Integer = p.Y
        'set dragged marker
        'use invisible horizontal line annotation marker
        If graSetMeniscus.PeFunction.GetHotSpot(intXPixel, intYPixel) <> 0 Then
            Dim hs As Gigasoft.ProEssentials.Structs.HotSpotData = graSetMeniscus.PeFunction.GetHotSpotData 'Now we have access to all info.
            If hs.Type = 10 And e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Annotations 3 and 4 (markers 4 and 5) start a manual jitter range, so the
                ' auto-jitter box is cleared with its handler suppressed and the interaction is
                ' marked pending.
                If (hs.Data1 = 3 Or hs.Data1 = 4) And mbSettingJitterRange = False Then
                    mblnGraphInteractionIsPending = True
                    mbSettingJitterRange = True
                    mblnSettingButtons = True
                    chkJitterAuto.Checked = False
                    mblnSettingButtons = False
                    ' The prompt is only set when empty, so an existing prompt is kept.
                    If lblUserPrompt.Text = "" Then lblUserPrompt.Text = "Drag gray bars to alignment position; with SHIFT key to move separately"
                End If
                gintMarkerDragged = hs.Data1 + 1
                graSetMeniscus.Cursor = System.Windows.Forms.Cursors.SizeWE
                ' Markers 1 to 3 get a dragging prompt, with the plural form for marker 3.
                If gintMarkerDragged < 4 Then
                    strMessage = "dragging position marker"
                    If gintMarkerDragged = 3 Then
                        strMessage = strMessage & "s..."
                    Else
                        strMessage = strMessage & "..."
                    End If
                    lblUserPrompt.Text = strMessage
                End If

                pbMeniscusMarker(0).BackColor = graSetMeniscus.PeAnnotation.Line.XAxisColor(hs.Data1)

                ' The corners of the manual axis range are converted to pixels, with the last
                ' argument reversing the conversion, to give the bar's top and height.
                dblYValue1 = graSetMeniscus.PeGrid.Configure.ManualMinX
                dblSValue1 = graSetMeniscus.PeGrid.Configure.ManualMinY

                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisIndexDummy, intYPixel2, intYPixel1, dblYValue1, dblSValue1, False, False, True)
                dblYValue1 = graSetMeniscus.PeGrid.Configure.ManualMaxX
                dblSValue1 = graSetMeniscus.PeGrid.Configure.ManualMaxY

                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisIndexDummy, intSPixel2, intSPixel1, dblYValue1, dblSValue1, False, False, True)

                pbMeniscusMarker(0).Top = intSPixel1 + graSetMeniscus.Top
                pbMeniscusMarker(0).Height = intYPixel1 - intSPixel1
                pbMeniscusMarker(0).Left = intXPixel + graSetMeniscus.Left
                pbMeniscusMarker(0).Visible = True
                pbMeniscusMarker(0).BringToFront()
                ' With no modifier key a jitter marker drags a second bar at the opposite match
                ' edge (MatchRight for marker 4, MatchLeft for 5), so both move together. With
                ' SHIFT they move separately.
                If (gintMarkerDragged = 4 Or gintMarkerDragged = 5) And (System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.None) Then 'we are doing a jitter match
                    pbMeniscusMarker(1).Top = pbMeniscusMarker(0).Top
                    pbMeniscusMarker(1).Height = pbMeniscusMarker(0).Height
                    pbMeniscusMarker(1).BackColor = pbMeniscusMarker(0).BackColor
                    If gintMarkerDragged = 4 Then dblYValue1 = Scans.MatchRight Else dblYValue1 = Scans.MatchLeft
                    graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisIndexDummy, intYPixel2, intYPixel1, dblYValue1, dblSValue1, False, False, True)

                    pbMeniscusMarker(1).Left = intYPixel2 + graSetMeniscus.Left
                    pbMeniscusMarker(1).Visible = True
                    pbMeniscusMarker(1).BringToFront()
                End If
                ' Marker 3 leaves a pending auto-jitter for later.
                If gintMarkerDragged <> 3 Then
                    If mblnAutoJitterPending = True Then Call DoPendingAutoJitter()
                End If
            Else
                If mblnAutoJitterPending = True Then Call DoPendingAutoJitter()
            End If
        Else
            If mblnAutoJitterPending = True Then Call DoPendingAutoJitter()
        End If
    End Sub

    Private Sub graDCDTAvg_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graDCDTAvg.MouseDown
        Dim x As Single
        Dim y As Single
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            x = e.X
            y = e.Y
            ' Left-button presses go to the shared marker routine with this graph's limit and
            ' re-zero bar pictures.
            Call MarkerMouseDown(x, y, pbGofSLimit, pbRezeroDCDT, graDCDTAvg, lblUserPrompt)
        End If
    End Sub
    Private Sub graDCDTAvg_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graDCDTAvg.MouseMove
        Dim x As Single
        Dim y As Single
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            x = e.X
            y = e.Y
            Call MarkerMouseMove(x, y, pbGofSLimit, pbRezeroDCDT, graDCDTAvg, lblUserPrompt)
        End If
    End Sub
    ''' <summary>
    ''' Converts the release point to internal s units once, then applies the dragged marker.
    ''' Markers 1 and 2 set the g(s*) limits GsSMin and GsSMax and their text boxes, and marker 3
    ''' re-zeros the average curve by the released Y value.
    ''' </summary>
    Private Sub graDCDTAvg_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graDCDTAvg.MouseUp
        Dim x As Single
        Dim y As Single
        Dim X0 As Double
        Dim Y0 As Double
        Dim lngScanIndex As Integer

        x = e.X
        y = e.Y

        Call MarkerMouseUp2V1H(x, y, X0, Y0, pbGofSLimit, pbRezeroDCDT, graDCDTAvg, lblUserPrompt)

        X0 = X0 / DCDT.SRatio
        Select Case gintMarkerDragged
            Case 1
                ' For example, with SRatio 2, a release at 6.0 becomes 3.0. With DCDTAverage(0,0)
                ' 1.0 and SResolution 0.05, (3.0 - 1.0) / 0.05 gives row 40.
                lngScanIndex = CInt((X0 - DCDT.DCDTAverage(0, 0)) / DCDT.SResolution)
                If lngScanIndex < 1 Then lngScanIndex = 0
                If lngScanIndex > UBound(DCDT.DCDTAverage, 1) Then lngScanIndex = UBound(DCDT.DCDTAverage, 1) - 1

                graDCDTAvg.PeAnnotation.Line.XAxis.Item(0) = DCDT.SRatio * DCDT.DCDTAverage(lngScanIndex, 0)
                DCDT.GsSMin = DCDT.DCDTAverage(lngScanIndex, 0)
                txtGsLimits(0).Text = Format(DCDT.GsSMin * DCDT.SRatio, "")
                ' Setting the window colour restores the limit box's normal background.
                txtGsLimits(0).BackColor = System.Drawing.SystemColors.Window
                Call AddtoLog("Lower sedimentation coefficient limit for g(s*) computation was manually set to " & txtGsLimits(0).Text & " S.")
            Case 2
                lngScanIndex = CInt((X0 - DCDT.DCDTAverage(0, 0)) / DCDT.SResolution)
                If lngScanIndex < 1 Then lngScanIndex = 1
                If lngScanIndex > UBound(DCDT.DCDTAverage, 1) Then lngScanIndex = UBound(DCDT.DCDTAverage, 1)

                graDCDTAvg.PeAnnotation.Line.XAxis.Item(1) = DCDT.SRatio * DCDT.DCDTAverage(lngScanIndex, 0)
                DCDT.GsSMax = DCDT.DCDTAverage(lngScanIndex, 0)
                txtGsLimits(1).Text = Format(DCDT.GsSMax * DCDT.SRatio, "")
                txtGsLimits(1).BackColor = System.Drawing.SystemColors.Window
                Call AddtoLog("Upper sedimentation coefficient limit for g(s*) computation was manually set to " & txtGsLimits(1).Text & " S.")
            Case 3
                ' Marker 3 is parked at 0 and hidden, and its hotspot is turned off before the
                ' shift is applied.
                graDCDTAvg.PeAnnotation.Line.XAxis.Item(gintMarkerDragged - 1) = 0
                graDCDTAvg.PeAnnotation.Line.YAxisColor(0) = System.Drawing.ColorTranslator.FromOle(0)
                graDCDTAvg.PeUserInterface.HotSpot.YAxisLineAnnotation = False
                DCDT.ZeroShift = Y0
                DCDT.ReZeroDCDT()
                Call GraphDCDTAverage(CShort(chkAvgErrorBar.CheckState), graDCDTAvg)
                chkRezeroDCDT.CheckState = System.Windows.Forms.CheckState.Unchecked
                chkRezeroDCDT.Enabled = True
                cmdUndoAvgZero.Enabled = True
                Call AddtoLog("The average dc/dt curve was manually re-zeroed by subtracting a shift of " & Format(Y0, "") & ".")
        End Select
        graDCDTAvg.Refresh()
        Call UpdateTreeStatus()

        ' Any release, even with no marker dragged, invalidates g(s*) and rechecks the sequence,
        ' since the limits and the shift feed its computation.
        Call InvalidateGofS()
        Call CheckSequenceStatus()

        gintMarkerDragged = 0
        mblnGraphInteractionIsPending = False
    End Sub
    ''' <summary>
    ''' Removes the shift and redraws the average curve. g(s*) is invalidated because it depends on
    ''' the curve.
    ''' </summary>
    Private Sub cmdUndoAvgZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndoAvgZero.Click
        Call DCDT.RemoveZeroShift()
        Call GraphDCDTAverage(CShort(chkAvgErrorBar.CheckState), graDCDTAvg)
        cmdUndoAvgZero.Enabled = False
        Call AddtoLog("The re-zeroing of the average dc/dt curve was undone.")
        Call UpdateTreeStatus()
        Call InvalidateGofS()
        Call CheckSequenceStatus()
    End Sub
    ''' <summary>
    ''' Same focus hold as the g(s*) graph while an interaction is pending.
    ''' </summary>
    Private Sub graDCDTAvg_Validating1(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles graDCDTAvg.Validating
        Dim Cancel As Boolean = e.Cancel
        If mblnGraphInteractionIsPending = True Then Cancel = True
        e.Cancel = Cancel
    End Sub


    ''' <summary>
    ''' Zoom handlers for these graphs only autoscale and prompt; zooming out restores the graph
    ''' through RestoreAfterZoom.
    ''' </summary>
    Private Sub graDCDTAvg_PeZoomIn(ByVal sender As Object, ByVal e As System.EventArgs) Handles graDCDTAvg.PeZoomIn
        Call AutoscaleZoomedAxes(graDCDTAvg)
        lblUserPrompt.Text = "Hit Z to unzoom"
    End Sub
    Private Sub graDCDTAvg_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles graDCDTAvg.PeZoomOut
        Call RestoreAfterZoom(graDCDTAvg)
    End Sub
    Private Sub graFitOverlay_PeZoomIn(ByVal sender As Object, ByVal e As System.EventArgs) Handles graFitOverlay.PeZoomIn
        Call AutoscaleZoomedAxes(graFitOverlay)
        lblUserPrompt.Text = "Hit Z to unzoom"
    End Sub
    Private Sub graFitOverlay_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles graFitOverlay.PeZoomOut
        Call RestoreAfterZoom(graFitOverlay)
    End Sub
    Private Sub graGofS_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graGofS.MouseDown
        Dim x As Single
        Dim y As Single
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            x = e.X
            y = e.Y
            ' Left-button presses go to the shared marker routine with this graph's
            ' integration-limit and re-zero bar pictures.
            Call MarkerMouseDown(x, y, pbIntegrateLimit, pbRezeroGs, graGofS, lblUserPrompt)
        End If
    End Sub
    ''' <summary>
    ''' Tracks a dragged marker. It shows the cursor's x value, clamps the bar to the visible x
    ''' range with a beep, and stores the clamped position in that marker's annotation.
    ''' </summary>
    Private Sub graGofS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graGofS.MouseMove
        Dim intXPixel As Integer
        Dim intYPixel As Integer
        Dim intXPixel1 As Integer
        Dim intXPixel2 As Integer
        Dim intYPixel1 As Integer
        Dim intYPixel2 As Integer
        Dim intAxisIndexDummy As Integer
        Dim dblX1 As Double
        Dim dblY1 As Double

        ' gintMarkerDragged is nonzero only between a marker grab and graGofS_MouseUp, which
        ' resets it.
        If gintMarkerDragged <> 0 Then
            Dim p As System.Drawing.Point = graGofS.PeUserInterface.Cursor.LastMouseMove
            intXPixel = p.X
            intYPixel = p.Y
            graGofS.PeFunction.ConvPixelToGraph(intAxisIndexDummy, intXPixel, intYPixel, dblX1, dblY1, False, False, False)
            lblUserPrompt.Text = "dragging marker, X = " & Format(dblX1, "0.0000")

            ' When zoomed, the bounds come from the zoom window; otherwise they come from the
            ' manual axis range.
            If graGofS.PeGrid.Zoom.Mode = True Then
                dblX1 = graGofS.PeGrid.Zoom.MinX
                dblY1 = graGofS.PeGrid.Zoom.MinY
            Else
                dblX1 = graGofS.PeGrid.Configure.ManualMinX
                dblY1 = graGofS.PeGrid.Configure.ManualMinY
            End If

            graGofS.PeFunction.ConvPixelToGraph(intAxisIndexDummy, intXPixel1, intYPixel1, dblX1, dblY1, False, False, True)

            If graGofS.PeGrid.Zoom.Mode = True Then
                dblX1 = graGofS.PeGrid.Zoom.MaxX
                dblY1 = graGofS.PeGrid.Zoom.MaxY
            Else
                dblX1 = graGofS.PeGrid.Configure.ManualMaxX
                dblY1 = graGofS.PeGrid.Configure.ManualMaxY
            End If

            graGofS.PeFunction.ConvPixelToGraph(intAxisIndexDummy, intXPixel2, intYPixel2, dblX1, dblY1, False, False, True)

            ' The pixel of the maximum Y is the top of the plot, so the bar starts there.
            pbIntegrateLimit.Top = intYPixel2 + graGofS.Top
            If intXPixel < intXPixel1 Then
                Beep()
                intXPixel = intXPixel1
            End If
            If intXPixel > intXPixel2 Then
                Beep()
                intXPixel = intXPixel2
            End If
            pbIntegrateLimit.Left = intXPixel + graGofS.Left

            ' The clamped pixel is converted back, so the annotation matches where the bar was
            ' drawn.
            graGofS.PeFunction.ConvPixelToGraph(intAxisIndexDummy, intXPixel, intYPixel, dblX1, dblY1, False, False, False)

            graGofS.PeAnnotation.Line.XAxis.Item(gintMarkerDragged - 1) = dblX1
        End If
    End Sub

End Class
