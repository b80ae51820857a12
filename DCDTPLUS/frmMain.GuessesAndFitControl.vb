' Builds, lays out and fills the main form's table of parameter guesses and its fit monitor, pages
' between them, and runs single fit steps and simulations. ShowGuesses snapshots the parameters
' and fit limits, then grows or shrinks the guess rows (LoadGuessRow creates or moves one row)
' into two columns per page, with a second page when two columns overflow. It fills each row from
' Fit, and its ParmsFitted code picks the check box state. SetFitControl renumbers the fitted
' parameters and sets NParms and ParmsMap, which ShowFitMon reads to build NParms + 1 monitor
' rows, the last one holding the sum of squares. The page buttons toggle row visibility with the
' same row limits the layout code uses.
Option Strict Off
Option Explicit On

Imports Gigasoft.ProEssentials.Enums
Imports PrintFunctions
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' An item whose list text is "-" counts as unused. Continuous means the used items form one
	''' unbroken block, e.g. "a","-","b" gives used 2, first 0, last 2, and 2 - 0 + 1 = 3 ≠ 2, so
	''' not continuous. If no item is used, firstused and lastused keep the caller's values and
	''' IsContinuous is decided from them.
	''' </summary>
	Public Sub CountScans(ByRef total As Integer, ByRef used As Integer, ByRef firstused As Integer, ByRef lastused As Integer, ByRef IsContinuous As Boolean)
		Dim i As Integer
		Dim Started As Boolean
		
		total = Me.lstFilesUsed.Items.Count
		used = 0
		For i = 0 To total - 1
			If lstFilesUsed.GetItemText(lstFilesUsed.Items.Item(i)) <> "-" Then
				If Not Started Then
					firstused = i
					Started = True
				End If
				used = used + 1
				lastused = i
			End If
		Next 
		If lastused - firstused + 1 = used Then
			IsContinuous = True
		Else
			IsContinuous = False
		End If
	End Sub
	
	' Creates one row of guess controls (or moves the row that exists) to place row - firstRow of
	' the column at left, and joins its handlers.
	Private Sub LoadGuessRow(ByVal row As Integer, ByVal left As Integer, ByVal firstRow As Integer)
		' Rows are 28 pixels apart starting at 45, counted from firstRow, e.g. row 7 with firstRow
		' 5 gets Top 45 + 56 = 101.
		Dim Top As Integer = 45 + 28 * (row - firstRow)
		' The arrays grow only far enough to hold index row, and ReDim Preserve keeps the controls
		' already in them.
		If lblParameterName Is Nothing Then
			ReDim lblParameterName(row)
			ReDim txtParmGuess(row)
			ReDim chkFitParm(row)
		ElseIf row > UBound(lblParameterName) Then
			ReDim Preserve lblParameterName(row)
			ReDim Preserve txtParmGuess(row)
			ReDim Preserve chkFitParm(row)
		End If
		' Controls and handlers are created only once per slot, so later calls just reposition the
		' row and never attach a handler twice.
		If lblParameterName(row) Is Nothing Then
			lblParameterName(row) = New System.Windows.Forms.Label
			lblParameterName(row).TextAlign = ContentAlignment.TopRight
			Panel7.Controls.Add(lblParameterName(row))
			txtParmGuess(row) = New MyControls.FloatBox
			txtParmGuess(row).TextAlign = HorizontalAlignment.Center
			Panel7.Controls.Add(txtParmGuess(row))
			AddHandler txtParmGuess(row).Leave, AddressOf txtParmGuess_Leave
			chkFitParm(row) = New System.Windows.Forms.CheckBox
			' The check box handler reads its row from Tag.
			chkFitParm(row).Tag = Format(row)
			Panel7.Controls.Add(chkFitParm(row))
			AddHandler chkFitParm(row).CheckStateChanged, AddressOf chkFitParm_CheckStateChanged
		End If
		lblParameterName(row).SetBounds(4 + left, Top + 2, 134, 21)
		txtParmGuess(row).SetBounds(142 + left, Top, 80, 21)
		chkFitParm(row).SetBounds(246 + left, Top, 82, 21)
		' Tab order alternates guess box and check box per row, e.g. row 3 gets 6 and 7.
		txtParmGuess(row).TabIndex = 2 * row
		chkFitParm(row).TabIndex = 2 * row + 1
	End Sub

	''' <summary>
	''' Shows the other page of guess rows: rows 0 to 2 * MaxGuessRows - 1 are page 1, as
	''' ShowGuesses lays them out.
	''' </summary>
	Private Sub cmdPage2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPage2.Click
		Dim j As Integer, OnPage As Boolean
		' Same rows-per-column rule as ShowGuesses. The Double result is rounded into a Short,
		' e.g. height 400 gives 14.29 - 6 → 8.
		Dim MaxGuessRows As Short = Panel3.Height / 28 - 6
		mblnGuessPage2 = Not mblnGuessPage2
		For j = 0 To ShownParms - 1
			' A row is shown when "past page 1" matches the new page flag, e.g. with 8 rows per
			' column, row 20 shows only when mblnGuessPage2 is True.
			OnPage = (j >= 2 * MaxGuessRows) = mblnGuessPage2
			lblParameterName(j).Visible = OnPage
			txtParmGuess(j).Visible = OnPage
			chkFitParm(j).Visible = OnPage
		Next j
		If mblnGuessPage2 Then cmdPage2.Text = "Page &1" Else cmdPage2.Text = "Page &2"
	End Sub

	''' <summary>
	''' Shows the other page of the fit monitor: rows 0 to 2 * MaxMonRows - 2 are page 1, as
	''' ShowFitMon lays them out; the last row, the sum of squares, stays on both.
	''' </summary>
	Private Sub cmdFitMonPage2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFitMonPage2.Click
		Dim j As Integer, OnPage As Boolean
		Dim MaxMonRows As Short = Me.tabFitMon.DisplayRectangle.Height / 28 - 3
		' The current page is read from row 0: if it is visible, page 1 is on screen, so the loop
		' switches to page 2.
		Dim ShowPage2 As Boolean = lblParmName(0).Visible
		For j = 0 To Fit.NParms - 1
			' The loop stops at NParms - 1, so the sum-of-squares row at index NParms keeps its
			' visibility. The cutoff 2 * MaxMonRows - 1 matches where ShowFitMon starts page 2.
			OnPage = (j >= 2 * MaxMonRows - 1) = ShowPage2
			lblParmName(j).Visible = OnPage
			txtCurValue(j).Visible = OnPage
			txtPrevValue(j).Visible = OnPage
		Next j
		If ShowPage2 Then cmdFitMonPage2.Text = "Page &1" Else cmdFitMonPage2.Text = "Page &2"
	End Sub

	Private Sub cmdSetBounds_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetBounds.Click
		Fit.WasAborted = False
		Call Fit.GetBounds()
	End Sub

	''' <summary>
	''' One iteration of the fit that cmdFit runs to the end; the one that converges finishes it.
	''' </summary>
	Private Sub cmdNextIter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextIter.Click
		' Zero iterations means no step has run yet, so the fit variables are set up before the
		' first step.
		If Fit.Iterations = 0 Then
			Call AddtoLog("Fit started, one iteration at a time...")
			Fit.InitFitVariables()
		End If
		Fit.ShowIterations = -1
		Fit.WasAborted = False
		' Each step clears the completed and confidence-interval flags, since the parameters move;
		' only a converged step calls FinishFit and logs the report.
		Fit.FitCompleted = False
		Fit.ConfidenceIntervalsComputed = False
		Call Iterate(Me)
		If Fit.WasAborted Then
			Fit.WasAborted = False
			Call AddtoLog("Fit not successfully completed.")
		ElseIf Fit.Converged Then
			Call FinishFit(Me)
			Call AddReporttoLog(False)
		End If
		' Marks the document changed and refreshes the sequence controls whatever the step's
		' outcome.
		IsDirty = True
		Call CheckSequenceStatus()
	End Sub

	''' <summary>
	''' The fitting function at the current values (Simulate asks whether it replaces the data);
	''' Next then goes on to the graphs.
	''' </summary>
	Private Sub cmdSimulate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSimulate.Click
		Fit.WasAborted = False
		Call Fit.Simulate()
		' FunctionComputed lets ShowFitMon print the sum of squares instead of a blank.
		Fit.IsSimulation = True
		Fit.FunctionComputed = True
		Call AddtoLog("Simulated the fitting function from the current parameter values.")
		Call ShowFitMon()
		Call GraphSpecies(False, False, True, graFitOverlay)
		IsDirty = True
		Call CheckSequenceStatus()
	End Sub
	
	Public Sub ShowMaxMW()
		Dim value As Single
		' The value is treated as kDa: below 1000 it is shown as is, above 1,000,000 divided by
		' 1,000,000 as GDa, otherwise divided by 1000 as MDa, e.g. 2,500,000 shows 2.5 GDa.
		' Exactly 1000 and 1,000,000 fall in the MDa branch.
		value = MaxMW(DCDT.Vbar(0))
		If value < 1000 Then
			lblPeakBroadCaption.Text = "Peak broadening limit (kDa)"
			lblPeakBroadening.Text = Format(Rounded(value, 3), "")
		ElseIf value > 1000000 Then 
			lblPeakBroadCaption.Text = "Peak broadening limit (GDa)"
			lblPeakBroadening.Text = Format(Rounded(value / 1000000, 3), "")
		Else
			lblPeakBroadCaption.Text = "Peak broadening limit (MDa)"
			lblPeakBroadening.Text = Format(Rounded(value / 1000, 3), "")
		End If
	End Sub
	
	Public Sub ShowGuesses()
		
		Dim TxVal As String
		Dim Scrolling As Boolean
		Dim firstShown As Short
		Dim RowNumber As Short
		Dim j As Integer
		
		Dim lngLabelWidth As Integer
		
		Dim increment As Integer
		Dim SecondColumnLeft As Integer = 328
		'saves current data
		ReDim Fit.OldParms(Fit.MaxParms - 1)
		For j = 0 To Fit.MaxParms - 1
			Fit.OldParms(j) = Fit.Parms(j)
		Next 
		
		ReDim mintOldControl(Fit.MaxParms - 1)
		For j = 0 To Fit.MaxParms - 1
			mintOldControl(j) = Fit.ParmsFitted(j)
		Next 
		'saves fit limits
		
		msngOldConvergence = Fit.ConvergenceLimit
		msngOldPrecision = Fit.ParmsAccuracy
		
		'loads Gueses and controls to hold them
		SetupGuessDisplay()
		' When fewer rows are needed, the surplus rows are hidden, unhooked and disposed from the
		' end backward, then the arrays are trimmed to ShownParms.
		If ShownParms < mintParmCount Then
			For j = mintParmCount - 1 To ShownParms Step -1
				'unload old label boxes
				lblParameterName(j).Hide()
				lblParameterName(j).Dispose()
				txtParmGuess(j).Hide()
				RemoveHandler txtParmGuess(j).Leave, AddressOf txtParmGuess_Leave
				txtParmGuess(j).Dispose()
				chkFitParm(j).Hide()
				RemoveHandler chkFitParm(j).CheckStateChanged, AddressOf chkFitParm_CheckStateChanged
				chkFitParm(j).Dispose()
			Next 
			ReDim Preserve lblParameterName(ShownParms - 1)
			ReDim Preserve txtParmGuess(ShownParms - 1)
			ReDim Preserve chkFitParm(ShownParms - 1)
			mintParmCount = ShownParms
		End If
		
		' Rows per column, derived from the panel height in 28-pixel rows less 6 rows of other
		' space.
		Dim MaxGuessRows As Short = Panel3.Height / 28 - 6 'setsthe size of the array
		' More rows than one column needs two columns. More than two columns' worth also needs a
		' second page, flagged by RowNumber = -1, which VB treats as True below.
		If ShownParms > MaxGuessRows Then
			If ShownParms > 2 * MaxGuessRows Then
				RowNumber = -1 'sets index so that off screen stuff goes in first
				increment = 2 * MaxGuessRows - 1
			Else
				RowNumber = 0
				increment = ShownParms - 1
			End If
			Scrolling = True
			
			' Last row of the left column. Rows split in half with the extra one on the left, e.g.
			' 11 rows give Fix(6) - 1 = 5, rows 0–5 left and 6–10 right. With a second page, the
			' left column is simply full.
			firstShown = Fix((ShownParms + 1) / 2) - 1
			If RowNumber <> 0 Then firstShown = MaxGuessRows - 1
			
			' The headers over the second column are shown only while two columns are in use.
			If Not mblnGuessPage Then
				_lblGuess1_1.Visible = True
				_lblGuess2_1.Visible = True
				_lblGuess3_1.Visible = True
				mblnGuessPage = True
				
			End If
		Else 'ALL PARAMETERS SHOWN AT ONCE
			Scrolling = False
			firstShown = ShownParms - 1
			If mblnGuessPage Then
				_lblGuess1_1.Visible = False
				_lblGuess2_1.Visible = False
				_lblGuess3_1.Visible = False
				mblnGuessPage = False
			End If
		End If
		
		'if scrolling all parameters should bu shown
		Dim LastIndex As Integer = ShownParms - 1
		' Rows are laid out again only when rows were added; otherwise the existing rows keep
		' their positions and visibility.
		If ShownParms > mintParmCount Then
			' Rows from the old count up to the left column's end are created in the left column.
			' The right column is then filled from firstShown + 1.
			If mintParmCount - 1 < firstShown Then
				For j = mintParmCount To firstShown
					LoadGuessRow(j, 0, 0)
					txtParmGuess(j).Tag = Format(ShownParmsMap(j))
					lblParameterName(j).Visible = True
					txtParmGuess(j).Visible = True
					chkFitParm(j).Visible = True
				Next 
				If Scrolling Then
					' With a second page, page 1 ends after two full columns.
					If RowNumber Then LastIndex = 2 * MaxGuessRows - 1
					For j = firstShown + 1 To LastIndex
						LoadGuessRow(j, SecondColumnLeft, firstShown + 1)
						txtParmGuess(j).Tag = Format(ShownParmsMap(j))
						lblParameterName(j).Visible = True
						txtParmGuess(j).Visible = True
						chkFitParm(j).Visible = True
					Next 
				End If
			Else
				' The rows already reach the second column, so the column break moves: rows up to
				' firstShown go left and the rest are laid out again from firstShown + 1.
				For j = 0 To firstShown
					LoadGuessRow(j, 0, 0)
				Next 
				If RowNumber Then LastIndex = 2 * MaxGuessRows - 1
				For j = firstShown + 1 To LastIndex
					LoadGuessRow(j, SecondColumnLeft, firstShown + 1)
					txtParmGuess(j).Tag = Format(ShownParmsMap(j))
					lblParameterName(j).Visible = True
					txtParmGuess(j).Visible = True
					chkFitParm(j).Visible = True
				Next 
			End If
			' Page 2 repeats the layout: a left column from 2 * MaxGuessRows and a right column
			' from 3 * MaxGuessRows. E.g. 8 rows per column and 30 rows gives page 1 rows 0–15,
			' page 2 left 16–23 and right 24–29.
			If RowNumber Then
				If ShownParms > 3 * MaxGuessRows Then
					increment = 3 * MaxGuessRows - 1
				Else
					increment = ShownParms - 1
				End If
				For j = 2 * MaxGuessRows To increment
					LoadGuessRow(j, 0, 2 * MaxGuessRows)
					txtParmGuess(j).Tag = Format(ShownParmsMap(j))
					lblParameterName(j).Visible = True
					txtParmGuess(j).Visible = True
					chkFitParm(j).Visible = True
				Next 
				If ShownParms > 3 * MaxGuessRows Then
					For j = 3 * MaxGuessRows To ShownParms - 1
						LoadGuessRow(j, SecondColumnLeft, 3 * MaxGuessRows)
						txtParmGuess(j).Tag = Format(ShownParmsMap(j))
						lblParameterName(j).Visible = True
						txtParmGuess(j).Visible = True
						chkFitParm(j).Visible = True
					Next 
				End If
			End If
		End If
		
		'invariant stuff
		mintParmCount = ShownParms
		
		'sets fit control
		txtConvergenceInput.Text = Format(Fit.ConvergenceLimit * 100, "#0.##")
		txtAccuracyInput.Text = Format(100 * Fit.ParmsAccuracy, "#0.###")
		
		Dim tsize As SizeF
		tsize = New System.Drawing.SizeF
		
		Dim i As System.Drawing.Graphics
		' This Graphics is used only to measure label text, and it is disposed after the loops.
		i = Me.CreateGraphics
		i.PageUnit = System.Drawing.GraphicsUnit.Pixel
		With Fit
			For j = 0 To LastIndex
				' Page 1 rows: each row j shows parameter ShownParmsMap(j), and that index is also
				' stored in the text box Tag.
				TxVal = StripForm(.ParmFormats(ShownParmsMap(j)))
				txtParmGuess(j).FormatString = TxVal
				txtParmGuess(j).FormatWithString = True
				txtParmGuess(j).Value = IntToExt(Fit.Parms(ShownParmsMap(j)), ShownParmsMap(j))
				lblParameterName(j).Text = .ParmLabels(ShownParmsMap(j))
				
				tsize = i.MeasureString(lblParameterName(j).Text & "  (" & .ParmUnits(ShownParmsMap(j)) & ")  ", lblParameterName(j).Font)
				
				' The room for a label is the gap between the first text box and the first label.
				lngLabelWidth = txtParmGuess(0).Left - lblParameterName(0).Left 'label width = space between boxes and title.
				
				' Len And the comparison is nonzero only when the units text is non-empty and the
				' label with units fits, so units are added only then.
				If Len(.ParmUnits(ShownParmsMap(j))) And tsize.Width < lngLabelWidth Then
					lblParameterName(j).Text = lblParameterName(j).Text & "  (" & .ParmUnits(ShownParmsMap(j)) & ")"
				End If
				txtParmGuess(j).Tag = Format(ShownParmsMap(j))
				' ParmsFitted codes: -3 constrained and -2 not in use both lock the row with an
				' indeterminate box; -1 is editable but not fitted; any other value is fitted.
				Select Case .ParmsFitted(ShownParmsMap(j))
					Case -3
						chkFitParm(j).CheckState = System.Windows.Forms.CheckState.Indeterminate
						chkFitParm(j).Text = "constrained"
						txtParmGuess(j).Enabled = False
						txtParmGuess(j).BackColor = System.Drawing.Color.LightGoldenrodYellow
						chkFitParm(j).Enabled = False
					Case -2
						chkFitParm(j).CheckState = System.Windows.Forms.CheckState.Indeterminate
						chkFitParm(j).Text = "not in use"
						txtParmGuess(j).Enabled = False
						chkFitParm(j).Enabled = False
						txtParmGuess(j).BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
					Case -1
						txtParmGuess(j).Enabled = True
						chkFitParm(j).Enabled = True
						chkFitParm(j).CheckState = System.Windows.Forms.CheckState.Unchecked
						chkFitParm(j).Text = "No"
						txtParmGuess(j).BackColor = System.Drawing.SystemColors.Window
					Case Else
						txtParmGuess(j).Enabled = True
						chkFitParm(j).Enabled = True
						chkFitParm(j).CheckState = System.Windows.Forms.CheckState.Checked
						chkFitParm(j).Text = "Yes"
						txtParmGuess(j).BackColor = System.Drawing.SystemColors.Window
				End Select
			Next 
			' Rows past LastIndex sit on the second page; their labels, values, check states and tab
			' order are set here.
			If RowNumber Then
				' Page 2 rows get text, value and check state here. Their text boxes keep their
				' Enabled state and colour, and their check boxes are disabled during a
				' simulation.
				For j = LastIndex + 1 To ShownParms - 1
					chkFitParm(j).TabIndex = 2 * j + 1
					lblParameterName(j).Text = Fit.ParmLabels(ShownParmsMap(j))
					tsize = i.MeasureString(lblParameterName(j).Text & "  (" & .ParmUnits(ShownParmsMap(j)) & ")  ", lblParameterName(j).Font)
					lngLabelWidth = txtParmGuess(0).Left - lblParameterName(0).Left 'label width = space between boxes and title.
					
					If Len(.ParmUnits(ShownParmsMap(j))) And tsize.Width < lngLabelWidth Then
						lblParameterName(j).Text = lblParameterName(j).Text & "  (" & .ParmUnits(ShownParmsMap(j)) & ")"
					End If
					txtParmGuess(j).Tag = Format(ShownParmsMap(j))
					txtParmGuess(j).FormatString = StripForm(.ParmFormats(ShownParmsMap(j)))
					txtParmGuess(j).FormatWithString = True
					txtParmGuess(j).Value = IntToExt(Fit.Parms(ShownParmsMap(j)), ShownParmsMap(j))
					Select Case Fit.ParmsFitted(ShownParmsMap(j))
						Case -3
							chkFitParm(j).CheckState = System.Windows.Forms.CheckState.Indeterminate
							chkFitParm(j).Text = "constrained"
							chkFitParm(j).Enabled = False
						Case -2
							chkFitParm(j).CheckState = System.Windows.Forms.CheckState.Indeterminate
							chkFitParm(j).Text = "not in use"
							chkFitParm(j).Enabled = False
						Case -1
							chkFitParm(j).Enabled = True
							chkFitParm(j).CheckState = System.Windows.Forms.CheckState.Unchecked
							chkFitParm(j).Text = "No"
						Case Else
							chkFitParm(j).Enabled = True
							chkFitParm(j).CheckState = System.Windows.Forms.CheckState.Checked
							chkFitParm(j).Text = "Yes"
					End Select
					If Fit.IsSimulation Then chkFitParm(j).Enabled = False
				Next 
			End If
			' The fit-control inputs and buttons take tab slots after the 2 * MaxParms slots
			' reserved for parameter rows.
			txtConvergenceInput.TabIndex = 2 * .MaxParms + 2
			txtAccuracyInput.TabIndex = 2 * .MaxParms + 3
			cmdSetBounds.TabIndex = 2 * .MaxParms + 4
			cmdSetBounds.TabIndex = 2 * .MaxParms + 5
			cmdCancelGuesses.TabIndex = 2 * .MaxParms + 6
			cmdPage2.TabIndex = 2 * .MaxParms + 7
			If RowNumber Then
				cmdPage2.Visible = True
				cmdPage2.Enabled = True
			End If
			' Page 1 is shown first.
			mblnGuessPage2 = True
			' Calling the handler applies the page rule to every row and sets the button caption.
			cmdPage2_Click(cmdPage2, EventArgs.Empty)
		End With
		
		i.Dispose()
		
		' Focus goes to the first guess only if it can take it, since row 0 may be locked or on a
		' hidden page.
		If txtParmGuess(0).Enabled And txtParmGuess(0).Visible Then txtParmGuess(0).Focus()
		
	End Sub
	
	Public Sub ShowFitMon()
		Dim i As Integer
		Dim Scrolling As Boolean
		Dim j As Integer
		Dim SecondColumnLeft As Integer
		Dim LastShownRow As Integer
		Dim StartRow As Integer, EndRow As Integer
		Dim Secondpage As Integer
		Dim TB As Integer
		
		' The selected tab is remembered and restored at the end, and the monitor tab is selected
		' meanwhile.
		TB = tabFitMon.SelectedIndex
		tabFitMon.SelectedIndex = 1
		
		' The arrays run to index NParms: one row per fitted parameter plus the sum-of-squares
		' row.
		If Fit.NParms > mintParmMonCount Then
			If lblParmName Is Nothing Then
				ReDim lblParmName(Fit.NParms)
				ReDim txtCurValue(Fit.NParms)
				ReDim txtPrevValue(Fit.NParms)
			Else 
				ReDim Preserve lblParmName(Fit.NParms)
				ReDim Preserve txtCurValue(Fit.NParms)
				ReDim Preserve txtPrevValue(Fit.NParms)
			End If
			If mintParmMonCount = 0 Then
				StartRow = 0
			Else
				' Indices up to mintParmMonCount already hold controls, so creation resumes after
				' them; every new row starts at the position of row 0.
				StartRow = mintParmMonCount + 1
			End If
			EndRow = Fit.NParms
			For j = StartRow To EndRow
				lblParmName(j) = New System.Windows.Forms.Label
				tabFitMon.TabPages.Item(1).Controls.Add(lblParmName(j))
				lblParmName(j).Top = 45
				lblParmName(j).Left = 0
				lblParmName(j).Height = 20
				lblParmName(j).Width = 140
				txtCurValue(j) = New System.Windows.Forms.TextBox
				tabFitMon.TabPages.Item(1).Controls.Add(txtCurValue(j))
				txtCurValue(j).Top = 43
				txtCurValue(j).Left = 148
				txtCurValue(j).Height = 20
				txtCurValue(j).Width = 87
				txtPrevValue(j) = New System.Windows.Forms.TextBox
				tabFitMon.TabPages.Item(1).Controls.Add(txtPrevValue(j))
				txtPrevValue(j).Top = 43
				txtPrevValue(j).Left = 242
				txtPrevValue(j).Height = 20
				txtPrevValue(j).Width = 87
			Next 
		ElseIf Fit.NParms < mintParmMonCount Then 
			' Surplus rows beyond the new NParms are disposed and the arrays trimmed.
			For j = Fit.NParms + 1 To mintParmMonCount
				lblParmName(j).Dispose()
				txtCurValue(j).Dispose()
				txtPrevValue(j).Dispose()
			Next 
			ReDim Preserve lblParmName(Fit.NParms)
			ReDim Preserve txtCurValue(Fit.NParms)
			ReDim Preserve txtPrevValue(Fit.NParms)
		End If


        mintParmMonCount = Fit.NParms

        ' Rows per column on the monitor, from its tab height in 28-pixel rows less 3.
        Dim MaxMonRows As Short = Me.tabFitMon.DisplayRectangle.Height / 28 - 3 'setsthe size of the array
		' Past one column the monitor uses two; past two columns it adds a second page.
		If Fit.NParms > MaxMonRows Then
			If Fit.NParms > 2 * MaxMonRows Then
				mblnFitMonPage2 = True
			Else
				mblnFitMonPage2 = False
			End If
			Scrolling = True
			LastShownRow = MaxMonRows - 1
			SecondColumnLeft = Me.tabFitMon.DisplayRectangle.Width \ 2
			lblFitMon1_1.Top = lblFitMon1_0.Top
			lblFitMon1_1.Left = lblFitMon1_0.Left + SecondColumnLeft
			lblFitMon1_1.Visible = True
			lblFitMon2_1.Top = lblFitMon2_0.Top
			lblFitMon2_1.Left = lblFitMon2_0.Left + SecondColumnLeft
            lblFitMon2_1.Visible = True
            lblFitMon3_1.Top = lblFitMon3_0.Top
            lblFitMon3_1.Left = lblFitMon3_0.Left + SecondColumnLeft
            lblFitMon3_1.Visible = True
            mblnFitMon = True
		Else
			Scrolling = False
			LastShownRow = Fit.NParms
			mblnFitMonPage2 = False
            If mblnFitMon Then
                lblFitMon1_1.Visible = False
                lblFitMon2_1.Visible = False
                lblFitMon3_1.Visible = False
            End If
		End If
		
        'these controls will hold all the parameters
        'this code disposes of them the next time it they must be added
        For j = 1 To LastShownRow
            lblParmName(j).Top = lblParmName(0).Top + 28 * j
            txtCurValue(j).Top = txtCurValue(0).Top + 28 * j
            txtPrevValue(j).Top = txtPrevValue(0).Top + 28 * j
            lblParmName(j).Left = lblParmName(0).Left
            txtCurValue(j).Left = txtCurValue(0).Left
            txtPrevValue(j).Left = txtPrevValue(0).Left
            lblParmName(j).Visible = True
            txtCurValue(j).Visible = True
            txtPrevValue(j).Visible = True
        Next j

        If Scrolling Then
            If mblnFitMonPage2 Then
                ' With two pages, page 1's right column stops one short so its last slot is free
                ' for the sum-of-squares row. E.g. 8 rows per column gives left 0–7, right 8–14,
                ' and page 2 starting at 15.
                Secondpage = 2 * (MaxMonRows - 1)
            Else
                ' With one page, the right column runs to NParms, e.g. NParms 10 with 8 per column
                ' gives left 0–7, right 8–10.
                Secondpage = Fit.NParms
            End If

            For j = LastShownRow + 1 To Secondpage
                lblParmName(j).Top = lblParmName(0).Top + 28 * (j - LastShownRow - 1)
                txtCurValue(j).Top = txtCurValue(0).Top + 28 * (j - LastShownRow - 1)
                txtPrevValue(j).Top = txtCurValue(j).Top
                lblParmName(j).Left = lblParmName(0).Left + SecondColumnLeft
                txtCurValue(j).Left = txtCurValue(0).Left + SecondColumnLeft
                txtPrevValue(j).Left = txtPrevValue(0).Left + SecondColumnLeft
                lblParmName(j).Visible = True
                txtCurValue(j).Visible = True
                txtPrevValue(j).Visible = True
            Next j
        End If
        If mblnFitMonPage2 Then
            If Fit.NParms + 1 > 3 * MaxMonRows Then
                EndRow = 3 * MaxMonRows - 2
            Else
                EndRow = Fit.NParms
            End If
            ' Page 2 rows are positioned but start hidden; the page button shows them.
            For j = 2 * MaxMonRows - 1 To EndRow
                lblParmName(j).Top = lblParmName(0).Top + 28 * (j - 2 * MaxMonRows + 1)
                txtCurValue(j).Top = txtCurValue(0).Top + 28 * (j - 2 * MaxMonRows + 1)
                txtPrevValue(j).Top = txtPrevValue(0).Top + 28 * (j - 2 * MaxMonRows + 1)
                lblParmName(j).Left = lblParmName(0).Left
                txtCurValue(j).Left = txtCurValue(0).Left
                txtPrevValue(j).Left = txtPrevValue(0).Left
                lblParmName(j).Visible = False
                txtCurValue(j).Visible = False
                txtPrevValue(j).Visible = False
            Next

            If Fit.NParms + 1 > 3 * MaxMonRows Then
                For j = 3 * MaxMonRows - 1 To Fit.NParms
                    lblParmName(j).Top = lblParmName(0).Top + 28 * (j - 3 * MaxMonRows + 1)
                    txtCurValue(j).Top = txtCurValue(0).Top + 28 * (j - 3 * MaxMonRows + 1)
                    txtPrevValue(j).Top = txtPrevValue(0).Top + 28 * (j - 3 * MaxMonRows + 1)
                    lblParmName(j).Left = lblParmName(0).Left + SecondColumnLeft
                    txtCurValue(j).Left = txtCurValue(0).Left + SecondColumnLeft
                    txtPrevValue(j).Left = txtPrevValue(0).Left + SecondColumnLeft
                    lblParmName(j).Visible = False
                    txtCurValue(j).Visible = False
                    txtPrevValue(j).Visible = False
                Next
            End If
        End If
        txtCurValue(Fit.NParms).BackColor = System.Drawing.SystemColors.HighlightText
        If Not Fit.FitCompleted Then
            lblIterNum.Text = "0"
            lblAlpha.Text = "1.0000"
            lblFitStatus.Text = "waiting for command"
        End If

        'shows the parameter names and values.  Order determined by ParmsMap()
        For i = 0 To Fit.NParms - 1
            j = Fit.ParmsMap(i)
            lblParmName(i).Text = Fit.ParmLabels(j)
            txtCurValue(i).Text = Format(IntToExt(Fit.Parms(j), j), Fit.ParmFormats(j))
            txtPrevValue(i).Text = ""
            txtCurValue(i).BackColor = System.Drawing.SystemColors.HighlightText
        Next i

        ' With two pages, the sum-of-squares row takes the last right-column slot, which both
        ' pages leave free.
        If mblnFitMonPage2 Then
            txtCurValue(Fit.NParms).Left = txtCurValue(0).Left + SecondColumnLeft
            txtPrevValue(Fit.NParms).Left = txtPrevValue(0).Left + SecondColumnLeft
            lblParmName(Fit.NParms).Left = lblParmName(0).Left + SecondColumnLeft
            lblParmName(Fit.NParms).Top = lblParmName(0).Top + 28 * (MaxMonRows - 1)
            txtCurValue(Fit.NParms).Top = txtCurValue(0).Top + 28 * (MaxMonRows - 1)
            txtPrevValue(Fit.NParms).Top = txtPrevValue(0).Top + 28 * (MaxMonRows - 1)
        End If
        'parameter box
        lblParmName(Fit.NParms).Visible = True
        txtCurValue(Fit.NParms).Visible = True
        txtPrevValue(Fit.NParms).Visible = True

        txtPrevValue(Fit.NParms).Text = ""
        If Not Fit.FunctionComputed Then
            txtCurValue(Fit.NParms).Text = ""
        Else
            ' The sum of squares is scaled back by the square of YScaleFactor before display.
            txtCurValue(Fit.NParms).Text = Format(Fit.SSQ * Fit.YScaleFactor * Fit.YScaleFactor, "#.######E-0")
        End If

        ' An IsWeighted of -1 (True) means the value is shown as chi squared.
        If Fit.IsWeighted = -1 Then
            lblParmName(Fit.NParms).Text = "Chi Squared"
        Else
            lblParmName(Fit.NParms).Text = "Sum (Errors)^2"
        End If

        cmdFit.TabIndex = 0
        cmdNextIter.TabIndex = 1
        cmdCancelFit.TabIndex = 2
        If mblnFitMonPage2 Then
            cmdFitMonPage2.Visible = True
            cmdFitMonPage2.Enabled = True
        End If
        tabFitMon.SelectedIndex = TB
        cmdFit.Enabled = True
        cmdNextIter.Enabled = True
        cmdSimulate.Enabled = True
    End Sub

    Public Function SetFitControl() As Boolean
		Dim i As Integer
		Dim p As Integer
		Dim pc As Short
		
		' Fitted parameters are renumbered 0, 1, 2… in index order, and ParmsMap is the reverse
		' lookup. E.g. ParmsFitted {0,-1,5,-2} becomes {0,-1,1,-2} with ParmsMap(0)=0 and
		' ParmsMap(1)=2; codes -2 and -3 are left as they are.
		p = -1
		For i = 0 To Fit.MaxParms - 1
			pc = Fit.ParmsFitted(i)
			Select Case pc
				Case -1
					Fit.ParmsFitted(i) = -1
					Fit.ParmsMap(i) = -1
				Case Is >= 0
					p = p + 1
					Fit.ParmsFitted(i) = p
					Fit.ParmsMap(p) = i
			End Select
		Next 
		
		' With no fitted parameter the function warns and returns False, leaving NParms and the
		' matrices unchanged.
		If p = -1 Then
			Beep()
			MsgBox("There is nothing to do!  You must fit at least one parameter", MsgBoxStyle.Exclamation, TheProgram)
			Exit Function
		End If
		Fit.NParms = p + 1
		'creats matrixes
		ReDim Fit.PPt(p, p)
		ReDim Fit.PY(p)
		ReDim Fit.EP(p)
		
		SetFitControl = True
	End Function

	Private Function SomeParametersAreFitted() As Boolean
		Dim i As Integer
		Dim yes As Boolean
		
		' Returns True at the first checked box and stops looking.
		For i = 0 To Fit.MaxParms - 1
			If chkFitParm(i).CheckState = System.Windows.Forms.CheckState.Checked Then
				yes = True
				Exit For
			End If
		Next 
		If yes Then
			SomeParametersAreFitted = True
		Else
			SomeParametersAreFitted = False
		End If
	End Function
	
	
	Public Sub GraphFromList(ByRef index As Integer)
		Dim tString As String
		' The index picks one graph for graVarious: 0–3 are the four GraphSpecies flag
		' combinations, 4, 5, 7 and 8 call GraphY in modes 1, 3, 0 and 2, 6 draws the residuals, 9
		' their histogram, and any other index draws nothing.
		Select Case index
			Case 0
				GraphSpecies(True, True, False, graVarious)
			Case 1
				GraphSpecies(True, False, False, graVarious)
			Case 2
				GraphSpecies(False, True, False, graVarious)
			Case 3
				GraphSpecies(False, False, False, graVarious)
			Case 4
				Fit.GraphY(1, False, False, 0, 0, 0, 0, -1, -1, 0, graVarious)
			Case 5
				Fit.GraphY(3, False, False, 0, 0, 0, 0, -1, -1, 0, graVarious)
			Case 6
				' The residual plot's axis title follows whether the data are in s(20,w) or s*
				' units.
				If DCDT.IsS20w Then
					tString = "s(20,w) [Svedbergs]"
				Else
					tString = "s* [Svedbergs]"
				End If
				Fit.ResidualPlot(0, 0, 0, tString, "r.m.s. deviation = " & Format(Fit.RMS, "0.00E-0"), 0, graVarious)
			Case 7
				Fit.GraphY(0, False, False, 0, 0, 0, 0, -1, -1, 0, graVarious)
			Case 8
				Fit.GraphY(2, False, False, 0, 0, 0, 0, -1, -1, 0, graVarious)
			Case 9
				Fit.ResidualPlotHistogram(0, graVarious)
		End Select
	End Sub
End Class
