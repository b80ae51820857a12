' Lets the user drag vertical markers across the meniscus plot to set the meniscus, the meniscus
' clearance, the cell base cutoff and the two jitter correction positions. A drag is keyed by
' gintMarkerDragged. MouseMove reads it to keep a full-height picture-box marker inside the radial
' range allowed for that marker. MouseUp reads it to turn the drop point into a radius, store it
' in Scans, the text boxes and the plot annotations, log it, and reset it to NoMarker. MouseUp
' also moves the jitter window with the meniscus when automatic matching follows it, and redraws.
' mblnGraphInteractionIsPending, cleared at the end of MouseUp, makes Validating hold focus on the
' plot.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Set Meniscus Stuff "

    ''' <summary>
    ''' Works only while a marker is dragged with the left button. The plot area's pixel edges come
    ''' from converting the current axis extents back to pixels: the zoom window when zoomed,
    ''' otherwise the manual scale. The marker is stretched to the full plot height, and its X is
    ''' clamped to a hot zone that depends on which marker is dragged. A beep sounds whenever the
    ''' pointer leaves that zone.
    ''' </summary>
    Private Sub graSetMeniscus_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles graSetMeniscus.MouseMove

        ' intAxisNum is never assigned, so every conversion in this method uses axis 0.
        Dim PtXPX As Integer, PtYPX As Integer, intAxisNum As Integer
        Dim intMaxYPX As Integer, intMinYPX As Integer, intMinXPX As Integer, intMaxXPX As Integer
        Dim dblXAxisAsked As Double, dblYAxisAsked As Double

        ' Any nonzero gintMarkerDragged counts as a drag in progress.
        If gintMarkerDragged And e.Button = MouseButtons.Left Then
            With graSetMeniscus.PeUserInterface.Cursor.LastMouseMove

                PtXPX = .X
                PtYPX = .Y
            End With

            With graSetMeniscus.PeFunction

                ' Converts the pointer position to graph units only so the prompt can show X; both
                ' values are overwritten below.
                .ConvPixelToGraph(intAxisNum, PtXPX, PtYPX, dblXAxisAsked, dblYAxisAsked)

                ' Only markers numbered below MatchLeft update the prompt; dragging a jitter
                ' marker leaves the prompt text as it was.
                If gintMarkerDragged < MarkerNum.MatchLeft Then lblUserPrompt.Text = "dragging position marker" & IIf(gintMarkerDragged = MarkerNum.Meniscus, "s", "") & "; X = " & Format(dblXAxisAsked, "0.0000")

                'For any three position annotation we want the hotzone to  be the full height of the plot.
                If graSetMeniscus.PeGrid.Zoom.Mode Then
                    dblXAxisAsked = graSetMeniscus.PeGrid.Zoom.MinX
                    dblYAxisAsked = graSetMeniscus.PeGrid.Zoom.MinY
                Else
                    With graSetMeniscus.PeGrid
                        dblXAxisAsked = .Configure.ManualMinX
                        dblYAxisAsked = .Configure.ManualMinY
                    End With
                End If
                ' With the trailing True the call fills the pixel variables from the graph values
                ' just set; these pixel variables get no other value. The minimum corner gives the
                ' left edge, and its bottom edge goes into intMaxYPX because screen Y grows
                ' downward.
                .ConvPixelToGraph(intAxisNum, intMinXPX, intMaxYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
                If graSetMeniscus.PeGrid.Zoom.Mode Then
                    dblXAxisAsked = graSetMeniscus.PeGrid.Zoom.MaxX
                    dblYAxisAsked = graSetMeniscus.PeGrid.Zoom.MaxY
                Else
                    With graSetMeniscus.PeGrid
                        dblXAxisAsked = .Configure.ManualMaxX
                        dblYAxisAsked = .Configure.ManualMaxY
                    End With
                End If
                ' The maximum corner gives the right edge and the top edge in pixels.
                .ConvPixelToGraph(intAxisNum, intMaxXPX, intMinYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
            End With

            ' Marker 0 spans the whole plot height; the graph's Top is added because the marker's
            ' position is measured from the graph's container, not from the graph.
            pbMeniscusMarker(0).Top = intMinYPX + graSetMeniscus.Top
            pbMeniscusMarker(0).Height = intMaxYPX - intMinYPX

            Dim intMinXHotPX As Integer, intMaxXHotPX As Integer

            '1 pixel boundaries at sides of plot
            intMinXHotPX = intMinXPX + 1
            intMaxXHotPX = intMaxXPX - 1

            ' The cell base may not go left of meniscus plus clearance. With a meniscus of 5.900
            ' and a clearance of 0.050, it stops at 5.950.
            If gintMarkerDragged = MarkerNum.CellBase Then
                dblXAxisAsked = Scans.Meniscus + Scans.MeniscusWidth
                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intMinXPX, intMaxYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
                intMinXHotPX = intMinXPX + 1
            End If

            ' The clearance marker is held between the meniscus and the cell base.
            If gintMarkerDragged = MarkerNum.RadiusMeniscusWidth Then
                dblXAxisAsked = Scans.CellBase
                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intMaxXPX, intMinYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
                intMaxXHotPX = intMaxXPX - 1
                dblXAxisAsked = Scans.Meniscus
                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intMinXPX, intMaxYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
                intMinXHotPX = intMinXPX + 1
            End If

            ' The left jitter marker may not go below the first despiked radius of scan 0. With no
            ' modifier key the window keeps its width, so its right limit is the last radius minus
            ' that width. With a key held only the left edge moves, and it may go as far as the
            ' right marker.
            If gintMarkerDragged = MarkerNum.MatchLeft Then
                dblXAxisAsked = Scans.DespikedX(0, 0)
                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intMinXPX, intMaxYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
                intMinXHotPX = intMinXPX + 1

                If ModifierKeys = Keys.None Then
                    ' For example, with a last radius of 7.200 and a window of 6.90–7.10 (width
                    ' 0.20), the left marker may go up to 7.000.
                    dblXAxisAsked = Scans.DespikedX(Scans.DespikedPoints(0) - 1, 0) - (Scans.MatchRight - Scans.MatchLeft)
                Else
                    dblXAxisAsked = Scans.MatchRight
                End If

                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intMaxXPX, intMinYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
                intMaxXHotPX = intMaxXPX - 1
            End If


            ' Mirror of the left marker. Without a modifier the right marker may not go below the
            ' first radius plus the window width; with a key held it may go down to the left
            ' marker. It never passes the last despiked radius.
            If gintMarkerDragged = MarkerNum.MatchRight Then
                If ModifierKeys = Keys.None Then
                    dblXAxisAsked = Scans.DespikedX(0, 0) + (Scans.MatchRight - Scans.MatchLeft)
                Else
                    dblXAxisAsked = Scans.MatchLeft
                End If

                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intMinXPX, intMaxYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
                intMinXHotPX = intMinXPX + 1
                dblXAxisAsked = Scans.DespikedX(Scans.DespikedPoints(0) - 1, 0)
                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intMaxXPX, intMinYPX, dblXAxisAsked, dblYAxisAsked, False, False, True)
                intMaxXHotPX = intMaxXPX - 1
            End If

            Dim intLastMouseXPX As Integer
            ' The clamp uses this event's X, while the prompt above used the graph's last recorded
            ' mouse move.
            intLastMouseXPX = e.X

            If intLastMouseXPX < intMinXHotPX Then
                Beep()
                intLastMouseXPX = intMinXHotPX
            End If

            If intLastMouseXPX > intMaxXHotPX Then
                Beep()
                intLastMouseXPX = intMaxXHotPX
            End If

            pbMeniscusMarker(0).Left = intLastMouseXPX + graSetMeniscus.Left
            ' Converts the clamped pixel back to a radius, so the partner marker is placed
            ' relative to where the dragged marker is actually drawn.
            graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intLastMouseXPX, PtYPX, dblXAxisAsked, dblYAxisAsked)

            'If marker being dragged is a jitter correction marker, show the second marker also.
            If (gintMarkerDragged = MarkerNum.MatchLeft Or gintMarkerDragged = MarkerNum.MatchRight) And ModifierKeys = Keys.None Then
                ' X and Dx are Single, so the partner radius is carried at single precision.
                Dim X As Single, Dx As Single

                Dx = Scans.MatchRight - Scans.MatchLeft
                If gintMarkerDragged = MarkerNum.MatchLeft Then
                    X = dblXAxisAsked + Dx
                Else
                    X = dblXAxisAsked - Dx
                End If

                ' This reverse conversion overwrites intLastMouseXPX with the partner's pixel,
                ' which is why marker 1 is placed from the same variable.
                graSetMeniscus.PeFunction.ConvPixelToGraph(intAxisNum, intLastMouseXPX, PtYPX, X, dblYAxisAsked, False, False, True)
                pbMeniscusMarker(1).Left = intLastMouseXPX + graSetMeniscus.Left
                pbMeniscusMarker(1).BringToFront()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ends a left-button drag. The drop point is clamped inside the shown X range, written to the
    ''' dragged marker's annotation line, and then applied to Scans according to which marker it
    ''' was. Afterwards status, dc/dt results and the plot are refreshed, and the drag state is
    ''' cleared.
    ''' </summary>
    Private Sub graSetMeniscus_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles graSetMeniscus.MouseUp

        Dim intLastMouseXPX As Integer, intLastMouseYPX As Integer
        Dim dblXAxisAsked As Double, dblYAxisAsked As Double
        Dim objKeys As Keys

        If e.Button = MouseButtons.Left And gintMarkerDragged Then
            Dim sngOldPosition As Single, dblOtherPosition As Double
            Dim sngMatchHalfWidth As Single
            Dim blnNeedToAdjustJitterMarkers As Boolean

            pbMeniscusMarker(0).Visible = False

            graSetMeniscus.Cursor = Cursors.Arrow()

            With graSetMeniscus.PeUserInterface.Cursor.LastMouseMove
                intLastMouseXPX = .X
                intLastMouseYPX = .Y
            End With

            ' objKeys is never assigned and fills the axis argument, so axis 0 is used here as
            ' well.
            graSetMeniscus.PeFunction.ConvPixelToGraph(objKeys, intLastMouseXPX, intLastMouseYPX, dblXAxisAsked, dblYAxisAsked)

            'If the user shrinks the plot window, marker may be in no man's land.
            If graSetMeniscus.PeGrid.Zoom.Mode Then
                ' Pulls the drop point 0.007 cm inside the shown range. With a zoom maximum of
                ' 7.2, a drop at 7.25 becomes 7.193.
                If dblXAxisAsked > graSetMeniscus.PeGrid.Zoom.MaxX Then dblXAxisAsked = graSetMeniscus.PeGrid.Zoom.MaxX - 0.007
                If dblXAxisAsked < graSetMeniscus.PeGrid.Zoom.MinX Then dblXAxisAsked = graSetMeniscus.PeGrid.Zoom.MinX + 0.007
            Else
                If dblXAxisAsked > graSetMeniscus.PeGrid.Configure.ManualMaxX Then dblXAxisAsked = graSetMeniscus.PeGrid.Configure.ManualMaxX - 0.007
                If dblXAxisAsked < graSetMeniscus.PeGrid.Configure.ManualMinX Then dblXAxisAsked = graSetMeniscus.PeGrid.Configure.ManualMinX + 0.007
            End If

            'this is not the actual meniscus position if the plot has been zoomed at all; it is not used except for jitter marker stuff.
            graSetMeniscus.PeAnnotation.Line.XAxis(gintMarkerDragged - 1) = dblXAxisAsked

            ' Marker numbers are one more than their annotation line index, as in
            ' XAxis(gintMarkerDragged - 1) above.
            Select Case gintMarkerDragged

                Case MarkerNum.CellBase
                    txtBaseCutoff.Text = Format(dblXAxisAsked, "0.000")

                    ' Formatting and then parsing the text back rounds CellBase to 3 decimals, so
                    ' Scans and the text box hold the same value.
                    Scans.CellBase = CDbl(txtBaseCutoff.Text)
                    AddtoLog("Maximum radius being used for dc/dt calculations set to " & txtBaseCutoff.Text & " cm.")

                    lblUserPrompt.Text = ""

                Case MarkerNum.RadiusMeniscusWidth
                    ' The old clearance is kept so the jitter window can be shifted by the change.
                    sngOldPosition = Scans.MeniscusWidth
                    txtMeniscusClearance.Text = Format(dblXAxisAsked - Scans.Meniscus, "0.000")
                    Scans.MeniscusWidth = CDbl(txtMeniscusClearance.Text)
                    AddtoLog("Meniscus clearance set to " & txtMeniscusClearance.Text & " cm.")
                    ' With automatic fringe shift measured inside the meniscus, a new clearance
                    ' changes the fringe result, so the plot is redrawn.
                    If optFringeAuto.Checked And (Scans.FringeShiftMethod = ScanClass.FringeShiftMethods.InsideMeniscus) Then
                        Call CheckFringeShift()
                        blnNeedToAdjustJitterMarkers = True
                    End If

                    ' When automatic jitter follows the meniscus, the match window moves by the
                    ' change in clearance in either direction. A change from 0.050 to 0.070 moves
                    ' 6.10–6.30 to 6.12–6.32.
                    If Scans.DoMatch Then
                        If Scans.MeniscusWidth > sngOldPosition Then
                            If chkJitterAuto.CheckState Then
                                If Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus Then
                                    'i.e. moving right because meniscus moving right.
                                    Scans.MatchLeft = Scans.MatchLeft + Scans.MeniscusWidth - sngOldPosition
                                    Scans.MatchRight = Scans.MatchRight + Scans.MeniscusWidth - sngOldPosition
                                    Call MatchY()

                                    blnNeedToAdjustJitterMarkers = True
                                Else
                                    'don't show marker change unless they want jitter marker to move with the meniscus
                                End If
                            End If
                        Else
                            If (chkJitterAuto.CheckState And Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus) Then
                                'i.e. moving left because meniscus moving left.
                                Scans.MatchLeft = Scans.MatchLeft + Scans.MeniscusWidth - sngOldPosition
                                Scans.MatchRight = Scans.MatchRight + Scans.MeniscusWidth - sngOldPosition
                                MatchY()

                                blnNeedToAdjustJitterMarkers = True
                            End If
                        End If
                    End If

                    lblUserPrompt.Text = ""

                Case MarkerNum.Meniscus

                    ' The old meniscus is kept so the match window can be shifted by the same
                    ' amount.
                    sngOldPosition = Scans.Meniscus

                    'Meniscus Wizard stuff; a declined wizard logs the dropped position as set by hand
                    If (Not gscnCurrentScans.Interference) And Not gscnCurrentScans.Fluorescence AndAlso _
                        MsgBox("Do you want me to set the meniscus at the " _
                                  & "radius of the top of the spike, averaged over " _
                                  & "all the scans?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Meniscus Wizard") = MsgBoxResult.Yes Then

                            Scans.Meniscus = dblXAxisAsked
                            AverageMeniscus()
                            dblXAxisAsked = Scans.Meniscus
                            graSetMeniscus.PeAnnotation.Line.XAxis(gintMarkerDragged - 1) = dblXAxisAsked
                            AddToLog("Meniscus position set as " & Format(dblXAxisAsked, "0.0000") & " cm, as suggested by the Meniscus Wizard.")
                    Else
                        If Scans.MeniscusSet = True Then
                            AddToLog("Meniscus position changed to " & Format(dblXAxisAsked, "0.0000") & " cm.")
                        Else
                            AddToLog("Meniscus position set as " & Format(dblXAxisAsked, "0.0000") & " cm.")
                        End If
                    End If

                    'Next in any case allow for a new meniscus to be selected.
                    txtMeniscus.Text = Format(dblXAxisAsked, "0.0000")
                    ' Round-tripping through the text box rounds the meniscus to 4 decimals.
                    Scans.Meniscus = CDbl(txtMeniscus.Text)
                    graSetMeniscus.PeAnnotation.Line.XAxis(1) = Scans.Meniscus + Scans.MeniscusWidth

                    ' On first placement, CheckYMatchStatus runs before MeniscusSet becomes True.
                    ' Later moves instead recheck the fringe shift and shift the match window.
                    If Scans.MeniscusSet = False Then
                        CheckYMatchStatus()
                        Scans.MeniscusSet = True
                        CheckSequenceStatus()
                    Else
                        If (optFringeAuto.Checked And (Scans.FringeShiftMethod = ScanClass.FringeShiftMethods.InsideMeniscus)) Then
                            CheckFringeShift()
                            blnNeedToAdjustJitterMarkers = True
                        End If
                        ' A MatchLeft of zero is taken to mean no window has been set yet, so
                        ' nothing is shifted.
                        If (Scans.DoMatch And (Scans.MatchLeft <> 0)) Then
                            If Scans.Meniscus > sngOldPosition Then
                                If chkJitterAuto.CheckState = CheckState.Checked Then
                                    If Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus Then
                                        Scans.MatchLeft = Scans.MatchLeft + Scans.Meniscus - sngOldPosition
                                        Scans.MatchRight = Scans.MatchRight + Scans.Meniscus - sngOldPosition
                                        MatchY()
                                        blnNeedToAdjustJitterMarkers = True
                                    Else
                                        'don't show marker change unless they want jitter marker to move with the meniscus
                                    End If
                                End If
                            Else
                                If chkJitterAuto.CheckState = CheckState.Checked And Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus Then
                                    Scans.MatchLeft = Scans.MatchLeft + Scans.Meniscus - sngOldPosition
                                    Scans.MatchRight = Scans.MatchRight + Scans.Meniscus - sngOldPosition
                                    MatchY()

                                    blnNeedToAdjustJitterMarkers = True
                                End If
                            End If
                        End If
                    End If

                    lblUserPrompt.Text = ""

                Case MarkerNum.MatchLeft, MarkerNum.MatchRight

                    'Since we are setting from auto to manual jitter correction, overrule any past jitter correction method.
                    sngMatchHalfWidth = Scans.MatchRight - Scans.MatchLeft
                    ' With no modifier the window width is kept and the dragged marker is the
                    ' anchor. If its partner would then leave the despiked data, the partner is
                    ' pinned to that edge and the dragged marker is set one width inside it. For
                    ' example, with width 0.20, a last radius of 7.20 and the left marker dropped
                    ' at 7.10, the result is left 7.00, right 7.20.
                    If ModifierKeys = Keys.None Then
                        If gintMarkerDragged = MarkerNum.MatchLeft Then
                            dblOtherPosition = dblXAxisAsked + sngMatchHalfWidth
                            If dblOtherPosition > Scans.DespikedX(Scans.DespikedPoints(0) - 1, 0) Then
                                'Throughout we need to choose either left or right as the anchor and then move the other one to keep the range.
                                'Pick left if it is the marker dragged.
                                'The right marker would be off the edge, so set it to the maximum point.
                                graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchRight - 1) = Scans.DespikedX(Scans.DespikedPoints(0) - 1, 0)
                                graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchLeft - 1) = graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchRight - 1) - sngMatchHalfWidth
                            Else
                                'Left marker is dragged, keep the range but don't go off the edge.
                                graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchRight - 1) = dblXAxisAsked + sngMatchHalfWidth
                            End If
                        Else
                            ' Same rule for the right marker. If the left edge would fall below
                            ' the first radius, it is pinned there and the right edge is set one
                            ' width above it.
                            dblOtherPosition = dblXAxisAsked - sngMatchHalfWidth
                            If dblOtherPosition < Scans.DespikedX(0, 0) Then
                                graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchLeft - 1) = Scans.DespikedX(0, 0)
                                graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchRight - 1) = graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchLeft - 1) + sngMatchHalfWidth
                            Else
                                'Right marker is dragged.
                                graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchLeft - 1) = dblXAxisAsked - sngMatchHalfWidth
                            End If
                        End If
                        ' Scans reads the window back from the annotation lines, so both always
                        ' agree.
                        Scans.MatchLeft = graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchLeft - 1)
                        Scans.MatchRight = graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchRight - 1)
                        AddToLog("Jitter correction positions set to " & _
                                 Format(Scans.MatchLeft) & " and " & _
                                 Format(Scans.MatchRight) & " cm.")
                    Else

                        ' With a modifier held only the dragged edge moves. If it crosses the
                        ' other edge the two swap, so MatchLeft stays below MatchRight; landing
                        ' exactly on the other edge offsets it by 0.007. For example, a window of
                        ' 6.9–7.1 with the left marker dropped at 7.15 becomes 7.1–7.15.
                        If gintMarkerDragged = MarkerNum.MatchLeft Then
                            If dblXAxisAsked > Scans.MatchRight Then
                                Scans.MatchLeft = Scans.MatchRight
                                Scans.MatchRight = dblXAxisAsked
                                graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchRight - 1) = Scans.MatchRight
                                AddToLog("Jitter correction positions set to " & _
                                         Format(Scans.MatchLeft) & " and " & _
                                         Format(Scans.MatchRight) & " cm.")
                            ElseIf dblXAxisAsked = Scans.MatchRight Then
                                Scans.MatchLeft = dblXAxisAsked - 0.007 'I.e. less than 1/2 digitized radial unit.
                                AddToLog("Left jitter correction position set to " & _
                                         Format(Scans.MatchLeft) & " cm.")
                            Else
                                Scans.MatchLeft = dblXAxisAsked
                                AddToLog("Left jitter correction position set to " & _
                                         Format(Scans.MatchLeft) & " cm.")
                            End If
                            graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchLeft - 1) = Scans.MatchLeft
                        Else
                            If dblXAxisAsked < Scans.MatchLeft Then
                                Scans.MatchRight = Scans.MatchLeft
                                Scans.MatchLeft = dblXAxisAsked
                                AddToLog("Jitter correction positions set to " & _
                                         Format(Scans.MatchLeft) & " and " & _
                                         Format(Scans.MatchRight) & " cm.")
                            ElseIf dblXAxisAsked = Scans.MatchLeft Then
                                Scans.MatchRight = dblXAxisAsked + 0.007 'I.e. less than 1/2 digitized radial unit.
                                AddToLog("Right jitter correction position set to " & _
                                         Format(Scans.MatchRight) & " cm.")
                            Else
                                Scans.MatchRight = dblXAxisAsked
                                AddToLog("Right jitter correction position set to " & _
                                         Format(Scans.MatchRight) & " cm.")
                            End If
                        End If
                        ' Both lines are written whatever branch ran, which also covers the swap
                        ' in the right-marker branch.
                        graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchLeft - 1) = Scans.MatchLeft
                        graSetMeniscus.PeAnnotation.Line.XAxis(MarkerNum.MatchRight - 1) = Scans.MatchRight
                    End If

                    pbMeniscusMarker(1).Visible = False
                    lblUserPrompt.Text = ""

                    ' mblnSettingButtons is raised only while the check boxes are changed from
                    ' code here.
                    mblnSettingButtons = True
                    chkJitterAuto.Checked = False
                    chkJitterManual.Checked = True
                    mblnSettingButtons = False

                    ' Any jitter drag turns matching on and makes it manual.
                    Scans.DoMatch = True
                    MatchY()

                    'jitter marker still draggable - so still manual jitter.
                    Scans.MatchMethod = ScanClass.MatchMethods.matcManual
                    blnNeedToAdjustJitterMarkers = True

                    mbSettingJitterRange = False
            End Select

            ' Runs for every marker, not only jitter markers.
            If mblnAutoJitterPending Then DoPendingAutoJitter()

            UpdateTreeStatus()
            InvalidateDCDT()
            ' Resetting ends the drag, so later MouseMove and MouseUp events do nothing until a
            ' new marker is picked.
            gintMarkerDragged = MarkerNum.NoMarker

            ' The full redraw is needed only when the match window or the fringe shift changed;
            ' otherwise a repaint is enough.
            If blnNeedToAdjustJitterMarkers Then
                GraphAllRawData(chkShifted.Checked, True, graSetMeniscus)
            Else
                graSetMeniscus.Refresh()
            End If
            CheckSequenceStatus()
            IsDirty = True

            ' Cleared last, so Validating lets focus leave the plot once the drop is fully
            ' applied.
            mblnGraphInteractionIsPending = False

        End If
    End Sub
    ''' <summary>
    ''' Holds focus on the plot while mblnGraphInteractionIsPending is set; MouseUp clears that flag
    ''' at the end of a left-button drop.
    ''' </summary>
    Private Sub graSetMeniscus_Validating1(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles graSetMeniscus.Validating
        If mblnGraphInteractionIsPending Then
            e.Cancel = True
        End If
    End Sub

    Private Sub graSetMeniscus_PeZoomIn(ByVal sender As Object, ByVal e As System.EventArgs) Handles graSetMeniscus.PeZoomIn
        ' Rescales the zoomed axes and tells the user how to undo the zoom.
        AutoscaleZoomedAxes(graSetMeniscus)
        lblUserPrompt.Text = "Hit Z to unzoom"
    End Sub
    ''' <summary>
    ''' Unchecks the zoom box under the mblnSettingButtons guard, then restores the axes.
    ''' </summary>
    Private Sub graSetMeniscus_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles graSetMeniscus.PeZoomOut
        If chkZoomMeniscus.Checked = True Then
            mblnSettingButtons = True
            chkZoomMeniscus.Checked = False
            mblnSettingButtons = False
        End If
        RestoreAfterZoom(graSetMeniscus)
        lblUserPrompt.Text = ""
    End Sub

    'Prepares and calls MarkerMouseDown for the range plot
    Private Sub graSetRange_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graSetRange.MouseDown

        ' Only the left button starts a marker drag; the same picture box is passed for both
        ' marker arguments.
        If e.Button = MouseButtons.Left Then
            MarkerMouseDown(e.X, e.Y, pbRangeMarker, pbRangeMarker, graSetRange, lblUserPrompt)
        End If

    End Sub

#End Region 'Set Meniscus

End Class
