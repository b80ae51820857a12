Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        Me.HelpProvider1.SetHelpKeyword(Me.cmdClaverie, "hs870.html")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdClaverie, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdClaverie.Location = New System.Drawing.Point(76, 496)
        Me.cmdClaverie.Name = "cmdClaverie"
        Me.HelpProvider1.SetShowHelp(Me.cmdClaverie, True)
        Me.cmdClaverie.Size = New System.Drawing.Size(176, 41)
        Me.cmdClaverie.TabIndex = 146
        Me.cmdClaverie.Text = "Run &Claverie simulation to generate data"
        '
        'spnCell
        '
        Me.spnCell.Location = New System.Drawing.Point(36, 42)
        Me.spnCell.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.spnCell.Name = "spnCell"
        Me.spnCell.Size = New System.Drawing.Size(40, 23)
        Me.spnCell.TabIndex = 0
        Me.spnCell.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.spnCell.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFitStatus
        '
        Me.lblFitStatus.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.lblFitStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFitStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFitStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFitStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.lblFitStatus, "hlp_fit_monitor4.html")
        Me.HelpProvider1.SetHelpNavigator(Me.lblFitStatus, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblFitStatus.Location = New System.Drawing.Point(54, 6)
        Me.lblFitStatus.Name = "lblFitStatus"
        Me.lblFitStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.lblFitStatus, True)
        Me.lblFitStatus.Size = New System.Drawing.Size(150, 21)
        Me.lblFitStatus.TabIndex = 175
        Me.lblFitStatus.Text = "waiting for command"
        Me.lblFitStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIterNum
        '
        Me.lblIterNum.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.lblIterNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIterNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIterNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIterNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIterNum.Location = New System.Drawing.Point(320, 6)
        Me.lblIterNum.Name = "lblIterNum"
        Me.lblIterNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIterNum.Size = New System.Drawing.Size(26, 21)
        Me.lblIterNum.TabIndex = 176
        Me.lblIterNum.Text = "0"
        Me.lblIterNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkIDScans
        '
        Me.chkIDScans.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkIDScans.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.chkIDScans, "ID_points.html")
        Me.HelpProvider1.SetHelpNavigator(Me.chkIDScans, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkIDScans.Location = New System.Drawing.Point(610, 50)
        Me.chkIDScans.Name = "chkIDScans"
        Me.HelpProvider1.SetShowHelp(Me.chkIDScans, True)
        Me.chkIDScans.Size = New System.Drawing.Size(55, 41)
        Me.chkIDScans.TabIndex = 121
        Me.chkIDScans.Text = "ID points"
        Me.chkIDScans.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'scrScansUsed
        '
        Me.scrScansUsed.Cursor = System.Windows.Forms.Cursors.Default
        Me.scrScansUsed.LargeChange = 2
        Me.scrScansUsed.Location = New System.Drawing.Point(188, 21)
        Me.scrScansUsed.Maximum = 107
        Me.scrScansUsed.Minimum = 4
        Me.scrScansUsed.Name = "scrScansUsed"
        Me.scrScansUsed.Size = New System.Drawing.Size(248, 16)
        Me.scrScansUsed.SmallChange = 2
        Me.scrScansUsed.TabIndex = 0
        Me.scrScansUsed.Value = 100
        '
        'scrScanPosition
        '
        Me.scrScanPosition.Cursor = System.Windows.Forms.Cursors.Default
        Me.scrScanPosition.LargeChange = 1
        Me.scrScanPosition.Location = New System.Drawing.Point(188, 50)
        Me.scrScanPosition.Maximum = 2
        Me.scrScanPosition.Name = "scrScanPosition"
        Me.scrScanPosition.Size = New System.Drawing.Size(248, 16)
        Me.scrScanPosition.TabIndex = 1
        Me.scrScanPosition.Value = 1
        '
        'chkAutoTune
        '
        Me.chkAutoTune.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkAutoTune.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.chkAutoTune, "autoadjust.html")
        Me.HelpProvider1.SetHelpNavigator(Me.chkAutoTune, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkAutoTune.Location = New System.Drawing.Point(8, 75)
        Me.chkAutoTune.Name = "chkAutoTune"
        Me.HelpProvider1.SetShowHelp(Me.chkAutoTune, True)
        Me.chkAutoTune.Size = New System.Drawing.Size(96, 28)
        Me.chkAutoTune.TabIndex = 0
        Me.chkAutoTune.Text = "&Auto adjust"
        Me.chkAutoTune.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkNormalize
        '
        Me.chkNormalize.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkNormalize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNormalize.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.chkNormalize, "hs1030.html")
        Me.HelpProvider1.SetHelpNavigator(Me.chkNormalize, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkNormalize.Location = New System.Drawing.Point(145, 39)
        Me.chkNormalize.Name = "chkNormalize"
        Me.HelpProvider1.SetShowHelp(Me.chkNormalize, True)
        Me.chkNormalize.Size = New System.Drawing.Size(71, 24)
        Me.chkNormalize.TabIndex = 161
        Me.chkNormalize.Text = "&Normalize"
        Me.chkNormalize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtComment
        '
        Me.HelpProvider1.SetHelpKeyword(Me.txtComment, "hs880.html")
        Me.HelpProvider1.SetHelpNavigator(Me.txtComment, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtComment.Location = New System.Drawing.Point(288, 505)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.txtComment, True)
        Me.txtComment.Size = New System.Drawing.Size(376, 23)
        Me.txtComment.TabIndex = 147
        '
        'optFluorescence
        '
        Me.optFluorescence.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optFluorescence.Location = New System.Drawing.Point(10, 66)
        Me.optFluorescence.Name = "optFluorescence"
        Me.optFluorescence.Size = New System.Drawing.Size(108, 23)
        Me.optFluorescence.TabIndex = 2
        Me.optFluorescence.Text = "&Fluoresence"
        '
        'spnLoadEveryN
        '
        Me.spnLoadEveryN.Location = New System.Drawing.Point(216, 30)
        Me.spnLoadEveryN.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.spnLoadEveryN.Name = "spnLoadEveryN"
        Me.spnLoadEveryN.Size = New System.Drawing.Size(48, 23)
        Me.spnLoadEveryN.TabIndex = 1
        Me.spnLoadEveryN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.spnLoadEveryN.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'chkPreselect
        '
        Me.chkPreselect.Checked = True
        Me.chkPreselect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPreselect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPreselect.Location = New System.Drawing.Point(36, 12)
        Me.chkPreselect.Name = "chkPreselect"
        Me.chkPreselect.Size = New System.Drawing.Size(208, 20)
        Me.chkPreselect.TabIndex = 2
        Me.chkPreselect.Text = "Preselect data type and cell"
        '
        'spnSpecies
        '
        Me.HelpProvider1.SetHelpKeyword(Me.spnSpecies, "hlp_select_model.html")
        Me.HelpProvider1.SetHelpNavigator(Me.spnSpecies, System.Windows.Forms.HelpNavigator.Topic)
        Me.spnSpecies.Location = New System.Drawing.Point(160, 32)
        Me.spnSpecies.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.spnSpecies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnSpecies.Name = "spnSpecies"
        Me.HelpProvider1.SetShowHelp(Me.spnSpecies, True)
        Me.spnSpecies.Size = New System.Drawing.Size(40, 23)
        Me.spnSpecies.TabIndex = 0
        Me.spnSpecies.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.spnSpecies.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        '_chkConvertS20w_2
        '
        Me._chkConvertS20w_2.Appearance = System.Windows.Forms.Appearance.Button
        Me._chkConvertS20w_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkConvertS20w_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkConvertS20w_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkConvertS20w_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkConvertS20w_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me._chkConvertS20w_2, "12uc04r.html")
        Me.HelpProvider1.SetHelpNavigator(Me._chkConvertS20w_2, System.Windows.Forms.HelpNavigator.Topic)
        Me._chkConvertS20w_2.Location = New System.Drawing.Point(570, 11)
        Me._chkConvertS20w_2.Name = "_chkConvertS20w_2"
        Me._chkConvertS20w_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me._chkConvertS20w_2, True)
        Me._chkConvertS20w_2.Size = New System.Drawing.Size(105, 23)
        Me._chkConvertS20w_2.TabIndex = 162
        Me._chkConvertS20w_2.Tag = "2"
        Me._chkConvertS20w_2.Text = "&Convert s(20,w)"
        Me._chkConvertS20w_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._chkConvertS20w_2.UseVisualStyleBackColor = False
        '
        'fraCell
        '
        Me.fraCell.BackColor = System.Drawing.SystemColors.Control
        Me.fraCell.Controls.Add(Me.spnCell)
        Me.fraCell.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCell.Location = New System.Drawing.Point(144, 36)
        Me.fraCell.Name = "fraCell"
        Me.fraCell.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCell.Size = New System.Drawing.Size(112, 92)
        Me.fraCell.TabIndex = 0
        Me.fraCell.TabStop = False
        Me.fraCell.Text = "Cell number"
        '
        'dgParmsFixed
        '
        Me.dgParmsFixed.AllowSorting = False
        Me.dgParmsFixed.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgParmsFixed.CaptionText = "Fixed or Constrained Parameters"
        Me.dgParmsFixed.DataMember = ""
        Me.dgParmsFixed.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.dgParmsFixed, "hlp_results_x2.html")
        Me.HelpProvider1.SetHelpNavigator(Me.dgParmsFixed, System.Windows.Forms.HelpNavigator.Topic)
        Me.dgParmsFixed.Location = New System.Drawing.Point(12, 361)
        Me.dgParmsFixed.Name = "dgParmsFixed"
        Me.dgParmsFixed.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.dgParmsFixed, True)
        Me.dgParmsFixed.Size = New System.Drawing.Size(340, 192)
        Me.dgParmsFixed.TabIndex = 70
        '
        'dgParmsFitted
        '
        Me.dgParmsFitted.AllowSorting = False
        Me.dgParmsFitted.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgParmsFitted.CaptionText = "Fitted Parameters"
        Me.dgParmsFitted.DataMember = ""
        Me.dgParmsFitted.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgParmsFitted.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.dgParmsFitted.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.dgParmsFitted, "hlp_results_x.html")
        Me.HelpProvider1.SetHelpNavigator(Me.dgParmsFitted, System.Windows.Forms.HelpNavigator.Topic)
        Me.dgParmsFitted.Location = New System.Drawing.Point(12, 12)
        Me.dgParmsFitted.Name = "dgParmsFitted"
        Me.dgParmsFitted.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.dgParmsFitted, True)
        Me.dgParmsFitted.Size = New System.Drawing.Size(476, 295)
        Me.dgParmsFitted.TabIndex = 69
        '
        'txtFitRight
        '
        Me.txtFitRight.AcceptsReturn = True
        Me.txtFitRight.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtFitRight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFitRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFitRight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me.txtFitRight, "hs990.html")
        Me.HelpProvider1.SetHelpNavigator(Me.txtFitRight, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtFitRight.Location = New System.Drawing.Point(70, 26)
        Me.txtFitRight.MaxLength = 0
        Me.txtFitRight.Name = "txtFitRight"
        Me.txtFitRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.txtFitRight, True)
        Me.txtFitRight.Size = New System.Drawing.Size(48, 21)
        Me.txtFitRight.TabIndex = 154
        Me.txtFitRight.Text = "10.25"
        Me.txtFitRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFitLeft
        '
        Me.txtFitLeft.AcceptsReturn = True
        Me.txtFitLeft.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtFitLeft.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFitLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFitLeft.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me.txtFitLeft, "hs990.html")
        Me.HelpProvider1.SetHelpNavigator(Me.txtFitLeft, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtFitLeft.Location = New System.Drawing.Point(6, 26)
        Me.txtFitLeft.MaxLength = 0
        Me.txtFitLeft.Name = "txtFitLeft"
        Me.txtFitLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.txtFitLeft, True)
        Me.txtFitLeft.Size = New System.Drawing.Size(48, 21)
        Me.txtFitLeft.TabIndex = 153
        Me.txtFitLeft.Text = "1.25"
        Me.txtFitLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdUserLevel
        '
        Me.cmdUserLevel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUserLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.cmdUserLevel, "hs180.html")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdUserLevel, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdUserLevel.Image = My.Resources.Resources.Expand_large
        Me.cmdUserLevel.Location = New System.Drawing.Point(421, 3)
        Me.cmdUserLevel.Name = "cmdUserLevel"
        Me.cmdUserLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.cmdUserLevel, True)
        Me.cmdUserLevel.Size = New System.Drawing.Size(62, 26)
        Me.cmdUserLevel.TabIndex = 3
        Me.cmdUserLevel.Text = "More"
        Me.cmdUserLevel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUserLevel.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Enabled = False
        Me.cmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.cmdNext, "hs170.html")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdNext, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdNext.Image = My.Resources.Resources.NavForward
        Me.cmdNext.Location = New System.Drawing.Point(607, 3)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.cmdNext, True)
        Me.cmdNext.Size = New System.Drawing.Size(65, 26)
        Me.cmdNext.TabIndex = 1
        Me.cmdNext.Text = "&Next"
        Me.cmdNext.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cmdBack
        '
        Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBack.Enabled = False
        Me.cmdBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.cmdBack, "hs170.html")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdBack, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdBack.Image = My.Resources.Resources.NavBack
        Me.cmdBack.Location = New System.Drawing.Point(541, 3)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.cmdBack, True)
        Me.cmdBack.Size = New System.Drawing.Size(65, 26)
        Me.cmdBack.TabIndex = 2
        Me.cmdBack.Text = "&Back"
        Me.cmdBack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBack.UseVisualStyleBackColor = False
        '
        'spnSegments
        '
        Me.HelpProvider1.SetHelpKeyword(Me.spnSegments, "_of_sections_updown_spinner.html")
        Me.HelpProvider1.SetHelpNavigator(Me.spnSegments, System.Windows.Forms.HelpNavigator.Topic)
        Me.spnSegments.Location = New System.Drawing.Point(96, 79)
        Me.spnSegments.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.spnSegments.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnSegments.Name = "spnSegments"
        Me.HelpProvider1.SetShowHelp(Me.spnSegments, True)
        Me.spnSegments.Size = New System.Drawing.Size(33, 23)
        Me.spnSegments.TabIndex = 4
        Me.spnSegments.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.spnSegments.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'optTPlot
        '
        Me.optTPlot.Appearance = System.Windows.Forms.Appearance.Button
        Me.optTPlot.BackColor = System.Drawing.SystemColors.Control
        Me.optTPlot.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTPlot.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optTPlot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTPlot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTPlot.Location = New System.Drawing.Point(158, 19)
        Me.optTPlot.Name = "optTPlot"
        Me.optTPlot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTPlot.Size = New System.Drawing.Size(22, 26)
        Me.optTPlot.TabIndex = 3
        Me.optTPlot.Text = "T"
        Me.optTPlot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optTPlot.UseVisualStyleBackColor = False
        '
        'chkGraphinReport
        '
        Me.chkGraphinReport.AutoSize = True
        Me.chkGraphinReport.Checked = True
        Me.chkGraphinReport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.HelpProvider1.SetHelpKeyword(Me.chkGraphinReport, "hlp_results_x7.html")
        Me.HelpProvider1.SetHelpNavigator(Me.chkGraphinReport, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkGraphinReport.Location = New System.Drawing.Point(15, 23)
        Me.chkGraphinReport.Name = "chkGraphinReport"
        Me.HelpProvider1.SetShowHelp(Me.chkGraphinReport, True)
        Me.chkGraphinReport.Size = New System.Drawing.Size(119, 21)
        Me.chkGraphinReport.TabIndex = 16
        Me.chkGraphinReport.Text = "Include &Graph"
        Me.chkGraphinReport.UseVisualStyleBackColor = True
        '
        'cmdSendReportToClipboard
        '
        Me.cmdSendReportToClipboard.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSendReportToClipboard.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSendReportToClipboard.Enabled = False
        Me.cmdSendReportToClipboard.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSendReportToClipboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendReportToClipboard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.cmdSendReportToClipboard, "hlp_results_x7.html")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdSendReportToClipboard, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdSendReportToClipboard.Location = New System.Drawing.Point(17, 94)
        Me.cmdSendReportToClipboard.Name = "cmdSendReportToClipboard"
        Me.cmdSendReportToClipboard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.cmdSendReportToClipboard, True)
        Me.cmdSendReportToClipboard.Size = New System.Drawing.Size(110, 44)
        Me.cmdSendReportToClipboard.TabIndex = 15
        Me.cmdSendReportToClipboard.Text = "Send &report to clipboard"
        Me.cmdSendReportToClipboard.UseVisualStyleBackColor = False
        '
        'cmdPrintReport
        '
        Me.cmdPrintReport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrintReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrintReport.Enabled = False
        Me.cmdPrintReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPrintReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.cmdPrintReport, "hlp_results_x7.html")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdPrintReport, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdPrintReport.Location = New System.Drawing.Point(17, 51)
        Me.cmdPrintReport.Name = "cmdPrintReport"
        Me.cmdPrintReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.cmdPrintReport, True)
        Me.cmdPrintReport.Size = New System.Drawing.Size(110, 33)
        Me.cmdPrintReport.TabIndex = 14
        Me.cmdPrintReport.Text = "&Print report"
        Me.cmdPrintReport.UseVisualStyleBackColor = False
        '
        'cmdGraphBootstrap
        '
        Me.cmdGraphBootstrap.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.cmdGraphBootstrap, "Graph_bootstrap_or_Monte_Carlo_results.html")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdGraphBootstrap, System.Windows.Forms.HelpNavigator.Topic)
        Me.HelpProvider1.SetHelpString(Me.cmdGraphBootstrap, "")
        Me.cmdGraphBootstrap.Location = New System.Drawing.Point(512, 300)
        Me.cmdGraphBootstrap.Name = "cmdGraphBootstrap"
        Me.HelpProvider1.SetShowHelp(Me.cmdGraphBootstrap, True)
        Me.cmdGraphBootstrap.Size = New System.Drawing.Size(146, 44)
        Me.cmdGraphBootstrap.TabIndex = 72
        Me.cmdGraphBootstrap.Text = "&Graph Monte Carlo results"
        Me.cmdGraphBootstrap.UseVisualStyleBackColor = True
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.cmdViewLog, "log_page.html")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdViewLog, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdViewLog.Image = My.Resources.Resources.Book_openHS
        Me.cmdViewLog.Location = New System.Drawing.Point(483, 3)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.cmdViewLog, True)
        Me.cmdViewLog.Size = New System.Drawing.Size(58, 26)
        Me.cmdViewLog.TabIndex = 190
        Me.cmdViewLog.Text = "Log"
        Me.cmdViewLog.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdViewLog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdViewLog.UseVisualStyleBackColor = False
        '
        'cmdPrintLog
        '
        Me.cmdPrintLog.Location = New System.Drawing.Point(341, 562)
        Me.cmdPrintLog.Name = "cmdPrintLog"
        Me.cmdPrintLog.Size = New System.Drawing.Size(80, 27)
        Me.cmdPrintLog.TabIndex = 3
        Me.cmdPrintLog.Text = "&Print log"
        Me.cmdPrintLog.UseVisualStyleBackColor = True
        '
        'cmdCopyLog
        '
        Me.cmdCopyLog.Location = New System.Drawing.Point(433, 562)
        Me.cmdCopyLog.Name = "cmdCopyLog"
        Me.cmdCopyLog.Size = New System.Drawing.Size(143, 27)
        Me.cmdCopyLog.TabIndex = 2
        Me.cmdCopyLog.Text = "&Copy to clipboard"
        Me.cmdCopyLog.UseVisualStyleBackColor = True
        '
        'cmdExitLog
        '
        Me.cmdExitLog.Location = New System.Drawing.Point(588, 562)
        Me.cmdExitLog.Name = "cmdExitLog"
        Me.cmdExitLog.Size = New System.Drawing.Size(73, 27)
        Me.cmdExitLog.TabIndex = 1
        Me.cmdExitLog.Text = "&Return"
        Me.cmdExitLog.UseVisualStyleBackColor = True
        '
        'cmdAddGraphToLog
        '
        Me.cmdAddGraphToLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddGraphToLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddGraphToLog.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAddGraphToLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddGraphToLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddGraphToLog.Location = New System.Drawing.Point(584, 8)
        Me.cmdAddGraphToLog.Name = "cmdAddGraphToLog"
        Me.cmdAddGraphToLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddGraphToLog.Size = New System.Drawing.Size(84, 25)
        Me.cmdAddGraphToLog.TabIndex = 180
        Me.cmdAddGraphToLog.Text = "&Add to Log"
        Me.cmdAddGraphToLog.UseVisualStyleBackColor = False
        '
        'spnLogZoom
        '
        Me.spnLogZoom.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.spnLogZoom.Location = New System.Drawing.Point(280, 564)
        Me.spnLogZoom.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.spnLogZoom.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.spnLogZoom.Name = "spnLogZoom"
        Me.spnLogZoom.Size = New System.Drawing.Size(47, 23)
        Me.spnLogZoom.TabIndex = 6
        Me.spnLogZoom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.spnLogZoom.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cmdShowConstraint
        '
        Me.cmdShowConstraint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShowConstraint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShowConstraint.Enabled = False
        Me.cmdShowConstraint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdShowConstraint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowConstraint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShowConstraint.Location = New System.Drawing.Point(350, 313)
        Me.cmdShowConstraint.Name = "cmdShowConstraint"
        Me.cmdShowConstraint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShowConstraint.Size = New System.Drawing.Size(138, 32)
        Me.cmdShowConstraint.TabIndex = 19
        Me.cmdShowConstraint.Text = "&Show constraints"
        Me.cmdShowConstraint.UseVisualStyleBackColor = False
        Me.cmdShowConstraint.Visible = False
        '
        '_fraFitStatistics_1
        '
        Me._fraFitStatistics_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraFitStatistics_1.Controls.Add(Me._lblResults1_3)
        Me._fraFitStatistics_1.Controls.Add(Me.lblReducedChiSq)
        Me._fraFitStatistics_1.Controls.Add(Me._lblResults1_2)
        Me._fraFitStatistics_1.Controls.Add(Me.lblResults4)
        Me._fraFitStatistics_1.Controls.Add(Me.lblRMS)
        Me._fraFitStatistics_1.Controls.Add(Me._lblResults1_4)
        Me._fraFitStatistics_1.Controls.Add(Me.lblDegFreedom)
        Me._fraFitStatistics_1.Controls.Add(Me.lblSSQ)
        Me._fraFitStatistics_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._fraFitStatistics_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraFitStatistics_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me._fraFitStatistics_1, "hlp_results_x3.html")
        Me.HelpProvider1.SetHelpNavigator(Me._fraFitStatistics_1, System.Windows.Forms.HelpNavigator.Topic)
        Me._fraFitStatistics_1.Location = New System.Drawing.Point(360, 352)
        Me._fraFitStatistics_1.Name = "_fraFitStatistics_1"
        Me._fraFitStatistics_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me._fraFitStatistics_1, True)
        Me._fraFitStatistics_1.Size = New System.Drawing.Size(308, 129)
        Me._fraFitStatistics_1.TabIndex = 6
        Me._fraFitStatistics_1.TabStop = False
        Me._fraFitStatistics_1.Text = "Fit statistics"
        '
        '_lblResults1_3
        '
        Me._lblResults1_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblResults1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblResults1_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblResults1_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblResults1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblResults1_3.Location = New System.Drawing.Point(14, 102)
        Me._lblResults1_3.Name = "_lblResults1_3"
        Me._lblResults1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblResults1_3.Size = New System.Drawing.Size(160, 18)
        Me._lblResults1_3.TabIndex = 191
        Me._lblResults1_3.Text = "Reduced chi squared"
        Me._lblResults1_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblResults1_3.Visible = False
        '
        '_lblResults1_2
        '
        Me._lblResults1_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblResults1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblResults1_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblResults1_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblResults1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblResults1_2.Location = New System.Drawing.Point(14, 50)
        Me._lblResults1_2.Name = "_lblResults1_2"
        Me._lblResults1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblResults1_2.Size = New System.Drawing.Size(160, 18)
        Me._lblResults1_2.TabIndex = 12
        Me._lblResults1_2.Text = "Degrees of freedom"
        Me._lblResults1_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblResults4
        '
        Me.lblResults4.BackColor = System.Drawing.SystemColors.Control
        Me.lblResults4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblResults4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblResults4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblResults4.Location = New System.Drawing.Point(14, 25)
        Me.lblResults4.Name = "lblResults4"
        Me.lblResults4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblResults4.Size = New System.Drawing.Size(160, 18)
        Me.lblResults4.TabIndex = 11
        Me.lblResults4.Text = "Sum of squared residuals"
        Me.lblResults4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblResults1_4
        '
        Me._lblResults1_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblResults1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblResults1_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblResults1_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblResults1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblResults1_4.Location = New System.Drawing.Point(14, 76)
        Me._lblResults1_4.Name = "_lblResults1_4"
        Me._lblResults1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblResults1_4.Size = New System.Drawing.Size(160, 18)
        Me._lblResults1_4.TabIndex = 9
        Me._lblResults1_4.Text = "RMS residual"
        Me._lblResults1_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCorrelationMessage
        '
        Me.lblCorrelationMessage.BackColor = System.Drawing.SystemColors.Window
        Me.lblCorrelationMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCorrelationMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCorrelationMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCorrelationMessage.ForeColor = System.Drawing.Color.DarkRed
        Me.HelpProvider1.SetHelpKeyword(Me.lblCorrelationMessage, "hlp_results_x4.html")
        Me.HelpProvider1.SetHelpNavigator(Me.lblCorrelationMessage, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblCorrelationMessage.Image = My.Resources.Resources.Caution_symbol
        Me.lblCorrelationMessage.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCorrelationMessage.Location = New System.Drawing.Point(360, 488)
        Me.lblCorrelationMessage.Name = "lblCorrelationMessage"
        Me.lblCorrelationMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.lblCorrelationMessage, True)
        Me.lblCorrelationMessage.Size = New System.Drawing.Size(308, 64)
        Me.lblCorrelationMessage.TabIndex = 63
        Me.lblCorrelationMessage.Text = "     Warning---there are 7 parameters with cross-correlations > 0.97 and 3 paramete" & _
            "rs above 0.99"
        '
        'graVarious
        '
        Me.graVarious.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.graVarious.Location = New System.Drawing.Point(4, 44)
        Me.graVarious.MatchRightYScale = False
        Me.graVarious.MatchTopXScale = False
        Me.graVarious.Name = "graVarious"
        Me.graVarious.RoundOnZoom = False
        Me.graVarious.RYAxisScientific = False
        Me.graVarious.RYLabelFormat = ""
        Me.graVarious.RYTicDecimals = 0
        Me.graVarious.Size = New System.Drawing.Size(669, 512)
        Me.graVarious.TabIndex = 179
        Me.graVarious.Text = "Pesgo1"
        Me.graVarious.XAxisScientific = False
        Me.graVarious.XLabelFormat = ""
        Me.graVarious.XTicDecimals = 0
        Me.graVarious.YAxisScientific = False
        Me.graVarious.YLabelFormat = ""
        Me.graVarious.YTicDecimals = 0
        '
        '_lblAny_19
        '
        Me._lblAny_19.AutoSize = True
        Me._lblAny_19.BackColor = System.Drawing.SystemColors.Control
        Me._lblAny_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAny_19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAny_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAny_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblAny_19.Location = New System.Drawing.Point(6, 13)
        Me._lblAny_19.Name = "_lblAny_19"
        Me._lblAny_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAny_19.Size = New System.Drawing.Size(176, 17)
        Me._lblAny_19.TabIndex = 175
        Me._lblAny_19.Text = "&Select graph type from list:"
        '
        'graDCDTAvg
        '
        Me.graDCDTAvg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.graDCDTAvg.Location = New System.Drawing.Point(4, 64)
        Me.graDCDTAvg.MatchRightYScale = False
        Me.graDCDTAvg.MatchTopXScale = False
        Me.graDCDTAvg.Name = "graDCDTAvg"
        Me.graDCDTAvg.RoundOnZoom = False
        Me.graDCDTAvg.RYAxisScientific = False
        Me.graDCDTAvg.RYLabelFormat = ""
        Me.graDCDTAvg.RYTicDecimals = 0
        Me.graDCDTAvg.Size = New System.Drawing.Size(669, 494)
        Me.graDCDTAvg.TabIndex = 7
        Me.graDCDTAvg.Text = "Pesgo1"
        Me.graDCDTAvg.XAxisScientific = False
        Me.graDCDTAvg.XLabelFormat = ""
        Me.graDCDTAvg.XTicDecimals = 0
        Me.graDCDTAvg.YAxisScientific = False
        Me.graDCDTAvg.YLabelFormat = ""
        Me.graDCDTAvg.YTicDecimals = 0
        '
        'pbGofSLimit
        '
        Me.pbGofSLimit.BackColor = System.Drawing.Color.Red
        Me.pbGofSLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbGofSLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbGofSLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pbGofSLimit.Location = New System.Drawing.Point(48, 144)
        Me.pbGofSLimit.Name = "pbGofSLimit"
        Me.pbGofSLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbGofSLimit.Size = New System.Drawing.Size(2, 391)
        Me.pbGofSLimit.TabIndex = 149
        Me.pbGofSLimit.TabStop = False
        Me.pbGofSLimit.Visible = False
        '
        'pbRezeroDCDT
        '
        Me.pbRezeroDCDT.BackColor = System.Drawing.Color.Red
        Me.pbRezeroDCDT.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbRezeroDCDT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbRezeroDCDT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pbRezeroDCDT.Location = New System.Drawing.Point(8, 169)
        Me.pbRezeroDCDT.Name = "pbRezeroDCDT"
        Me.pbRezeroDCDT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbRezeroDCDT.Size = New System.Drawing.Size(582, 1)
        Me.pbRezeroDCDT.TabIndex = 146
        Me.pbRezeroDCDT.TabStop = False
        Me.pbRezeroDCDT.Visible = False
        '
        'fraAverageDisplay
        '
        Me.fraAverageDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.fraAverageDisplay.Controls.Add(Me.chkAvgErrorBar)
        Me.fraAverageDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraAverageDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAverageDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAverageDisplay.Location = New System.Drawing.Point(226, 2)
        Me.fraAverageDisplay.Name = "fraAverageDisplay"
        Me.fraAverageDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAverageDisplay.Size = New System.Drawing.Size(126, 55)
        Me.fraAverageDisplay.TabIndex = 4
        Me.fraAverageDisplay.TabStop = False
        Me.fraAverageDisplay.Text = "Display options"
        '
        'fraDeltaS
        '
        Me.fraDeltaS.BackColor = System.Drawing.SystemColors.Control
        Me.fraDeltaS.Controls.Add(Me.chkAutoDeltaS)
        Me.fraDeltaS.Controls.Add(Me.txtDeltaS)
        Me.fraDeltaS.Controls.Add(Me._lblAny_16)
        Me.fraDeltaS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraDeltaS.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDeltaS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.fraDeltaS, "1lelyh.html")
        Me.HelpProvider1.SetHelpNavigator(Me.fraDeltaS, System.Windows.Forms.HelpNavigator.Topic)
        Me.fraDeltaS.Location = New System.Drawing.Point(360, 2)
        Me.fraDeltaS.Name = "fraDeltaS"
        Me.fraDeltaS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.fraDeltaS, True)
        Me.fraDeltaS.Size = New System.Drawing.Size(150, 55)
        Me.fraDeltaS.TabIndex = 5
        Me.fraDeltaS.TabStop = False
        Me.fraDeltaS.Text = "X-axis point spacing"
        '
        '_lblAny_16
        '
        Me._lblAny_16.AutoSize = True
        Me._lblAny_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblAny_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAny_16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAny_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAny_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblAny_16.Location = New System.Drawing.Point(57, 25)
        Me._lblAny_16.Name = "_lblAny_16"
        Me._lblAny_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAny_16.Size = New System.Drawing.Size(17, 17)
        Me._lblAny_16.TabIndex = 102
        Me._lblAny_16.Text = "S"
        '
        'fraAdjustAvg
        '
        Me.fraAdjustAvg.BackColor = System.Drawing.SystemColors.Control
        Me.fraAdjustAvg.Controls.Add(Me.chkRezeroDCDT)
        Me.fraAdjustAvg.Controls.Add(Me.cmdUndoAvgZero)
        Me.fraAdjustAvg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraAdjustAvg.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAdjustAvg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.fraAdjustAvg, "hs995.html")
        Me.HelpProvider1.SetHelpNavigator(Me.fraAdjustAvg, System.Windows.Forms.HelpNavigator.Topic)
        Me.fraAdjustAvg.Location = New System.Drawing.Point(518, 2)
        Me.fraAdjustAvg.Name = "fraAdjustAvg"
        Me.fraAdjustAvg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.fraAdjustAvg, True)
        Me.fraAdjustAvg.Size = New System.Drawing.Size(152, 55)
        Me.fraAdjustAvg.TabIndex = 6
        Me.fraAdjustAvg.TabStop = False
        Me.fraAdjustAvg.Text = "Manual adjustment"
        '
        '_lblAny_18
        '
        Me._lblAny_18.AutoSize = True
        Me._lblAny_18.BackColor = System.Drawing.SystemColors.Control
        Me._lblAny_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAny_18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAny_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAny_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblAny_18.Location = New System.Drawing.Point(125, 38)
        Me._lblAny_18.Name = "_lblAny_18"
        Me._lblAny_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAny_18.Size = New System.Drawing.Size(17, 17)
        Me._lblAny_18.TabIndex = 152
        Me._lblAny_18.Text = "S"
        Me._lblAny_18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblAny_17
        '
        Me._lblAny_17.AutoSize = True
        Me._lblAny_17.BackColor = System.Drawing.SystemColors.Control
        Me._lblAny_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAny_17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAny_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAny_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblAny_17.Location = New System.Drawing.Point(59, 38)
        Me._lblAny_17.Name = "_lblAny_17"
        Me._lblAny_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAny_17.Size = New System.Drawing.Size(20, 17)
        Me._lblAny_17.TabIndex = 151
        Me._lblAny_17.Text = "to"
        Me._lblAny_17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'graGofS
        '
        Me.graGofS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.graGofS.Location = New System.Drawing.Point(4, 73)
        Me.graGofS.MatchRightYScale = False
        Me.graGofS.MatchTopXScale = False
        Me.graGofS.Name = "graGofS"
        Me.graGofS.RoundOnZoom = False
        Me.graGofS.RYAxisScientific = False
        Me.graGofS.RYLabelFormat = ""
        Me.graGofS.RYTicDecimals = 0
        Me.graGofS.Size = New System.Drawing.Size(669, 485)
        Me.graGofS.TabIndex = 5
        Me.graGofS.Text = "Pesgo1"
        Me.graGofS.XAxisScientific = False
        Me.graGofS.XLabelFormat = ""
        Me.graGofS.XTicDecimals = 0
        Me.graGofS.YAxisScientific = False
        Me.graGofS.YLabelFormat = ""
        Me.graGofS.YTicDecimals = 0
        '
        'fraAdjustGs
        '
        Me.fraAdjustGs.BackColor = System.Drawing.SystemColors.Control
        Me.fraAdjustGs.Controls.Add(Me.chkRezeroGs)
        Me.fraAdjustGs.Controls.Add(Me.cmdUndoGsZero)
        Me.fraAdjustGs.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraAdjustGs.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!)
        Me.fraAdjustGs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.fraAdjustGs, "e.ppbj.html")
        Me.HelpProvider1.SetHelpNavigator(Me.fraAdjustGs, System.Windows.Forms.HelpNavigator.Topic)
        Me.fraAdjustGs.Location = New System.Drawing.Point(433, 4)
        Me.fraAdjustGs.Name = "fraAdjustGs"
        Me.fraAdjustGs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.fraAdjustGs, True)
        Me.fraAdjustGs.Size = New System.Drawing.Size(132, 60)
        Me.fraAdjustGs.TabIndex = 4
        Me.fraAdjustGs.TabStop = False
        Me.fraAdjustGs.Text = "Manual adjustment"
        '
        'fraGsDisplay
        '
        Me.fraGsDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.fraGsDisplay.Controls.Add(Me.chkShowBigG)
        Me.fraGsDisplay.Controls.Add(Me.chkShowGHat)
        Me.fraGsDisplay.Controls.Add(Me.chkGsErrorBar)
        Me.fraGsDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraGsDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!)
        Me.fraGsDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.fraGsDisplay, "hs1050.html")
        Me.HelpProvider1.SetHelpNavigator(Me.fraGsDisplay, System.Windows.Forms.HelpNavigator.Topic)
        Me.fraGsDisplay.Location = New System.Drawing.Point(221, 4)
        Me.fraGsDisplay.Name = "fraGsDisplay"
        Me.fraGsDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.fraGsDisplay, True)
        Me.fraGsDisplay.Size = New System.Drawing.Size(207, 60)
        Me.fraGsDisplay.TabIndex = 3
        Me.fraGsDisplay.TabStop = False
        Me.fraGsDisplay.Text = "Display options"
        '
        'pbIntegrateLimit
        '
        Me.pbIntegrateLimit.BackColor = System.Drawing.Color.Red
        Me.pbIntegrateLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbIntegrateLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbIntegrateLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pbIntegrateLimit.Location = New System.Drawing.Point(152, 64)
        Me.pbIntegrateLimit.Name = "pbIntegrateLimit"
        Me.pbIntegrateLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbIntegrateLimit.Size = New System.Drawing.Size(2, 393)
        Me.pbIntegrateLimit.TabIndex = 159
        Me.pbIntegrateLimit.TabStop = False
        Me.pbIntegrateLimit.Visible = False
        '
        'pbRezeroGs
        '
        Me.pbRezeroGs.BackColor = System.Drawing.Color.Red
        Me.pbRezeroGs.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbRezeroGs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbRezeroGs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pbRezeroGs.Location = New System.Drawing.Point(32, 288)
        Me.pbRezeroGs.Name = "pbRezeroGs"
        Me.pbRezeroGs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbRezeroGs.Size = New System.Drawing.Size(582, 2)
        Me.pbRezeroGs.TabIndex = 160
        Me.pbRezeroGs.TabStop = False
        Me.pbRezeroGs.Visible = False
        '
        'fraMWUnits
        '
        Me.fraMWUnits.BackColor = System.Drawing.SystemColors.Control
        Me.fraMWUnits.Controls.Add(Me.txtTempInput)
        Me.fraMWUnits.Controls.Add(Me.optSOverD)
        Me.fraMWUnits.Controls.Add(Me.optBuoyantMass)
        Me.fraMWUnits.Controls.Add(Me.optTrueMass)
        Me.fraMWUnits.Controls.Add(Me._lblAny_11)
        Me.fraMWUnits.Controls.Add(Me._lblAny_4)
        Me.fraMWUnits.Controls.Add(Me._lblAny_5)
        Me.fraMWUnits.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraMWUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMWUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.fraMWUnits, "f.a3iy.html")
        Me.HelpProvider1.SetHelpNavigator(Me.fraMWUnits, System.Windows.Forms.HelpNavigator.Topic)
        Me.fraMWUnits.Location = New System.Drawing.Point(48, 233)
        Me.fraMWUnits.Name = "fraMWUnits"
        Me.fraMWUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.fraMWUnits, True)
        Me.fraMWUnits.Size = New System.Drawing.Size(282, 320)
        Me.fraMWUnits.TabIndex = 1
        Me.fraMWUnits.TabStop = False
        Me.fraMWUnits.Text = "Molecular mass units"
        '
        '_lblAny_11
        '
        Me._lblAny_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblAny_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAny_11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAny_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAny_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblAny_11.Location = New System.Drawing.Point(39, 133)
        Me._lblAny_11.Name = "_lblAny_11"
        Me._lblAny_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAny_11.Size = New System.Drawing.Size(138, 25)
        Me._lblAny_11.TabIndex = 2
        Me._lblAny_11.Text = "&Temperature (°C)"
        Me._lblAny_11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblAny_4
        '
        Me._lblAny_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblAny_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAny_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAny_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAny_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblAny_4.Location = New System.Drawing.Point(35, 101)
        Me._lblAny_4.Name = "_lblAny_4"
        Me._lblAny_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAny_4.Size = New System.Drawing.Size(227, 25)
        Me._lblAny_4.TabIndex = 37
        Me._lblAny_4.Text = "(temperature must be known)"
        '
        '_lblAny_5
        '
        Me._lblAny_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblAny_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAny_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAny_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAny_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblAny_5.Location = New System.Drawing.Point(35, 194)
        Me._lblAny_5.Name = "_lblAny_5"
        Me._lblAny_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAny_5.Size = New System.Drawing.Size(207, 62)
        Me._lblAny_5.TabIndex = 36
        Me._lblAny_5.Text = "(temperature, solvent density and solute partial specific volume must be known)"
        '
        'fraVBar
        '
        Me.fraVBar.BackColor = System.Drawing.SystemColors.Control
        Me.fraVBar.Controls.Add(Me._txtVBarInput_4)
        Me.fraVBar.Controls.Add(Me.chkUseSameVbar)
        Me.fraVBar.Controls.Add(Me._txtVBarInput_3)
        Me.fraVBar.Controls.Add(Me._txtVBarInput_2)
        Me.fraVBar.Controls.Add(Me.txtDensityInput)
        Me.fraVBar.Controls.Add(Me._txtVBarInput_0)
        Me.fraVBar.Controls.Add(Me._txtVBarInput_1)
        Me.fraVBar.Controls.Add(Me._lblVbar_4)
        Me.fraVBar.Controls.Add(Me.lblUseSameVbar)
        Me.fraVBar.Controls.Add(Me._lblVbar_3)
        Me.fraVBar.Controls.Add(Me._lblVbar_2)
        Me.fraVBar.Controls.Add(Me._lblVbar_1)
        Me.fraVBar.Controls.Add(Me.lblSolventDensity)
        Me.fraVBar.Controls.Add(Me._lblVbar_0)
        Me.fraVBar.Enabled = False
        Me.fraVBar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraVBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVBar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.fraVBar, "hs1090.html")
        Me.HelpProvider1.SetHelpNavigator(Me.fraVBar, System.Windows.Forms.HelpNavigator.Topic)
        Me.fraVBar.Location = New System.Drawing.Point(344, 233)
        Me.fraVBar.Name = "fraVBar"
        Me.fraVBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.fraVBar, True)
        Me.fraVBar.Size = New System.Drawing.Size(296, 320)
        Me.fraVBar.TabIndex = 2
    End Sub
End Class
