Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
		fraVBar.TabStop = False
		fraVBar.Text = "Density and partial specific volumes"
		_lblVbar_4.BackColor = System.Drawing.SystemColors.Control
		_lblVbar_4.Cursor = System.Windows.Forms.Cursors.Default
		_lblVbar_4.Enabled = False
		_lblVbar_4.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblVbar_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblVbar_4.ForeColor = System.Drawing.SystemColors.ControlText
		_lblVbar_4.Location = New System.Drawing.Point(32, 273)
		_lblVbar_4.Name = "_lblVbar_4"
		_lblVbar_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblVbar_4.Size = New System.Drawing.Size(172, 37)
		_lblVbar_4.TabIndex = 11
		_lblVbar_4.Text = "partial specific volume of species &5 (ml/g)"
		_lblVbar_4.TextAlign = System.Drawing.ContentAlignment.TopRight
		lblUseSameVbar.BackColor = System.Drawing.SystemColors.Control
		lblUseSameVbar.Cursor = System.Windows.Forms.Cursors.Default
		lblUseSameVbar.Enabled = False
		lblUseSameVbar.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblUseSameVbar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblUseSameVbar.ForeColor = System.Drawing.SystemColors.ControlText
		lblUseSameVbar.Location = New System.Drawing.Point(72, 84)
		lblUseSameVbar.Name = "lblUseSameVbar"
		lblUseSameVbar.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblUseSameVbar.Size = New System.Drawing.Size(161, 22)
		lblUseSameVbar.TabIndex = 51
		lblUseSameVbar.Text = "volume for all species"
		_lblVbar_3.BackColor = System.Drawing.SystemColors.Control
		_lblVbar_3.Cursor = System.Windows.Forms.Cursors.Default
		_lblVbar_3.Enabled = False
		_lblVbar_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblVbar_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblVbar_3.ForeColor = System.Drawing.SystemColors.ControlText
		_lblVbar_3.Location = New System.Drawing.Point(32, 233)
		_lblVbar_3.Name = "_lblVbar_3"
		_lblVbar_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblVbar_3.Size = New System.Drawing.Size(172, 37)
		_lblVbar_3.TabIndex = 9
		_lblVbar_3.Text = "partial specific volume of species &4 (ml/g)"
		_lblVbar_3.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblVbar_2.BackColor = System.Drawing.SystemColors.Control
		_lblVbar_2.Cursor = System.Windows.Forms.Cursors.Default
		_lblVbar_2.Enabled = False
		_lblVbar_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblVbar_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblVbar_2.ForeColor = System.Drawing.SystemColors.ControlText
		_lblVbar_2.Location = New System.Drawing.Point(32, 193)
		_lblVbar_2.Name = "_lblVbar_2"
		_lblVbar_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblVbar_2.Size = New System.Drawing.Size(172, 37)
		_lblVbar_2.TabIndex = 7
		_lblVbar_2.Text = "partial specific volume of species &3 (ml/g)"
		_lblVbar_2.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblVbar_1.BackColor = System.Drawing.SystemColors.Control
		_lblVbar_1.Cursor = System.Windows.Forms.Cursors.Default
		_lblVbar_1.Enabled = False
		_lblVbar_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblVbar_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblVbar_1.ForeColor = System.Drawing.SystemColors.ControlText
		_lblVbar_1.Location = New System.Drawing.Point(32, 153)
		_lblVbar_1.Name = "_lblVbar_1"
		_lblVbar_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblVbar_1.Size = New System.Drawing.Size(172, 37)
		_lblVbar_1.TabIndex = 5
		_lblVbar_1.Text = "partial specific volume of species &2 (ml/g)"
		_lblVbar_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		lblSolventDensity.BackColor = System.Drawing.SystemColors.Control
		lblSolventDensity.Cursor = System.Windows.Forms.Cursors.Default
		lblSolventDensity.Enabled = False
		lblSolventDensity.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblSolventDensity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblSolventDensity.ForeColor = System.Drawing.SystemColors.ControlText
		lblSolventDensity.Location = New System.Drawing.Point(32, 23)
		lblSolventDensity.Name = "lblSolventDensity"
		lblSolventDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblSolventDensity.Size = New System.Drawing.Size(161, 22)
		lblSolventDensity.TabIndex = 0
		lblSolventDensity.Text = "&solvent density (g/ml)"
		lblSolventDensity.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblVbar_0.BackColor = System.Drawing.SystemColors.Control
		_lblVbar_0.Cursor = System.Windows.Forms.Cursors.Default
		_lblVbar_0.Enabled = False
		_lblVbar_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblVbar_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblVbar_0.ForeColor = System.Drawing.SystemColors.ControlText
		_lblVbar_0.Location = New System.Drawing.Point(32, 112)
		_lblVbar_0.Name = "_lblVbar_0"
		_lblVbar_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblVbar_0.Size = New System.Drawing.Size(172, 37)
		_lblVbar_0.TabIndex = 3
		_lblVbar_0.Text = "partial specific volume of species &1 (ml/g)"
		_lblVbar_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		fraOptions.BackColor = System.Drawing.SystemColors.Control
		fraOptions.Controls.Add(spnSpecies)
		fraOptions.Controls.Add(cmdSetConstraints)
		fraOptions.Controls.Add(chkConstraintsInUse)
		fraOptions.Controls.Add(fraFunction)
		fraOptions.Controls.Add(fraWeighting)
		fraOptions.Controls.Add(fraFuncType)
		fraOptions.Controls.Add(fraDorM)
		fraOptions.Controls.Add(lblSpecies)
		fraOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraOptions.ForeColor = System.Drawing.SystemColors.ControlText
		fraOptions.Location = New System.Drawing.Point(48, 9)
		fraOptions.Name = "fraOptions"
		fraOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		fraOptions.Size = New System.Drawing.Size(592, 208)
		fraOptions.TabIndex = 0
		fraOptions.TabStop = False
		fraOptions.Text = "Fitting options"
		fraFunction.BackColor = System.Drawing.SystemColors.Control
		fraFunction.Controls.Add(optClassic)
		fraFunction.Controls.Add(optImproved)
		fraFunction.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraFunction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraFunction.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(fraFunction, "hlp_select_model1.html")
		HelpProvider1.SetHelpNavigator(fraFunction, System.Windows.Forms.HelpNavigator.Topic)
		fraFunction.Location = New System.Drawing.Point(14, 64)
		fraFunction.Name = "fraFunction"
		fraFunction.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(fraFunction, True)
		fraFunction.Size = New System.Drawing.Size(186, 92)
		fraFunction.TabIndex = 195
		fraFunction.TabStop = False
		fraFunction.Text = "Function computation"
		fraWeighting.BackColor = System.Drawing.SystemColors.Control
		fraWeighting.Controls.Add(_optWeighted_1)
		fraWeighting.Controls.Add(optUnWeighted)
		fraWeighting.Controls.Add(_optWeighted_0)
		fraWeighting.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraWeighting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraWeighting.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(fraWeighting, "hlp_fit_xsxd.html")
		HelpProvider1.SetHelpNavigator(fraWeighting, System.Windows.Forms.HelpNavigator.Topic)
		fraWeighting.Location = New System.Drawing.Point(212, 101)
		fraWeighting.Name = "fraWeighting"
		fraWeighting.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(fraWeighting, True)
		fraWeighting.Size = New System.Drawing.Size(364, 55)
		fraWeighting.TabIndex = 3
		fraWeighting.TabStop = False
		fraWeighting.Text = "Weighting of data points"
		fraFuncType.BackColor = System.Drawing.SystemColors.Control
		fraFuncType.Controls.Add(optFitGs)
		fraFuncType.Controls.Add(optFitDCDT)
		fraFuncType.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraFuncType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraFuncType.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(fraFuncType, "hs1100.html")
		HelpProvider1.SetHelpNavigator(fraFuncType, System.Windows.Forms.HelpNavigator.Topic)
		fraFuncType.Location = New System.Drawing.Point(212, 21)
		fraFuncType.Name = "fraFuncType"
		fraFuncType.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(fraFuncType, True)
		fraFuncType.Size = New System.Drawing.Size(126, 76)
		fraFuncType.TabIndex = 1
		fraFuncType.TabStop = False
		fraFuncType.Text = "Data choice"
		fraDorM.BackColor = System.Drawing.SystemColors.Control
		fraDorM.Controls.Add(optFitD)
		fraDorM.Controls.Add(optFitM)
		fraDorM.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraDorM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraDorM.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(fraDorM, "hlp_select_model_M_or_D.html")
		HelpProvider1.SetHelpNavigator(fraDorM, System.Windows.Forms.HelpNavigator.Topic)
		fraDorM.Location = New System.Drawing.Point(352, 21)
		fraDorM.Name = "fraDorM"
		fraDorM.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(fraDorM, True)
		fraDorM.Size = New System.Drawing.Size(224, 77)
		fraDorM.TabIndex = 2
		fraDorM.TabStop = False
		fraDorM.Text = "Fit diffusion or mass"
		lblSpecies.AutoSize = True
		lblSpecies.BackColor = System.Drawing.SystemColors.Control
		lblSpecies.Cursor = System.Windows.Forms.Cursors.Default
		lblSpecies.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblSpecies.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblSpecies.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(lblSpecies, "hlp_select_model.html")
		HelpProvider1.SetHelpNavigator(lblSpecies, System.Windows.Forms.HelpNavigator.Topic)
		lblSpecies.Location = New System.Drawing.Point(14, 34)
		lblSpecies.Name = "lblSpecies"
		lblSpecies.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(lblSpecies, True)
		lblSpecies.Size = New System.Drawing.Size(138, 17)
		lblSpecies.TabIndex = 194
		lblSpecies.Text = "Number of species ="
		lblSpecies.TextAlign = System.Drawing.ContentAlignment.TopRight
		graSetRange.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		graSetRange.Location = New System.Drawing.Point(4, 70)
		graSetRange.MatchRightYScale = False
		graSetRange.MatchTopXScale = False
		graSetRange.Name = "graSetRange"
		graSetRange.RoundOnZoom = False
		graSetRange.RYAxisScientific = False
		graSetRange.RYLabelFormat = ""
		graSetRange.RYTicDecimals = 0
		graSetRange.Size = New System.Drawing.Size(669, 488)
		graSetRange.TabIndex = 201
		graSetRange.Text = "Pesgo1"
		graSetRange.XAxisScientific = False
		graSetRange.XLabelFormat = ""
		graSetRange.XTicDecimals = 0
		graSetRange.YAxisScientific = False
		graSetRange.YLabelFormat = ""
		graSetRange.YTicDecimals = 0
		pbRangeMarker.BackColor = System.Drawing.Color.Red
		pbRangeMarker.Cursor = System.Windows.Forms.Cursors.Default
		pbRangeMarker.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		pbRangeMarker.ForeColor = System.Drawing.SystemColors.ControlText
		pbRangeMarker.Location = New System.Drawing.Point(56, 57)
		pbRangeMarker.Name = "pbRangeMarker"
		pbRangeMarker.RightToLeft = System.Windows.Forms.RightToLeft.No
		pbRangeMarker.Size = New System.Drawing.Size(2, 352)
		pbRangeMarker.TabIndex = 162
		pbRangeMarker.TabStop = False
		pbRangeMarker.Visible = False
		_lblGuess1_0.BackColor = System.Drawing.SystemColors.Control
		_lblGuess1_0.Cursor = System.Windows.Forms.Cursors.Default
		_lblGuess1_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblGuess1_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblGuess1_0.ForeColor = System.Drawing.SystemColors.ControlText
		_lblGuess1_0.Location = New System.Drawing.Point(22, 20)
		_lblGuess1_0.Name = "_lblGuess1_0"
		_lblGuess1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblGuess1_0.Size = New System.Drawing.Size(106, 22)
		_lblGuess1_0.TabIndex = 72
		_lblGuess1_0.Text = "Parameter"
		_lblGuess1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblGuess3_0.BackColor = System.Drawing.SystemColors.Control
		_lblGuess3_0.Cursor = System.Windows.Forms.Cursors.Default
		_lblGuess3_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblGuess3_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblGuess3_0.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(_lblGuess3_0, "hlp_fit_control.html")
		HelpProvider1.SetHelpNavigator(_lblGuess3_0, System.Windows.Forms.HelpNavigator.Topic)
		_lblGuess3_0.Location = New System.Drawing.Point(238, 4)
		_lblGuess3_0.Name = "_lblGuess3_0"
		_lblGuess3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(_lblGuess3_0, True)
		_lblGuess3_0.Size = New System.Drawing.Size(80, 38)
		_lblGuess3_0.TabIndex = 73
		_lblGuess3_0.Text = "Fit this parameter?"
		_lblGuess3_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		_lblGuess2_0.BackColor = System.Drawing.SystemColors.Control
		_lblGuess2_0.Cursor = System.Windows.Forms.Cursors.Default
		_lblGuess2_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblGuess2_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblGuess2_0.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(_lblGuess2_0, "hlp_input_parameter.html")
		HelpProvider1.SetHelpNavigator(_lblGuess2_0, System.Windows.Forms.HelpNavigator.Topic)
		_lblGuess2_0.Location = New System.Drawing.Point(142, 20)
		_lblGuess2_0.Name = "_lblGuess2_0"
		_lblGuess2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(_lblGuess2_0, True)
		_lblGuess2_0.Size = New System.Drawing.Size(80, 17)
		_lblGuess2_0.TabIndex = 74
		_lblGuess2_0.Text = "Value"
		_lblGuess2_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		fraConvControl.BackColor = System.Drawing.SystemColors.Control
		fraConvControl.Controls.Add(txtConvergenceInput)
		fraConvControl.Controls.Add(txtAccuracyInput)
		fraConvControl.Controls.Add(_lblGuessLabel_1)
		fraConvControl.Controls.Add(_lblGuessLabel_0)
		fraConvControl.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraConvControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraConvControl.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(fraConvControl, "hlp_convergence_factor.html")
		HelpProvider1.SetHelpNavigator(fraConvControl, System.Windows.Forms.HelpNavigator.Topic)
		fraConvControl.Location = New System.Drawing.Point(24, 473)
		fraConvControl.Name = "fraConvControl"
		fraConvControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(fraConvControl, True)
		fraConvControl.Size = New System.Drawing.Size(226, 80)
		fraConvControl.TabIndex = 25
		fraConvControl.TabStop = False
		fraConvControl.Text = "Convergence control"
		_lblGuessLabel_1.BackColor = System.Drawing.SystemColors.Control
		_lblGuessLabel_1.Cursor = System.Windows.Forms.Cursors.Default
		_lblGuessLabel_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblGuessLabel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblGuessLabel_1.ForeColor = System.Drawing.SystemColors.ControlText
		_lblGuessLabel_1.Location = New System.Drawing.Point(8, 55)
		_lblGuessLabel_1.Name = "_lblGuessLabel_1"
		_lblGuessLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblGuessLabel_1.Size = New System.Drawing.Size(156, 20)
		_lblGuessLabel_1.TabIndex = 29
		_lblGuessLabel_1.Text = "Parameter precision (%)"
		_lblGuessLabel_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblGuessLabel_0.BackColor = System.Drawing.SystemColors.Control
		_lblGuessLabel_0.Cursor = System.Windows.Forms.Cursors.Default
		_lblGuessLabel_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblGuessLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblGuessLabel_0.ForeColor = System.Drawing.SystemColors.ControlText
		_lblGuessLabel_0.Location = New System.Drawing.Point(8, 23)
		_lblGuessLabel_0.Name = "_lblGuessLabel_0"
		_lblGuessLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblGuessLabel_0.Size = New System.Drawing.Size(156, 20)
		_lblGuessLabel_0.TabIndex = 28
		_lblGuessLabel_0.Text = "Convergence factor (%)"
		_lblGuessLabel_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		tabFitMon.Alignment = System.Windows.Forms.TabAlignment.Bottom
		tabFitMon.Controls.Add(_tabFitMon_TabPage0)
		tabFitMon.Controls.Add(_tabFitMon_TabPage1)
		tabFitMon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		HelpProvider1.SetHelpKeyword(tabFitMon, "hs1260.html")
		HelpProvider1.SetHelpNavigator(tabFitMon, System.Windows.Forms.HelpNavigator.Topic)
		tabFitMon.HotTrack = True
		tabFitMon.ItemSize = New System.Drawing.Size(341, 20)
		tabFitMon.Location = New System.Drawing.Point(0, 32)
		tabFitMon.Name = "tabFitMon"
		tabFitMon.Padding = New System.Drawing.Point(20, 2)
		tabFitMon.SelectedIndex = 1
		HelpProvider1.SetShowHelp(tabFitMon, True)
		tabFitMon.Size = New System.Drawing.Size(684, 528)
		tabFitMon.TabIndex = 163
		_tabFitMon_TabPage0.Controls.Add(graFitOverlay)
		_tabFitMon_TabPage0.Location = New System.Drawing.Point(4, 4)
		_tabFitMon_TabPage0.Name = "_tabFitMon_TabPage0"
		_tabFitMon_TabPage0.Size = New System.Drawing.Size(676, 500)
		_tabFitMon_TabPage0.TabIndex = 0
		_tabFitMon_TabPage0.Text = "Graphical fit monitor"
		_tabFitMon_TabPage0.ToolTipText = "Monitor fit convergence through graphs"
		graFitOverlay.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		graFitOverlay.Location = New System.Drawing.Point(0, 0)
		graFitOverlay.MatchRightYScale = False
		graFitOverlay.MatchTopXScale = False
		graFitOverlay.Name = "graFitOverlay"
		graFitOverlay.RoundOnZoom = False
		graFitOverlay.RYAxisScientific = False
		graFitOverlay.RYLabelFormat = ""
		graFitOverlay.RYTicDecimals = 0
		graFitOverlay.Size = New System.Drawing.Size(670, 497)
		graFitOverlay.TabIndex = 0
		graFitOverlay.Text = "Pesgo1"
		graFitOverlay.XAxisScientific = False
		graFitOverlay.XLabelFormat = ""
		graFitOverlay.XTicDecimals = 0
		graFitOverlay.YAxisScientific = False
		graFitOverlay.YLabelFormat = ""
		graFitOverlay.YTicDecimals = 0
		_tabFitMon_TabPage1.Controls.Add(lblFitMon3_1)
		_tabFitMon_TabPage1.Controls.Add(lblFitMon2_1)
		_tabFitMon_TabPage1.Controls.Add(lblFitMon1_1)
		_tabFitMon_TabPage1.Controls.Add(lblFitMon3_0)
		_tabFitMon_TabPage1.Controls.Add(lblFitMon2_0)
		_tabFitMon_TabPage1.Controls.Add(_lblFitMon5_1)
		_tabFitMon_TabPage1.Controls.Add(lblAlpha)
		_tabFitMon_TabPage1.Controls.Add(lblFitMon1_0)
		_tabFitMon_TabPage1.Controls.Add(cmdFitMonPage2)
		_tabFitMon_TabPage1.Location = New System.Drawing.Point(4, 4)
		_tabFitMon_TabPage1.Name = "_tabFitMon_TabPage1"
		_tabFitMon_TabPage1.Size = New System.Drawing.Size(676, 500)
		_tabFitMon_TabPage1.TabIndex = 1
		_tabFitMon_TabPage1.Text = "Fitting parameters monitor"
		_tabFitMon_TabPage1.ToolTipText = "Monitor parameter values during fitting"
		lblFitMon3_1.BackColor = System.Drawing.SystemColors.Control
		lblFitMon3_1.Cursor = System.Windows.Forms.Cursors.Default
		lblFitMon3_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblFitMon3_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblFitMon3_1.ForeColor = System.Drawing.SystemColors.ControlText
		lblFitMon3_1.Location = New System.Drawing.Point(560, 7)
		lblFitMon3_1.Name = "lblFitMon3_1"
		lblFitMon3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblFitMon3_1.Size = New System.Drawing.Size(72, 32)
		lblFitMon3_1.TabIndex = 173
		lblFitMon3_1.Text = "Previous Value"
		lblFitMon3_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		lblFitMon3_1.Visible = False
		lblFitMon2_1.BackColor = System.Drawing.SystemColors.Control
		lblFitMon2_1.Cursor = System.Windows.Forms.Cursors.Default
		lblFitMon2_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblFitMon2_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblFitMon2_1.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpNavigator(lblFitMon2_1, System.Windows.Forms.HelpNavigator.Topic)
		lblFitMon2_1.Location = New System.Drawing.Point(466, 7)
		lblFitMon2_1.Name = "lblFitMon2_1"
		lblFitMon2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(lblFitMon2_1, True)
		lblFitMon2_1.Size = New System.Drawing.Size(72, 32)
		lblFitMon2_1.TabIndex = 174
		lblFitMon2_1.Text = "Current Value"
		lblFitMon2_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		lblFitMon2_1.Visible = False
		lblFitMon1_1.BackColor = System.Drawing.SystemColors.Control
		lblFitMon1_1.Cursor = System.Windows.Forms.Cursors.Default
		lblFitMon1_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblFitMon1_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblFitMon1_1.ForeColor = System.Drawing.SystemColors.ControlText
		lblFitMon1_1.Location = New System.Drawing.Point(370, 16)
		lblFitMon1_1.Name = "lblFitMon1_1"
		lblFitMon1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblFitMon1_1.Size = New System.Drawing.Size(81, 18)
		lblFitMon1_1.TabIndex = 175
		lblFitMon1_1.Text = "Parameter"
		lblFitMon1_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		lblFitMon1_1.Visible = False
		lblFitMon3_0.BackColor = System.Drawing.SystemColors.Control
		lblFitMon3_0.Cursor = System.Windows.Forms.Cursors.Default
		lblFitMon3_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblFitMon3_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblFitMon3_0.ForeColor = System.Drawing.SystemColors.ControlText
		lblFitMon3_0.Location = New System.Drawing.Point(250, 7)
		lblFitMon3_0.Name = "lblFitMon3_0"
		lblFitMon3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblFitMon3_0.Size = New System.Drawing.Size(72, 32)
		lblFitMon3_0.TabIndex = 170
		lblFitMon3_0.Text = "Previous Value"
		lblFitMon3_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		lblFitMon2_0.BackColor = System.Drawing.SystemColors.Control
		lblFitMon2_0.Cursor = System.Windows.Forms.Cursors.Default
		lblFitMon2_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblFitMon2_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblFitMon2_0.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpNavigator(lblFitMon2_0, System.Windows.Forms.HelpNavigator.Topic)
		lblFitMon2_0.Location = New System.Drawing.Point(156, 7)
		lblFitMon2_0.Name = "lblFitMon2_0"
		lblFitMon2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(lblFitMon2_0, True)
		lblFitMon2_0.Size = New System.Drawing.Size(72, 32)
		lblFitMon2_0.TabIndex = 171
		lblFitMon2_0.Text = "Current Value"
		lblFitMon2_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		_lblFitMon5_1.AutoSize = True
		_lblFitMon5_1.BackColor = System.Drawing.SystemColors.Control
		_lblFitMon5_1.Cursor = System.Windows.Forms.Cursors.Default
		_lblFitMon5_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblFitMon5_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblFitMon5_1.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(_lblFitMon5_1, "hlp_increment_reduction.html")
		HelpProvider1.SetHelpNavigator(_lblFitMon5_1, System.Windows.Forms.HelpNavigator.Topic)
		_lblFitMon5_1.Location = New System.Drawing.Point(375, 472)
		_lblFitMon5_1.Name = "_lblFitMon5_1"
		_lblFitMon5_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(_lblFitMon5_1, True)
		_lblFitMon5_1.Size = New System.Drawing.Size(182, 17)
		_lblFitMon5_1.TabIndex = 165
		_lblFitMon5_1.Text = "Increment Reduction Factor"
		_lblFitMon5_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		lblFitMon1_0.BackColor = System.Drawing.SystemColors.Control
		lblFitMon1_0.Cursor = System.Windows.Forms.Cursors.Default
		lblFitMon1_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblFitMon1_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblFitMon1_0.ForeColor = System.Drawing.SystemColors.ControlText
		lblFitMon1_0.Location = New System.Drawing.Point(60, 16)
		lblFitMon1_0.Name = "lblFitMon1_0"
		lblFitMon1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblFitMon1_0.Size = New System.Drawing.Size(81, 18)
		lblFitMon1_0.TabIndex = 172
		lblFitMon1_0.Text = "Parameter"
		lblFitMon1_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		graDCDTAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		graDCDTAll.Location = New System.Drawing.Point(4, 116)
		graDCDTAll.MatchRightYScale = False
		graDCDTAll.MatchTopXScale = False
		graDCDTAll.Name = "graDCDTAll"
		graDCDTAll.RoundOnZoom = False
		graDCDTAll.RYAxisScientific = False
		graDCDTAll.RYLabelFormat = ""
		graDCDTAll.RYTicDecimals = 0
		graDCDTAll.Size = New System.Drawing.Size(669, 442)
		graDCDTAll.TabIndex = 2
		graDCDTAll.Text = "Pesgo1"
		graDCDTAll.XAxisScientific = False
		graDCDTAll.XLabelFormat = ""
		graDCDTAll.XTicDecimals = 0
		graDCDTAll.YAxisScientific = False
		graDCDTAll.YLabelFormat = ""
		graDCDTAll.YTicDecimals = 0
		fraDCDTAdjust.BackColor = System.Drawing.SystemColors.Control
		fraDCDTAdjust.Controls.Add(chkAutoTune)
		fraDCDTAdjust.Controls.Add(scrScansUsed)
		fraDCDTAdjust.Controls.Add(lblPeakBroadening)
		fraDCDTAdjust.Controls.Add(lblTotalScans)
		fraDCDTAdjust.Controls.Add(_lblAny_13)
		fraDCDTAdjust.Controls.Add(lblPeakBroadCaption)
		fraDCDTAdjust.Controls.Add(_lblAny_12)
		fraDCDTAdjust.Controls.Add(lblLastScan)
		fraDCDTAdjust.Controls.Add(_lblAny_10)
		fraDCDTAdjust.Controls.Add(lblFirstScan)
		fraDCDTAdjust.Controls.Add(lblUsedScans)
		fraDCDTAdjust.Controls.Add(_lblAny_8)
		fraDCDTAdjust.Controls.Add(_lblAny_7)
		fraDCDTAdjust.Controls.Add(scrScanPosition)
		fraDCDTAdjust.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraDCDTAdjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraDCDTAdjust.ForeColor = System.Drawing.SystemColors.ControlText
		fraDCDTAdjust.Location = New System.Drawing.Point(10, 2)
		fraDCDTAdjust.Name = "fraDCDTAdjust"
		fraDCDTAdjust.RightToLeft = System.Windows.Forms.RightToLeft.No
		fraDCDTAdjust.Size = New System.Drawing.Size(520, 108)
		fraDCDTAdjust.TabIndex = 0
		fraDCDTAdjust.TabStop = False
		fraDCDTAdjust.Text = "Adjust scans used in computing dc/dt"
		_lblAny_13.AutoSize = True
		_lblAny_13.BackColor = System.Drawing.SystemColors.Control
		_lblAny_13.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_13.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblAny_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_13.ForeColor = System.Drawing.SystemColors.ControlText
		_lblAny_13.Location = New System.Drawing.Point(126, 22)
		_lblAny_13.Name = "_lblAny_13"
		_lblAny_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblAny_13.Size = New System.Drawing.Size(20, 17)
		_lblAny_13.TabIndex = 140
		_lblAny_13.Text = "of"
		_lblAny_13.TextAlign = System.Drawing.ContentAlignment.TopCenter
		lblPeakBroadCaption.BackColor = System.Drawing.SystemColors.Control
		lblPeakBroadCaption.Cursor = System.Windows.Forms.Cursors.Default
		lblPeakBroadCaption.FlatStyle = System.Windows.Forms.FlatStyle.System
		lblPeakBroadCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblPeakBroadCaption.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(lblPeakBroadCaption, "9dszbc.html")
		HelpProvider1.SetHelpNavigator(lblPeakBroadCaption, System.Windows.Forms.HelpNavigator.Topic)
		lblPeakBroadCaption.Location = New System.Drawing.Point(440, 21)
		lblPeakBroadCaption.Name = "lblPeakBroadCaption"
		lblPeakBroadCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(lblPeakBroadCaption, True)
		lblPeakBroadCaption.Size = New System.Drawing.Size(74, 50)
		lblPeakBroadCaption.TabIndex = 137
		lblPeakBroadCaption.Text = "Peak broadening limit (MDa)"
		lblPeakBroadCaption.TextAlign = System.Drawing.ContentAlignment.TopCenter
		_lblAny_12.AutoSize = True
		_lblAny_12.BackColor = System.Drawing.SystemColors.Control
		_lblAny_12.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_12.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblAny_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_12.ForeColor = System.Drawing.SystemColors.ControlText
		_lblAny_12.Location = New System.Drawing.Point(268, 81)
		_lblAny_12.Name = "_lblAny_12"
		_lblAny_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblAny_12.Size = New System.Drawing.Size(81, 17)
		_lblAny_12.TabIndex = 136
		_lblAny_12.Text = "Last scan ="
		_lblAny_12.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblAny_10.AutoSize = True
		_lblAny_10.BackColor = System.Drawing.SystemColors.Control
		_lblAny_10.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_10.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblAny_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_10.ForeColor = System.Drawing.SystemColors.ControlText
		_lblAny_10.Location = New System.Drawing.Point(100, 81)
		_lblAny_10.Name = "_lblAny_10"
		_lblAny_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblAny_10.Size = New System.Drawing.Size(81, 17)
		_lblAny_10.TabIndex = 134
		_lblAny_10.Text = "First scan ="
		_lblAny_10.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblAny_8.AutoSize = True
		_lblAny_8.BackColor = System.Drawing.SystemColors.Control
		_lblAny_8.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_8.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblAny_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_8.ForeColor = System.Drawing.SystemColors.ControlText
		_lblAny_8.Location = New System.Drawing.Point(58, 50)
		_lblAny_8.Name = "_lblAny_8"
		_lblAny_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblAny_8.Size = New System.Drawing.Size(122, 17)
		_lblAny_8.TabIndex = 131
		_lblAny_8.Text = "Position within run"
		_lblAny_8.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblAny_7.AutoSize = True
		_lblAny_7.BackColor = System.Drawing.SystemColors.Control
		_lblAny_7.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_7.FlatStyle = System.Windows.Forms.FlatStyle.System
		_lblAny_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_7.ForeColor = System.Drawing.SystemColors.ControlText
		_lblAny_7.Location = New System.Drawing.Point(6, 22)
		_lblAny_7.Name = "_lblAny_7"
		_lblAny_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblAny_7.Size = New System.Drawing.Size(94, 17)
		_lblAny_7.TabIndex = 129
		_lblAny_7.Text = "Scans used ="
		fraDcdtOptions.BackColor = System.Drawing.SystemColors.Control
		fraDcdtOptions.Controls.Add(lblSegments)
		fraDcdtOptions.Controls.Add(spnSegments)
		fraDcdtOptions.Controls.Add(_chkConvertS20w_0)
		fraDcdtOptions.Controls.Add(chkUseTrueMean)
		fraDcdtOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraDcdtOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraDcdtOptions.ForeColor = System.Drawing.SystemColors.ControlText
		fraDcdtOptions.Location = New System.Drawing.Point(538, 2)
		fraDcdtOptions.Name = "fraDcdtOptions"
		fraDcdtOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		fraDcdtOptions.Size = New System.Drawing.Size(136, 108)
		fraDcdtOptions.TabIndex = 1
		fraDcdtOptions.TabStop = False
		fraDcdtOptions.Text = "Options"
		lblSegments.AutoSize = True
		lblSegments.Location = New System.Drawing.Point(7, 81)
		lblSegments.Name = "lblSegments"
		lblSegments.Size = New System.Drawing.Size(88, 17)
		lblSegments.TabIndex = 5
		lblSegments.Text = "# of sections"
		lblSegments.TextAlign = System.Drawing.ContentAlignment.TopRight
		graSetMeniscus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		graSetMeniscus.Location = New System.Drawing.Point(4, 105)
		graSetMeniscus.MatchRightYScale = False
		graSetMeniscus.MatchTopXScale = False
		graSetMeniscus.Name = "graSetMeniscus"
		graSetMeniscus.RoundOnZoom = False
		graSetMeniscus.RYAxisScientific = False
		graSetMeniscus.RYLabelFormat = ""
		graSetMeniscus.RYTicDecimals = 0
		graSetMeniscus.Size = New System.Drawing.Size(669, 453)
		graSetMeniscus.TabIndex = 7
		graSetMeniscus.XAxisScientific = False
		graSetMeniscus.XLabelFormat = ""
		graSetMeniscus.XTicDecimals = 0
		graSetMeniscus.YAxisScientific = False
		graSetMeniscus.YLabelFormat = ""
		graSetMeniscus.YTicDecimals = 0
		_pbMeniscusMarker_0.BackColor = System.Drawing.Color.Red
		_pbMeniscusMarker_0.Cursor = System.Windows.Forms.Cursors.Default
		_pbMeniscusMarker_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_pbMeniscusMarker_0.ForeColor = System.Drawing.SystemColors.ControlText
		_pbMeniscusMarker_0.Location = New System.Drawing.Point(96, 100)
		_pbMeniscusMarker_0.Name = "_pbMeniscusMarker_0"
		_pbMeniscusMarker_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_pbMeniscusMarker_0.Size = New System.Drawing.Size(2, 353)
		_pbMeniscusMarker_0.TabIndex = 142
		_pbMeniscusMarker_0.TabStop = False
		_pbMeniscusMarker_0.Visible = False
		fraDataMarking.BackColor = System.Drawing.SystemColors.Control
		fraDataMarking.Controls.Add(chkIDScans)
		fraDataMarking.Controls.Add(fraMenDisplay)
		fraDataMarking.Controls.Add(fraJitter)
		fraDataMarking.Controls.Add(fraFringe)
		fraDataMarking.Controls.Add(txtBaseCutoff)
		fraDataMarking.Controls.Add(txtMeniscusClearance)
		fraDataMarking.Controls.Add(txtMeniscus)
		fraDataMarking.Controls.Add(chkZoomMeniscus)
		fraDataMarking.Controls.Add(_lblAny_6)
		fraDataMarking.Controls.Add(_lblAny_3)
		fraDataMarking.Controls.Add(_lblAny_2)
		fraDataMarking.Controls.Add(_lblAny_14)
		fraDataMarking.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraDataMarking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraDataMarking.ForeColor = System.Drawing.SystemColors.ControlText
		fraDataMarking.Location = New System.Drawing.Point(4, 2)
		fraDataMarking.Name = "fraDataMarking"
		fraDataMarking.RightToLeft = System.Windows.Forms.RightToLeft.No
		fraDataMarking.Size = New System.Drawing.Size(672, 96)
		fraDataMarking.TabIndex = 0
		fraDataMarking.TabStop = False
		fraDataMarking.Text = "Meniscus setting and data adjustments"
		fraMenDisplay.BackColor = System.Drawing.SystemColors.Control
		fraMenDisplay.Controls.Add(optTPlot)
		fraMenDisplay.Controls.Add(optMen3d)
		fraMenDisplay.Controls.Add(chkShifted)
		fraMenDisplay.Controls.Add(opt2D)
		fraMenDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraMenDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraMenDisplay.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(fraMenDisplay, "hs940.html")
		HelpProvider1.SetHelpNavigator(fraMenDisplay, System.Windows.Forms.HelpNavigator.Topic)
		fraMenDisplay.Location = New System.Drawing.Point(418, 43)
		fraMenDisplay.Name = "fraMenDisplay"
		fraMenDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(fraMenDisplay, True)
		fraMenDisplay.Size = New System.Drawing.Size(186, 49)
		fraMenDisplay.TabIndex = 6
		fraMenDisplay.TabStop = False
		fraMenDisplay.Text = "Data displayed"
		fraJitter.BackColor = System.Drawing.SystemColors.Control
		fraJitter.Controls.Add(chkJitterManual)
		fraJitter.Controls.Add(chkJitterAuto)
		fraJitter.Enabled = False
		fraJitter.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraJitter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraJitter.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(fraJitter, "1_9pj8m.html")
		HelpProvider1.SetHelpNavigator(fraJitter, System.Windows.Forms.HelpNavigator.Topic)
		fraJitter.Location = New System.Drawing.Point(84, 43)
		fraJitter.Name = "fraJitter"
		fraJitter.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(fraJitter, True)
		fraJitter.Size = New System.Drawing.Size(126, 49)
		fraJitter.TabIndex = 4
		fraJitter.TabStop = False
		fraJitter.Text = "Jitter removal"
		fraFringe.BackColor = System.Drawing.SystemColors.Control
		fraFringe.Controls.Add(cmbFringeMethod)
		fraFringe.Controls.Add(optFringeManual)
		fraFringe.Controls.Add(optFringeAuto)
		fraFringe.Enabled = False
		fraFringe.FlatStyle = System.Windows.Forms.FlatStyle.System
		fraFringe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraFringe.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(fraFringe, "6r6460.html")
		HelpProvider1.SetHelpNavigator(fraFringe, System.Windows.Forms.HelpNavigator.Topic)
		fraFringe.Location = New System.Drawing.Point(216, 43)
		fraFringe.Name = "fraFringe"
		fraFringe.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(fraFringe, True)
		fraFringe.Size = New System.Drawing.Size(196, 49)
		fraFringe.TabIndex = 5
		fraFringe.TabStop = False
		fraFringe.Text = "Fringe jump removal"
		_lblAny_6.AutoSize = True
		_lblAny_6.BackColor = System.Drawing.SystemColors.Control
		_lblAny_6.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_6.ForeColor = System.Drawing.SystemColors.ControlText
		_lblAny_6.Location = New System.Drawing.Point(641, 23)
		_lblAny_6.Name = "_lblAny_6"
		_lblAny_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblAny_6.Size = New System.Drawing.Size(26, 17)
		_lblAny_6.TabIndex = 120
		_lblAny_6.Text = "cm"
		_lblAny_6.TextAlign = System.Drawing.ContentAlignment.TopRight
		_lblAny_3.AutoSize = True
		_lblAny_3.BackColor = System.Drawing.SystemColors.Control
		_lblAny_3.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_3.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(_lblAny_3, "cellbase.html")
		HelpProvider1.SetHelpNavigator(_lblAny_3, System.Windows.Forms.HelpNavigator.Topic)
		_lblAny_3.Location = New System.Drawing.Point(317, 23)
		_lblAny_3.Name = "_lblAny_3"
		_lblAny_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(_lblAny_3, True)
		_lblAny_3.Size = New System.Drawing.Size(280, 17)
		_lblAny_3.TabIndex = 114
		_lblAny_3.Text = "cm from meniscus; good data end at radius"
		_lblAny_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
		_lblAny_2.AutoSize = True
		_lblAny_2.BackColor = System.Drawing.SystemColors.Control
		_lblAny_2.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_2.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(_lblAny_2, "417ij0.html")
		HelpProvider1.SetHelpNavigator(_lblAny_2, System.Windows.Forms.HelpNavigator.Topic)
		_lblAny_2.Location = New System.Drawing.Point(139, 23)
		_lblAny_2.Name = "_lblAny_2"
		_lblAny_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(_lblAny_2, True)
		_lblAny_2.Size = New System.Drawing.Size(137, 17)
		_lblAny_2.TabIndex = 113
		_lblAny_2.Text = "cm; good data begin"
		_lblAny_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		_lblAny_14.AutoSize = True
		_lblAny_14.BackColor = System.Drawing.SystemColors.Control
		_lblAny_14.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_14.ForeColor = System.Drawing.SystemColors.ControlText
		HelpProvider1.SetHelpKeyword(_lblAny_14, "meniscus.html")
		HelpProvider1.SetHelpNavigator(_lblAny_14, System.Windows.Forms.HelpNavigator.Topic)
		_lblAny_14.Location = New System.Drawing.Point(4, 23)
		_lblAny_14.Name = "_lblAny_14"
		_lblAny_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider1.SetShowHelp(_lblAny_14, True)
		_lblAny_14.Size = New System.Drawing.Size(83, 17)
		_lblAny_14.TabIndex = 92
		_lblAny_14.Text = "Meniscus at"
		graScans3D.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		graScans3D.Location = New System.Drawing.Point(4, 105)
		graScans3D.Name = "graScans3D"
		graScans3D.Size = New System.Drawing.Size(669, 453)
		graScans3D.TabIndex = 187
		graScans3D.Text = "Pe3do1"
		lbl_Any_20.AutoSize = True
		lbl_Any_20.BackColor = System.Drawing.SystemColors.Control
		lbl_Any_20.Cursor = System.Windows.Forms.Cursors.Default
		lbl_Any_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lbl_Any_20.ForeColor = System.Drawing.SystemColors.ControlText
		lbl_Any_20.Location = New System.Drawing.Point(288, 480)
		lbl_Any_20.Name = "lbl_Any_20"
		lbl_Any_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		lbl_Any_20.Size = New System.Drawing.Size(132, 17)
		lbl_Any_20.TabIndex = 148
		lbl_Any_20.Text = "Sample description:"
		_lblAny_1.BackColor = System.Drawing.SystemColors.Control
		_lblAny_1.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_1.ForeColor = System.Drawing.SystemColors.ControlText
		_lblAny_1.Location = New System.Drawing.Point(328, 12)
		_lblAny_1.Name = "_lblAny_1"
		_lblAny_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblAny_1.Size = New System.Drawing.Size(130, 38)
		_lblAny_1.TabIndex = 106
		_lblAny_1.Text = "Scans currently loaded in memory:"
		_lblAny_9.BackColor = System.Drawing.SystemColors.Control
		_lblAny_9.Cursor = System.Windows.Forms.Cursors.Default
		_lblAny_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lblAny_9.ForeColor = System.Drawing.SystemColors.ControlText
		_lblAny_9.Location = New System.Drawing.Point(496, 12)
		_lblAny_9.Name = "_lblAny_9"
		_lblAny_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lblAny_9.Size = New System.Drawing.Size(128, 38)
		_lblAny_9.TabIndex = 144
		_lblAny_9.Text = "Scans to be used in g(s*) calculation:"
		fraDataType.BackColor = System.Drawing.SystemColors.Control
		fraDataType.Controls.Add(optFluorescence)
		fraDataType.Controls.Add(optInterference)
		fraDataType.Controls.Add(optAbsorbance)
		fraDataType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraDataType.ForeColor = System.Drawing.SystemColors.ControlText
		fraDataType.Location = New System.Drawing.Point(12, 36)
		fraDataType.Name = "fraDataType"
		fraDataType.RightToLeft = System.Windows.Forms.RightToLeft.No
		fraDataType.Size = New System.Drawing.Size(121, 92)
		fraDataType.TabIndex = 1
	End Sub
#End Region 
End Class
