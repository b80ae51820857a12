' Runs a damped Gauss-Newton least-squares fit on the shared gfitCurrentFit object and derives
' confidence limits for its parameters. PerformFit repeats Iterate until Converged is set. Each
' pass goes through AccumSums, which builds the normal matrix PPt, the vector PY and SSQ from fcn
' and Deriv; CalcIncrement, which turns them into the step EP; and AdjustIncrement, which picks
' the fraction Alpha of that step, with AddIncrement always rebuilding Parms from OldParms and
' CheckBounds clamping to ParmBounds. FinishFit repeats the sums at the final parameters so that
' RMS, Z and the inverted PPt belong to them. ComputeConfidenceIntervals and ComputeConfidence2
' then search directions from the best fit with Search_for_F, a Brent root finder on FDifference,
' while BootStrap, MonteCarlo and BootStrapResiduals refit resampled or simulated data and
' summarise the spread. Smaller helpers read and write length-prefixed strings and fill the
' results page grids.
Option Explicit On

Imports MyControls
Imports DCDTPLUS.WNLLSQClass

Module WGNLLS1
    Public Horiz_Pixels As Short
    Public Font_DPI As Integer

    Public gintReportIndent As Integer = 30
    ''' <summary>
    ''' Sentinel for a missing value, placed close to the most negative Single so it can sit in the
    ''' Single data arrays.
    ''' </summary>
    Public Const cMissingValue As Single = -3.4E+38

    Public TheProgram As String
    Public TheProgramExeName As String
    Public TheProgramVersion As String
    Public TheProgramDate As String
    Public gstrFullFileName As String
    Public gstrTheFileName As String
    Public gstrTheFilePath As String

    Public gdocMyPrintDocument As Drawing.Printing.PrintDocument   '11/18/14

    Public LowestOkVersion As Single

    Public ShowDirFlag As Short
    Public InitialDir As String
    Public InitialDrive As String
    Public SaveToDir As String

    ''' <summary>
    ''' Number of parameter slots that Iterate copies from Parms into StartParms on the first pass,
    ''' so Parms must hold at least this many entries.
    ''' </summary>
    Public TrueMaxParms As Short
    Public MaxSets As Short
    Public MaxPtsPerSet As Short
    ''' <summary>
    ''' Number of data points between Application.DoEvents calls in AccumSums; it is a Mod divisor
    ''' there, so it must not be zero.
    ''' </summary>
    Public PauseInterval As Short
    Public SpreadResiduals As Boolean

    ''' <summary>
    ''' Writes arr(first) through arr(last) to the open file hdl, each as a Short length followed by
    ''' the characters, which is the layout ReadStringArray reads back. Nothing is written when
    ''' first &gt; last, and a string longer than a Short can count overflows the length conversion.
    ''' </summary>
    Public Sub WriteStringArray(ByRef arr As String(), ByRef hdl As Integer, _
                                ByRef first As Short, ByRef last As Short)
        Dim strLen As Short
        Dim T As String
        Dim i As Short

        For i = first To last
            T = arr(i)
            strLen = Len(T)
            FilePut(hdl, strLen) : FilePut(hdl, T)
        Next i
    End Sub

    ''' <summary>
    ''' Writes one length-prefixed string: for "abc" it writes the Short 3, then the three
    ''' characters, which ReadString reverses.
    ''' </summary>
    Public Sub WriteString(ByRef T As String, ByRef hdl As Integer)
        Dim strLen As Short

        strLen = Len(T)
        FilePut(hdl, strLen) : FilePut(hdl, T)
    End Sub

    ''' <summary>
    ''' Reads one string written by WriteString from the open file hdl into T.
    ''' </summary>
    Public Sub ReadString(ByRef T As String, ByRef hdl As Integer)
        Dim strLen As Short

        FileGet(hdl, strLen)
        ' FileGet fills a string up to its current length, so T is first made strLen spaces; a
        ' stored length of 0 yields an empty string.
        T = New String(" ", strLen)
        FileGet(hdl, T)
    End Sub

    ''' <summary>
    ''' Reads strings written by WriteStringArray back into arr, which must use the same first..last
    ''' range used when writing.
    ''' </summary>
    Public Sub ReadStringArray(ByRef arr As String(), ByRef hdl As Integer, _
                               ByRef first As Short, ByRef last As Short)
        Dim strLen As Short
        Dim T As String
        Dim i As Short

        ' ReDim without Preserve discards the caller's array, and slots below first are left
        ' Nothing.
        ReDim arr(last)
        For i = first To last
            FileGet(hdl, strLen)
            T = New String(" ", strLen)
            FileGet(hdl, T)
            arr(i) = T
        Next i
    End Sub


    ''' <summary>
    ''' Clamps every active parameter to its external bounds. BoundFlags(n) becomes -1 at the lower
    ''' limit, +1 at the upper limit and 0 inside. ParameterUnbounded is True if any parameter was
    ''' clamped in this call. BoundFlags is indexed by active n, and Parms through ParmsMap(n).
    ''' </summary>
    ' Fills page 9 from the fit: the parameter grids, the fit statistics, the correlation warning
    ' and the buttons that act on the fit.
    Public Sub ReportFit(ByVal frm As frmMain)
        Dim numhigh, numhigh2 As Integer
        With frm.Fit
            ' Each ParameterTable result is a 2-D string table whose row 0 ShowTable uses as the
            ' headers; True selects the fitted parameters and False the fixed ones.
            ShowTable(frm.dgParmsFitted, .ParameterTable(True))
            ShowTable(frm.dgParmsFixed, .ParameterTable(False))
            ' SSQ is held in scaled Y units, so it is multiplied by YScaleFactor squared and RMS
            ' by YScaleFactor once; with YScaleFactor 10, an SSQ of 0.02 shows as 2.0E0.
            frm.lblSSQ.Text = Format(.SSQ * .YScaleFactor * .YScaleFactor, "0.0###E-0")
            frm.lblRMS.Text = Format(.RMS * .YScaleFactor, "0.0###E-0")
            frm.lblDegFreedom.Text = Format(.GetNDF(), "")
            ' The reduced chi squared is shown for weighted fits only.
            frm.lblReducedChiSq.Text = Format(.SSQ / .GetNDF(), "0.0###E-0")
            frm.lblReducedChiSq.Visible = (.IsWeighted <> 0)
            frm._lblResults1_3.Visible = (.IsWeighted <> 0)
            ' numhigh and numhigh2 start at 0 and are passed to CheckCorrelations; both the
            ' warning text and its visibility depend on the values they hold afterwards.
            .CheckCorrelations(numhigh, numhigh2)
            ' The leading spaces leave room for the caution symbol.
            frm.lblCorrelationMessage.Text = "     " & .CorrelationWarning(numhigh, numhigh2)
            frm.lblCorrelationMessage.Visible = (numhigh + numhigh2 > 0)
            frm.cmdViewCorr.Enabled = True
            frm.cmdPrintReport.Enabled = True
            frm.cmdSendReportToClipboard.Enabled = True
            ' The constraint button is shown and enabled only when some constraint mode is set.
            frm.cmdShowConstraint.Visible = (.DoConstraints <> GofSFit.ConstraintsEnum.IS_NONE)
            frm.cmdShowConstraint.Enabled = (.DoConstraints <> GofSFit.ConstraintsEnum.IS_NONE)
        End With
    End Sub

    ' Shows table (its first row the column headers) in grid, the columns sharing the grid's width.
    Private Sub ShowTable(ByVal grid As DataGrid, ByVal table As String(,))
        ' The DataTable takes the grid's name and the style maps to that same name, so the style
        ' applies once the table is bound.
        Dim dt As New System.Data.DataTable(grid.Name)
        Dim style As New DataGridTableStyle
        Dim column As DataGridTextBoxColumn
        Dim row(UBound(table, 2)) As Object
        Dim i, j As Integer
        style.MappingName = dt.TableName
        style.RowHeadersVisible = False
        For j = 0 To UBound(table, 2)
            ' Header text serves as the DataTable column name and as the style's mapping name, so
            ' headers must be distinct for every column to bind.
            dt.Columns.Add(table(0, j))
            column = New DataGridTextBoxColumn
            column.MappingName = table(0, j)
            column.HeaderText = table(0, j)
            ' Integer division shares the client width less 4 pixels: 404 pixels over 4 columns
            ' gives 100 each, and any remainder stays unused.
            column.Width = (grid.ClientSize.Width - 4) \ (UBound(table, 2) + 1)
            style.GridColumnStyles.Add(column)
        Next
        ' Data rows start at index 1; a table with only the header row yields a grid with headings
        ' and no rows.
        For i = 1 To UBound(table, 1)
            For j = 0 To UBound(table, 2)
                ' The row buffer is reused; DataRowCollection.Add takes the values into a new row,
                ' so overwriting the buffer does not change rows already added.
                row(j) = table(i, j)
            Next
            dt.Rows.Add(row)
        Next
        ' Clearing old styles first leaves a single style, keyed to this table's name.
        grid.TableStyles.Clear()
        grid.TableStyles.Add(style)
        grid.DataSource = dt
    End Sub

    ''' <summary>
    ''' Parms are held in internal form, so each active value is converted with IntToExt before it
    ''' is compared with ParmBounds(p, 0) and ParmBounds(p, 1), and a clamped value is stored back
    ''' through ExtToInt. Example: bounds 0 and 10 with an external value of 12 store ExtToInt(10)
    ''' and flag the parameter as at its upper limit. The flags are rebuilt on every call, so
    ''' earlier steps leave nothing behind.
    ''' </summary>
    Public Sub CheckBounds(ByVal frm As frmMain)
        Dim parm As Single
        Dim p, n As Integer
        With gfitCurrentFit
            .ParameterUnbounded = False
            ' ReDim zeroes every flag, so a parameter inside its bounds keeps flag 0 without an
            ' explicit assignment.
            ReDim .BoundFlags(.NParms - 1)
            For n = 0 To .NParms - 1
                p = .ParmsMap(n)
                parm = IntToExt(.Parms(p), p)
                ' The two tests exclude each other; a value exactly equal to a bound is left
                ' unchanged and flagged 0.
                If parm < .ParmBounds(p, 0) Then
                    .Parms(p) = ExtToInt(.ParmBounds(p, 0), p)
                    .ParameterUnbounded = True
                    .BoundFlags(n) = -1
                Else
                    If parm > .ParmBounds(p, 1) Then
                        .Parms(p) = ExtToInt(.ParmBounds(p, 1), p)
                        .BoundFlags(n) = 1
                        .ParameterUnbounded = True
                    End If
                End If
                ' With iterations shown, any flagged parameter switches the monitor to tab 1 and
                ' highlights its current-value box with a tooltip naming the limit; unflagged
                ' parameters get their usual colour and tooltip back.
                If .ShowIterations Then
                    If .BoundFlags(n) Then
                        frm.tabFitMon.SelectedIndex = 1
                        frm.tabFitMon.Refresh()
                        ' Highlighting happens only when that row's parameter label is visible.
                        If frm.lblParmName(n).Visible Then
                            frm.txtCurValue(n).BackColor = ColorTranslator.FromOle(&HFFFF)
                            frm.txtCurValue(n).Refresh()
                            If .BoundFlags(n) = -1 Then
                                frm.ToolTip1.SetToolTip(frm.txtCurValue(n), "This parameter is currently at its lower limit")
                            Else
                                frm.ToolTip1.SetToolTip(frm.txtCurValue(n), "This parameter is currently at its upper limit")
                            End If
                        End If
                    Else
                        frm.txtCurValue(n).BackColor = SystemColors.HighlightText
                        frm.ToolTip1.SetToolTip(frm.txtCurValue(n), "Present value of this parameter")
                        On Error GoTo 0
                    End If
                End If
            Next n
        End With
    End Sub


    ''' <summary>
    ''' Solves the normal equations left by AccumSums for the Gauss-Newton step: EP is the inverse
    ''' of PPt times PY over the NParms active parameters.
    ''' </summary>
    Public Sub CalcIncrement(ByVal frm As frmMain)
        Dim i, j As Integer
        With gfitCurrentFit
            ' Status text is written only while lblFitStatus.Tag is empty; FinishFit sets the tag
            ' so its own message stays on screen.
            If .ShowIterations And frm.lblFitStatus.Tag = "" Then
                frm.lblFitStatus.Text = "Inverting Matrix"
                Application.DoEvents()
            End If

            '5/3/03 changed to use LU decomposition for better numerical stability
            If MatInv.MatInvD(.PPt) Then
                ' A True result from MatInvD is treated as a singular matrix, EP is left as it
                ' was, and Iterate then aborts the fit.
                .MatrixIsSingular = True
                Exit Sub
            End If
            .MatrixIsSingular = False
            ' From here PPt is read as the inverse that MatInvD left in it; the confidence
            ' routines later use its diagonal. EP(j) is row j times PY, indexed by active
            ' position, not through ParmsMap.
            For j = 0 To .NParms - 1
                .EP(j) = 0
                For i = 0 To .NParms - 1
                    .EP(j) += .PPt(j, i) * .PY(i)
                Next i
            Next j
        End With
    End Sub


    ''' <summary>
    ''' Chooses the step fraction Alpha along EP and leaves Parms at OldParms plus Alpha times EP
    ''' for the next pass. It saves SSQ and Parms as the base, grows Alpha from its last value,
    ''' halves it while a bound is hit, halves it again until SSQ falls, refines it with a quadratic
    ''' fit, and falls back at L1 to trying the reversed step when nothing improves.
    ''' </summary>
    Public Sub AdjustIncrement(ByVal frm As frmMain)
        ' Static, so the count of consecutive non-improving passes carries over between calls and
        ' between fits; more than 5 in a row ends the adjustment with SSQPrevious set equal to
        ' SSQ.
        Static gintIterationsAtSameStepSize As Short
        Dim rootbracketed As Single
        Dim alpha_try, ssq_try, ssq_quad, coef2, alpha_predict, ssq_predict As Double
        Dim alpha_three, ssq_three As Double
        Dim i As Integer
        With gfitCurrentFit
            If .WasAborted Then Exit Sub
            If .ShowIterations And frm.lblFitStatus.Tag = "" Then
                frm.lblFitStatus.Text = "Adjusting Increment"
                ' On the first pass, the SSQ from AccumSums is shown before being moved to the
                ' previous-value column; the text box at index NParms holds SSQ.
                If .Iterations = 1 Then frm.txtCurValue(.NParms).Text = Format(.SSQ, "#.######E-0")
                frm.txtPrevValue(.NParms).Text = frm.txtCurValue(.NParms).Text
                frm.txtCurValue(.NParms).Text = ""
                Application.DoEvents()
            End If
            ' SSQPrevious and OldParms form the base point; AddIncrement always rebuilds Parms
            ' from OldParms, so every trial below starts from here instead of adding up.
            .SSQPrevious = .SSQ
            ReDim .OldParms(.MaxParms - 1)
            'saves former params in OldParms with boundary effects
            For i = 0 To .MaxParms - 1
                .OldParms(i) = .Parms(i)
            Next i

            ' Alpha grows from the last accepted value: 0.3 becomes 1, 0.1 becomes 0.4, and 0.004
            ' is reset to 0.02.
            If .Alpha >= 0.25 Then
                .Alpha = 1
            ElseIf .Alpha > 0.005 Then
                .Alpha = 4 * .Alpha
            Else
                .Alpha = 1 / 50
            End If

            '5/3/03 this is the point at which the boundary problem is
            '       corrected by repeated halving of alpha
            CheckBounds(frm)
            ' If the base point itself had to be clamped, control goes straight to L1 with
            ' rootbracketed still 0, so L1 recomputes SSQ after applying the step.
            If .ParameterUnbounded Then GoTo L1

            '5/3/03 change yield this loop
            Do
                ' Each pass rebuilds Parms at the current Alpha; with DoBound set, CheckBounds
                ' inside AddIncrement reports a clamp, and Alpha is halved until a step stays
                ' inside the bounds or Alpha reaches 0.001.
                AddIncrement(frm)
                If .ParameterUnbounded Then
                    .Alpha = .Alpha / 2
                End If
            Loop Until ((.ParameterUnbounded = 0) Or .Alpha <= 0.001)
            ' rootbracketed is 1 when the bound loop ran down to the floor, which tells L1 to
            ' recompute SSQ at that small step.
            If .Alpha <= 0.001 Then
                rootbracketed = 1
            Else
                rootbracketed = 0
            End If
            If rootbracketed Then GoTo L1

            ' SSQ at the trial step; if it is already below SSQPrevious, the step is taken as it
            ' is through L0.
            .CalcSSQ()
            ' if CalcSSQ fails, get out immediately
            If .WasAborted Then Exit Sub
            If .SSQ >= .SSQPrevious Then
                ' Halve Alpha until SSQ falls below the base, keeping the previous, larger trial
                ' in alpha_three and ssq_three so that a parabola can be fitted through three
                ' points.
                Do
                    alpha_three = .Alpha
                    ssq_three = .SSQ
                    .Alpha = .Alpha / 2
                    AddIncrement(frm)
                    .CalcSSQ()
                    ' if CalcSSQ fails, get out immediately
                    If .WasAborted Then Exit Sub
                Loop Until (.SSQ < .SSQPrevious) Or .Alpha <= 0.001
                alpha_try = .Alpha
                ssq_try = .SSQ
            Else
                GoTo L0
            End If
            ' Halving reached the floor without improvement, so L1 takes over.
            If .Alpha <= 0.001 Then GoTo L1

            ' Reaching this point means a lower SSQ was found, so the no-improvement counter
            ' starts again.
            gintIterationsAtSameStepSize = 0
            ' A math error in the interpolation jumps to L2, which continues at L1 with whatever
            ' Alpha then holds.
            On Error GoTo L2
            'This performs a quadratic interpolation among ssq_try, ssq_three and ssq_previous
            'to try to predict an alpha_predict which will lie between...wont matter much
            'in the end.
            ssq_quad = ((ssq_try - .SSQPrevious) * alpha_three - _
                        (ssq_three - .SSQPrevious) * alpha_try) / _
                       (alpha_try * alpha_three * (alpha_try - alpha_three))
            ' Fitting SSQ(a) = SSQPrevious + coef2·a + ssq_quad·a² through a = 0, alpha_try and
            ' alpha_three gives the linear term; the minimum lies at −coef2/(2·ssq_quad) with
            ' value SSQPrevious − coef2²/(4·ssq_quad). Example: base 10 with points (0.25, 9.5)
            ' and (0.5, 12) gives ssq_quad 24, coef2 −8, alpha_predict 0.1667 and ssq_predict
            ' 9.333.
            coef2 = (ssq_try - .SSQPrevious) / alpha_try - ssq_quad * alpha_try
            alpha_predict = coef2 / (-2 * ssq_quad)
            ssq_predict = .SSQPrevious - 0.25 * coef2 * coef2 / ssq_quad

            ' The prediction is accepted only if it beats the best trial and its size lies between
            ' 0.0001 and alpha_try; Alpha then takes it and L0 applies the step. Otherwise Alpha
            ' stays at alpha_try, and rootbracketed −1 sends control to L1 without a new CalcSSQ,
            ' because SSQ already belongs to alpha_try.
            If ssq_predict < ssq_try And Math.Abs(alpha_predict) <= alpha_try And _
               Math.Abs(alpha_predict) > 0.0001 Then
                alpha_try = .Alpha
                .Alpha = alpha_predict
                If alpha_predict > alpha_try Then
                    AddIncrement(frm)
                    If .ParameterUnbounded Then .Alpha = alpha_try
                End If
            Else
                .Alpha = alpha_try
                'changed 9/4/08 to match current DCDT
                rootbracketed = -1
            End If
            If rootbracketed Or .Alpha <= 0.001 Then GoTo L1
        End With

L0:
        ' Applies the chosen Alpha. SSQ is not recomputed here, since the next AccumSums
        ' recomputes it at these parameters.
        AddIncrement(frm)
        Exit Sub

L1:
        'Here we know we've gotta add an increment, the only question is how big...
        With gfitCurrentFit
            ' Rebuilds Parms at the current Alpha; SSQ is recomputed only when rootbracketed is 1
            ' or 0, the cases where it does not yet describe this step.
            AddIncrement(frm)
            If (rootbracketed = 1) Or (rootbracketed = 0) Then
                .CalcSSQ()
            End If
            '7/30/02 changed >gfitCurrentFit.SSQPrevious to >=
            '9/19/05 added in "STOP" condition of 6 iterates none lower
            If .SSQ >= .SSQPrevious Then
                ' No improvement over the base: the pass is counted, and after more than 5 such
                ' passes in a row this iteration gives up by making SSQPrevious equal to SSQ.
                gintIterationsAtSameStepSize += 1
                If gintIterationsAtSameStepSize > 5 Then
                    .SSQPrevious = .SSQ
                    Exit Sub
                End If
                ssq_try = .SSQ
                ' Tries the same step in the opposite direction; ssq_try keeps the forward result
                ' for comparison.
                .Alpha = -.Alpha
                AddIncrement(frm)
                .CalcSSQ()
                ' if CalcSSQ fails, get out immediately
                If .WasAborted Then Exit Sub
                ' The empty branch keeps the reversed step when it beats the base.
                If .SSQ < .SSQPrevious Then
                ElseIf .SSQ < ssq_try Then
                    ' The reversed step is worse than the base but better than the forward one, so
                    ' it is shrunk by a random factor in [0.5, 1); for example, Rnd 0.4 gives 0.7
                    ' times Alpha.
                    .Alpha = 0.5 * (1 + Rnd()) * .Alpha
                    AddIncrement(frm)
                    .CalcSSQ()
                Else
                    ' The reversed step is no better than the forward one, so the sign is flipped
                    ' back.
                    .Alpha = -.Alpha
                    AddIncrement(frm)
                    .CalcSSQ()
                End If
            Else
                gintIterationsAtSameStepSize = 0
            End If
        End With
        Exit Sub

        'This is the error handler that's activated if a math error happens
        'in the quad interpolation
L2:
        ' Reached only from errors raised after On Error GoTo L2; rootbracketed is still 0 at that
        ' point, so L1 recomputes SSQ, as when a prediction is rejected.
        GoTo L1
    End Sub


    ''' <summary>
    ''' Rebuilds each active parameter as OldParms plus Alpha times its EP entry, then clamps and
    ''' applies constraints when those are switched on. OldParms must already be filled;
    ''' AdjustIncrement and the confidence routines fill it first. Example: OldParms 2.0, EP 0.5 and
    ''' Alpha 0.4 give 2.2.
    ''' </summary>
    Public Sub AddIncrement(ByVal frm As frmMain)
        Dim n As Integer
        On Error GoTo L0
        With gfitCurrentFit
            For n = 0 To .NParms - 1
                ' EP and n are active positions, while Parms and OldParms are indexed through
                ' ParmsMap, so fixed parameters are never touched.
                .Parms(.ParmsMap(n)) = .OldParms(.ParmsMap(n)) + CSng(.Alpha * .EP(n))
            Next n
            ' DoBound and DoConstraints are read on every call; ComputeConfidence2 switches
            ' DoBound off so that its search steps are not clamped.
            If .DoBound Then CheckBounds(frm)
            If .DoConstraints Then DoConstraint()
            If .ShowIterations And (frm.lblFitStatus.Tag = "") Then
                frm.lblAlpha.Text = Format(.Alpha, "0.0000")   'changed from "#.######E-0"
                frm.lblAlpha.Refresh()
            End If
        End With
        Exit Sub
L0:
        'set them way out of bounds, will be detected in chkbndries
        With gfitCurrentFit
            ' A step too large for Single sets the parameter to ±1E38 in the step's direction, and
            ' Resume Next carries on with the next parameter; with DoBound set, CheckBounds then
            ' clamps it.
            .Parms(.ParmsMap(n)) = CSng(1.0E+38 * Math.Sign(.Alpha * .EP(n)))
            Resume Next
        End With
    End Sub


    ''' <summary>
    ''' Moves the parameters to OldParms plus distance times EP and returns how far SSQ/ssqmin lies
    ''' below DesiredF; Search_for_F looks for the distance where this is zero. Example: DesiredF
    ''' 1.2, SSQ 110 and ssqmin 100 give 0.1, so the step must grow. On abort it returns 0, which
    ''' callers ignore because they test WasAborted first.
    ''' </summary>
    Public Function FDifference(ByRef distance As Single, ByRef DesiredF As Single, _
                                ByRef ssqmin As Double, ByVal frm As frmMain) As Single
        With gfitCurrentFit
            .Alpha = distance
            AddIncrement(frm)
            .CalcSSQ()
            ' if CalcSSQ fails, get out immediately
            If .WasAborted Then Exit Function
            ' Ratios beyond 9E37 are capped at ∓9E37, so the result still fits in a Single and
            ' keeps the sign that DesiredF minus the ratio would have.
            If Math.Abs(.SSQ / ssqmin) > 9.0E+37 Then
                FDifference = CSng(-9.0E+37 * Math.Sign(.SSQ / ssqmin))
            Else
                FDifference = CSng(DesiredF - .SSQ / ssqmin)
            End If
        End With
    End Function


    ''' <summary>
    ''' Runs one Gauss-Newton pass: sums at the current parameters, solves for EP, picks a step with
    ''' AdjustIncrement, then updates the display; each stage is skipped once WasAborted is set.
    ''' </summary>
    Public Sub Iterate(ByVal frm As frmMain)
        With gfitCurrentFit
            If .WasAborted Then Exit Sub
            ' Before the first pass of a fit, the starting parameters are kept in StartParms.
            If .Iterations = 0 Then
                ReDim .StartParms(TrueMaxParms - 1)
                Array.Copy(.Parms, .StartParms, TrueMaxParms)
                .NoStartParms = False
            End If
            .Iterations += 1
            If .ShowIterations Then
                frm.lblIterNum.Text = Str(.Iterations)
            End If
            AccumSums(frm)
            If .Iterations = 1 Then
                ' SSQStart is the SSQ of the starting parameters, since the first AccumSums runs
                ' before any step is taken.
                .SSQStart = .SSQ
            End If
            'SSQ info is added to current SSQ and iterations values
            'For regression only
            If .WasAborted Then Exit Sub
            CalcIncrement(frm) 'increment is filled into .EP
            If .MatrixIsSingular Then
                MsgBox("Singular Matrix - Fit Aborted", MsgBoxStyle.Critical, TheProgram)
                .WasAborted = True
                Exit Sub
            End If
            AdjustIncrement(frm)
            If .WasAborted Then Exit Sub
            'until now, only .alpha and .ssq have been computed
            If .ShowIterations Then
                'for regression, need ppt(i,j,ndat) removed from this call
                ShowNewParms(frm.graFitOverlay, frm)
                frm.txtCurValue(.NParms).Text = Format(.SSQ * .YScaleFactor * .YScaleFactor, "#.######E-0")
                Application.DoEvents()
            End If
            .IsSimulation = False
        End With
    End Sub


    ''' <summary>
    ''' Moves each active parameter's shown value to the previous column, shows the new value
    ''' converted with IntToExt in its ParmFormats format, then redraws gra through UpdateFitGraph.
    ''' </summary>
    Public Sub ShowNewParms(ByVal gra As MyPesgo, ByVal frm As frmMain)
        Dim n, p As Integer
        With gfitCurrentFit
            For n = 0 To .NParms - 1
                p = .ParmsMap(n)
                frm.txtPrevValue(n).Text = frm.txtCurValue(n).Text
                frm.txtCurValue(n).Text = _
                 Format(IntToExt(.Parms(p), p), .ParmFormats(p))
            Next n
        End With
        UpdateFitGraph(gra)
    End Sub


    ''' <summary>
    ''' Builds the linearised normal equations at the current parameters. For each point, resid
    ''' first holds the fitted value from fcn and WTValue holds Y minus that fit; PPt gains
    ''' w·DER(i)·DER(k), PY gains w·WTValue·DER(i), and SSQ gains w·WTValue², where w is Weights(j,
    ''' e) for weighted fits and 1 otherwise. Example with one parameter, unweighted, DER 1 and 2
    ''' and residuals 0.5 and 0.5: PPt 5, PY 1.5, SSQ 0.5, so CalcIncrement gives EP 0.3.
    ''' </summary>
    Public Sub AccumSums(ByVal frm As frmMain)
        Dim totpts As Integer
        Dim j As Integer
        Dim i, k As Integer
        Dim e As Integer
        Dim resid As Double
        Dim sig_to_wt As Double

        With gfitCurrentFit
            ' ReDim zeroes PPt, PY and YFit, so each call starts the sums fresh; every set's
            ' SetCounts must fit within the MaxCount rows of YFit.
            ReDim .PPt(.NParms - 1, .NParms - 1)
            ReDim .PY(.NParms - 1)
            ReDim .YFit(.MaxCount - 1, .NSets - 1)          'changed 3/21/02
            .SSQ = 0 : .SSQUnWeighted = 0

            If .ShowIterations And (frm.lblFitStatus.Tag = "") Then
                frm.lblFitStatus.Text = "Accumulating Sums"
            End If
            ' From here any runtime error, including a Mod by a zero PauseInterval, jumps to L0,
            ' which reports it and aborts the fit.
            On Error GoTo L0

            'if a math error happens during the sums over the data points,
            'the error handler below shows a message box and aborts the fit

            .FunctionComputed = False
            Dim WTValue As Double

            For e = 0 To gfitCurrentFit.NSets - 1
                ' WasAborted is polled for each point because DoEvents below lets other code run
                ' and set it; the sums are then left partial and FunctionComputed stays False.
                For j = 0 To .SetCounts(e) - 1  ' accumulate sum over points
                    If .WasAborted Then
                        Exit Sub
                    End If
                    totpts += 1
                    If totpts Mod PauseInterval = 0 Then Application.DoEvents()      ' this should be safe! 9/24/00

                    ' The fitted value is stored in YFit and then passed to Deriv, which is called
                    ' after fcn for each point.
                    resid = fcn(j, e)
                    .YFit(j, e) = resid
                    WTValue = .Y(j, e) - resid
                    Deriv(j, e, resid)  'computes .DER(p) derivitive of yfit wrt each parameter

                    If .IsWeighted Then

                        sig_to_wt = .Weights(j, e)
                        For i = 0 To .NParms - 1
                            .PY(i) += CDbl(sig_to_wt * WTValue * .DER(i))
                            ' Only k ≤ i is summed; the mirror loop after the data loop fills the
                            ' upper triangle.
                            For k = 0 To i
                                .PPt(i, k) += CDbl(sig_to_wt * .DER(i) * .DER(k))  'only left triangle
                            Next k
                        Next i

                        .SSQ += CDbl(WTValue * WTValue * sig_to_wt)
                        .SSQUnWeighted += CDbl(WTValue * WTValue)

                    Else

                        For i = 0 To .NParms - 1
                            .PY(i) += CDbl(WTValue * .DER(i))
                            For k = 0 To i
                                .PPt(i, k) += CDbl(.DER(i) * .DER(k))  'only left triangle
                            Next k
                        Next i
                        .SSQ += CDbl(WTValue * WTValue)

                    End If
                Next j
            Next e

            ' For i < j, PPt(i, j) copies PPt(j, i), which makes PPt symmetric before
            ' CalcIncrement inverts it.
            For j = 1 To .NParms - 1    ' copy left triangle to right triangle
                For i = 0 To j - 1
                    .PPt(i, j) = .PPt(j, i)
                Next i
            Next j
            ' FunctionComputed becomes True only when every point was summed without error or
            ' abort.
            .FunctionComputed = True
        End With
        Exit Sub

        'this is the error handler if this function has failed once
L0:
        ' The handler does not Resume, so the partial sums stay and callers see WasAborted.
        MsgBox("Math Error during sums over data points, aborting fit", CInt(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), TheProgram)
        gfitCurrentFit.WasAborted = True
    End Sub

    ''' <summary>
    ''' Runs once after convergence. It recomputes the sums and the inverted PPt at the final
    ''' parameters so that RMS, Z and the confidence routines use them, then marks the fit complete
    ''' and restores the main form.
    ''' </summary>
    Public Sub FinishFit(ByVal frm As frmMain)
        Dim StatusTagSet As Integer
        With gfitCurrentFit
            If .ShowIterations Then
                frm.lblFitStatus.Text = "Converged, last sum"
                ' A non-empty Tag makes AccumSums and CalcIncrement skip their status text, so
                ' "Converged, last sum" stays visible during the final sums.
                frm.lblFitStatus.Tag = "1"
                StatusTagSet = -1
            Else
                StatusTagSet = 0
            End If
            AccumSums(frm)
            CalcIncrement(frm)
            ' StatusTagSet is −1 only when the tag was set above, so the tag is cleared only in
            ' that case.
            If (StatusTagSet And .ShowIterations) Then
                frm.lblFitStatus.Tag = ""
            End If
            'no need to call adjustincr, since it was just called
            '       before convergence check
            If .WasAborted Then GoTo L0

            .CalcRMS()
            .CalcZ()
            ' MonteNoise is reset so that a finished ordinary fit records no added noise;
            ' MonteCarlo sets it again after its rounds.
            .MonteNoise = 0.0
            If .ShowIterations Then 'confid limits change in fitcomplete from sub to funct
                gfrmMainForm.Enabled = True
            End If
            .FitCompleted = True   'sets enabled property of the menu bar

            SetScaleTable()
            gfrmMainForm.Show()
            If .ShowIterations Then
                frm.lblFitStatus.Text = "fit completed"
            End If
            .DoingFit = False
        End With 'gfitCurrentFit

L0:
        With gfitCurrentFit
            If .ShowIterations Then
                gfrmMainForm.Enabled = True
                gfrmMainForm.Show()
            End If
            .DoingFit = False
            SetScaleTable()
            If .WasAborted Then .WasAborted = False
        End With
    End Sub


    ''' <summary>
    ''' Drives a whole fit: InitFitVariables, then Iterate until Converged is non-zero, then
    ''' FinishFit. An abort or reaching MaxIterations skips FinishFit and goes to L0; the resampling
    ''' routines detect the second case by comparing Iterations with MaxIterations afterwards.
    ''' </summary>
    Public Sub PerformFit(ByVal frm As frmMain)
        With gfitCurrentFit
            .InitFitVariables()
            Do
                If .WasAborted Then GoTo L0
                .FitCompleted = False
                .ConfidenceIntervalsComputed = False
                Iterate(frm)
                If .WasAborted Then GoTo L0
                ' The cap is tested before Converged, so a pass that reaches MaxIterations ends at
                ' L0 even if it also converged.
                If .Iterations >= .MaxIterations Then
                    MsgBox("Convergence failed after " & Str(.MaxIterations) & " iterations", CInt(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly), TheProgram)
                    GoTo L0
                End If
            Loop Until .Converged <> 0

            FinishFit(frm)
        End With
        Exit Sub

L0:
        With gfitCurrentFit
            ' WasAborted is cleared only when iterations are shown; the resampling loops hide
            ' them, so they still see the flag and stop.
            If .ShowIterations Then
                gfrmMainForm.Enabled = True
                gfrmMainForm.Show()
                If .WasAborted Then .WasAborted = False
            End If
            .DoingFit = False
            SetScaleTable()
        End With
    End Sub

    '***************************************************************************
    Public Sub ComputeConfidence2(ByVal frm As frmMain, ByVal frmwait As WaitForm)
        Dim i As Integer
        Dim realval As Single
        Dim dif As Single
        Dim slope As Single
        Dim root As Single
        Dim cnt As Integer
        Dim j As Integer
        Dim Jt As Integer
        Dim ssqmin As Double
        Dim ssqminqq As Double
        Dim tolerance As Single
        Dim savedparms As Single(,)
        Dim savedocf As Boolean
        Dim Timer1Start As DateTime
        Dim TimeRemain As TimeSpan
        Dim SecondsRemaining As Single
        Dim frmWaitReport As String = ""
        Dim doneOperations As Single
        Dim eigvecL As Single(,)
        Dim eigval As Single()

        ' Finds confidence limits by searching from the best fit for the step along a direction at
        ' which SSQ/ssqmin reaches DesiredF. The first phase searches along each parameter alone
        ' in both directions, the second along scaled eigenvectors of CC. Each parameter's limits
        ' are the smallest and largest value it took over all points found. Parms and SSQ are
        ' restored at the end, and DoBound is off during the searches.
        With gfitCurrentFit
            .WasAborted = False
            .ConfidenceIntervalsComputed = False  'set crit that will allow err msg
            'bumped up SSQ to be the weighted value rather than the unweighted SSQ
            .CalcDesiredF()
            ' ssqmin is the weighted minimum SSQ and the denominator of every FDifference ratio;
            ' it and the unweighted value are put back at the end because each search overwrites
            ' SSQ.
            ssqmin = .SSQ   '3/1/02
            ssqminqq = .SSQUnWeighted   '10/30/02
            realval = .ConfidenceLevel
            tolerance = .DesiredF
            '3/1/02 reduced the desiredF by 1% to go slightly higher in SSQ than minimum
            If .ConfidenceLevel < 0.96 Then
                .ConfidenceLevel -= 0.01
            Else
                'only reduce by 0.5% when the confidence level is 0.96 or higher, to avoid
                ' the singularity at Conf level = 1.00.
                .ConfidenceLevel -= 0.005
            End If
            .CalcDesiredF()
            ' dif is the change in DesiredF between the requested level and a slightly lower one
            ' (0.95 against 0.94, or 0.99 against 0.985) and becomes the root finder's tolerance;
            ' the level and DesiredF are then put back.
            dif = tolerance - .DesiredF
            .ConfidenceLevel = realval
            .DesiredF = tolerance
            'we're actually looking for fmin*F(distrib,confidence,ndf)
            'which is min Deviation ratio by Eq. 9.3, Bates & Watts

            'Get eigenvectors=eigvecL from correlated least squares
            'computed from extended upper triangle of CC
            Dim eigvecUncorrelated(0 To .NParms - 1, 0 To .NParms - 1) As Single
            ' CC is copied into a Single matrix for CyclicJacobi, which fills eigval and eigvecL;
            ' eigvecL is read column by column below as search directions.
            For j = 0 To .NParms - 1   ' this essentially returns .CC, the correlation matrix
                For i = 0 To .NParms - 1
                    eigvecUncorrelated(j, i) = CSng(.CC(j, i))
                Next i
            Next j
            ReDim eigval(0 To .NParms - 1)
            ReDim eigvecL(0 To .NParms - 1, 0 To .NParms - 1)
            EIGEN.CyclicJacobi(eigvecUncorrelated, .NParms - 1, eigval, eigvecL, 50, False)
            'Transform to Lt stretching matrix by unweighting by sqrt(N/ndf)
            'normalizing with respect to principal axis lengths
            For j = 0 To .NParms - 1
                ' Row j is scaled by sqrt(PPt(j, j)), PPt being as CalcIncrement last left it,
                ' times a residual scale: sqrt(SSQ/(NPts − NParms)) for weighted fits and RMS
                ' otherwise.
                For i = 0 To .NParms - 1
                    If .IsWeighted Then
                        eigvecL(j, i) = eigvecL(j, i) * Math.Sqrt(.PPt(j, j)) * Math.Sqrt(.SSQ / (.NPts - .NParms))
                    Else
                        eigvecL(j, i) = eigvecL(j, i) * Math.Sqrt(.PPt(j, j)) * .RMS
                    End If
                Next i
            Next j

            '12/19/03 corrected the following redimension to parmst from .nparms
            ReDim .OldParms(.MaxParms - 1)
            ' OldParms holds the best fit; every FDifference step is measured from it, and the
            ' loop at the end copies it back.
            For i = 0 To .MaxParms - 1
                .OldParms(i) = .Parms(i)
            Next i
            ' Holds up to two searches per parameter in each of the two phases; cnt counts the
            ' ones actually stored, and the array is trimmed to that at the end.
            ReDim savedparms(.MaxParms - 1, 4 * .NParms - 1)
            savedocf = .DoBound
            ' DoBound is switched off so AddIncrement does not clamp the search steps, and it is
            ' restored from savedocf at the end.
            .DoBound = False
            Timer1Start = Date.Now
            For j = 0 To .NParms - 1
                Jt = 0
                Do
                    If (.WasAborted) Then
                        Exit Do
                    End If
                    For i = 0 To .NParms - 1
                        If i = j Then
                            ' Phase one: the direction changes only parameter j, by ±sqrt|PPt(j,
                            ' j)| times RMS; Jt 0 is the positive side and Jt 1 the negative.
                            .EP(i) = Math.Pow(-1, Jt) * Math.Sqrt(Math.Abs(.PPt(j, j))) * .RMS   'changed this line 10/29/02
                        Else
                            .EP(i) = 0
                        End If
                    Next i
                    If Jt = 0 Then
                        ' The first distance guess for a parameter is SigmaFromP of the confidence
                        ' level; for Jt 1 the distance found on the positive side is reused, since
                        ' Search_for_F returns it through root.
                        root = FDISTRIB.SigmaFromP(.ConfidenceLevel)
                    End If
                    If frmwait.Visible Then
                        frmWaitReport = "Varying parameters independently, working on parameter " & _
                                        .ParmLabels(.ParmsMap(j))
                        If Jt = 0 Then
                            frmWaitReport &= " upper limit"
                        Else
                            frmWaitReport &= " lower limit"
                        End If
                        If (j > 0) Or (Jt > 0) Then
                            ' Progress over 4·NParms searches: with NParms 3, j 1 and Jt 1 give
                            ' 100·3/12 = 25%. Time remaining is elapsed × (100 − done)/done, so 40
                            ' s elapsed at 25% predicts 120 s.
                            doneOperations = 100 * (2 * j + Jt) / (4.0F * .NParms)
                            frmwait.ProgressBar1.Value = CInt(doneOperations)
                            frmWaitReport &= "; total time remaining ~"
                            TimeRemain = Date.Now.Subtract(Timer1Start)
                            SecondsRemaining = TimeRemain.TotalSeconds
                            SecondsRemaining *= (100 - doneOperations) / doneOperations
                            Dim theTS As TimeSpan = TimeSpan.FromSeconds(SecondsRemaining)
                            If theTS.Hours > 0 Then
                                frmWaitReport &= Format(theTS.Hours, "") & " hr " & _
                                                    Format(theTS.Minutes, "") & " min"
                            ElseIf theTS.Minutes > 0 Then
                                frmWaitReport &= Format(theTS.Minutes, "") & " min " & _
                                                    Format(theTS.Seconds, "") & " sec"
                            Else
                                frmWaitReport &= Format(theTS.Seconds, "") & " sec"
                            End If
                        End If
                        frmwait.Label2.Text = frmWaitReport
                        frmwait.Refresh()
                    End If

                    ' On return the parameters are at the last distance evaluated, which
                    ' CopyParmValues stores as column cnt.
                    Search_for_F(.DesiredF, dif, ssqmin, root, frm)
                    If .WasAborted Then
                        Exit Do
                    Else
                        CopyParmValues(savedparms, cnt)
                        cnt += 1
                    End If
                    Jt += 1
                Loop Until Jt > 1
            Next j
            If .WasAborted Then
            Else
                For j = 0 To .NParms - 1
                    Jt = 0
                    Do
                        If (.WasAborted) Then
                            Exit Do
                        End If
                        ' Phase two: axes with |eigval| ≤ 0.001 are skipped and store nothing.
                        If Math.Abs(eigval(j)) > 0.001 Then

                            'this assignment line below adds eigenvectorL to existing params
                            For i = 0 To .NParms - 1
                                'From Press DCDT, 9.6.6B
                                .EP(i) = (-1) ^ Jt * eigvecL(i, j)
                            Next i

                            ' The first axis starts at 2·sqrt|eigval(0)|; each later axis starts
                            ' from the previous axis's found distance times
                            ' sqrt|eigval(j)/eigval(j − 1)|. Example: eigenvalues 4 then 1 give a
                            ' first guess of 4, and a found distance of 3.6 then gives a second
                            ' guess of 1.8.
                            If Jt = 0 Then
                                If j = 0 Then
                                    root = CSng(2 * Math.Sqrt(Math.Abs(eigval(j))))  'set from squareroot of largest eigenval
                                Else
                                    root = CSng(Math.Sqrt(Math.Abs(eigval(j) / eigval(j - 1))) * root)
                                End If
                            Else
                                '.EP has opposite sign increment from last parameter set
                                'dont do anything except bump up counters, save parms, etc..
                            End If

                            If frmwait.Visible Then
                                frmWaitReport = "Searching along error ellipse axes, working on parameter " & _
                                                 .ParmLabels(.ParmsMap(j))
                                If Jt = 0 Then
                                    frmWaitReport &= " upper limit"
                                Else
                                    frmWaitReport &= " lower limit"
                                End If
                                ' Phase two fills the second half of the bar, so its percentages
                                ' start at 50.
                                doneOperations = 50 + 100 * (2 * j + Jt) / (4.0F * .NParms)
                                frmwait.ProgressBar1.Value = CInt(doneOperations)
                                frmWaitReport &= "; total time remaining ~ "
                                TimeRemain = Date.Now.Subtract(Timer1Start)
                                SecondsRemaining = TimeRemain.TotalSeconds
                                SecondsRemaining *= (100 - doneOperations) / doneOperations
                                Dim theTS As TimeSpan = TimeSpan.FromSeconds(SecondsRemaining)
                                If theTS.Hours > 0 Then
                                    frmWaitReport &= Format(theTS.Hours, "") & " hr " & _
                                                        Format(theTS.Minutes, "") & " min"
                                ElseIf theTS.Minutes > 0 Then
                                    frmWaitReport &= Format(theTS.Minutes, "") & " min " & _
                                                        Format(theTS.Seconds, "") & " sec"
                                Else
                                    frmWaitReport &= Format(theTS.Seconds, "") & " sec"
                                End If
                                'added following period 12/7/06 so won't look truncated
                                frmWaitReport &= "."
                                frmwait.Label2.Text = frmWaitReport
                                frmwait.Refresh()
                            End If

                            Search_for_F(.DesiredF, dif, ssqmin, root, frm)
                            If .WasAborted Then
                                Exit Do
                            Else
                                CopyParmValues(savedparms, cnt)
                                cnt += 1
                            End If
                        End If
                        Jt += 1
                    Loop Until Jt > 1
                Next j
            End If
            If .WasAborted Then
            Else
                ' Only the cnt stored columns are kept; then, for each active parameter, the
                ' smallest stored value becomes the lower limit and the largest the upper, with
                ' dif and slope reused as the running minimum and maximum.
                ReDim Preserve savedparms(.MaxParms - 1, cnt - 1)
                ReDim .ConfidenceIntervals(.NParms - 1, 1)
                'changed Parmst to Parmsmap(j) in the following 10/23/02
                For j = 0 To .NParms - 1
                    dif = 1.0E+38            ' initialize dif to a big number
                    slope = -dif
                    For i = 0 To cnt - 1
                        If savedparms(.ParmsMap(j), i) < dif Then
                            dif = savedparms(.ParmsMap(j), i)
                        End If
                        If savedparms(.ParmsMap(j), i) > slope Then
                            slope = savedparms(.ParmsMap(j), i)
                        End If
                    Next i
                    .ConfidenceIntervals(j, 0) = dif
                    .ConfidenceIntervals(j, 1) = slope
                Next j
            End If

            ' Restores the best-fit parameters whether or not the search completed.
            For j = 0 To .MaxParms - 1
                .Parms(j) = .OldParms(j)
            Next j
            .SSQ = ssqmin   '3/1/02
            .SSQUnWeighted = ssqminqq
            ' An abort is cleared here so later fits can run; ConfidenceIntervalsComputed then
            ' stays False.
            If .WasAborted Then
                .WasAborted = False
            Else
                Beep()      ' to announce the end of the procedure
                .ConfidenceIntervalsComputed = True
            End If
            .DoBound = savedocf
        End With
    End Sub

    '***************************************************************************

    Public Sub ComputeConfidenceIntervals(ByVal frm As frmMain, ByVal frmwait As WaitForm)
        Dim realval As Single
        Dim tolerance As Single
        Dim root As Single
        Dim dif As Single
        Dim cnt As Integer
        Dim slope As Single
        Dim i, j, Jt As Integer
        Dim ssqmin As Double
        Dim ssqminqq As Double
        Dim savedparms As Single(,)
        Dim Timer1Start As DateTime
        Dim TimeRemain As TimeSpan
        Dim SecondsRemaining As Single
        Dim frmWaitReport As String = ""
        Dim doneOperations As Single
        Dim eigvecL As Single(,)
        Dim eigval As Single()

        ' Runs only the eigenvector search: each axis with |eigval| > 0.001 is searched in both
        ' directions with DoBound left as it is, and each parameter's limits are its minimum and
        ' maximum over the stored points.
        With gfitCurrentFit
            .WasAborted = False
            .ConfidenceIntervalsComputed = False  'set crit that will allow err msg
            'bumped up SSQ to be the weighted value rather than the unweighted SSQ
            .CalcDesiredF()
            ssqmin = .SSQ   '3/1/02
            ssqminqq = .SSQUnWeighted   '10/30/02
            realval = .ConfidenceLevel
            tolerance = .DesiredF
            '3/1/02 reduced the desiredF by 1% to go slightly higher in SSQ than minimum
            If .ConfidenceLevel < 0.96 Then
                .ConfidenceLevel -= 0.01
            Else
                'only reduce by 0.5 % when the confidence level is 0.96 or higher
                .ConfidenceLevel -= 0.005
            End If
            .CalcDesiredF()
            dif = tolerance - .DesiredF
            .ConfidenceLevel = realval
            .DesiredF = tolerance
            'we're actually looking for fmin*F(distrib,confidence,ndf)

            'Get eigenvectors=eigvecL from correlated least squares
            'computed from extended upper triangle of CC
            Dim eigvecUncorrelated(0 To .NParms - 1, 0 To .NParms - 1) As Single
            For j = 0 To .NParms - 1   ' this essentially returns .CC, the correlation matrix
                For i = 0 To .NParms - 1
                    eigvecUncorrelated(j, i) = CSng(.CC(j, i))
                Next i
            Next j
            ReDim eigval(0 To .NParms - 1)
            ReDim eigvecL(0 To .NParms - 1, 0 To .NParms - 1)
            EIGEN.CyclicJacobi(eigvecUncorrelated, .NParms - 1, eigval, eigvecL, 50, False)
            'Transform to Lt stretching matrix by unweighting by sqrt(N/ndf)
            'normalizing with respect to principal axis lengths
            For j = 0 To .NParms - 1
                For i = 0 To .NParms - 1
                    If .IsWeighted Then
                        eigvecL(j, i) = eigvecL(j, i) * Math.Sqrt(.PPt(j, j)) * Math.Sqrt(.SSQ / (.NPts - .NParms))
                    Else
                        eigvecL(j, i) = eigvecL(j, i) * Math.Sqrt(.PPt(j, j)) * .RMS
                    End If
                Next i
            Next j

            '12/22/03 corrected the following redimension to parmst from .nparms
            ReDim .OldParms(.MaxParms - 1)
            For i = 0 To .MaxParms - 1
                .OldParms(i) = .Parms(i)
            Next i
            ' Two columns per parameter, one for each direction along its axis.
            ReDim savedparms(.MaxParms - 1, 2 * .NParms - 1)
            'changed savedparms(nparms...) to savedparms(maxparms..)

            Timer1Start = Date.Now
            For j = 0 To .NParms - 1
                Jt = 0
                Do
                    'Starting here we deviate from CD formalism by defining as (m,s) that bit of the hyperellipsoid
                    'which lies along the vector of a row of the transposed transormation matrix LT of .NParms size
                    If (.WasAborted) Then 'runs through all parms twice because effort too great to single cycle through
                        Exit Do
                    End If
                    If Math.Abs(eigval(j)) > 0.001 Then

                        'this assignment line below adds eigenvectorL to existing params
                        For i = 0 To .NParms - 1
                            'From Press DCDT, 9.6.6B
                            .EP(i) = (-1) ^ Jt * eigvecL(i, j)
                        Next i

                        If Jt = 0 Then
                            If j = 0 Then
                                root = CSng(2 * Math.Sqrt(Math.Abs(eigval(j))))  'set from squareroot of largest eigenval
                            Else
                                root = CSng(Math.Sqrt(Math.Abs(eigval(j) / eigval(j - 1))) * root)
                            End If
                        Else
                            '.EP has opposite sign increment from last parameter set
                            'dont do anything except bump up counters, save parms, etc..
                        End If

                        ' The report carries only the time estimate, so on the very first search
                        ' the label is blanked.
                        frmWaitReport = ""
                        If j > 0 Or Jt > 0 Then
                            ' Progress over 2·NParms searches: NParms 3, j 1 and Jt 1 give 100·3/6
                            ' = 50%, and 30 s elapsed then predicts 30 s more.
                            doneOperations = 100 * (2 * j + Jt) / (2.0F * .NParms)
                            frmwait.ProgressBar1.Value = CInt(doneOperations)
                            frmWaitReport &= "; total time remaining ~"
                            TimeRemain = Date.Now.Subtract(Timer1Start)
                            SecondsRemaining = TimeRemain.TotalSeconds
                            SecondsRemaining *= (100 - doneOperations) / doneOperations
                            Dim theTS As TimeSpan = TimeSpan.FromSeconds(SecondsRemaining)
                            If theTS.Hours > 0 Then
                                frmWaitReport &= Format(theTS.Hours, "") & " hr " & _
                                                    Format(theTS.Minutes, "") & " min"
                            ElseIf theTS.Minutes > 0 Then
                                frmWaitReport &= Format(theTS.Minutes, "") & " min " & _
                                                    Format(theTS.Seconds, "") & " sec"
                            Else
                                frmWaitReport &= Format(theTS.Seconds, "") & " sec"
                            End If
                        End If
                        frmwait.Label2.Text = frmWaitReport
                        frmwait.Refresh()

                        ' The parameters stay at the last distance evaluated, which is what gets
                        ' stored.
                        Search_for_F(.DesiredF, dif, ssqmin, root, frm)
                        If .WasAborted Then
                            Exit Do
                        Else
                            CopyParmValues(savedparms, cnt)
                            cnt += 1
                        End If

                    End If 'Math.Abs(eigval(j)) > 0.001
                    Jt += 1
                Loop Until Jt > 1
            Next j
            If .WasAborted Then
            Else
                'changed 6/7/2006 to match CD output with sigfit
                ReDim Preserve savedparms(.MaxParms - 1, cnt)
                ReDim .ConfidenceIntervals(.NParms - 1, 1)

                'changed .Parmst to .Parmsmap(j) in the following 10/23/02
                For j = 0 To .NParms - 1
                    ' Running minimum and maximum per parameter, in the form Parms is stored in:
                    ' stored values 1.2, 0.8 and 1.5 give the interval 0.8 to 1.5.
                    dif = 1.0E+38            ' initialize dif to a big number
                    slope = -dif
                    For i = 0 To cnt - 1
                        If savedparms(.ParmsMap(j), i) < dif Then
                            dif = savedparms(.ParmsMap(j), i)
                        End If
                        If savedparms(.ParmsMap(j), i) > slope Then
                            slope = savedparms(.ParmsMap(j), i)
                        End If
                    Next i
                    .ConfidenceIntervals(j, 0) = dif
                    .ConfidenceIntervals(j, 1) = slope
                Next j
            End If

            For j = 0 To .MaxParms - 1
                .Parms(j) = .OldParms(j)
            Next j
            .SSQ = ssqmin   '3/1/02
            .SSQUnWeighted = ssqminqq
            If .WasAborted Then
                .WasAborted = False
            Else
                Beep()      ' to announce the end of the procedure
                .ConfidenceIntervalsComputed = True
            End If
        End With
    End Sub

    '***************************************************************************
    Public Sub CopyParmValues(ByRef arr As Single(,), ByRef index As Integer)
        Dim i As Integer
        'the following maxparms should be ...maxparms-1   1/23/07
        For i = 0 To gfitCurrentFit.MaxParms - 1
            ' Column index receives every parameter slot, fixed ones included, so arr needs at
            ' least MaxParms rows and more than index columns.
            arr(i, index) = gfitCurrentFit.Parms(i)
        Next i
    End Sub

    '***************************************************************************

    Public Sub Search_for_F(ByRef DesiredF As Single, ByVal tolerance As Single, _
                            ByRef ssqmin As Double, ByRef distance As Single, ByVal frm As frmMain)

        '******** Begin absorption of satisfyF and Zbrent *************
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim d As Single
        Dim e As Single
        Dim fa As Single
        Dim fb As Single
        Dim fc As Single
        Dim m As Single
        Dim p As Single
        Dim q As Single
        Dim r As Single
        Dim s As Single
        Dim tol1 As Single
        Dim xm As Single
        Const ITMAX As Short = 30
        Dim iter As Short = 0
        Dim rootFound As Short = 0
        Dim nbrac As Integer
        'all above from zbrent
        'above subrt seeks the lower ITMAX=30 root of the fdif function between points a,b as defined here
        'fdif was for funct and ssqmin and is now removed for clarity, also D2
        Dim ZBRENTroot As Single
        '********** End absorption of satisfyF and ZBRENT definitions *********

        a = distance
        ' Finds the distance along EP at which FDifference is zero, starting near the guess passed
        ' in, and returns it through distance. Bracketing first widens or shifts [a, b] until
        ' RootBracketed accepts fa and fb; a Brent-style loop then narrows the bracket with
        ' inverse quadratic or secant steps, falling back to bisection, for at most ITMAX steps.
        b = distance
        'the following in ZBRAC corresponds to
        'calling zbrac to find a root initially bracketed in (a,b)
        nbrac = 1
        ' Example with guess 2: the first pass tests 1.8 and 2.2. If fb is still positive, the
        ' next pass moves to a = 2.2 and b = 2.2·1.25² ≈ 3.44; otherwise it moves to b = 1.8 and a
        ' = 1.8·0.8² ≈ 1.15.
        Do
            If nbrac = 1 Then
                a = 0.9 * a
                b = 1.1 * b
            Else 'zbrac
                If fb > 0 Then
                    a = b
                    b = b * 1.25 ^ nbrac
                Else
                    b = a
                    a = a * 0.8 ^ nbrac
                End If
            End If
            ' Both ends are evaluated again on each pass, and each call moves the parameters; an
            ' abort inside FDifference ends the search with distance unchanged.
            fa = FDifference(a, DesiredF, ssqmin, frm)
            If gfitCurrentFit.WasAborted Then
                Exit Sub
            End If
            fb = FDifference(b, DesiredF, ssqmin, frm)
            If gfitCurrentFit.WasAborted Then
                Exit Sub
            End If
            nbrac += 1
        Loop Until FDISTRIB.RootBracketed(fa, fb)
        fc = fb
        Do 'S20
            ' Whenever b and c no longer bracket the root, c takes the other end a, and the step
            ' memory in e and d resets to the full interval.
            If Not FDISTRIB.RootBracketed(fc, fb) Then
                c = a
                fc = fa
                e = b - a
                d = e
            End If
            ' b is kept as the end with the smaller |f|, which is the current best estimate, with
            ' c on the other side of the root.
            If Math.Abs(fc) < Math.Abs(fb) Then
                a = b
                b = c
                c = a
                fa = fb
                fb = fc
                fc = fa
            End If

            ' The search has converged when half the bracket is within tol1, a relative term plus
            ' half the tolerance passed in (dif from the callers), or when |fb| falls below 1E-18.
            tol1 = 6.0E-8 * Math.Abs(b) + 0.5 * tolerance
            xm = 0.5 * (c - b)
            If Math.Abs(xm) <= tol1 Or Math.Abs(fb) < 1.0E-18 Then
                ZBRENTroot = b
                rootFound = 1
            Else
                ' Interpolation is tried only if the step before last exceeded tol1 and fb
                ' improved on fa: a secant step when a and c coincide, inverse quadratic
                ' otherwise.
                If Math.Abs(e) >= tol1 And Math.Abs(fa) > Math.Abs(fb) Then
                    s = fb / fa
                    If Math.Abs(a - c) < 1.0E-18 Then
                        p = 2 * xm * s
                        q = 1 - s
                    Else
                        q = fa / fc
                        r = fb / fc
                        p = s * (2 * xm * q * (q - r) - (b - a) * (r - 1))
                        q = (q - 1) * (r - 1) * (s - 1)
                    End If
                    If p > 1.0E-18 Then
                        q = -q
                    End If
                    p = Math.Abs(p)
                    m = 3 * xm * q - Math.Abs(tol1 * q)
                    r = Math.Abs(e * q)
                    If r < m Then
                        m = r
                    End If
                    ' The interpolated step is accepted only if it stays well inside the bracket
                    ' and is under half the step before last; otherwise the loop bisects.
                    If 2 * p < m Then
                        e = d
                        d = p / q
                    Else
                        d = xm
                        e = d
                    End If
                Else
                    d = xm
                    e = d
                End If
                a = b
                fa = fb
                ' A step no larger than tol1 is replaced by exactly tol1 towards c, so b always
                ' moves.
                If Math.Abs(d) > tol1 Then
                    b = b + d
                Else
                    If xm > 0 Then
                        b = b + Math.Abs(tol1)
                    Else
                        b = b - Math.Abs(tol1)
                    End If
                End If
                fb = FDifference(b, DesiredF, ssqmin, frm)
                If gfitCurrentFit.WasAborted Then
                    Exit Sub
                End If
                iter += 1
            End If
        Loop Until (rootFound Or (iter = ITMAX))
        ' After 30 steps without convergence, the current b is returned as the best available.
        If iter = ITMAX Then
            ZBRENTroot = b   'try it
        End If
        ' The parameters are those of the last FDifference call, which need not be the returned
        ' distance when b was swapped with c above.
        distance = ZBRENTroot
    End Sub

    Public Sub AddConstraintText(ByVal table As String(,), ByVal StartRow As Integer)
        Dim i As Integer
        Dim j As Integer

        ' Writes one row per constraint starting at StartRow, with the label in column 0 and the
        ' relation in column 1; table needs room for NumMConstraints plus NumSConstraints rows
        ' after StartRow when both kinds are active.
        j = StartRow
        ' DoConstraints is tested as a bit set: bit value 2 selects the M constraints, bit value 1
        ' the s constraints, and 3 selects both.
        If gfitCurrentFit.DoConstraints And 2 Then 'true for M2 only
            For i = 1 To gfitCurrentFit.NumMConstraints
                table(j, 0) = "M constraint " & Format(i, "")
                ' A positive Ratio is shown as a fixed multiple; otherwise the factor shown is
                ' computed from the current values as (Parms(3·Linked − 2)/Parms(3·LinkedTo −
                ' 2))^1.5, so Linked 2 and LinkedTo 1 use Parms(4) and Parms(1).
                If gfitCurrentFit.MConstraints(i - 1).Ratio > 0.0 Then
                    table(j, 1) = _
                    "M(" & Format(gfitCurrentFit.MConstraints(i - 1).Linked, "0") & ") = " & _
                    Format(gfitCurrentFit.MConstraints(i - 1).Ratio, "") & " x M(" & _
                    Format(gfitCurrentFit.MConstraints(i - 1).LinkedTo, "0") & ")"
                Else
                    table(j, 1) = _
                    "M(" & Format(gfitCurrentFit.MConstraints(i - 1).Linked, "0") & ") = " & _
                    "M(" & Format(gfitCurrentFit.MConstraints(i - 1).LinkedTo, "0") & ") x " & _
                    "[s(" & Format(gfitCurrentFit.MConstraints(i - 1).Linked, "0") & ")/" & _
                    "s(" & Format(gfitCurrentFit.MConstraints(i - 1).LinkedTo, "0") & ")]^^3/2 = " & _
                    Format((gfitCurrentFit.Parms(3 * gfitCurrentFit.MConstraints(i - 1).Linked - 2) / _
                    gfitCurrentFit.Parms(3 * gfitCurrentFit.MConstraints(i - 1).LinkedTo - 2)) ^ 1.5, "##0.000") & _
                    " x M(" & Format(gfitCurrentFit.MConstraints(i - 1).LinkedTo, "0") & ")"
                End If
                j += 1
            Next i
        End If
        If gfitCurrentFit.DoConstraints And 1 Then
            For i = 1 To gfitCurrentFit.NumSConstraints
                table(j, 0) = "s constraint " & Format(i, "")
                table(j, 1) = _
                    "s(" & Format(gfitCurrentFit.SConstraints(i - 1).Linked, "0") & ") = " & _
                    Format(gfitCurrentFit.SConstraints(i - 1).Ratio, "") & " x s(" & _
                    Format(gfitCurrentFit.SConstraints(i - 1).LinkedTo, "0") & ")"
                j += 1
            Next i
        End If
    End Sub

    '***************************************************************************

    Public Sub BootStrap(ByVal Rounds As Integer, ByVal ComputeSigma As Boolean, _
                         ByVal frm As frmMain, ByVal frmwait As WaitForm)
        ' Static, so a failed round is remembered into the next call as well; two failing rounds
        ' in a row abort.
        Static bootstrapFailedFlag As Boolean
        Dim rn, j, i, k, m, nabove As Integer
        Dim ok As Short
        Dim fr As Single
        Dim deviation As Single
        Dim error1 As Double
        Dim error2 As Double
        Dim Timer1Start As DateTime
        Dim TimeRemain As TimeSpan
        Dim SecondsRemaining As Double
        Dim frmWaitReport As String
        Dim BootStrapSets As Single(,)
        Dim BSig() As Single
        Dim TempParms(), tempparmarray() As Single
        Dim saveit As GofSFit

        ' Any runtime error jumps to L4, which restores the saved fit and shows the error text.
        On Error GoTo L4
        rn = -1
        fr = RANDOM.Ran0(rn)   'RANDOM.RAN0 initializes the RNG which RANDOM_NUMBER() uses
        saveit = New GofSFit

        frmwait.Label2.Text = ""       'set the label
        ' Each round refits a data set drawn with replacement from the original points and stores
        ' the active parameters. After Rounds successful rounds, the spreads above and below each
        ' parameter's mean give SigmaPlus and SigmaMinus. The limits then come either from those
        ' sigmas (ComputeSigma True) or from sorted percentiles. The original fit is restored from
        ' saveit before every round and at the end.
        With frm.Fit
            .ConfidenceIntervalsComputed = False
            .ConfidenceIntervals = New Single(0, 0) {}
            .CalcResiduals(False)
            ' ShowIterations is saved here and put back only on the normal exit.
            ok = .ShowIterations
            ' saveit is a full copy of the fit and its data; copying it back into frm.Fit is how
            ' each round starts from the original data.
            .Copy(saveit)
            ReDim BootStrapSets(.NParms - 1, Rounds - 1) ' to store the random parameter sets
            ReDim TempParms(Rounds - 1)   'to keep track of the RMS of each round

            Timer1Start = Date.Now
            For m = 0 To Rounds - 1
                If .WasAborted Then   ' aborts immediately
                    saveit.Copy(frm.Fit)
                    Exit Sub
                End If
                If frmwait.Visible Then
                    frmWaitReport = "Working on simulation round # " & Format(m + 1, "")
                    If m > 0 Then
                        fr = CSng(100 * (m / Rounds))
                        frmwait.ProgressBar1.Value = CInt(fr)
                        frmWaitReport &= "; total time remaining ~"
                        TimeRemain = Date.Now.Subtract(Timer1Start)
                        SecondsRemaining = TimeRemain.TotalSeconds
                        SecondsRemaining *= (100 - fr) / fr
                        Dim theTS As TimeSpan = TimeSpan.FromSeconds(SecondsRemaining)
                        If theTS.Hours > 0 Then
                            frmWaitReport &= Format(theTS.Hours, "") & " hr " & _
                                                Format(theTS.Minutes, "") & " min"
                        ElseIf theTS.Minutes > 0 Then
                            frmWaitReport &= Format(theTS.Minutes, "") & " min " & _
                                                Format(theTS.Seconds, "") & " sec"
                        Else
                            frmWaitReport &= Format(theTS.Seconds, "") & " sec"
                        End If
                    End If
                    frmwait.Label2.Text = frmWaitReport
                    frmwait.Refresh()
                End If

                'Restore the original data before resampling 2/13/08
                '***************************************************************

                saveit.Copy(frm.Fit)
                ' SetCounts is zeroed and grows as points are appended, so the resampled sets can
                ' differ in size from the originals while the total stays NPts.
                ReDim .SetCounts(0 To .NSets - 1)
                If .NSets > 1 Then
                    ' With several sets, the set is chosen uniformly whatever its size, then a
                    ' point is chosen uniformly among that set's original points; with one set
                    ' only the point is drawn.
                    For j = 0 To .NPts - 1
                        Do
                            ' Int truncates, so each set from 0 to NSets-1 is equally likely. The
                            ' loop guards the upper end.
                            k = CInt(Int(.NSets * Rnd()))  ' Rnd gives a random number from 0 thru 1
                        Loop Until k < .NSets
                        Do
                            ' Int(Rnd times count) lies in 0 to count − 1; the loop repeats any
                            ' draw that reaches count.
                            i = CInt(Int(Rnd() * saveit.SetCounts(k)))
                        Loop Until i < saveit.SetCounts(k)
                        ' Points are appended at the set's current count, so X and Y must have
                        ' room for as many points as any set can receive here.
                        .X(.SetCounts(k), k) = saveit.X(i, k)
                        .Y(.SetCounts(k), k) = saveit.Y(i, k)
                        .SetCounts(k) += CShort(1)
                    Next j
                Else
                    k = 0
                    For j = 0 To .NPts - 1
                        Do
                            i = CInt(Int(Rnd() * saveit.SetCounts(k)))
                        Loop Until i < saveit.SetCounts(k)
                        .X(.SetCounts(k), k) = saveit.X(i, k)
                        .Y(.SetCounts(k), k) = saveit.Y(i, k)
                        .SetCounts(k) += CShort(1)
                    Next j
                End If
                'Sort data in case of multiple sets
                Dim sortarr1 As Single()
                Dim sortarr2 As Single()
                For k = 0 To .NSets - 1
                    ReDim sortarr1(.SetCounts(k) - 1)
                    ReDim sortarr2(.SetCounts(k) - 1)
                    For j = 0 To .SetCounts(k) - 1
                        sortarr1(j) = .X(j, k)
                        sortarr2(j) = .Y(j, k)
                    Next j
                    ' Array.Sort with two arrays sorts the X values and carries each Y along, so
                    ' pairs stay together in increasing X order.
                    Array.Sort(sortarr1, sortarr2)
                    For j = 0 To .SetCounts(k) - 1
                        .X(j, k) = sortarr1(j)
                        .Y(j, k) = sortarr2(j)
                    Next j
                Next k

                'perturb the starting parameters
                For i = 0 To .NParms - 1
                    ' Starting values are moved by a Gaussian draw times 0.2 standard errors, the
                    ' error being sqrt|PPt(i, i)| times sqrt(SSQ/NDF) for weighted fits or times
                    ' RMS, so the round does not start exactly at the previous optimum.
                    If .IsWeighted Then
                        .Parms(.ParmsMap(i)) += CDbl(RANDOM.GaussNoise(1)) * 0.2 * Math.Sqrt(Math.Abs(.PPt(i, i))) * Math.Sqrt(.SSQ / .GetNDF())
                    Else
                        .Parms(.ParmsMap(i)) += CDbl(RANDOM.GaussNoise(1)) * 0.2 * Math.Sqrt(Math.Abs(.PPt(i, i))) * .RMS
                    End If
                Next i
                .FitCompleted = False       'sets enabled property of the menu bar
                .ShowIterations = False
                PerformFit(frm)
                ' A round that hit MaxIterations is retried once by stepping m back; a second
                ' failure in a row restores the fit and leaves without intervals.
                If .Iterations >= .MaxIterations Then
                    If bootstrapFailedFlag Then
                        MsgBox("Exceeded maximum iteration setting of " & Format(.MaxIterations, "") & _
                                " in two successive bootstrap rounds, aborting...", CInt(MsgBoxStyle.Exclamation + _
                                MsgBoxStyle.OkOnly), TheProgram)
                        saveit.Copy(frm.Fit)
                        Exit Sub
                    Else
                        bootstrapFailedFlag = True
                        m -= 1
                    End If
                Else
                    For j = 0 To .NParms - 1
                        BootStrapSets(j, m) = .Parms(.ParmsMap(j))
                    Next j
                    TempParms(m) = .RMS
                    frmwait.ProgressBar1.Value = CInt(100 * (m + 1) / Rounds) 'set the pbar
                    bootstrapFailedFlag = False
                End If
            Next m

            'Restore the original dataset to the object .Fit
            saveit.Copy(frm.Fit)
            ' Results are computed from BootStrapSets after the original fit is restored, so Parms
            ' below is the best fit again.
            ReDim .ConfidenceIntervals(.NParms - 1, 1)
            ReDim .SigmaPlus(0 To .NParms - 1)
            ReDim .SigmaMinus(0 To .NParms - 1)

            ReDim tempparmarray(0 To .NParms - 1)
            'calculate_mean_of_bootstrapped_parmsets
            For j = 0 To .NParms - 1
                error1 = 0
                For k = 0 To Rounds - 1
                    ' Means are taken in external units through IntToExt, one per active
                    ' parameter.
                    error1 += CDbl(IntToExt(BootStrapSets(j, k), .ParmsMap(j)))
                Next k
                tempparmarray(j) = CSng(error1 / Rounds)
            Next j
            '********************************************************

            For j = 0 To .NParms - 1
                error1 = 0
                error2 = 0
                nabove = 0
                i = 0
                rn = .ParmsMap(j)
                fr = tempparmarray(j)
                For k = 0 To Rounds - 1
                    deviation = IntToExt(BootStrapSets(j, k), .ParmsMap(j))
                    ' Values below the mean feed SigmaMinus and values at or above it feed
                    ' SigmaPlus, each the root mean square deviation on its side: values 4, 5 and
                    ' 9 with mean 6 give SigmaMinus sqrt(5/2) ≈ 1.58 and SigmaPlus 3.
                    If deviation < fr Then
                        error2 += (deviation - fr) ^ 2
                        i += 1
                    Else
                        error1 += (deviation - fr) ^ 2
                        nabove += 1
                    End If
                Next k
                .SigmaPlus(j) = CSng(Math.Sqrt(error1 / nabove))
                .SigmaMinus(j) = CSng(Math.Sqrt(error2 / i))

                deviation = tempparmarray(j) - IntToExt(.Parms(rn), rn)
                ' If the mean lies off the best fit by more than 0.1 of SigmaMinus + SigmaPlus,
                ' the limits are centred on the best fit and every stored set is shifted by that
                ' offset; otherwise they are centred on the mean. Example: best 5.0, mean 5.3 and
                ' sigmas 1 and 1 give 0.15, so the best fit is used. Each limit is the centre
                ' minus SigmaMinus or plus SigmaPlus, times SigmaFromP of the level, stored
                ' through ExtToInt.
                If Math.Abs(deviation / (.SigmaMinus(j) + .SigmaPlus(j))) > 0.1 Then
                    'if center of spread no within .1 of sigpl and sigmin
                    'case of asymetric error bars (sigfit is always sym) 2/8/08
                    .ConfidenceIntervals(j, 0) = ExtToInt( _
                        IntToExt(.Parms(rn), rn) - .SigmaMinus(j) _
                        * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)
                    .ConfidenceIntervals(j, 1) = ExtToInt( _
                        IntToExt(.Parms(rn), rn) + .SigmaPlus(j) _
                        * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)

                    For k = 0 To Rounds - 1
                        BootStrapSets(j, k) = ExtToInt( _
                            IntToExt(BootStrapSets(j, k), .ParmsMap(j)) - deviation, .ParmsMap(j))
                    Next k
                Else
                    'if a bs_sing includes bs_aver then do spf's
                    'otherwise, will have to wait till next time it WILL encl bs_aver
                    'just by modeling flcstn and picking a different random number seed
                    .ConfidenceIntervals(j, 0) = ExtToInt(tempparmarray(j) - _
                         .SigmaMinus(j) * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)
                    .ConfidenceIntervals(j, 1) = ExtToInt(tempparmarray(j) + _
                         .SigmaPlus(j) * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)
                End If

            Next j

            ' ComputeSigma keeps the sigma-based limits; otherwise they are replaced by
            ' percentiles of the stored sets, including any shift applied above.
            If ComputeSigma Then
                .ConfidenceSearchType = ConfidenceSearchEnum.BootstrapSigma
            Else
                ReDim BSig(0 To Rounds - 1)
                For j = 0 To .NParms - 1
                    rn = .ParmsMap(j)
                    For k = 0 To Rounds - 1
                        BSig(k) = IntToExt(BootStrapSets(j, k), rn)
                    Next k
                    Array.Sort(BSig)
                    ' Percentile index: with 200 rounds at 0.95, Int(200·0.025) − 1 = 4, so the
                    ' limits are BSig(4) and BSig(195), the fifth smallest and fifth largest; with
                    ' few rounds the index is held at 0.
                    fr = (1 - .ConfidenceLevel) / 2
                    m = CInt(Int(Rounds * fr) - 1)
                    If m < 0 Then m = 0
                    .ConfidenceIntervals(j, 0) = ExtToInt(BSig(m), rn)
                    m = Rounds - m - 1
                    .ConfidenceIntervals(j, 1) = ExtToInt(BSig(m), rn)
                Next j
                .ConfidenceSearchType = ConfidenceSearchEnum.BootstrapSearch
            End If
            ' ParameterSets receives the stored sets in internal form, shifted wherever the
            ' centring step applied.
            MatInv.ArrayClone(BootStrapSets, .ParameterSets)
            .ShowIterations = ok
            .ConfidenceIntervalsComputed = True
        End With
        Exit Sub

L4:
        ' On any error the fit is restored from saveit, and the intervals stay marked as not
        ' computed.
        saveit.Copy(frm.Fit)
        MsgBox("Error '" & Err.Description & "' occurred during bootstrap confidence limit evaluation, aborting.", _
            MsgBoxStyle.Exclamation, TheProgram)

    End Sub

    ''' <summary>
    ''' Works like BootStrap, but each round refits synthetic data: the fit, DCDT and scan objects
    ''' are restored from copies, MonteNoise is set to NoiseToAdd, and CreateMonteCarloDataSet
    ''' builds the data. If the mean RMS of the rounds strays more than 2% from the fit's RMS, the
    ''' user may rescale NoiseToAdd and rerun all rounds; NoiseToAdd is ByRef, so the caller sees
    ''' the new value.
    ''' </summary>
    Public Sub MonteCarlo(ByVal Rounds As Integer, ByVal ComputeSigma As Boolean, ByRef NoiseToAdd As Single, ByVal frm As frmMain, ByVal frmwait As WaitForm)
        ' Static, so a failed round is remembered across calls, as in BootStrap.
        Static montecarloFailedFlag As Boolean
        Dim rn, j, i, k, m, nabove As Integer
        Dim ok As Short
        Dim fr As Single
        Dim deviation As Single
        Dim error1 As Double
        Dim error2 As Double
        Dim Timer1Start As DateTime
        Dim TimeRemain As TimeSpan
        Dim SecondsRemaining As Double
        Dim frmWaitReport As String
        Dim BootStrapSets As Single(,)
        Dim BSig() As Single
        Dim TempParms(), tempparmarray() As Single
        Dim saveit As GofSFit
        Dim dcdtObject As DCDTclass
        Dim scanObject As ScanClass
        Dim meanmontersmd As Single
        Dim sumrms As Single

        On Error GoTo L0
        rn = -1
        fr = RANDOM.Ran0(rn)   'RANDOM.RAN0 initializes the RNG which RANDOM_NUMBER() uses
        saveit = New GofSFit
        dcdtObject = New DCDTclass
        scanObject = New ScanClass

        frmwait.Label2.Text = ""       'set the label
        With frm.Fit
            .CalcResiduals(False)
            ok = .ShowIterations
            .ConfidenceIntervalsComputed = False
            .ConfidenceIntervals = New Single(0, 0) {}

            ' Despiking runs at most once and before the scan copy is taken, so every round
            ' restores despiked scans.
            If Not gscnCurrentScans.DidDespike Then gscnCurrentScans.Despike()

            .Copy(saveit)
            ' Every round and the final restore copy all three objects back from these copies.
            gdcCurrentDCDT.Copy(dcdtObject)
            gscnCurrentScans.Copy(scanObject)

            'added following loop 9/9/09 to make first correction for overestimation
            'of RMS if the RMS's drifted apart too far
Adjust_noise_and_redo_simul:
            ' Jump target for a rerun with rescaled noise: the stored sets and the RMS sum start
            ' over.
            ReDim BootStrapSets(.NParms - 1, Rounds - 1) ' to store the random parameter sets
            ReDim TempParms(Rounds - 1)   'to keep track of the RMS of each round
            sumrms = 0

            Timer1Start = Date.Now
            For m = 0 To Rounds - 1

                If .WasAborted Then   'aborts immediately
                    saveit.Copy(frm.Fit)
                    Exit Sub
                End If
                If frmwait.Visible Then
                    frmWaitReport = "Working on simulation round # " & Format(m + 1, "")
                    If m > 0 Then
                        fr = CSng(100 * (m / Rounds))
                        frmwait.ProgressBar1.Value = CInt(fr)
                        frmWaitReport &= "; total time remaining ~"
                        TimeRemain = Date.Now.Subtract(Timer1Start)
                        SecondsRemaining = TimeRemain.TotalSeconds
                        SecondsRemaining *= (100 - fr) / fr
                        Dim theTS As TimeSpan = TimeSpan.FromSeconds(SecondsRemaining)
                        If theTS.Hours > 0 Then
                            frmWaitReport &= Format(theTS.Hours, "") & " hr " & _
                                                Format(theTS.Minutes, "") & " min"
                        ElseIf theTS.Minutes > 0 Then
                            frmWaitReport &= Format(theTS.Minutes, "") & " min " & _
                                                Format(theTS.Seconds, "") & " sec"
                        Else
                            frmWaitReport &= Format(theTS.Seconds, "") & " sec"
                        End If
                    End If
                    frmwait.Label2.Text = frmWaitReport
                    frmwait.Refresh()
                End If

                'Restore the original data before simulating 2/13/08
                '***************************************************************

                saveit.Copy(frm.Fit)
                dcdtObject.Copy(gdcCurrentDCDT)
                scanObject.Copy(gscnCurrentScans)

                .MonteNoise = NoiseToAdd
                CreateMonteCarloDataSet()

                'perturb the starting parameters
                For i = 0 To .NParms - 1
                    If .IsWeighted Then
                        .Parms(.ParmsMap(i)) += CDbl(RANDOM.GaussNoise(1)) * 0.2 * Math.Sqrt(Math.Abs(.PPt(i, i))) * Math.Sqrt(.SSQ / .GetNDF())
                    Else
                        .Parms(.ParmsMap(i)) += CDbl(RANDOM.GaussNoise(1)) * 0.2 * Math.Sqrt(Math.Abs(.PPt(i, i))) * .RMS
                    End If
                Next i
                .FitCompleted = False       'sets enabled property of the menu bar
                .ShowIterations = 0
                PerformFit(frm)
                If .Iterations >= .MaxIterations Then
                    If montecarloFailedFlag Then
                        MsgBox("Exceeded maximum iteration setting of " & Format(.MaxIterations, "") & _
                                " in two successive bootstrap rounds, aborting...", CInt(MsgBoxStyle.Exclamation + _
                                MsgBoxStyle.OkOnly), TheProgram)
                        saveit.Copy(frm.Fit)
                        Exit Sub
                    Else
                        montecarloFailedFlag = True
                        m -= 1
                    End If
                Else
                    For j = 0 To .NParms - 1
                        BootStrapSets(j, m) = .Parms(.ParmsMap(j))
                    Next j
                    TempParms(m) = .RMS
                    ' sumrms counts only successful rounds, and failed rounds are repeated, so at
                    ' the end it holds Rounds values.
                    sumrms += .RMS
                    frmwait.ProgressBar1.Value = CInt(100 * (m + 1) / Rounds) 'set the pbar
                    montecarloFailedFlag = False
                End If
            Next m

            'Restore the original dataset to the object .Fit
            saveit.Copy(frm.Fit)
            dcdtObject.Copy(gdcCurrentDCDT)
            scanObject.Copy(gscnCurrentScans)
            ReDim .ConfidenceIntervals(.NParms - 1, 1)
            ReDim .SigmaPlus(0 To .NParms - 1)
            ReDim .SigmaMinus(0 To .NParms - 1)
            '*********  calculate_mean_of_bootstrapped_parmsets
            ReDim tempparmarray(0 To .NParms - 1)
            For j = 0 To .NParms - 1
                error1 = 0
                For k = 0 To Rounds - 1
                    error1 += CDbl(IntToExt(BootStrapSets(j, k), .ParmsMap(j)))
                Next k
                tempparmarray(j) = CSng(error1 / Rounds)
            Next j
            '*******************************************************************

            For j = 0 To .NParms - 1
                error1 = 0
                error2 = 0
                nabove = 0
                i = 0
                rn = .ParmsMap(j)
                fr = tempparmarray(j)
                For k = 0 To Rounds - 1
                    deviation = IntToExt(BootStrapSets(j, k), .ParmsMap(j))
                    If deviation < fr Then
                        error2 += (deviation - fr) ^ 2
                        i += 1
                    Else
                        error1 += (deviation - fr) ^ 2
                        nabove += 1
                    End If
                Next k
                .SigmaPlus(j) = CSng(Math.Sqrt(error1 / nabove))
                .SigmaMinus(j) = CSng(Math.Sqrt(error2 / i))

                deviation = tempparmarray(j) - IntToExt(.Parms(rn), rn)
                If Math.Abs(deviation / (.SigmaMinus(j) + .SigmaPlus(j))) > 0.1 Then
                    'if center of spread not within .1 of sigpl and sigmin
                    'case of asymetric error bars (sigfit is always sym) 2/8/08
                    .ConfidenceIntervals(j, 0) = ExtToInt( _
                         IntToExt(.Parms(rn), rn) - .SigmaMinus(j) _
                         * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)

                    .ConfidenceIntervals(j, 1) = ExtToInt( _
                         IntToExt(.Parms(rn), rn) + .SigmaPlus(j) _
                         * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)

                    For k = 0 To Rounds - 1
                        BootStrapSets(j, k) = _
                        ExtToInt(IntToExt(BootStrapSets(j, k), .ParmsMap(j)) - deviation, .ParmsMap(j))
                    Next k
                Else
                    'if a simultion includes bs_aver then do spf's
                    'otherwise, will have to wait till next time it WILL encl bs_aver
                    'just by modeling flcstn and picking a different random number seed
                    .ConfidenceIntervals(j, 0) = ExtToInt( _
                        tempparmarray(j) - .SigmaMinus(j) _
                        * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)

                    .ConfidenceIntervals(j, 1) = ExtToInt( _
                         tempparmarray(j) + .SigmaPlus(j) _
                         * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)
                End If

            Next j

            meanmontersmd = CSng(sumrms / Rounds)
            ' The band is 98% to 102%: a fit RMS of 0.010 with a mean of 0.0105 (105%) scales
            ' NoiseToAdd by 0.010/0.0105 ≈ 0.952 if the user answers Yes, and the results just
            ' computed are then replaced by the rerun.
            If meanmontersmd / .RMS > 1.02 Or meanmontersmd / .RMS < 0.98 Then
                If MsgBox("The actual mean RMSD from the simulation rounds was " & _
                    Format(LogBase10.Rounded(meanmontersmd, 4), "") & ", which is " & _
                    Format(LogBase10.Rounded(100 * meanmontersmd / .RMS, 4), "") & _
                    "% of the actual RMSD of the best fit. Do you want me to adjust the noise level " & _
                    "to try to better match that of the fit and re-do the simulations?", _
                    MsgBoxStyle.YesNo Or MsgBoxStyle.Information, TheProgram) = MsgBoxResult.Yes Then
                    NoiseToAdd *= .RMS / meanmontersmd
                    '***************  could avoid 2nd pass through here if we could be assured
                    'that the restored data would yield exactly the same RMS as seen at the
                    'time of the first fit, maybe due to assignment of residuals for the
                    'JSSQMX point in the residual vector?
                    GoTo Adjust_noise_and_redo_simul
                End If
            End If
            '**********************************************
            .MonteNoise = NoiseToAdd

            If ComputeSigma Then
                .ConfidenceSearchType = ConfidenceSearchEnum.MonteCarloSigma
            Else
                ReDim BSig(0 To Rounds - 1)
                For j = 0 To .NParms - 1
                    rn = .ParmsMap(j)
                    For k = 0 To Rounds - 1
                        BSig(k) = IntToExt(BootStrapSets(j, k), rn)
                    Next k
                    Array.Sort(BSig)
                    fr = (1 - .ConfidenceLevel) / 2
                    m = CInt(Int(Rounds * fr) - 1)
                    If m < 0 Then m = 0
                    .ConfidenceIntervals(j, 0) = ExtToInt(BSig(m), rn)
                    m = Rounds - m - 1
                    .ConfidenceIntervals(j, 1) = ExtToInt(BSig(m), rn)
                Next j
                .ConfidenceSearchType = ConfidenceSearchEnum.MonteCarloSearch
            End If

            MatInv.ArrayClone(BootStrapSets, .ParameterSets)
            .ShowIterations = ok
            .ConfidenceIntervalsComputed = True
        End With
        Exit Sub

L0:
        saveit.Copy(frm.Fit)
        MsgBox("Error '" & Err.Description & "' occurred during Monte Carlo confidence limit evaluation, aborting.", _
            MsgBoxStyle.Exclamation, TheProgram)

    End Sub

    ''' <summary>
    ''' Residual bootstrap: the fitted curve is kept, and each round adds residuals drawn with
    ''' replacement from the pooled residuals of all sets to YFit before refitting; the summary and
    ''' limits then follow the same rules as BootStrap.
    ''' </summary>
    Public Sub BootStrapResiduals(ByVal Rounds As Integer, ByVal ComputeSigma As Boolean, _
                         ByVal frm As frmMain, ByVal frmwait As WaitForm)
        Static bootstrapFailedFlag As Boolean
        Dim rn, j, i, k, m, l, ll, nabove As Integer
        Dim ok As Short
        Dim fr As Single
        Dim deviation As Single
        Dim error1 As Double
        Dim error2 As Double
        Dim Timer1Start As DateTime
        Dim TimeRemain As TimeSpan
        Dim SecondsRemaining As Double
        Dim frmWaitReport As String
        Dim BootStrapSets As Single(,)
        Dim BSig() As Single
        Dim TempParms(), tempparmarray() As Single
        Dim saveit As GofSFit
        Dim templateR() As Single
        Dim BSresid() As Single
        Dim yct As Integer

        On Error GoTo L2
        rn = -1
        fr = RANDOM.Ran0(rn)   'RANDOM.RAN0 initializes the RNG which RANDOM_NUMBER() uses
        saveit = New GofSFit

        frmwait.Label2.Text = ""       'set the label
        With frm.Fit
            .ConfidenceIntervalsComputed = False
            .ConfidenceIntervals = New Single(0, 0) {}
            ' CalcResiduals runs before the copy, so saveit carries the Resid and YFit values used
            ' below.
            .CalcResiduals(False)
            ok = .ShowIterations

            .Copy(saveit)

            ReDim templateR(0)
            ReDim BSresid(0)
            ' Residuals are flattened set by set, in point order, into NPts entries, the same
            ' order used to write Y below, so SetCounts must add up to NPts.
            ReDim templateR(.NPts - 1)
            yct = 0
            For k = 0 To .NSets - 1
                For j = 0 To .SetCounts(k) - 1
                    templateR(yct) = .Resid(j, k)
                    yct += 1
                Next j
            Next k

            ReDim BSresid(.NPts - 1)
            ReDim BootStrapSets(.NParms - 1, Rounds - 1) ' to store the random parameter sets
            ReDim TempParms(Rounds - 1)

            Timer1Start = Date.Now
            For m = 0 To Rounds - 1
                If .WasAborted Then Exit Sub   ' aborts immediately

                If frmwait.Visible Then
                    frmWaitReport = "Working on simulation round # " & Format(m + 1, "")
                    If m > 0 Then
                        fr = CSng(100 * (m / Rounds))
                        frmwait.ProgressBar1.Value = CInt(fr)
                        frmWaitReport &= "; total time remaining ~"
                        TimeRemain = Date.Now.Subtract(Timer1Start)
                        SecondsRemaining = TimeRemain.TotalSeconds
                        SecondsRemaining *= (100 - fr) / fr
                        Dim theTS As TimeSpan = TimeSpan.FromSeconds(SecondsRemaining)
                        If theTS.Hours > 0 Then
                            frmWaitReport &= Format(theTS.Hours, "") & " hr " & _
                                                Format(theTS.Minutes, "") & " min"
                        ElseIf theTS.Minutes > 0 Then
                            frmWaitReport &= Format(theTS.Minutes, "") & " min " & _
                                                Format(theTS.Seconds, "") & " sec"
                        Else
                            frmWaitReport &= Format(theTS.Seconds, "") & " sec"
                        End If
                    End If
                    frmwait.Label2.Text = frmWaitReport
                    frmwait.Refresh()
                End If

                'Restore the original data before resampling 2/13/08
                '***************************************************************

                saveit.Copy(frm.Fit)
                'turn resids into array that we'll pick from at random
                For l = 0 To .NPts - 1
Retry_rando:
                    ' Draws an index from 0 to NPts − 1, retrying a draw that reaches NPts; over
                    ' NPts draws with replacement some residuals repeat and others are left out.
                    ll = CInt(Int(.NPts * Rnd()))
                    If ll >= .NPts Then
                        GoTo Retry_rando
                    Else
                        BSresid(l) = templateR(ll)
                    End If
                Next l
                'reuse ll
                ll = 0
                For k = 0 To .NSets - 1
                    For j = 0 To .SetCounts(k) - 1
                        ' Each new Y is the fitted value plus a resampled residual, so X and the
                        ' per-set counts stay those of the original data.
                        .Y(j, k) = .YFit(j, k) + BSresid(ll)
                        ll += 1
                    Next j
                Next k

                'perturb the starting parameters
                For i = 0 To .NParms - 1
                    If .IsWeighted Then
                        .Parms(.ParmsMap(i)) += CDbl(RANDOM.GaussNoise(1)) * 0.2 * Math.Sqrt(Math.Abs(.PPt(i, i))) * Math.Sqrt(.SSQ / .GetNDF())
                    Else
                        .Parms(.ParmsMap(i)) += CDbl(RANDOM.GaussNoise(1)) * 0.2 * Math.Sqrt(Math.Abs(.PPt(i, i))) * .RMS
                    End If
                Next i
                .FitCompleted = False       'sets enabled property of the menu bar
                .ShowIterations = False
                PerformFit(frm)
                If .Iterations >= .MaxIterations Then
                    If bootstrapFailedFlag Then
                        MsgBox("Exceeded maximum iteration setting of " & Format(.MaxIterations, "") & _
                                " in two successive bootstrap rounds, aborting...", CInt(MsgBoxStyle.Exclamation + _
                                MsgBoxStyle.OkOnly), TheProgram)
                        saveit.Copy(frm.Fit)
                        Exit Sub
                    Else
                        bootstrapFailedFlag = True
                        m -= 1
                    End If
                Else
                    For j = 0 To .NParms - 1
                        BootStrapSets(j, m) = .Parms(.ParmsMap(j))
                    Next j
                    TempParms(m) = .RMS
                    frmwait.ProgressBar1.Value = CInt(100 * (m + 1) / Rounds) 'set the pbar
                    bootstrapFailedFlag = False
                End If
            Next m
            'Restore the original dataset to the object .Fit
            saveit.Copy(frm.Fit)
            ReDim .ConfidenceIntervals(.NParms - 1, 1)
            ReDim .SigmaPlus(0 To .NParms - 1)
            ReDim .SigmaMinus(0 To .NParms - 1)
            '*********  calculate_mean_of_bootstrapped_parmsets
            ReDim tempparmarray(0 To .NParms - 1)
            For j = 0 To .NParms - 1
                error1 = 0
                For k = 0 To Rounds - 1
                    error1 += CDbl(IntToExt(BootStrapSets(j, k), .ParmsMap(j)))
                Next k
                tempparmarray(j) = ExtToInt(CSng(error1 / Rounds), .ParmsMap(j))
                tempparmarray(j) = CSng(error1 / Rounds)
            Next j
            '*******************************************************************
            For j = 0 To .NParms - 1
                error1 = 0
                error2 = 0
                nabove = 0
                i = 0
                rn = .ParmsMap(j)
                fr = tempparmarray(j)
                For k = 0 To Rounds - 1
                    deviation = IntToExt(BootStrapSets(j, k), .ParmsMap(j))
                    If deviation < fr Then
                        error2 += (deviation - fr) ^ 2
                        i += 1
                    Else
                        error1 += (deviation - fr) ^ 2
                        nabove += 1
                    End If
                Next k
                .SigmaPlus(j) = CSng(Math.Sqrt(error1 / nabove))
                .SigmaMinus(j) = CSng(Math.Sqrt(error2 / i))

                deviation = tempparmarray(j) - IntToExt(.Parms(rn), rn)

                If Math.Abs(deviation / (.SigmaMinus(j) + .SigmaPlus(j))) > 0.1 Then
                    'if center of spread no within .1 of sigpl and sigmin
                    'case of asymetric error bars (sigfit is always sym) 2/8/08
                    .ConfidenceIntervals(j, 0) = ExtToInt( _
                        IntToExt(.Parms(rn), rn) - .SigmaMinus(j) _
                        * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)

                    .ConfidenceIntervals(j, 1) = ExtToInt( _
                        IntToExt(.Parms(rn), rn) + .SigmaPlus(j) _
                        * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)

                    For k = 0 To Rounds - 1
                        BootStrapSets(j, k) = ExtToInt( _
                           IntToExt(BootStrapSets(j, k), .ParmsMap(j)) - deviation, .ParmsMap(j))
                    Next k
                Else
                    'if a bs_sing includes bs_aver then do spf's
                    'otherwise, will have to wait till next time it WILL encl bs_aver
                    'just by modeling flcstn and picking a different random number seed
                    .ConfidenceIntervals(j, 0) = ExtToInt(tempparmarray(j) - _
                        .SigmaMinus(j) * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)

                    .ConfidenceIntervals(j, 1) = ExtToInt(tempparmarray(j) + _
                        .SigmaPlus(j) * FDISTRIB.SigmaFromP(.ConfidenceLevel), rn)
                End If

            Next j

            If ComputeSigma Then
                .ConfidenceSearchType = ConfidenceSearchEnum.BootstrapSigma
            Else
                ReDim BSig(0 To Rounds - 1)
                For j = 0 To .NParms - 1
                    rn = .ParmsMap(j)
                    For k = 0 To Rounds - 1
                        BSig(k) = IntToExt(BootStrapSets(j, k), rn)
                    Next k
                    Array.Sort(BSig)
                    fr = (1 - .ConfidenceLevel) / 2
                    m = CInt(Int(Rounds * fr) - 1)
                    If m < 0 Then m = 0
                    .ConfidenceIntervals(j, 0) = ExtToInt(BSig(m), rn)
                    m = Rounds - m - 1
                    .ConfidenceIntervals(j, 1) = ExtToInt(BSig(m), rn)
                Next j
                .ConfidenceSearchType = ConfidenceSearchEnum.BootstrapSearch
            End If
            MatInv.ArrayClone(BootStrapSets, .ParameterSets)
            .ShowIterations = ok
            .ConfidenceIntervalsComputed = True
        End With
        Exit Sub

L2:
        saveit.Copy(frm.Fit)
        MsgBox("Error '" & Err.Description & "' occurred during bootstrap confidence limit evaluation, aborting.", _
            MsgBoxStyle.Exclamation, TheProgram)

    End Sub

End Module
