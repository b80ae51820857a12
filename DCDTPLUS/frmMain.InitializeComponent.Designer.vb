Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.txtTempInput = New System.Windows.Forms.TextBox
		Me.optSOverD = New System.Windows.Forms.RadioButton
		Me.optBuoyantMass = New System.Windows.Forms.RadioButton
		Me.optTrueMass = New System.Windows.Forms.RadioButton
		Me._txtVBarInput_4 = New System.Windows.Forms.TextBox
		Me.chkUseSameVbar = New System.Windows.Forms.CheckBox
		Me._txtVBarInput_3 = New System.Windows.Forms.TextBox
		Me._txtVBarInput_2 = New System.Windows.Forms.TextBox
		Me.txtDensityInput = New System.Windows.Forms.TextBox
		Me._txtVBarInput_0 = New System.Windows.Forms.TextBox
		Me._txtVBarInput_1 = New System.Windows.Forms.TextBox
		Me.cmdSetConstraints = New System.Windows.Forms.Button
		Me.chkConstraintsInUse = New System.Windows.Forms.CheckBox
		Me.optClassic = New System.Windows.Forms.RadioButton
		Me.optImproved = New System.Windows.Forms.RadioButton
		Me._optWeighted_1 = New System.Windows.Forms.RadioButton
		Me.optUnWeighted = New System.Windows.Forms.RadioButton
		Me._optWeighted_0 = New System.Windows.Forms.RadioButton
		Me.optFitGs = New System.Windows.Forms.RadioButton
		Me.optFitDCDT = New System.Windows.Forms.RadioButton
		Me.optFitD = New System.Windows.Forms.RadioButton
		Me.optFitM = New System.Windows.Forms.RadioButton
		Me._optInitSpecies_1 = New System.Windows.Forms.RadioButton
		Me._optInitSpecies_0 = New System.Windows.Forms.RadioButton
		Me.cmdSetBounds = New System.Windows.Forms.Button
		Me.cmdCancelGuesses = New System.Windows.Forms.Button
		Me.txtConvergenceInput = New System.Windows.Forms.TextBox
		Me.txtAccuracyInput = New System.Windows.Forms.TextBox
		Me.cmdPage2 = New System.Windows.Forms.Button
		Me.cmdSimulate = New System.Windows.Forms.Button
		Me.lblAlpha = New System.Windows.Forms.Label
		Me.cmdFitMonPage2 = New System.Windows.Forms.Button
		Me.cmdCancelFit = New System.Windows.Forms.Button
		Me.cmdNextIter = New System.Windows.Forms.Button
		Me.cmdFit = New System.Windows.Forms.Button
		Me.cmdComputeConfidence = New System.Windows.Forms.Button
		Me.cmdViewCorr = New System.Windows.Forms.Button
		Me.lblReducedChiSq = New System.Windows.Forms.Label
		Me.lblRMS = New System.Windows.Forms.Label
		Me.lblDegFreedom = New System.Windows.Forms.Label
		Me.lblSSQ = New System.Windows.Forms.Label
		Me.cmdCopyGraph = New System.Windows.Forms.Button
		Me.cmdPrintGraph = New System.Windows.Forms.Button
		Me.cmbGraphList = New System.Windows.Forms.ComboBox
		Me.cmdLoad = New System.Windows.Forms.Button
		Me.optInterference = New System.Windows.Forms.RadioButton
		Me.optAbsorbance = New System.Windows.Forms.RadioButton
		Me.txtSpikeThreshold = New System.Windows.Forms.TextBox
		Me.chkDespike = New System.Windows.Forms.CheckBox
		Me.chkLoadEveryN = New System.Windows.Forms.CheckBox
		Me.cmdAddMoreScans = New System.Windows.Forms.Button
		Me.cmdReplaceScans = New System.Windows.Forms.Button
		Me.cmdRemoveScans = New System.Windows.Forms.Button
		Me.lstFileList = New System.Windows.Forms.ListBox
		Me.mnuFileListContextStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.mnuShowHeader = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuEditScan = New System.Windows.Forms.ToolStripMenuItem
		Me.lstFilesUsed = New System.Windows.Forms.ListBox
		Me.optMen3d = New System.Windows.Forms.RadioButton
		Me.chkShifted = New System.Windows.Forms.CheckBox
		Me.opt2D = New System.Windows.Forms.RadioButton
		Me.chkJitterManual = New System.Windows.Forms.CheckBox
		Me.chkJitterAuto = New System.Windows.Forms.CheckBox
		Me.cmbFringeMethod = New System.Windows.Forms.ComboBox
		Me.optFringeManual = New System.Windows.Forms.RadioButton
		Me.optFringeAuto = New System.Windows.Forms.RadioButton
		Me.txtBaseCutoff = New System.Windows.Forms.TextBox
		Me.txtMeniscusClearance = New System.Windows.Forms.TextBox
		Me.txtMeniscus = New System.Windows.Forms.TextBox
		Me.chkZoomMeniscus = New System.Windows.Forms.CheckBox
		Me.lblPeakBroadening = New System.Windows.Forms.Label
		Me.lblTotalScans = New System.Windows.Forms.Label
		Me.lblLastScan = New System.Windows.Forms.Label
		Me.lblFirstScan = New System.Windows.Forms.Label
		Me.lblUsedScans = New System.Windows.Forms.Label
		Me._chkConvertS20w_0 = New System.Windows.Forms.CheckBox
		Me.chkUseTrueMean = New System.Windows.Forms.CheckBox
		Me._txtGsLimits_1 = New System.Windows.Forms.TextBox
		Me._txtGsLimits_0 = New System.Windows.Forms.TextBox
		Me.chkGofSRange = New System.Windows.Forms.CheckBox
		Me._chkConvertS20w_1 = New System.Windows.Forms.CheckBox
		Me.chkAvgErrorBar = New System.Windows.Forms.CheckBox
		Me.chkAutoDeltaS = New System.Windows.Forms.CheckBox
		Me.txtDeltaS = New System.Windows.Forms.TextBox
		Me.chkRezeroDCDT = New System.Windows.Forms.CheckBox
		Me.cmdUndoAvgZero = New System.Windows.Forms.Button
		Me.cmdShowAverages = New System.Windows.Forms.Button
		Me.chkRezeroGs = New System.Windows.Forms.CheckBox
		Me.cmdUndoGsZero = New System.Windows.Forms.Button
		Me.chkShowBigG = New System.Windows.Forms.CheckBox
		Me.chkShowGHat = New System.Windows.Forms.CheckBox
		Me.chkGsErrorBar = New System.Windows.Forms.CheckBox
		Me.cmdIntegrate = New System.Windows.Forms.Button
		Me.chkBroadAlgorithm = New System.Windows.Forms.CheckBox
		Me.cmdClaverie = New System.Windows.Forms.Button
		Me.spnCell = New System.Windows.Forms.NumericUpDown
		Me.lblFitStatus = New System.Windows.Forms.Label
		Me.lblIterNum = New System.Windows.Forms.Label
		Me.chkIDScans = New System.Windows.Forms.CheckBox
		Me.scrScansUsed = New System.Windows.Forms.HScrollBar
		Me.scrScanPosition = New System.Windows.Forms.HScrollBar
		Me.chkAutoTune = New System.Windows.Forms.CheckBox
		Me.chkNormalize = New System.Windows.Forms.CheckBox
		Me.txtComment = New System.Windows.Forms.TextBox
		Me.optFluorescence = New System.Windows.Forms.RadioButton
		Me.spnLoadEveryN = New System.Windows.Forms.NumericUpDown
		Me.chkPreselect = New System.Windows.Forms.CheckBox
		Me.spnSpecies = New System.Windows.Forms.NumericUpDown
		Me._chkConvertS20w_2 = New System.Windows.Forms.CheckBox
		Me.fraCell = New System.Windows.Forms.GroupBox
		Me.dgParmsFixed = New System.Windows.Forms.DataGrid
		Me.dgParmsFitted = New System.Windows.Forms.DataGrid
		Me.txtFitRight = New System.Windows.Forms.TextBox
		Me.txtFitLeft = New System.Windows.Forms.TextBox
		Me.cmdUserLevel = New System.Windows.Forms.Button
		Me.cmdNext = New System.Windows.Forms.Button
		Me.cmdBack = New System.Windows.Forms.Button
		Me.spnSegments = New System.Windows.Forms.NumericUpDown
		Me.optTPlot = New System.Windows.Forms.RadioButton
		Me.chkGraphinReport = New System.Windows.Forms.CheckBox
		Me.cmdSendReportToClipboard = New System.Windows.Forms.Button
		Me.cmdPrintReport = New System.Windows.Forms.Button
		Me.cmdGraphBootstrap = New System.Windows.Forms.Button
		Me.cmdViewLog = New System.Windows.Forms.Button
		Me.cmdPrintLog = New System.Windows.Forms.Button
		Me.cmdCopyLog = New System.Windows.Forms.Button
		Me.cmdExitLog = New System.Windows.Forms.Button
		Me.cmdAddGraphToLog = New System.Windows.Forms.Button
		Me.spnLogZoom = New System.Windows.Forms.NumericUpDown
		Me.cmdShowConstraint = New System.Windows.Forms.Button
		Me._fraFitStatistics_1 = New System.Windows.Forms.GroupBox
		Me._lblResults1_3 = New System.Windows.Forms.Label
		Me._lblResults1_2 = New System.Windows.Forms.Label
		Me.lblResults4 = New System.Windows.Forms.Label
		Me._lblResults1_4 = New System.Windows.Forms.Label
		Me.lblCorrelationMessage = New System.Windows.Forms.Label
		Me.graVarious = New MyControls.MyPesgo
		Me._lblAny_19 = New System.Windows.Forms.Label
		Me.graDCDTAvg = New MyControls.MyPesgo
		Me.pbGofSLimit = New System.Windows.Forms.PictureBox
		Me.pbRezeroDCDT = New System.Windows.Forms.PictureBox
		Me.fraAverageDisplay = New System.Windows.Forms.GroupBox
		Me.fraDeltaS = New System.Windows.Forms.GroupBox
		Me._lblAny_16 = New System.Windows.Forms.Label
		Me.fraAdjustAvg = New System.Windows.Forms.GroupBox
		Me._lblAny_18 = New System.Windows.Forms.Label
		Me._lblAny_17 = New System.Windows.Forms.Label
		Me.graGofS = New MyControls.MyPesgo
		Me.fraAdjustGs = New System.Windows.Forms.GroupBox
		Me.fraGsDisplay = New System.Windows.Forms.GroupBox
		Me.pbIntegrateLimit = New System.Windows.Forms.PictureBox
		Me.pbRezeroGs = New System.Windows.Forms.PictureBox
		Me.fraMWUnits = New System.Windows.Forms.GroupBox
		Me._lblAny_11 = New System.Windows.Forms.Label
		Me._lblAny_4 = New System.Windows.Forms.Label
		Me._lblAny_5 = New System.Windows.Forms.Label
		Me.fraVBar = New System.Windows.Forms.GroupBox
		Me._lblVbar_4 = New System.Windows.Forms.Label
		Me.lblUseSameVbar = New System.Windows.Forms.Label
		Me._lblVbar_3 = New System.Windows.Forms.Label
		Me._lblVbar_2 = New System.Windows.Forms.Label
		Me._lblVbar_1 = New System.Windows.Forms.Label
		Me.lblSolventDensity = New System.Windows.Forms.Label
		Me._lblVbar_0 = New System.Windows.Forms.Label
		Me.fraOptions = New System.Windows.Forms.GroupBox
		Me.fraFunction = New System.Windows.Forms.GroupBox
		Me.fraWeighting = New System.Windows.Forms.GroupBox
		Me.fraFuncType = New System.Windows.Forms.GroupBox
		Me.fraDorM = New System.Windows.Forms.GroupBox
		Me.lblSpecies = New System.Windows.Forms.Label
		Me.graSetRange = New MyControls.MyPesgo
		Me.pbRangeMarker = New System.Windows.Forms.PictureBox
		Me._lblGuess1_0 = New System.Windows.Forms.Label
		Me._lblGuess3_0 = New System.Windows.Forms.Label
		Me._lblGuess2_0 = New System.Windows.Forms.Label
		Me.fraConvControl = New System.Windows.Forms.GroupBox
		Me._lblGuessLabel_1 = New System.Windows.Forms.Label
		Me._lblGuessLabel_0 = New System.Windows.Forms.Label
		Me.tabFitMon = New System.Windows.Forms.TabControl
		Me._tabFitMon_TabPage0 = New System.Windows.Forms.TabPage
		Me.graFitOverlay = New MyControls.MyPesgo
		Me._tabFitMon_TabPage1 = New System.Windows.Forms.TabPage
		Me.lblFitMon3_1 = New System.Windows.Forms.Label
		Me.lblFitMon2_1 = New System.Windows.Forms.Label
		Me.lblFitMon1_1 = New System.Windows.Forms.Label
		Me.lblFitMon3_0 = New System.Windows.Forms.Label
		Me.lblFitMon2_0 = New System.Windows.Forms.Label
		Me._lblFitMon5_1 = New System.Windows.Forms.Label
		Me.lblFitMon1_0 = New System.Windows.Forms.Label
		Me.graDCDTAll = New MyControls.MyPesgo
		Me.fraDCDTAdjust = New System.Windows.Forms.GroupBox
		Me._lblAny_13 = New System.Windows.Forms.Label
		Me.lblPeakBroadCaption = New System.Windows.Forms.Label
		Me._lblAny_12 = New System.Windows.Forms.Label
		Me._lblAny_10 = New System.Windows.Forms.Label
		Me._lblAny_8 = New System.Windows.Forms.Label
		Me._lblAny_7 = New System.Windows.Forms.Label
		Me.fraDcdtOptions = New System.Windows.Forms.GroupBox
		Me.lblSegments = New System.Windows.Forms.Label
		Me.graSetMeniscus = New MyControls.MyPesgo
		Me._pbMeniscusMarker_0 = New System.Windows.Forms.PictureBox
		Me.fraDataMarking = New System.Windows.Forms.GroupBox
		Me.fraMenDisplay = New System.Windows.Forms.GroupBox
		Me.fraJitter = New System.Windows.Forms.GroupBox
		Me.fraFringe = New System.Windows.Forms.GroupBox
		Me._lblAny_6 = New System.Windows.Forms.Label
		Me._lblAny_3 = New System.Windows.Forms.Label
		Me._lblAny_2 = New System.Windows.Forms.Label
		Me._lblAny_14 = New System.Windows.Forms.Label
		Me.graScans3D = New Gigasoft.ProEssentials.Pe3do
		Me.lbl_Any_20 = New System.Windows.Forms.Label
		Me._lblAny_1 = New System.Windows.Forms.Label
		Me._lblAny_9 = New System.Windows.Forms.Label
		Me.fraDataType = New System.Windows.Forms.GroupBox
		Me.fraLoadOptions = New System.Windows.Forms.GroupBox
		Me._lblAny_0 = New System.Windows.Forms.Label
		Me._pbMeniscusMarker_1 = New System.Windows.Forms.PictureBox
		Me.docPrintDoc = New System.Drawing.Printing.PrintDocument
		Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog
		Me.Panel0 = New System.Windows.Forms.Panel
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.Panel4 = New System.Windows.Forms.Panel
		Me.Panel5 = New System.Windows.Forms.Panel
		Me.Panel6 = New System.Windows.Forms.Panel
		Me.grpGuessOptions = New System.Windows.Forms.GroupBox
		Me.grpFitRange = New System.Windows.Forms.GroupBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Panel7 = New System.Windows.Forms.Panel
		Me._lblGuess1_1 = New System.Windows.Forms.Label
		Me._lblGuess3_1 = New System.Windows.Forms.Label
		Me._lblGuess2_1 = New System.Windows.Forms.Label
		Me.Panel8 = New System.Windows.Forms.Panel
		Me._lblFitMon5_2 = New System.Windows.Forms.Label
		Me._lblFitMon5_0 = New System.Windows.Forms.Label
		Me.Panel9 = New System.Windows.Forms.Panel
		Me.fraPrintReport = New System.Windows.Forms.GroupBox
		Me.Panel10 = New System.Windows.Forms.Panel
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		Me.lblUserPrompt = New System.Windows.Forms.Label
		Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
		Me.pnlNavStatus = New System.Windows.Forms.Panel
		Me.mnuNavStatusContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.mnuToggleNavStatusPanel = New System.Windows.Forms.ToolStripMenuItem
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.mnuNavigationContextStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.mnuGoTo = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage0 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage1 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage2 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage3 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage4 = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
		Me.mnuPage5 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage6 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage7 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage8 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage9 = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPage10 = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
		Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuCloseAllButThis = New System.Windows.Forms.ToolStripMenuItem
		Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
		Me.rtbReport = New MyControls.MyRichTextBox
		Me.LogPanel = New System.Windows.Forms.Panel
		Me.lblLogZoom = New System.Windows.Forms.Label
		Me.rtbLog = New MyControls.MyRichTextBox
		Me.docLogPrintDoc = New System.Drawing.Printing.PrintDocument
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.mnuFileListContextStrip.SuspendLayout()
		CType(Me.spnCell, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnLoadEveryN, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnSpecies, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraCell.SuspendLayout()
		CType(Me.dgParmsFixed, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dgParmsFitted, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnSegments, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnLogZoom, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._fraFitStatistics_1.SuspendLayout()
		CType(Me.pbGofSLimit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbRezeroDCDT, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraAverageDisplay.SuspendLayout()
		Me.fraDeltaS.SuspendLayout()
		Me.fraAdjustAvg.SuspendLayout()
		Me.fraAdjustGs.SuspendLayout()
		Me.fraGsDisplay.SuspendLayout()
		CType(Me.pbIntegrateLimit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbRezeroGs, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraMWUnits.SuspendLayout()
		Me.fraVBar.SuspendLayout()
		Me.fraOptions.SuspendLayout()
		Me.fraFunction.SuspendLayout()
		Me.fraWeighting.SuspendLayout()
		Me.fraFuncType.SuspendLayout()
		Me.fraDorM.SuspendLayout()
		CType(Me.pbRangeMarker, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraConvControl.SuspendLayout()
		Me.tabFitMon.SuspendLayout()
		Me._tabFitMon_TabPage0.SuspendLayout()
		Me._tabFitMon_TabPage1.SuspendLayout()
		Me.fraDCDTAdjust.SuspendLayout()
		Me.fraDcdtOptions.SuspendLayout()
		CType(Me._pbMeniscusMarker_0, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraDataMarking.SuspendLayout()
		Me.fraMenDisplay.SuspendLayout()
		Me.fraJitter.SuspendLayout()
		Me.fraFringe.SuspendLayout()
		Me.fraDataType.SuspendLayout()
		Me.fraLoadOptions.SuspendLayout()
		CType(Me._pbMeniscusMarker_1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel0.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.Panel4.SuspendLayout()
		Me.Panel5.SuspendLayout()
		Me.Panel6.SuspendLayout()
		Me.grpGuessOptions.SuspendLayout()
		Me.grpFitRange.SuspendLayout()
		Me.Panel7.SuspendLayout()
		Me.Panel8.SuspendLayout()
		Me.Panel9.SuspendLayout()
		Me.fraPrintReport.SuspendLayout()
		Me.Panel10.SuspendLayout()
		Me.pnlNavStatus.SuspendLayout()
		Me.mnuNavStatusContext.SuspendLayout()
		Me.mnuNavigationContextStrip.SuspendLayout()
		Me.LogPanel.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtTempInput
		'
		Me.txtTempInput.AcceptsReturn = True
		Me.txtTempInput.BackColor = System.Drawing.SystemColors.Window
		Me.txtTempInput.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTempInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTempInput.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTempInput.Location = New System.Drawing.Point(184, 130)
		Me.txtTempInput.MaxLength = 0
		Me.txtTempInput.Name = "txtTempInput"
		Me.txtTempInput.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTempInput.Size = New System.Drawing.Size(40, 23)
		Me.txtTempInput.TabIndex = 3
		Me.txtTempInput.Text = "20.0"
		Me.txtTempInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'optSOverD
		'
		Me.optSOverD.BackColor = System.Drawing.SystemColors.Control
		Me.optSOverD.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSOverD.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optSOverD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSOverD.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSOverD.Location = New System.Drawing.Point(14, 32)
		Me.optSOverD.Name = "optSOverD"
		Me.optSOverD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSOverD.Size = New System.Drawing.Size(218, 30)
		Me.optSOverD.TabIndex = 0
		Me.optSOverD.TabStop = True
		Me.optSOverD.Text = "s/D (Svedberg per Fick)"
		Me.optSOverD.UseVisualStyleBackColor = False
		'
		'optBuoyantMass
		'
		Me.optBuoyantMass.BackColor = System.Drawing.SystemColors.Control
		Me.optBuoyantMass.Cursor = System.Windows.Forms.Cursors.Default
		Me.optBuoyantMass.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optBuoyantMass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optBuoyantMass.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optBuoyantMass.Location = New System.Drawing.Point(14, 80)
		Me.optBuoyantMass.Name = "optBuoyantMass"
		Me.optBuoyantMass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optBuoyantMass.Size = New System.Drawing.Size(263, 23)
		Me.optBuoyantMass.TabIndex = 1
		Me.optBuoyantMass.TabStop = True
		Me.optBuoyantMass.Text = "buoyant molecular mass (kDa)"
		Me.optBuoyantMass.UseVisualStyleBackColor = False
		'
		'optTrueMass
		'
		Me.optTrueMass.BackColor = System.Drawing.SystemColors.Control
		Me.optTrueMass.Checked = True
		Me.optTrueMass.Cursor = System.Windows.Forms.Cursors.Default
		Me.optTrueMass.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optTrueMass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTrueMass.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTrueMass.Location = New System.Drawing.Point(14, 171)
		Me.optTrueMass.Name = "optTrueMass"
		Me.optTrueMass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optTrueMass.Size = New System.Drawing.Size(222, 23)
		Me.optTrueMass.TabIndex = 4
		Me.optTrueMass.TabStop = True
		Me.optTrueMass.Text = "molecular mass (kDa)"
		Me.optTrueMass.UseVisualStyleBackColor = False
		'
		'_txtVBarInput_4
		'
		Me._txtVBarInput_4.AcceptsReturn = True
		Me._txtVBarInput_4.BackColor = System.Drawing.SystemColors.Window
		Me._txtVBarInput_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtVBarInput_4.Enabled = False
		Me._txtVBarInput_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtVBarInput_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtVBarInput_4.Location = New System.Drawing.Point(216, 281)
		Me._txtVBarInput_4.MaxLength = 0
		Me._txtVBarInput_4.Name = "_txtVBarInput_4"
		Me._txtVBarInput_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtVBarInput_4.Size = New System.Drawing.Size(62, 23)
		Me._txtVBarInput_4.TabIndex = 12
		Me._txtVBarInput_4.Tag = "4"
		Me._txtVBarInput_4.Text = "0.7350"
		Me._txtVBarInput_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'chkUseSameVbar
		'
		Me.chkUseSameVbar.BackColor = System.Drawing.SystemColors.Control
		Me.chkUseSameVbar.Checked = True
		Me.chkUseSameVbar.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkUseSameVbar.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkUseSameVbar.Enabled = False
		Me.chkUseSameVbar.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkUseSameVbar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkUseSameVbar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUseSameVbar.Location = New System.Drawing.Point(52, 64)
		Me.chkUseSameVbar.Name = "chkUseSameVbar"
		Me.chkUseSameVbar.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkUseSameVbar.Size = New System.Drawing.Size(226, 23)
		Me.chkUseSameVbar.TabIndex = 2
		Me.chkUseSameVbar.Text = "&Use the same partial specific "
		Me.chkUseSameVbar.UseVisualStyleBackColor = False
		'
		'_txtVBarInput_3
		'
		Me._txtVBarInput_3.AcceptsReturn = True
		Me._txtVBarInput_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtVBarInput_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtVBarInput_3.Enabled = False
		Me._txtVBarInput_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtVBarInput_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtVBarInput_3.Location = New System.Drawing.Point(216, 240)
		Me._txtVBarInput_3.MaxLength = 0
		Me._txtVBarInput_3.Name = "_txtVBarInput_3"
		Me._txtVBarInput_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtVBarInput_3.Size = New System.Drawing.Size(62, 23)
		Me._txtVBarInput_3.TabIndex = 10
		Me._txtVBarInput_3.Tag = "3"
		Me._txtVBarInput_3.Text = "0.7350"
		Me._txtVBarInput_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'_txtVBarInput_2
		'
		Me._txtVBarInput_2.AcceptsReturn = True
		Me._txtVBarInput_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtVBarInput_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtVBarInput_2.Enabled = False
		Me._txtVBarInput_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtVBarInput_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtVBarInput_2.Location = New System.Drawing.Point(216, 201)
		Me._txtVBarInput_2.MaxLength = 0
		Me._txtVBarInput_2.Name = "_txtVBarInput_2"
		Me._txtVBarInput_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtVBarInput_2.Size = New System.Drawing.Size(62, 23)
		Me._txtVBarInput_2.TabIndex = 8
		Me._txtVBarInput_2.Tag = "2"
		Me._txtVBarInput_2.Text = "0.7350"
		Me._txtVBarInput_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txtDensityInput
		'
		Me.txtDensityInput.AcceptsReturn = True
		Me.txtDensityInput.BackColor = System.Drawing.SystemColors.Window
		Me.txtDensityInput.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDensityInput.Enabled = False
		Me.txtDensityInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDensityInput.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDensityInput.Location = New System.Drawing.Point(202, 20)
		Me.txtDensityInput.MaxLength = 0
		Me.txtDensityInput.Name = "txtDensityInput"
		Me.txtDensityInput.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDensityInput.Size = New System.Drawing.Size(77, 23)
		Me.txtDensityInput.TabIndex = 1
		Me.txtDensityInput.Text = "1.000000"
		Me.txtDensityInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'_txtVBarInput_0
		'
		Me._txtVBarInput_0.AcceptsReturn = True
		Me._txtVBarInput_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtVBarInput_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtVBarInput_0.Enabled = False
		Me._txtVBarInput_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtVBarInput_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtVBarInput_0.Location = New System.Drawing.Point(216, 121)
		Me._txtVBarInput_0.MaxLength = 0
		Me._txtVBarInput_0.Name = "_txtVBarInput_0"
		Me._txtVBarInput_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtVBarInput_0.Size = New System.Drawing.Size(62, 23)
		Me._txtVBarInput_0.TabIndex = 4
		Me._txtVBarInput_0.Tag = "0"
		Me._txtVBarInput_0.Text = "0.7350"
		Me._txtVBarInput_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'_txtVBarInput_1
		'
		Me._txtVBarInput_1.AcceptsReturn = True
		Me._txtVBarInput_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtVBarInput_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtVBarInput_1.Enabled = False
		Me._txtVBarInput_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtVBarInput_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtVBarInput_1.Location = New System.Drawing.Point(216, 160)
		Me._txtVBarInput_1.MaxLength = 0
		Me._txtVBarInput_1.Name = "_txtVBarInput_1"
		Me._txtVBarInput_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtVBarInput_1.Size = New System.Drawing.Size(62, 23)
		Me._txtVBarInput_1.TabIndex = 6
		Me._txtVBarInput_1.Tag = "1"
		Me._txtVBarInput_1.Text = "0.7350"
		Me._txtVBarInput_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'cmdSetConstraints
		'
		Me.cmdSetConstraints.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetConstraints.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetConstraints.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSetConstraints.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSetConstraints.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdSetConstraints, "11a2ula.html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdSetConstraints, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdSetConstraints.Location = New System.Drawing.Point(358, 169)
		Me.cmdSetConstraints.Name = "cmdSetConstraints"
		Me.cmdSetConstraints.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdSetConstraints, True)
		Me.cmdSetConstraints.Size = New System.Drawing.Size(160, 25)
		Me.cmdSetConstraints.TabIndex = 5
		Me.cmdSetConstraints.Text = "Set constraint &values"
		Me.cmdSetConstraints.UseVisualStyleBackColor = False
		'
		'chkConstraintsInUse
		'
		Me.chkConstraintsInUse.BackColor = System.Drawing.SystemColors.Control
		Me.chkConstraintsInUse.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkConstraintsInUse.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkConstraintsInUse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkConstraintsInUse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.chkConstraintsInUse, "11a2ula.html")
		Me.HelpProvider1.SetHelpNavigator(Me.chkConstraintsInUse, System.Windows.Forms.HelpNavigator.Topic)
		Me.chkConstraintsInUse.Location = New System.Drawing.Point(62, 169)
		Me.chkConstraintsInUse.Name = "chkConstraintsInUse"
		Me.chkConstraintsInUse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.chkConstraintsInUse, True)
		Me.chkConstraintsInUse.Size = New System.Drawing.Size(264, 25)
		Me.chkConstraintsInUse.TabIndex = 4
		Me.chkConstraintsInUse.Text = "Constrain M or s &ratios among species"
		Me.chkConstraintsInUse.UseVisualStyleBackColor = False
		'
		'optClassic
		'
		Me.optClassic.BackColor = System.Drawing.SystemColors.Control
		Me.optClassic.Cursor = System.Windows.Forms.Cursors.Default
		Me.optClassic.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optClassic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optClassic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optClassic.Location = New System.Drawing.Point(16, 59)
		Me.optClassic.Name = "optClassic"
		Me.optClassic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optClassic.Size = New System.Drawing.Size(160, 22)
		Me.optClassic.TabIndex = 1
		Me.optClassic.TabStop = True
		Me.optClassic.Text = "&Classic method"
		Me.optClassic.UseVisualStyleBackColor = False
		'
		'optImproved
		'
		Me.optImproved.BackColor = System.Drawing.SystemColors.Control
		Me.optImproved.Checked = True
		Me.optImproved.Cursor = System.Windows.Forms.Cursors.Default
		Me.optImproved.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optImproved.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optImproved.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optImproved.Location = New System.Drawing.Point(16, 27)
		Me.optImproved.Name = "optImproved"
		Me.optImproved.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optImproved.Size = New System.Drawing.Size(160, 22)
		Me.optImproved.TabIndex = 0
		Me.optImproved.TabStop = True
		Me.optImproved.Text = "&Improved method"
		Me.optImproved.UseVisualStyleBackColor = False
		'
		'_optWeighted_1
		'
		Me._optWeighted_1.BackColor = System.Drawing.SystemColors.Control
		Me._optWeighted_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optWeighted_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optWeighted_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optWeighted_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optWeighted_1.Location = New System.Drawing.Point(24, 21)
		Me._optWeighted_1.Name = "_optWeighted_1"
		Me._optWeighted_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optWeighted_1.Size = New System.Drawing.Size(104, 23)
		Me._optWeighted_1.TabIndex = 0
		Me._optWeighted_1.TabStop = True
		Me._optWeighted_1.Tag = "1"
		Me._optWeighted_1.Text = "&Theoretical"
		Me._optWeighted_1.UseVisualStyleBackColor = False
		'
		'optUnWeighted
		'
		Me.optUnWeighted.BackColor = System.Drawing.SystemColors.Control
		Me.optUnWeighted.Checked = True
		Me.optUnWeighted.Cursor = System.Windows.Forms.Cursors.Default
		Me.optUnWeighted.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optUnWeighted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optUnWeighted.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optUnWeighted.Location = New System.Drawing.Point(286, 21)
		Me.optUnWeighted.Name = "optUnWeighted"
		Me.optUnWeighted.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optUnWeighted.Size = New System.Drawing.Size(63, 23)
		Me.optUnWeighted.TabIndex = 2
		Me.optUnWeighted.TabStop = True
		Me.optUnWeighted.Text = "&None"
		Me.optUnWeighted.UseVisualStyleBackColor = False
		'
		'_optWeighted_0
		'
		Me._optWeighted_0.BackColor = System.Drawing.SystemColors.Control
		Me._optWeighted_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optWeighted_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optWeighted_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optWeighted_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optWeighted_0.Location = New System.Drawing.Point(144, 21)
		Me._optWeighted_0.Name = "_optWeighted_0"
		Me._optWeighted_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optWeighted_0.Size = New System.Drawing.Size(116, 23)
		Me._optWeighted_0.TabIndex = 1
		Me._optWeighted_0.TabStop = True
		Me._optWeighted_0.Tag = "0"
		Me._optWeighted_0.Text = "&Experimental"
		Me._optWeighted_0.UseVisualStyleBackColor = False
		'
		'optFitGs
		'
		Me.optFitGs.BackColor = System.Drawing.SystemColors.Control
		Me.optFitGs.Checked = True
		Me.optFitGs.Cursor = System.Windows.Forms.Cursors.Default
		Me.optFitGs.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optFitGs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFitGs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFitGs.Location = New System.Drawing.Point(14, 20)
		Me.optFitGs.Name = "optFitGs"
		Me.optFitGs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optFitGs.Size = New System.Drawing.Size(108, 21)
		Me.optFitGs.TabIndex = 0
		Me.optFitGs.TabStop = True
		Me.optFitGs.Text = "fit &g(s*) data"
		Me.optFitGs.UseVisualStyleBackColor = False
		'
		'optFitDCDT
		'
		Me.optFitDCDT.BackColor = System.Drawing.SystemColors.Control
		Me.optFitDCDT.Cursor = System.Windows.Forms.Cursors.Default
		Me.optFitDCDT.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optFitDCDT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFitDCDT.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFitDCDT.Location = New System.Drawing.Point(14, 50)
		Me.optFitDCDT.Name = "optFitDCDT"
		Me.optFitDCDT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optFitDCDT.Size = New System.Drawing.Size(108, 20)
		Me.optFitDCDT.TabIndex = 1
		Me.optFitDCDT.TabStop = True
		Me.optFitDCDT.Text = "fit dc/d&t data"
		Me.optFitDCDT.UseVisualStyleBackColor = False
		'
		'optFitD
		'
		Me.optFitD.BackColor = System.Drawing.SystemColors.Control
		Me.optFitD.Cursor = System.Windows.Forms.Cursors.Default
		Me.optFitD.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optFitD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFitD.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFitD.Location = New System.Drawing.Point(14, 21)
		Me.optFitD.Name = "optFitD"
		Me.optFitD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optFitD.Size = New System.Drawing.Size(186, 21)
		Me.optFitD.TabIndex = 0
		Me.optFitD.TabStop = True
		Me.optFitD.Text = "fit &D for each species"
		Me.optFitD.UseVisualStyleBackColor = False
		'
		'optFitM
		'
		Me.optFitM.BackColor = System.Drawing.SystemColors.Control
		Me.optFitM.Checked = True
		Me.optFitM.Cursor = System.Windows.Forms.Cursors.Default
		Me.optFitM.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optFitM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFitM.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFitM.Location = New System.Drawing.Point(14, 50)
		Me.optFitM.Name = "optFitM"
		Me.optFitM.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optFitM.Size = New System.Drawing.Size(207, 20)
		Me.optFitM.TabIndex = 1
		Me.optFitM.TabStop = True
		Me.optFitM.Text = "fit &M (s/D ratio) instead of D"
		Me.optFitM.UseVisualStyleBackColor = False
		'
		'_optInitSpecies_1
		'
		Me._optInitSpecies_1.BackColor = System.Drawing.SystemColors.Control
		Me._optInitSpecies_1.Checked = True
		Me._optInitSpecies_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optInitSpecies_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optInitSpecies_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optInitSpecies_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optInitSpecies_1.Location = New System.Drawing.Point(10, 39)
		Me._optInitSpecies_1.Name = "_optInitSpecies_1"
		Me._optInitSpecies_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optInitSpecies_1.Size = New System.Drawing.Size(512, 21)
		Me._optInitSpecies_1.TabIndex = 199
		Me._optInitSpecies_1.TabStop = True
		Me._optInitSpecies_1.Tag = "1"
		Me._optInitSpecies_1.Text = "&Keep previous peak position, concentration, and peak width values"
		Me._optInitSpecies_1.UseVisualStyleBackColor = False
		'
		'_optInitSpecies_0
		'
		Me._optInitSpecies_0.BackColor = System.Drawing.SystemColors.Control
		Me._optInitSpecies_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optInitSpecies_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optInitSpecies_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optInitSpecies_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optInitSpecies_0.Location = New System.Drawing.Point(10, 17)
		Me._optInitSpecies_0.Name = "_optInitSpecies_0"
		Me._optInitSpecies_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optInitSpecies_0.Size = New System.Drawing.Size(512, 22)
		Me._optInitSpecies_0.TabIndex = 200
		Me._optInitSpecies_0.Tag = "0"
		Me._optInitSpecies_0.Text = "&Make new concentration and peak width guesses based on new peak positions"
		Me._optInitSpecies_0.UseVisualStyleBackColor = False
		'
		'cmdSetBounds
		'
		Me.cmdSetBounds.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetBounds.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetBounds.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSetBounds.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSetBounds.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdSetBounds, "rdfil..html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdSetBounds, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdSetBounds.Location = New System.Drawing.Point(266, 510)
		Me.cmdSetBounds.Name = "cmdSetBounds"
		Me.cmdSetBounds.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdSetBounds, True)
		Me.cmdSetBounds.Size = New System.Drawing.Size(131, 43)
		Me.cmdSetBounds.TabIndex = 5
		Me.cmdSetBounds.Text = "Adjust parameter upper/lower limits"
		Me.cmdSetBounds.UseVisualStyleBackColor = False
		'
		'cmdCancelGuesses
		'
		Me.cmdCancelGuesses.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelGuesses.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancelGuesses.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCancelGuesses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelGuesses.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdCancelGuesses, "hlp_cancel_x.html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdCancelGuesses, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdCancelGuesses.Location = New System.Drawing.Point(542, 510)
		Me.cmdCancelGuesses.Name = "cmdCancelGuesses"
		Me.cmdCancelGuesses.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdCancelGuesses, True)
		Me.cmdCancelGuesses.Size = New System.Drawing.Size(116, 43)
		Me.cmdCancelGuesses.TabIndex = 24
		Me.cmdCancelGuesses.Text = "Cancel changes"
		Me.cmdCancelGuesses.UseVisualStyleBackColor = False
		'
		'txtConvergenceInput
		'
		Me.txtConvergenceInput.AcceptsReturn = True
		Me.txtConvergenceInput.BackColor = System.Drawing.SystemColors.Window
		Me.txtConvergenceInput.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtConvergenceInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtConvergenceInput.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtConvergenceInput.Location = New System.Drawing.Point(170, 21)
		Me.txtConvergenceInput.MaxLength = 0
		Me.txtConvergenceInput.Name = "txtConvergenceInput"
		Me.txtConvergenceInput.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtConvergenceInput.Size = New System.Drawing.Size(41, 23)
		Me.txtConvergenceInput.TabIndex = 27
		Me.txtConvergenceInput.Text = "10"
		Me.txtConvergenceInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txtAccuracyInput
		'
		Me.txtAccuracyInput.AcceptsReturn = True
		Me.txtAccuracyInput.BackColor = System.Drawing.SystemColors.Window
		Me.txtAccuracyInput.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAccuracyInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAccuracyInput.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAccuracyInput.Location = New System.Drawing.Point(170, 53)
		Me.txtAccuracyInput.MaxLength = 0
		Me.txtAccuracyInput.Name = "txtAccuracyInput"
		Me.txtAccuracyInput.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAccuracyInput.Size = New System.Drawing.Size(41, 23)
		Me.txtAccuracyInput.TabIndex = 26
		Me.txtAccuracyInput.Text = "0.1"
		Me.txtAccuracyInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'cmdPage2
		'
		Me.cmdPage2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPage2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPage2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPage2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPage2.Location = New System.Drawing.Point(413, 510)
		Me.cmdPage2.Name = "cmdPage2"
		Me.cmdPage2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPage2.Size = New System.Drawing.Size(111, 43)
		Me.cmdPage2.TabIndex = 173
		Me.cmdPage2.Text = "Page &2"
		Me.cmdPage2.UseVisualStyleBackColor = False
		Me.cmdPage2.Visible = False
		'
		'cmdSimulate
		'
		Me.cmdSimulate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSimulate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSimulate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSimulate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSimulate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdSimulate, "hs1265.html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdSimulate, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdSimulate.Location = New System.Drawing.Point(358, 4)
		Me.cmdSimulate.Name = "cmdSimulate"
		Me.cmdSimulate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdSimulate, True)
		Me.cmdSimulate.Size = New System.Drawing.Size(70, 24)
		Me.cmdSimulate.TabIndex = 174
		Me.cmdSimulate.Text = "&Simulate"
		Me.cmdSimulate.UseVisualStyleBackColor = False
		'
		'lblAlpha
		'
		Me.lblAlpha.BackColor = System.Drawing.Color.LightGoldenrodYellow
		Me.lblAlpha.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblAlpha.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAlpha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAlpha.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.lblAlpha, "hlp_increment_reduction.html")
		Me.HelpProvider1.SetHelpNavigator(Me.lblAlpha, System.Windows.Forms.HelpNavigator.Topic)
		Me.lblAlpha.Location = New System.Drawing.Point(567, 469)
		Me.lblAlpha.Name = "lblAlpha"
		Me.lblAlpha.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.lblAlpha, True)
		Me.lblAlpha.Size = New System.Drawing.Size(56, 20)
		Me.lblAlpha.TabIndex = 166
		Me.lblAlpha.Text = "1.0000"
		Me.lblAlpha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdFitMonPage2
		'
		Me.cmdFitMonPage2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFitMonPage2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFitMonPage2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdFitMonPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFitMonPage2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFitMonPage2.Location = New System.Drawing.Point(606, 440)
		Me.cmdFitMonPage2.Name = "cmdFitMonPage2"
		Me.cmdFitMonPage2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFitMonPage2.Size = New System.Drawing.Size(61, 23)
		Me.cmdFitMonPage2.TabIndex = 164
		Me.cmdFitMonPage2.Text = "Page &2"
		Me.cmdFitMonPage2.UseVisualStyleBackColor = False
		Me.cmdFitMonPage2.Visible = False
		'
		'cmdCancelFit
		'
		Me.cmdCancelFit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelFit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancelFit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancelFit.Enabled = False
		Me.cmdCancelFit.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCancelFit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelFit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdCancelFit, "hlp_fit_monitor3.html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdCancelFit, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdCancelFit.Location = New System.Drawing.Point(599, 4)
		Me.cmdCancelFit.Name = "cmdCancelFit"
		Me.cmdCancelFit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdCancelFit, True)
		Me.cmdCancelFit.Size = New System.Drawing.Size(66, 24)
		Me.cmdCancelFit.TabIndex = 22
		Me.cmdCancelFit.Text = "&Cancel"
		Me.cmdCancelFit.UseVisualStyleBackColor = False
		'
		'cmdNextIter
		'
		Me.cmdNextIter.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNextIter.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNextIter.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdNextIter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNextIter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdNextIter, "hlp_fit_monitor2.html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdNextIter, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdNextIter.Location = New System.Drawing.Point(506, 4)
		Me.cmdNextIter.Name = "cmdNextIter"
		Me.cmdNextIter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdNextIter, True)
		Me.cmdNextIter.Size = New System.Drawing.Size(83, 24)
		Me.cmdNextIter.TabIndex = 21
		Me.cmdNextIter.Text = "1 &Iteration"
		Me.cmdNextIter.UseVisualStyleBackColor = False
		'
		'cmdFit
		'
		Me.cmdFit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFit.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdFit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdFit, "hlp_fit_monitor1.html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdFit, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdFit.Location = New System.Drawing.Point(439, 4)
		Me.cmdFit.Name = "cmdFit"
		Me.cmdFit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdFit, True)
		Me.cmdFit.Size = New System.Drawing.Size(56, 24)
		Me.cmdFit.TabIndex = 20
		Me.cmdFit.Text = "Do &fit"
		Me.cmdFit.UseVisualStyleBackColor = False
		'
		'cmdComputeConfidence
		'
		Me.cmdComputeConfidence.BackColor = System.Drawing.SystemColors.Control
		Me.cmdComputeConfidence.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdComputeConfidence.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdComputeConfidence.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdComputeConfidence.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdComputeConfidence, "hlp_results_x6.html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdComputeConfidence, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdComputeConfidence.Location = New System.Drawing.Point(512, 82)
		Me.cmdComputeConfidence.Name = "cmdComputeConfidence"
		Me.cmdComputeConfidence.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdComputeConfidence, True)
		Me.cmdComputeConfidence.Size = New System.Drawing.Size(146, 44)
		Me.cmdComputeConfidence.TabIndex = 18
		Me.cmdComputeConfidence.Text = "&Compute confidence intervals"
		Me.cmdComputeConfidence.UseVisualStyleBackColor = False
		'
		'cmdViewCorr
		'
		Me.cmdViewCorr.BackColor = System.Drawing.SystemColors.Control
		Me.cmdViewCorr.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdViewCorr.Enabled = False
		Me.cmdViewCorr.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdViewCorr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdViewCorr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpProvider1.SetHelpKeyword(Me.cmdViewCorr, "hlp_results_x8.html")
		Me.HelpProvider1.SetHelpNavigator(Me.cmdViewCorr, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdViewCorr.Location = New System.Drawing.Point(512, 19)
		Me.cmdViewCorr.Name = "cmdViewCorr"
		Me.cmdViewCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me.cmdViewCorr, True)
		Me.cmdViewCorr.Size = New System.Drawing.Size(146, 44)
		Me.cmdViewCorr.TabIndex = 17
		Me.cmdViewCorr.Text = "&View parameter cross-correlations"
		Me.cmdViewCorr.UseVisualStyleBackColor = False
		'
		'lblReducedChiSq
		'
		Me.lblReducedChiSq.BackColor = System.Drawing.Color.LightGoldenrodYellow
		Me.lblReducedChiSq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblReducedChiSq.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReducedChiSq.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblReducedChiSq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReducedChiSq.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReducedChiSq.Location = New System.Drawing.Point(180, 101)
		Me.lblReducedChiSq.Name = "lblReducedChiSq"
		Me.lblReducedChiSq.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReducedChiSq.Size = New System.Drawing.Size(114, 18)
		Me.lblReducedChiSq.TabIndex = 190
		Me.lblReducedChiSq.Text = "6.1234E-3"
		Me.lblReducedChiSq.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblReducedChiSq.Visible = False
		'
		'lblRMS
		'
		Me.lblRMS.BackColor = System.Drawing.Color.LightGoldenrodYellow
		InitializeComponentPart2()
		InitializeComponentPart3()
		InitializeComponentPart4()
		InitializeComponentPart5()
	End Sub
#End Region
End Class
