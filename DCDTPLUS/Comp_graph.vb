''' <summary>
''' Overlays the g(s*) distributions of several analysis windows on one chart. AddDataSet and
''' TransferData copy each window's GofS into one column of XVals and YVals, capped at MaxPlotPts
''' rows, and fill parallel per-set arrays with the label, point count, data-type code, s20w flag
''' and ratio; DeleteDataSet closes the gap when a set is removed. GraphAll first calls SetupPlot,
''' which drops sets from minimized windows and decides the axis units, then flattens the used
''' columns into subset-major arrays for the chart. cmdGraph_Click rebuilds the whole collection
''' from the main forms, and the focus, enter and visibility events click it when no graph exists
''' yet. IsInitializing keeps the legend handlers from reacting while code itself writes the spinner
''' or the text box.
''' </summary>
Friend Class Comp_graph
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ' This data structure is currently the most transparent considering that the Pesgo control
    ' expects the XVals and YVals to be stored in this form (x1,x2,...,xn,y1,y2,...yn).
    ' Only the current XVals and YVals are stored in memory; backup lists are maintained in the
    ' frmMain windows

    Friend XVals(,) As Single ' List of S- values
    ''' <summary>
    ''' Both arrays are indexed (point, set), so each set is one column; sets are added or dropped
    ''' by resizing the last dimension, the only one ReDim Preserve may change.
    ''' </summary>
    Friend YVals(,) As Single ' List of g(s*) values

    ''' <summary>
    ''' Upper bound of every per-set array is TotalSets - 1 after AddDataSet or DeleteDataSet
    ''' returns.
    ''' </summary>
    Friend TotalSets As Integer ' Total number of data sets to overlay
    Friend SetPoints() As Integer ' Number of data points in each set
    Friend LongestSet As Integer ' Number of points in the longest set
    ''' <summary>
    ''' Set by SetupPlot to the largest SetPoints among used sets; every subset gets exactly this
    ''' many slots in the flattened plot arrays.
    ''' </summary>
    Friend PlotPoints As Integer 'used to overlay the plots

    Friend SetLabels() As String ' Text identifiers for each data set
    ''' <summary>
    ''' AddDataSet sets this to True, but SetupPlot recomputes it from whether each window is
    ''' minimized.
    ''' </summary>
    Friend UsedSets() As Boolean 'whether data from a window is used or not

    ''' <summary>
    ''' Number of used sets, which is also the number of chart subsets.
    ''' </summary>
    Friend SetsToPlot As Integer 'used to overlay the plots
    Friend DataTypes() As Short 'Contains the type of data for each individual set
    'Contents: -1 for fringe, 1 for FI, 0 for OD and 2 for normalized data
    Friend OverlayDataType As Short 'Final data type, after mixed checking is done (3 for mixed)
    ''' <summary>
    ''' True only when every used set is in s20w units; then GraphAll rescales by SRatios and
    ''' changes the x-axis label.
    ''' </summary>
    Friend AllS20w As Boolean
    Friend SetS20w() As Boolean

    ' Specify the index of the respective frmMain windows
    Friend AnalWindows() As frmMain
    Friend SetLabelEdited() As Boolean 'If the text in the dropdown is different than label in main

    ''' <summary>
    ''' When AllS20w holds, GraphAll multiplies x and divides y by this ratio.
    ''' </summary>
    Friend SRatios() As Single 'Relative partial specific volume
    ''' <summary>
    ''' Set by GraphAll once a plot is drawn; it gates redraws from the option buttons and legend
    ''' editor and stops the automatic cmdGraph clicks.
    ''' </summary>
    Friend GraphPresent As Boolean
    Friend CascadeIndex As Integer

    ''' <summary>
    ''' First dimension of XVals and YVals is always 0 to MaxPlotPts - 1; e.g. a GofS with 5000 rows
    ''' contributes its first 3000.
    ''' </summary>
    Friend MaxPlotPts As Integer = 3000 'This is the maximum number of plot points per data set
    'Any supernumerary points are ignored

#End Region
    ''' <summary>
    ''' True during construction and while code writes spnLegendSelect or txtLegendEdit, so their
    ''' change handlers exit instead of redrawing or marking a label as edited.
    ''' </summary>
    Private IsInitializing As Boolean = True
    Sub New()
        InitializeComponent()
        IsInitializing = False
    End Sub


#Region "Data Management"

    ''' <summary>
    ''' Removes the first set whose window is frm (compared by reference) and redraws only if a
    ''' graph is showing; a window not in the collection changes nothing.
    ''' </summary>
    Friend Sub DeleteDataFromWindow(ByVal frm As frmMain)

        Dim Counter As Integer

        ' Cycle through the list of windows
        For Counter = 0 To TotalSets - 1
            If AnalWindows(Counter) Is frm Then
                DeleteDataSet(Counter)
                If GraphPresent Then
                    GraphAll()
                End If
                Exit For
            End If
        Next Counter

    End Sub

    ''' <summary>
    ''' Shifts every later set one column left and then shrinks each per-set array by one. Example:
    ''' TotalSets 3, index 0 moves sets 1 and 2 into 0 and 1, leaving TotalSets 2; removing the last
    ''' index skips the shift.
    ''' </summary>
    Friend Sub DeleteDataSet(ByVal index As Integer)

        Dim Counter As Integer
        Dim Counter2 As Integer
        Dim BlankCounter As Integer

        If index < TotalSets - 1 Then
            For Counter = index To TotalSets - 2
                BlankCounter = Counter + 1
                AnalWindows(Counter) = AnalWindows(BlankCounter)
                DataTypes(Counter) = DataTypes(BlankCounter)
                SetS20w(Counter) = SetS20w(BlankCounter)
                UsedSets(Counter) = UsedSets(BlankCounter)

                SetLabels(Counter) = SetLabels(BlankCounter)
                SetPoints(Counter) = SetPoints(BlankCounter)
                SetLabelEdited(Counter) = SetLabelEdited(BlankCounter)
                SRatios(Counter) = SRatios(BlankCounter)


                ' Copies only as many rows as the moved set has (SetPoints was already shifted
                ' above); rows past that keep old content but GraphAll never reads beyond
                ' SetPoints.
                For Counter2 = 0 To SetPoints(Counter) - 1
                    XVals(Counter2, Counter) = XVals(Counter2, BlankCounter)
                    YVals(Counter2, Counter) = YVals(Counter2, BlankCounter)
                Next Counter2

            Next Counter
        End If

        ' After the shift the last column duplicates its neighbour, so dropping it with ReDim
        ' Preserve loses no data.
        TotalSets = TotalSets - 1

        If TotalSets > 0 Then
            ReDim Preserve AnalWindows(TotalSets - 1)
            ReDim Preserve DataTypes(TotalSets - 1)
            ReDim Preserve SetS20w(TotalSets - 1)
            ReDim Preserve UsedSets(TotalSets - 1)
            ReDim Preserve SetLabels(TotalSets - 1)
            ReDim Preserve SetPoints(TotalSets - 1)

            ReDim Preserve XVals(MaxPlotPts - 1, TotalSets - 1)
            ReDim Preserve YVals(MaxPlotPts - 1, TotalSets - 1)

            ReDim Preserve SetLabelEdited(TotalSets - 1)
            ReDim Preserve SRatios(TotalSets - 1)

            ' Takes the oportunity to check for editing out of bounds and decrements
            ' the edit box, only *if needed*
            IsInitializing = True
            ' The spinner is 1-based (set index is Value - 1), so it is pulled back to the new
            ' last set before its maximum is lowered.
            If spnLegendSelect.Value > TotalSets Then
                spnLegendSelect.Value = TotalSets
            End If
            spnLegendSelect.Maximum = TotalSets
            txtLegendEdit.Text = SetLabels(spnLegendSelect.Value - 1)
        Else
            ' With no sets left the arrays keep their old sizes and only the chart is cleared;
            ' AddDataSet then reallocates them with plain ReDim.
            Graphing.ClearGraph(graOverlay)
        End If
        IsInitializing = False

    End Sub

    ''' <summary>
    ''' Grows every per-set array by one slot, fills that slot through TransferData at index
    ''' TotalSets, then increments TotalSets. Preserve is used only when sets already exist; for the
    ''' first set plain ReDim gives each array a single slot.
    ''' </summary>
    Friend Sub AddDataSet(ByVal frm As frmMain)

        If TotalSets > 0 Then
            ReDim Preserve AnalWindows(TotalSets)
            ReDim Preserve DataTypes(TotalSets)
            ReDim Preserve SetS20w(TotalSets)
            ReDim Preserve UsedSets(TotalSets)
            ReDim Preserve SetLabels(TotalSets)
            ReDim Preserve SetPoints(TotalSets)
            ReDim Preserve XVals(MaxPlotPts - 1, TotalSets)
            ReDim Preserve YVals(MaxPlotPts - 1, TotalSets)
            ReDim Preserve SetLabelEdited(TotalSets)
            ReDim Preserve SRatios(TotalSets)
        Else
            ' Just allocate the necessary memory
            ReDim AnalWindows(TotalSets)
            ReDim DataTypes(TotalSets)
            ReDim SetS20w(TotalSets)
            ReDim UsedSets(TotalSets)
            ReDim SetLabels(TotalSets)
            ReDim SetPoints(TotalSets)
            ReDim XVals(MaxPlotPts - 1, TotalSets)
            ReDim YVals(MaxPlotPts - 1, TotalSets)
            ReDim SetLabelEdited(TotalSets)
            ReDim SRatios(TotalSets)
        End If

        ' The new slot's SetLabelEdited is freshly False, so TransferData takes the label from the
        ' window caption.
        TransferData(frm, TotalSets)
        UsedSets(TotalSets) = True

        TotalSets += 1

        ' Keeps the legend spinner's range at 1 to TotalSets.
        spnLegendSelect.Maximum = TotalSets


    End Sub

    Private Sub Comp_graph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.HelpNamespace = Application.StartupPath & IO.Path.DirectorySeparatorChar & "dcdt+.chm"
        Graphing.ClearGraph(graOverlay)

        ' Window is monitored by the resize control
        If WindowState = FormWindowState.Maximized Then
            ' Restoring to Normal before enabling ReSize1 and then maximizing again lets the
            ' resize control start from the normal-size layout; a non-maximized form is sized by
            ' NUMINPUT.SetFormSize instead.
            WindowState = FormWindowState.Normal
            ReSize1.Enabled = True
            WindowState = FormWindowState.Maximized
        Else
            NUMINPUT.SetFormSize(Me, ReSize1)
        End If

    End Sub

    ''' <summary>
    ''' Refreshes slot index from frm: point count, label, data-type code, s20w flag, ratio and the
    ''' values themselves. AddDataSet uses it for a new slot, TransferDataFromWindow for an existing
    ''' one.
    ''' </summary>
    Friend Sub TransferData(ByVal frm As frmMain, ByVal index As Integer)
        Dim Counter As Integer
        Dim MaxPoint As Integer

        AnalWindows(index) = frm
        ' GofS rows hold s* in column 0 and g(s*) in column 1; UBound 99 gives 100 points, and
        ' anything above MaxPlotPts is cut.
        SetPoints(index) = Math.Min(UBound(frm.DCDT.GofS) + 1, MaxPlotPts)
        If SetPoints(index) > LongestSet Then
            LongestSet = SetPoints(index)
        End If

        ' If the label hasn't been edited, do it
        If SetLabelEdited(index) And frm Is AnalWindows(index) Then
        Else
            SetLabels(index) = frm.Text
            SetLabelEdited(index) = False
        End If

        ' If this slot is the one shown in the legend editor, its text box is refreshed with
        ' IsInitializing set so TextChanged does not mark the new label as edited.
        If index + 1 = spnLegendSelect.Value Then
            IsInitializing = True
            txtLegendEdit.Text = SetLabels(index)
            IsInitializing = False
        End If

        SetS20w(index) = frm.DCDT.IsS20w ' Store the status of the analysis
        SRatios(index) = frm.DCDT.SRatio

        ' Normalized data take precedence over the signal type, and interference is checked before
        ' fluorescence; anything else is coded 0 (OD).
        If frm.DCDT.IsNormalized Then
            DataTypes(index) = 2
        ElseIf frm.Scans.Interference Then
            DataTypes(index) = -1
        ElseIf frm.Scans.Fluorescence Then
            DataTypes(index) = 1
        Else
            DataTypes(index) = 0
        End If

        ' Transfer the data; only transfer <= MaxPlotPts to reduce memory overhead
        MaxPoint = UBound(frm.DCDT.GofS)
        If MaxPoint > MaxPlotPts - 1 Then
            MaxPoint = MaxPlotPts - 1
        End If

        For Counter = 0 To MaxPoint
            XVals(Counter, index) = frm.DCDT.GofS(Counter, 0)
            ' Each g(s*) value is divided by the window's GsNormFactor as it is stored.
            YVals(Counter, index) = frm.DCDT.GofS(Counter, 1) / frm.DCDT.GsNormFactor
        Next Counter

    End Sub

#End Region

#Region "Graphing"
    Friend Sub SetupPlot()
        Dim Counter As Integer
        Dim SetCount As Integer
        Dim SetPoint As Integer
        Dim DataType As Short
        Dim Mixed As Boolean

        ' Sets from minimized windows are excluded from this plot but stay in the collection.
        For Counter = 0 To TotalSets - 1
            If AnalWindows(Counter).WindowState = FormWindowState.Minimized Then
                UsedSets(Counter) = False
            Else
                UsedSets(Counter) = True
            End If
        Next

        ' Initialize
        AllS20w = True

        For Counter = 0 To TotalSets - 1
            If UsedSets(Counter) Then
                ' The first used set fixes the reference type; any later used set with another
                ' code marks the overlay as mixed. Example: codes 0, 0, -1 give OverlayDataType 3.
                If SetCount = 0 Then
                    DataType = DataTypes(Counter)
                ElseIf DataTypes(Counter) <> DataType Then
                    Mixed = True ' found a different data type
                End If

                If Not SetS20w(Counter) Then
                    AllS20w = False
                End If

                If SetPoints(Counter) > SetPoint Then
                    SetPoint = SetPoints(Counter)
                End If

                SetCount += 1
            End If
        Next Counter

        SetsToPlot = SetCount

        ' With nothing to plot only the message is shown; PlotPoints and OverlayDataType keep
        ' their previous values and GraphAll stops on SetsToPlot = 0.
        If SetCount = 0 Then
            MsgBox("There are no data sets to plot!", MsgBoxStyle.Exclamation, "Overlay Plots")
        Else
            PlotPoints = SetPoint
            If Mixed Then
                OverlayDataType = 3
            Else
                OverlayDataType = DataType
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lays the used sets end to end, set k occupying slots k*PlotPoints onward. Example: sets of
    ''' 100 and 60 points give PlotPoints 100 and 200-slot arrays; the second set fills 100 to 159
    ''' and 160 to 199 are padded.
    ''' </summary>
    Friend Sub GraphAll()

        Dim Counter As Integer
        Dim Counter2 As Integer
        Dim SetCount As Integer
        Dim CurPoint As Integer

        Dim XPlotVals() As Single   ' This is just a local array for plotting data representation
        Dim YPlotVals() As Single

        SetupPlot()
        If SetsToPlot = 0 Then
            Exit Sub
        End If

        Graphing.SetGraphDefaults(graOverlay)

        ' Set the appropriate axis label
        Select Case OverlayDataType
            Case -1
                graOverlay.PeString.YAxisLabel = "g(s*) [fringes/Svedberg]"
            Case 1
                graOverlay.PeString.YAxisLabel = "g(s*) [FI/Svedberg]"
            Case 0
                graOverlay.PeString.YAxisLabel = "g(s*) [OD/Svedberg]"
            Case 2
                graOverlay.PeString.YAxisLabel = "normalized g(s*) [per Svedberg]"
            ' Mixed data (code 3) falls through to here.
            Case Else
                graOverlay.PeString.YAxisLabel = "g(s*) [mixed units]"
        End Select

        If AllS20w Then
            graOverlay.PeString.XAxisLabel = "s*(20,w) [Svedbergs]"
        Else
            graOverlay.PeString.XAxisLabel = "s* [Svedbergs]"
        End If

        ' Greater number of points in the set
        graOverlay.PeData.Points = PlotPoints
        ' Number of data set
        graOverlay.PeData.Subsets = SetsToPlot

        ' Set the appropriate plot style
        If optPoints.Checked Then
            ' Individual points; default line type
            graOverlay.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.PointSingleColor
        ElseIf optLines.Checked Then
            ' Lines
            graOverlay.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
        Else
            ' Line and points
            graOverlay.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.ConnectedPoints
        End If

        'Reinitialize the plot points
        ReDim XPlotVals((PlotPoints * SetsToPlot) - 1)
        ReDim YPlotVals((PlotPoints * SetsToPlot) - 1)

        ' Plot all subsets
        For Counter = 0 To UBound(UsedSets)
            If UsedSets(Counter) Then
                ' Calculate where the displacement has to begin to skip the spacer or null value
                CurPoint = SetCount * (PlotPoints)

                ' Scaling x by the ratio and y by its inverse leaves the area under each curve
                ' unchanged.
                If AllS20w Then ' Scale the S20w values to the current analysis value
                    For Counter2 = 0 To SetPoints(Counter) - 1
                        XPlotVals(Counter2 + CurPoint) = XVals(Counter2, Counter) * SRatios(Counter)
                        YPlotVals(Counter2 + CurPoint) = YVals(Counter2, Counter) / SRatios(Counter)
                    Next
                Else
                    For Counter2 = 0 To SetPoints(Counter) - 1
                        XPlotVals(Counter2 + CurPoint) = XVals(Counter2, Counter)
                        YPlotVals(Counter2 + CurPoint) = YVals(Counter2, Counter)
                    Next
                End If

                ' Padding with the chart's default value leaves the tail of a shorter set undrawn
                ' instead of plotting stale values.
                If SetPoints(Counter) < PlotPoints Then
                    'Clear out the rest
                    For Counter2 = SetPoints(Counter) To PlotPoints - 1
                        XPlotVals(Counter2 + CurPoint) = Gigasoft.ProEssentials.Api.PEDEFAULTVALUE
                        YPlotVals(Counter2 + CurPoint) = Gigasoft.ProEssentials.Api.PEDEFAULTVALUE
                    Next Counter2
                End If
                'Set the colors and line/ point types

                graOverlay.PeString.SubsetLabels(SetCount) = SetLabels(Counter)

                ' Colours repeat every 14 subsets, the line type steps up every 14 and point types
                ' repeat every 12; subset 15 gets colour 1, line type 1 and point type 3.
                graOverlay.PePlot.SubsetColors(SetCount) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors(SetCount Mod 14))
                graOverlay.PePlot.SubsetLineTypes(SetCount) = CType(SetCount \ 14, Gigasoft.ProEssentials.Enums.LineType)
                graOverlay.PePlot.SubsetPointTypes(SetCount) = CType(DefaultPointTypes(SetCount Mod 12), Gigasoft.ProEssentials.Enums.PointType)

                SetCount += 1
            End If
        Next Counter

        graOverlay.PeLegend.Location = Gigasoft.ProEssentials.Enums.LegendLocation.Right
        graOverlay.PeLegend.Show = True

        ' The whole flattened arrays go to the chart in one call each, with element counts equal
        ' to PlotPoints * SetsToPlot.
        Gigasoft.ProEssentials.Api.PEvset(graOverlay.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faXDATA, XPlotVals, UBound(XPlotVals) + 1)
        Gigasoft.ProEssentials.Api.PEvset(graOverlay.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, YPlotVals, UBound(YPlotVals) + 1)

        ' Draws a horizontal reference line at g(s*) = 0.
        graOverlay.PeAnnotation.Line.YAxis(0) = 0
        graOverlay.PeAnnotation.Line.YAxisColor(0) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors(0))
        graOverlay.PeAnnotation.Line.YAxisType(0) = Gigasoft.ProEssentials.Enums.LineAnnotationType.Axis
        graOverlay.PeAnnotation.Line.YAxisShow = True

        ' The chart is reinitialized with the new data before the axes are autoscaled and the
        ' control repainted.
        graOverlay.PeFunction.Reinitialize()
        Graphing.AutoscaleAxes(graOverlay)
        graOverlay.Refresh()
        cmdExport.Enabled = True
        cmdPrint.Enabled = True
        txtLegendEdit.Enabled = True
        spnLegendSelect.Enabled = True
        GraphPresent = True


    End Sub

    ''' <summary>
    ''' Resetting TotalSets to 0 makes the first AddDataSet reallocate every array, so earlier sets
    ''' and edited labels are discarded. Only windows with computed g(s*) that are not minimized are
    ''' added.
    ''' </summary>
    Private Sub cmdGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        Dim Counter As Integer

        ' Renew the collection
        If TotalSets > 0 Then
            TotalSets = 0
        End If
        For Counter = 0 To UBound(gfrmMainForm.frmFormMainArray)
            If gfrmMainForm.frmFormMainArray(Counter).DCDT.GofSComputed Then
                If Not gfrmMainForm.frmFormMainArray(Counter).WindowState = FormWindowState.Minimized Then
                    AddDataSet(gfrmMainForm.frmFormMainArray(Counter))
                End If
            End If
        Next Counter

        GraphAll()

    End Sub

#End Region

#Region "Streamlining Data Transfer"

    ''' <summary>
    ''' Selects the root node of the main analysis tree, then plots automatically if no graph exists
    ''' and graphing is allowed.
    ''' </summary>
    Private Sub Comp_graph_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus

        gfrmMainForm.trvAnalTree.SelectedNode = gfrmMainForm.trvAnalTree.Nodes(0)
        If Not GraphPresent And cmdGraph.Enabled Then
            cmdGraph.PerformClick()
        End If
    End Sub

#End Region

#Region "Form Navigation"
    ''' <summary>
    ''' One handler serves all three plot-style buttons; the style is read in GraphAll, so a redraw
    ''' applies it.
    ''' </summary>
    Private Sub optBoth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBoth.CheckedChanged, optLines.CheckedChanged, optPoints.CheckedChanged
        If IsInitializing Then Exit Sub
        If GraphPresent Then
            GraphAll()
        End If
    End Sub

    Private Sub spnLegendSelect_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnLegendSelect.ValueChanged
        If IsInitializing Then Exit Sub
        ' Spinner values are 1-based, so Value - 1 is the set index.
        txtLegendEdit.Text = SetLabels(spnLegendSelect.Value - 1)
    End Sub

    ''' <summary>
    ''' Stores the typed label and, when that set is plotted, updates its legend entry. Skipped sets
    ''' have no subset, so an index is mapped by counting used sets before it: UsedSets True, False,
    ''' True and Loc 2 gives subset 1.
    ''' </summary>
    Private Sub txtLegendEdit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLegendEdit.TextChanged
        If IsInitializing Then Exit Sub
        If GraphPresent Then
            Dim Loc As Integer = spnLegendSelect.Value - 1
            SetLabels(Loc) = txtLegendEdit.Text
            If UsedSets(Loc) Then
                ' Skipped sets have no subset, so only the plotted sets before this one are counted.
                Dim SubsetLoc As Integer = 0
                For Counter As Integer = 0 To Loc - 1
                    If UsedSets(Counter) Then SubsetLoc += 1
                Next Counter
                graOverlay.PeString.SubsetLabels(SubsetLoc) = SetLabels(Loc)
            End If

            ' The flag makes TransferData keep this label when the window's data are refreshed.
            SetLabelEdited(Loc) = True
            graOverlay.PeFunction.ReinitializeResetImage()
            graOverlay.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes an existing set in place without redrawing; a window not in the collection is
    ''' ignored.
    ''' </summary>
    Friend Sub TransferDataFromWindow(ByVal frm As frmMain)
        Dim Counter As Integer

        ' Cycle through the list of windows
        For Counter = 0 To TotalSets - 1
            If AnalWindows(Counter) Is frm Then
                TransferData(frm, Counter)
                Exit For
            End If
        Next Counter
    End Sub

#End Region

#Region "Form Display"

    Private Sub txtLegendEdit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLegendEdit.GotFocus
        HighLightBox(txtLegendEdit)
    End Sub

    Private Sub txtLegendEdit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLegendEdit.LostFocus
        Unhighlight(txtLegendEdit)
    End Sub

    ''' <summary>
    ''' Tab and Escape move focus to the spinner; Enter steps to the next set and stays in the text
    ''' box, or moves to the spinner from the last set. A zeroed KeyAscii marks the key as handled
    ''' so it is not typed into the box.
    ''' </summary>
    Private Sub txtLegendEdit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLegendEdit.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        Select Case KeyAscii
            Case 9, 27 ' Tab and Escape keys
                KeyAscii = 0
                If spnLegendSelect.CanFocus Then
                    spnLegendSelect.Focus()
                End If
            Case 13 'Enter Key
                KeyAscii = 0
                If spnLegendSelect.Value < spnLegendSelect.Maximum Then
                    ' Raising the spinner fires its ValueChanged handler, which loads the next
                    ' set's label into the text box.
                    spnLegendSelect.Value += 1
                    If txtLegendEdit.CanFocus Then
                        txtLegendEdit.Focus()
                        HighLightBox(txtLegendEdit)
                    End If
                Else
                    If spnLegendSelect.CanFocus Then
                        spnLegendSelect.Focus()
                    End If
                End If
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        graOverlay.PeFunction.Dialog.Print(True, 0, 0)
    End Sub

    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        graOverlay.PeFunction.Dialog.Export()
    End Sub

    ''' <summary>
    ''' Unchecks the main menu entry and clears the global reference to this form.
    ''' </summary>
    Private Sub Comp_graph_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        gfrmMainForm.mnuViewOverlay.Checked = False
        gfrmOverlay = Nothing
    End Sub

    Private Sub Comp_graph_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ' Permit the user to use the Overlay command
        If gfrmMainForm.OverlayPermitted Then
            cmdGraph.Enabled = True
        Else
            cmdGraph.Enabled = False
        End If
        If Not GraphPresent And cmdGraph.Enabled Then
            cmdGraph.PerformClick()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Each time the form is shown it is repositioned and plotted if needed, and the main menu
    ''' check mark follows its visibility.
    ''' </summary>
    Private Sub Comp_graph_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            PositionForm()
            If Not GraphPresent And cmdGraph.Enabled Then
                cmdGraph.PerformClick()
            End If
            gfrmMainForm.mnuViewOverlay.Checked = True
        Else
            gfrmMainForm.mnuViewOverlay.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Cascades the form diagonally: each cascade step offsets Top by the window's non-client
    ''' height less 6 pixels, and Left equals Top. A maximized form is not moved.
    ''' </summary>
    Friend Sub PositionForm()
        CascadeIndex = -1
        CascadeIndex = gfrmMainForm.FindCascadePosition
        If WindowState <> FormWindowState.Maximized Then
            Me.Top = CascadeIndex * (Me.Height - Me.ClientSize.Height - 6)
            Me.Left = Me.Top
        End If
    End Sub

#Region "Graphing Updates"
    Private Sub graOverlay_PeXAxisLabel(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.XAxisLabelEventArgs) Handles graOverlay.PeXAxisLabel
        EditXAxisLabel(sender)
    End Sub

    Private Sub graOverlay_PeYAxisLabel(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.YAxisLabelEventArgs) Handles graOverlay.PeYAxisLabel
        EditYAxisLabel(sender)
    End Sub

    Private Sub graOverlay_PeZoomIn(ByVal sender As Object, ByVal e As System.EventArgs) Handles graOverlay.PeZoomIn
        ' When the global rounding option is on, zooming in re-rounds the axes of the zoomed view.
        If gblnRoundOnZoom Then
            AutoscaleZoomedAxes(graOverlay)
        End If
    End Sub

    Private Sub graOverlay_PeZoomOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles graOverlay.PeZoomOut
        ' With the same option, zooming out restores the rounded axes.
        If gblnRoundOnZoom Then
            RestoreAfterZoom(graOverlay)
        End If
    End Sub

#End Region


End Class
