Partial Class ConstraintForm
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdSwitchOligomers = New System.Windows.Forms.Button
		Me.ClearMButton = New System.Windows.Forms.Button
		Me.ClearSButton = New System.Windows.Forms.Button
		Me.CancelButton_Renamed = New System.Windows.Forms.Button
		Me.ClearAllButton = New System.Windows.Forms.Button
		Me.OkButton = New System.Windows.Forms.Button
		Me._MWRatioInput_0 = New System.Windows.Forms.TextBox
		Me._MWRatioInput_1 = New System.Windows.Forms.TextBox
		Me._MWRatioInput_2 = New System.Windows.Forms.TextBox
		Me._MWRatioInput_3 = New System.Windows.Forms.TextBox
		Me._MWRatioInput_4 = New System.Windows.Forms.TextBox
		Me._RatioInput_4 = New System.Windows.Forms.TextBox
		Me._RatioInput_3 = New System.Windows.Forms.TextBox
		Me._RatioInput_2 = New System.Windows.Forms.TextBox
		Me._RatioInput_1 = New System.Windows.Forms.TextBox
		Me._RatioInput_0 = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me._Label2_0 = New System.Windows.Forms.Label
		Me._Label2_1 = New System.Windows.Forms.Label
		Me._Label2_2 = New System.Windows.Forms.Label
		Me._Label2_3 = New System.Windows.Forms.Label
		Me._Label2_4 = New System.Windows.Forms.Label
		Me._Label2_5 = New System.Windows.Forms.Label
		Me._Label2_6 = New System.Windows.Forms.Label
		Me._Label2_7 = New System.Windows.Forms.Label
		Me._Label2_8 = New System.Windows.Forms.Label
		Me._Label2_9 = New System.Windows.Forms.Label
		Me._Label2_10 = New System.Windows.Forms.Label
		Me._Label2_11 = New System.Windows.Forms.Label
		Me._MLinkToFrame_0 = New System.Windows.Forms.GroupBox
		Me._MoptLinkTo_3 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_2 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_1 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_0 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_4 = New System.Windows.Forms.RadioButton
		Me._MLinkToFrame_1 = New System.Windows.Forms.GroupBox
		Me._MoptLinkTo_5 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_6 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_7 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_8 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_9 = New System.Windows.Forms.RadioButton
		Me._MLinkToFrame_2 = New System.Windows.Forms.GroupBox
		Me._MoptLinkTo_10 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_11 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_12 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_13 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_14 = New System.Windows.Forms.RadioButton
		Me._MLinkToFrame_3 = New System.Windows.Forms.GroupBox
		Me._MoptLinkTo_15 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_16 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_17 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_18 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_19 = New System.Windows.Forms.RadioButton
		Me._MLinkToFrame_4 = New System.Windows.Forms.GroupBox
		Me._MoptLinkTo_24 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_23 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_22 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_21 = New System.Windows.Forms.RadioButton
		Me._MoptLinkTo_20 = New System.Windows.Forms.RadioButton
		Me._LinkToFrame_4 = New System.Windows.Forms.GroupBox
		Me._optLinkTo_23 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_22 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_21 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_20 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_24 = New System.Windows.Forms.RadioButton
		Me._LinkToFrame_3 = New System.Windows.Forms.GroupBox
		Me._optLinkTo_19 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_15 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_16 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_17 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_18 = New System.Windows.Forms.RadioButton
		Me._LinkToFrame_2 = New System.Windows.Forms.GroupBox
		Me._optLinkTo_14 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_10 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_11 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_12 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_13 = New System.Windows.Forms.RadioButton
		Me._LinkToFrame_1 = New System.Windows.Forms.GroupBox
		Me._optLinkTo_9 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_5 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_6 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_7 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_8 = New System.Windows.Forms.RadioButton
		Me._LinkToFrame_0 = New System.Windows.Forms.GroupBox
		Me._optLinkTo_4 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_3 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_2 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_1 = New System.Windows.Forms.RadioButton
		Me._optLinkTo_0 = New System.Windows.Forms.RadioButton
		Me._Line4_3 = New System.Windows.Forms.Label
		Me._ALabel_2 = New System.Windows.Forms.Label
		Me._Line4_2 = New System.Windows.Forms.Label
		Me._Label1_1 = New System.Windows.Forms.Label
		Me._Label3_1 = New System.Windows.Forms.Label
		Me._Line4_4 = New System.Windows.Forms.Label
		Me._Label3_0 = New System.Windows.Forms.Label
		Me._Line4_1 = New System.Windows.Forms.Label
		Me._Line4_0 = New System.Windows.Forms.Label
		Me._Label1_0 = New System.Windows.Forms.Label
		Me._ALabel_0 = New System.Windows.Forms.Label
		Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		Me.Frame1.SuspendLayout()
		Me._MLinkToFrame_0.SuspendLayout()
		Me._MLinkToFrame_1.SuspendLayout()
		Me._MLinkToFrame_2.SuspendLayout()
		Me._MLinkToFrame_3.SuspendLayout()
		Me._MLinkToFrame_4.SuspendLayout()
		Me._LinkToFrame_4.SuspendLayout()
		Me._LinkToFrame_3.SuspendLayout()
		Me._LinkToFrame_2.SuspendLayout()
		Me._LinkToFrame_1.SuspendLayout()
		Me._LinkToFrame_0.SuspendLayout()
		Me.SuspendLayout()
		Me.SettingButtons = True
		Me.cmdSwitchOligomers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSwitchOligomers.Location = New System.Drawing.Point(252, 48)
		Me.cmdSwitchOligomers.Name = "cmdSwitchOligomers"
		Me.cmdSwitchOligomers.Size = New System.Drawing.Size(85, 64)
		Me.cmdSwitchOligomers.TabIndex = 94
		Me.cmdSwitchOligomers.Text = "Show bigger oligomers"
		Me.ToolTip1.SetToolTip(Me.cmdSwitchOligomers, "Toggle between showing ratios for bigger or smaller oligomers")
		Me.ClearMButton.BackColor = System.Drawing.SystemColors.Control
		Me.ClearMButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ClearMButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ClearMButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ClearMButton.Location = New System.Drawing.Point(8, 436)
		Me.ClearMButton.Name = "ClearMButton"
		Me.ClearMButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ClearMButton.Size = New System.Drawing.Size(191, 28)
		Me.ClearMButton.TabIndex = 24
		Me.ClearMButton.Text = "Clear &mass constraints"
		Me.ToolTip1.SetToolTip(Me.ClearMButton, "Clear all molecular mass constraints")
		Me.ClearMButton.UseVisualStyleBackColor = False
		Me.ClearSButton.BackColor = System.Drawing.SystemColors.Control
		Me.ClearSButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ClearSButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ClearSButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ClearSButton.Location = New System.Drawing.Point(213, 436)
		Me.ClearSButton.Name = "ClearSButton"
		Me.ClearSButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ClearSButton.Size = New System.Drawing.Size(159, 28)
		Me.ClearSButton.TabIndex = 22
		Me.ClearSButton.Text = "Clear &s constraints"
		Me.ToolTip1.SetToolTip(Me.ClearSButton, "Clear all sedimentation coefficient constraints")
		Me.ClearSButton.UseVisualStyleBackColor = False
		Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButton_Renamed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(190, 392)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(147, 28)
		Me.CancelButton_Renamed.TabIndex = 23
		Me.CancelButton_Renamed.Text = "&Cancel changes"
		Me.ToolTip1.SetToolTip(Me.CancelButton_Renamed, "Revert to earlier settings and exit")
		Me.CancelButton_Renamed.UseVisualStyleBackColor = False
		Me.ClearAllButton.BackColor = System.Drawing.SystemColors.Control
		Me.ClearAllButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ClearAllButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ClearAllButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ClearAllButton.Location = New System.Drawing.Point(101, 480)
		Me.ClearAllButton.Name = "ClearAllButton"
		Me.ClearAllButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ClearAllButton.Size = New System.Drawing.Size(176, 28)
		Me.ClearAllButton.TabIndex = 25
		Me.ClearAllButton.Text = "Clear &all constraints"
		Me.ToolTip1.SetToolTip(Me.ClearAllButton, "Clear all constraints of either type")
		Me.ClearAllButton.UseVisualStyleBackColor = False
		Me.OkButton.BackColor = System.Drawing.SystemColors.Control
		Me.OkButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OkButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OkButton.Location = New System.Drawing.Point(67, 392)
		Me.OkButton.Name = "OkButton"
		Me.OkButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OkButton.Size = New System.Drawing.Size(77, 28)
		Me.OkButton.TabIndex = 21
		Me.OkButton.Text = "&Ok"
		Me.ToolTip1.SetToolTip(Me.OkButton, "Accept current settings and exit")
		Me.OkButton.UseVisualStyleBackColor = False
		Me._MWRatioInput_0.AcceptsReturn = True
		Me._MWRatioInput_0.BackColor = System.Drawing.SystemColors.Window
		Me._MWRatioInput_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._MWRatioInput_0.Enabled = False
		Me._MWRatioInput_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MWRatioInput_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._MWRatioInput_0.Location = New System.Drawing.Point(290, 108)
		Me._MWRatioInput_0.MaxLength = 0
		Me._MWRatioInput_0.Name = "_MWRatioInput_0"
		Me._MWRatioInput_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MWRatioInput_0.Size = New System.Drawing.Size(54, 23)
		Me._MWRatioInput_0.TabIndex = 77
		Me._MWRatioInput_0.Tag = "0"
		Me._MWRatioInput_0.Text = "2.000"
		Me._MWRatioInput_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._MWRatioInput_0, "Constrained mass ratio for this species")
		Me._MWRatioInput_1.AcceptsReturn = True
		Me._MWRatioInput_1.BackColor = System.Drawing.SystemColors.Window
		Me._MWRatioInput_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._MWRatioInput_1.Enabled = False
		Me._MWRatioInput_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MWRatioInput_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._MWRatioInput_1.Location = New System.Drawing.Point(290, 158)
		Me._MWRatioInput_1.MaxLength = 0
		Me._MWRatioInput_1.Name = "_MWRatioInput_1"
		Me._MWRatioInput_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MWRatioInput_1.Size = New System.Drawing.Size(54, 23)
		Me._MWRatioInput_1.TabIndex = 76
		Me._MWRatioInput_1.Tag = "1"
		Me._MWRatioInput_1.Text = "2.000"
		Me._MWRatioInput_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._MWRatioInput_1, "Constrained mass ratio for this species")
		Me._MWRatioInput_2.AcceptsReturn = True
		Me._MWRatioInput_2.BackColor = System.Drawing.SystemColors.Window
		Me._MWRatioInput_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._MWRatioInput_2.Enabled = False
		Me._MWRatioInput_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MWRatioInput_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._MWRatioInput_2.Location = New System.Drawing.Point(290, 208)
		Me._MWRatioInput_2.MaxLength = 0
		Me._MWRatioInput_2.Name = "_MWRatioInput_2"
		Me._MWRatioInput_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MWRatioInput_2.Size = New System.Drawing.Size(54, 23)
		Me._MWRatioInput_2.TabIndex = 75
		Me._MWRatioInput_2.Tag = "2"
		Me._MWRatioInput_2.Text = "3.000"
		Me._MWRatioInput_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._MWRatioInput_2, "Constrained mass ratio for this species")
		Me._MWRatioInput_3.AcceptsReturn = True
		Me._MWRatioInput_3.BackColor = System.Drawing.SystemColors.Window
		Me._MWRatioInput_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._MWRatioInput_3.Enabled = False
		Me._MWRatioInput_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MWRatioInput_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._MWRatioInput_3.Location = New System.Drawing.Point(290, 262)
		Me._MWRatioInput_3.MaxLength = 0
		Me._MWRatioInput_3.Name = "_MWRatioInput_3"
		Me._MWRatioInput_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MWRatioInput_3.Size = New System.Drawing.Size(54, 23)
		Me._MWRatioInput_3.TabIndex = 74
		Me._MWRatioInput_3.Tag = "3"
		Me._MWRatioInput_3.Text = "4.000"
		Me._MWRatioInput_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._MWRatioInput_3, "Constrained mass ratio for this species")
		Me._MWRatioInput_4.AcceptsReturn = True
		Me._MWRatioInput_4.BackColor = System.Drawing.SystemColors.Window
		Me._MWRatioInput_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._MWRatioInput_4.Enabled = False
		Me._MWRatioInput_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MWRatioInput_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._MWRatioInput_4.Location = New System.Drawing.Point(290, 318)
		Me._MWRatioInput_4.MaxLength = 0
		Me._MWRatioInput_4.Name = "_MWRatioInput_4"
		Me._MWRatioInput_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MWRatioInput_4.Size = New System.Drawing.Size(54, 23)
		Me._MWRatioInput_4.TabIndex = 43
		Me._MWRatioInput_4.Tag = "4"
		Me._MWRatioInput_4.Text = "5.000"
		Me._MWRatioInput_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._MWRatioInput_4, "Constrained mass ratio for this species")
		Me._RatioInput_4.AcceptsReturn = True
		Me._RatioInput_4.BackColor = System.Drawing.SystemColors.Window
		Me._RatioInput_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._RatioInput_4.Enabled = False
		Me._RatioInput_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._RatioInput_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._RatioInput_4.Location = New System.Drawing.Point(665, 318)
		Me._RatioInput_4.MaxLength = 0
		Me._RatioInput_4.Name = "_RatioInput_4"
		Me._RatioInput_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._RatioInput_4.Size = New System.Drawing.Size(55, 23)
		Me._RatioInput_4.TabIndex = 36
		Me._RatioInput_4.Tag = "4"
		Me._RatioInput_4.Text = "2.67"
		Me._RatioInput_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._RatioInput_4, "Constrained sedimentation coefficient ratio for this species")
		Me._RatioInput_3.AcceptsReturn = True
		Me._RatioInput_3.BackColor = System.Drawing.SystemColors.Window
		Me._RatioInput_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._RatioInput_3.Enabled = False
		Me._RatioInput_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._RatioInput_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._RatioInput_3.Location = New System.Drawing.Point(665, 262)
		Me._RatioInput_3.MaxLength = 0
		Me._RatioInput_3.Name = "_RatioInput_3"
		Me._RatioInput_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._RatioInput_3.Size = New System.Drawing.Size(55, 23)
		Me._RatioInput_3.TabIndex = 20
		Me._RatioInput_3.Tag = "3"
		Me._RatioInput_3.Text = "2.26"
		Me._RatioInput_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._RatioInput_3, "Constrained sedimentation coefficient ratio for this species")
		Me._RatioInput_2.AcceptsReturn = True
		Me._RatioInput_2.BackColor = System.Drawing.SystemColors.Window
		Me._RatioInput_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._RatioInput_2.Enabled = False
		Me._RatioInput_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._RatioInput_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._RatioInput_2.Location = New System.Drawing.Point(665, 208)
		Me._RatioInput_2.MaxLength = 0
		Me._RatioInput_2.Name = "_RatioInput_2"
		Me._RatioInput_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._RatioInput_2.Size = New System.Drawing.Size(55, 23)
		Me._RatioInput_2.TabIndex = 14
		Me._RatioInput_2.Tag = "2"
		Me._RatioInput_2.Text = "1.86"
		Me._RatioInput_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._RatioInput_2, "Constrained sedimentation coefficient ratio for this species")
		Me._RatioInput_1.AcceptsReturn = True
		Me._RatioInput_1.BackColor = System.Drawing.SystemColors.Window
		Me._RatioInput_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._RatioInput_1.Enabled = False
		Me._RatioInput_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._RatioInput_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._RatioInput_1.Location = New System.Drawing.Point(665, 158)
		Me._RatioInput_1.MaxLength = 0
		Me._RatioInput_1.Name = "_RatioInput_1"
		Me._RatioInput_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._RatioInput_1.Size = New System.Drawing.Size(55, 23)
		Me._RatioInput_1.TabIndex = 9
		Me._RatioInput_1.Tag = "1"
		Me._RatioInput_1.Text = "1.45"
		Me._RatioInput_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._RatioInput_1, "Constrained sedimentation coefficient ratio for this species")
		Me._RatioInput_0.AcceptsReturn = True
		Me._RatioInput_0.BackColor = System.Drawing.SystemColors.Window
		Me._RatioInput_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._RatioInput_0.Enabled = False
		Me._RatioInput_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._RatioInput_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._RatioInput_0.Location = New System.Drawing.Point(665, 108)
		Me._RatioInput_0.MaxLength = 0
		Me._RatioInput_0.Name = "_RatioInput_0"
		Me._RatioInput_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._RatioInput_0.Size = New System.Drawing.Size(55, 23)
		Me._RatioInput_0.TabIndex = 4
		Me._RatioInput_0.Tag = "0"
		Me._RatioInput_0.Text = "1.45"
		Me._RatioInput_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me._RatioInput_0, "Constrained sedimentation coefficient ratio for this species")
		Me.Label4.AutoSize = True
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.Location = New System.Drawing.Point(23, 357)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(330, 17)
		Me.Label4.TabIndex = 87
		Me.Label4.Text = "*Enter -1 for constant f/f0 ratio mass scaling"
		Me.ToolTip1.SetToolTip(Me.Label4, "Enter a mass ratio of -1 to scale masses with sedimentation coefficient to the 3/" & _
				"2 power")
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdSwitchOligomers)
		Me.Frame1.Controls.Add(Me._Label2_0)
		Me.Frame1.Controls.Add(Me._Label2_1)
		Me.Frame1.Controls.Add(Me._Label2_2)
		Me.Frame1.Controls.Add(Me._Label2_3)
		Me.Frame1.Controls.Add(Me._Label2_4)
		Me.Frame1.Controls.Add(Me._Label2_5)
		Me.Frame1.Controls.Add(Me._Label2_6)
		Me.Frame1.Controls.Add(Me._Label2_7)
		Me.Frame1.Controls.Add(Me._Label2_8)
		Me.Frame1.Controls.Add(Me._Label2_9)
		Me.Frame1.Controls.Add(Me._Label2_10)
		Me.Frame1.Controls.Add(Me._Label2_11)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(386, 360)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(350, 146)
		Me.Frame1.TabIndex = 81
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Predicted sedimentation coefficient ratios"
		Me._Label2_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_0.Location = New System.Drawing.Point(11, 20)
		Me._Label2_0.Name = "_Label2_0"
		Me._Label2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_0.Size = New System.Drawing.Size(182, 16)
		Me._Label2_0.TabIndex = 93
		Me._Label2_0.Tag = "pentamer - pentagon"
		Me._Label2_0.Text = "dimer"
		Me._Label2_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_1.Location = New System.Drawing.Point(11, 40)
		Me._Label2_1.Name = "_Label2_1"
		Me._Label2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_1.Size = New System.Drawing.Size(171, 16)
		Me._Label2_1.TabIndex = 92
		Me._Label2_1.Tag = "pentamer - bipyramid"
		Me._Label2_1.Text = "trimer - linear"
		Me._Label2_2.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_2.Location = New System.Drawing.Point(11, 60)
		Me._Label2_2.Name = "_Label2_2"
		Me._Label2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_2.Size = New System.Drawing.Size(171, 16)
		Me._Label2_2.TabIndex = 91
		Me._Label2_2.Tag = "hexamer - hexagon"
		Me._Label2_2.Text = "trimer - triangular"
		Me._Label2_3.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_3.Location = New System.Drawing.Point(11, 80)
		Me._Label2_3.Name = "_Label2_3"
		Me._Label2_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_3.Size = New System.Drawing.Size(182, 16)
		Me._Label2_3.TabIndex = 90
		Me._Label2_3.Tag = "hexamer - trigonal prism"
		Me._Label2_3.Text = "tetramer - linear"
		Me._Label2_4.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_4.Location = New System.Drawing.Point(11, 100)
		Me._Label2_4.Name = "_Label2_4"
		Me._Label2_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_4.Size = New System.Drawing.Size(182, 16)
		Me._Label2_4.TabIndex = 89
		Me._Label2_4.Tag = "hexamer - octahedron"
		Me._Label2_4.Text = "tetramer - square planar"
		Me._Label2_5.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_5.Location = New System.Drawing.Point(11, 120)
		Me._Label2_5.Name = "_Label2_5"
		Me._Label2_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_5.Size = New System.Drawing.Size(182, 16)
		Me._Label2_5.TabIndex = 88
		Me._Label2_5.Tag = "octamer - cube"
		Me._Label2_5.Text = "tetramer - tetrahedral"
		Me._Label2_6.AutoSize = True
		Me._Label2_6.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_6.Location = New System.Drawing.Point(202, 20)
		Me._Label2_6.Name = "_Label2_6"
		Me._Label2_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_6.Size = New System.Drawing.Size(36, 17)
		Me._Label2_6.TabIndex = 87
		Me._Label2_6.Tag = "2.45"
		Me._Label2_6.Text = "1.45"
		Me._Label2_7.AutoSize = True
		Me._Label2_7.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_7.Location = New System.Drawing.Point(202, 40)
		Me._Label2_7.Name = "_Label2_7"
		Me._Label2_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_7.Size = New System.Drawing.Size(36, 17)
		Me._Label2_7.TabIndex = 86
		Me._Label2_7.Tag = "2.60"
		Me._Label2_7.Text = "1.75"
		Me._Label2_8.AutoSize = True
		Me._Label2_8.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_8.Location = New System.Drawing.Point(202, 60)
		Me._Label2_8.Name = "_Label2_8"
		Me._Label2_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_8.Size = New System.Drawing.Size(36, 17)
		Me._Label2_8.TabIndex = 85
		Me._Label2_8.Tag = "2.67"
		Me._Label2_8.Text = "1.86"
		Me._Label2_9.AutoSize = True
		Me._Label2_9.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_9.Location = New System.Drawing.Point(202, 80)
		Me._Label2_9.Name = "_Label2_9"
		Me._Label2_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_9.Size = New System.Drawing.Size(36, 17)
		Me._Label2_9.TabIndex = 84
		Me._Label2_9.Tag = "2.90"
		Me._Label2_9.Text = "2.00"
		Me._Label2_10.AutoSize = True
		Me._Label2_10.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_10.Location = New System.Drawing.Point(202, 100)
		Me._Label2_10.Name = "_Label2_10"
		Me._Label2_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_10.Size = New System.Drawing.Size(36, 17)
		Me._Label2_10.TabIndex = 83
		Me._Label2_10.Tag = "2.97"
		Me._Label2_10.Text = "2.20"
		Me._Label2_11.AutoSize = True
		Me._Label2_11.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label2_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_11.Location = New System.Drawing.Point(202, 120)
		Me._Label2_11.Name = "_Label2_11"
		Me._Label2_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label2_11.Size = New System.Drawing.Size(36, 17)
		Me._Label2_11.TabIndex = 82
		Me._Label2_11.Tag = "3.46"
		Me._Label2_11.Text = "2.26"
		Me._MLinkToFrame_0.BackColor = System.Drawing.SystemColors.Control
		Me._MLinkToFrame_0.Controls.Add(Me._MoptLinkTo_3)
		Me._MLinkToFrame_0.Controls.Add(Me._MoptLinkTo_2)
		Me._MLinkToFrame_0.Controls.Add(Me._MoptLinkTo_1)
		Me._MLinkToFrame_0.Controls.Add(Me._MoptLinkTo_0)
		Me._MLinkToFrame_0.Controls.Add(Me._MoptLinkTo_4)
		Me._MLinkToFrame_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MLinkToFrame_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MLinkToFrame_0.Location = New System.Drawing.Point(10, 90)
		Me._MLinkToFrame_0.Name = "_MLinkToFrame_0"
		Me._MLinkToFrame_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MLinkToFrame_0.Size = New System.Drawing.Size(262, 48)
		Me._MLinkToFrame_0.TabIndex = 68
		Me._MLinkToFrame_0.TabStop = False
		Me._MLinkToFrame_0.Tag = "0"
		Me._MLinkToFrame_0.Text = "Species 1"
		Me._MoptLinkTo_3.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_3.Location = New System.Drawing.Point(169, 20)
		Me._MoptLinkTo_3.Name = "_MoptLinkTo_3"
		Me._MoptLinkTo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_3.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_3.TabIndex = 73
		Me._MoptLinkTo_3.TabStop = True
		Me._MoptLinkTo_3.Text = "4"
		Me._MoptLinkTo_3.UseVisualStyleBackColor = False
		Me._MoptLinkTo_2.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_2.Location = New System.Drawing.Point(125, 20)
		Me._MoptLinkTo_2.Name = "_MoptLinkTo_2"
		Me._MoptLinkTo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_2.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_2.TabIndex = 72
		Me._MoptLinkTo_2.TabStop = True
		Me._MoptLinkTo_2.Text = "3"
		Me._MoptLinkTo_2.UseVisualStyleBackColor = False
		Me._MoptLinkTo_1.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_1.Location = New System.Drawing.Point(80, 20)
		Me._MoptLinkTo_1.Name = "_MoptLinkTo_1"
		Me._MoptLinkTo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_1.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_1.TabIndex = 71
		Me._MoptLinkTo_1.TabStop = True
		Me._MoptLinkTo_1.Text = "2"
		Me._MoptLinkTo_1.UseVisualStyleBackColor = False
		Me._MoptLinkTo_0.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_0.Checked = True
		Me._MoptLinkTo_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_0.Location = New System.Drawing.Point(10, 20)
		Me._MoptLinkTo_0.Name = "_MoptLinkTo_0"
		Me._MoptLinkTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_0.Size = New System.Drawing.Size(67, 22)
		Me._MoptLinkTo_0.TabIndex = 70
		Me._MoptLinkTo_0.TabStop = True
		Me._MoptLinkTo_0.Tag = "0"
		Me._MoptLinkTo_0.Text = "none"
		Me._MoptLinkTo_0.UseVisualStyleBackColor = False
		Me._MoptLinkTo_4.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_4.Location = New System.Drawing.Point(216, 20)
		Me._MoptLinkTo_4.Name = "_MoptLinkTo_4"
		Me._MoptLinkTo_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_4.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_4.TabIndex = 69
		Me._MoptLinkTo_4.TabStop = True
		Me._MoptLinkTo_4.Tag = "4"
		Me._MoptLinkTo_4.Text = "5"
		Me._MoptLinkTo_4.UseVisualStyleBackColor = False
		Me._MLinkToFrame_1.BackColor = System.Drawing.SystemColors.Control
		Me._MLinkToFrame_1.Controls.Add(Me._MoptLinkTo_5)
		Me._MLinkToFrame_1.Controls.Add(Me._MoptLinkTo_6)
		Me._MLinkToFrame_1.Controls.Add(Me._MoptLinkTo_7)
		Me._MLinkToFrame_1.Controls.Add(Me._MoptLinkTo_8)
		Me._MLinkToFrame_1.Controls.Add(Me._MoptLinkTo_9)
		Me._MLinkToFrame_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MLinkToFrame_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MLinkToFrame_1.Location = New System.Drawing.Point(10, 140)
		Me._MLinkToFrame_1.Name = "_MLinkToFrame_1"
		Me._MLinkToFrame_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MLinkToFrame_1.Size = New System.Drawing.Size(262, 48)
		Me._MLinkToFrame_1.TabIndex = 62
		Me._MLinkToFrame_1.TabStop = False
		Me._MLinkToFrame_1.Tag = "1"
		Me._MLinkToFrame_1.Text = "Species 2"
		Me._MoptLinkTo_5.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_5.Checked = True
		Me._MoptLinkTo_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_5.Location = New System.Drawing.Point(10, 20)
		Me._MoptLinkTo_5.Name = "_MoptLinkTo_5"
		Me._MoptLinkTo_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_5.Size = New System.Drawing.Size(67, 22)
		Me._MoptLinkTo_5.TabIndex = 67
		Me._MoptLinkTo_5.TabStop = True
		Me._MoptLinkTo_5.Tag = "5"
		Me._MoptLinkTo_5.Text = "none"
		Me._MoptLinkTo_5.UseVisualStyleBackColor = False
		Me._MoptLinkTo_6.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_6.Location = New System.Drawing.Point(80, 20)
		Me._MoptLinkTo_6.Name = "_MoptLinkTo_6"
		Me._MoptLinkTo_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_6.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_6.TabIndex = 66
		Me._MoptLinkTo_6.TabStop = True
		Me._MoptLinkTo_6.Tag = "6"
		Me._MoptLinkTo_6.Text = "1"
		Me._MoptLinkTo_6.UseVisualStyleBackColor = False
		Me._MoptLinkTo_7.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_7.Location = New System.Drawing.Point(125, 20)
		Me._MoptLinkTo_7.Name = "_MoptLinkTo_7"
		Me._MoptLinkTo_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_7.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_7.TabIndex = 65
		Me._MoptLinkTo_7.TabStop = True
		Me._MoptLinkTo_7.Tag = "7"
		Me._MoptLinkTo_7.Text = "3"
		Me._MoptLinkTo_7.UseVisualStyleBackColor = False
		Me._MoptLinkTo_8.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_8.Location = New System.Drawing.Point(169, 20)
		Me._MoptLinkTo_8.Name = "_MoptLinkTo_8"
		Me._MoptLinkTo_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_8.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_8.TabIndex = 64
		Me._MoptLinkTo_8.TabStop = True
		Me._MoptLinkTo_8.Tag = "8"
		Me._MoptLinkTo_8.Text = "4"
		Me._MoptLinkTo_8.UseVisualStyleBackColor = False
		Me._MoptLinkTo_9.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_9.Location = New System.Drawing.Point(216, 20)
		Me._MoptLinkTo_9.Name = "_MoptLinkTo_9"
		Me._MoptLinkTo_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_9.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_9.TabIndex = 63
		Me._MoptLinkTo_9.TabStop = True
		Me._MoptLinkTo_9.Tag = "9"
		Me._MoptLinkTo_9.Text = "5"
		Me._MoptLinkTo_9.UseVisualStyleBackColor = False
		Me._MLinkToFrame_2.BackColor = System.Drawing.SystemColors.Control
		Me._MLinkToFrame_2.Controls.Add(Me._MoptLinkTo_10)
		Me._MLinkToFrame_2.Controls.Add(Me._MoptLinkTo_11)
		Me._MLinkToFrame_2.Controls.Add(Me._MoptLinkTo_12)
		Me._MLinkToFrame_2.Controls.Add(Me._MoptLinkTo_13)
		Me._MLinkToFrame_2.Controls.Add(Me._MoptLinkTo_14)
		Me._MLinkToFrame_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MLinkToFrame_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MLinkToFrame_2.Location = New System.Drawing.Point(10, 190)
		Me._MLinkToFrame_2.Name = "_MLinkToFrame_2"
		Me._MLinkToFrame_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MLinkToFrame_2.Size = New System.Drawing.Size(262, 48)
		Me._MLinkToFrame_2.TabIndex = 56
		Me._MLinkToFrame_2.TabStop = False
		Me._MLinkToFrame_2.Tag = "2"
		Me._MLinkToFrame_2.Text = "Species 3"
		Me._MoptLinkTo_10.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_10.Checked = True
		Me._MoptLinkTo_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_10.Location = New System.Drawing.Point(10, 20)
		Me._MoptLinkTo_10.Name = "_MoptLinkTo_10"
		Me._MoptLinkTo_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_10.Size = New System.Drawing.Size(67, 22)
		Me._MoptLinkTo_10.TabIndex = 61
		Me._MoptLinkTo_10.TabStop = True
		Me._MoptLinkTo_10.Tag = "10"
		Me._MoptLinkTo_10.Text = "none"
		Me._MoptLinkTo_10.UseVisualStyleBackColor = False
		Me._MoptLinkTo_11.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_11.Location = New System.Drawing.Point(80, 20)
		Me._MoptLinkTo_11.Name = "_MoptLinkTo_11"
		Me._MoptLinkTo_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_11.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_11.TabIndex = 60
		Me._MoptLinkTo_11.TabStop = True
		Me._MoptLinkTo_11.Tag = "11"
		Me._MoptLinkTo_11.Text = "1"
		Me._MoptLinkTo_11.UseVisualStyleBackColor = False
		Me._MoptLinkTo_12.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_12.Location = New System.Drawing.Point(125, 20)
		Me._MoptLinkTo_12.Name = "_MoptLinkTo_12"
		Me._MoptLinkTo_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_12.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_12.TabIndex = 59
		Me._MoptLinkTo_12.TabStop = True
		Me._MoptLinkTo_12.Tag = "12"
		Me._MoptLinkTo_12.Text = "2"
		Me._MoptLinkTo_12.UseVisualStyleBackColor = False
		Me._MoptLinkTo_13.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_13.Location = New System.Drawing.Point(169, 20)
		Me._MoptLinkTo_13.Name = "_MoptLinkTo_13"
		Me._MoptLinkTo_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_13.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_13.TabIndex = 58
		Me._MoptLinkTo_13.TabStop = True
		Me._MoptLinkTo_13.Tag = "13"
		Me._MoptLinkTo_13.Text = "4"
		Me._MoptLinkTo_13.UseVisualStyleBackColor = False
		Me._MoptLinkTo_14.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_14.Location = New System.Drawing.Point(216, 20)
		Me._MoptLinkTo_14.Name = "_MoptLinkTo_14"
		Me._MoptLinkTo_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_14.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_14.TabIndex = 57
		Me._MoptLinkTo_14.TabStop = True
		Me._MoptLinkTo_14.Tag = "14"
		Me._MoptLinkTo_14.Text = "5"
		Me._MoptLinkTo_14.UseVisualStyleBackColor = False
		Me._MLinkToFrame_3.BackColor = System.Drawing.SystemColors.Control
		Me._MLinkToFrame_3.Controls.Add(Me._MoptLinkTo_15)
		Me._MLinkToFrame_3.Controls.Add(Me._MoptLinkTo_16)
		Me._MLinkToFrame_3.Controls.Add(Me._MoptLinkTo_17)
		Me._MLinkToFrame_3.Controls.Add(Me._MoptLinkTo_18)
		Me._MLinkToFrame_3.Controls.Add(Me._MoptLinkTo_19)
		Me._MLinkToFrame_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MLinkToFrame_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MLinkToFrame_3.Location = New System.Drawing.Point(10, 245)
		Me._MLinkToFrame_3.Name = "_MLinkToFrame_3"
		Me._MLinkToFrame_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MLinkToFrame_3.Size = New System.Drawing.Size(262, 47)
		Me._MLinkToFrame_3.TabIndex = 50
		Me._MLinkToFrame_3.TabStop = False
		Me._MLinkToFrame_3.Tag = "3"
		Me._MLinkToFrame_3.Text = "Species 4"
		Me._MoptLinkTo_15.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_15.Checked = True
		Me._MoptLinkTo_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_15.Location = New System.Drawing.Point(10, 20)
		Me._MoptLinkTo_15.Name = "_MoptLinkTo_15"
		Me._MoptLinkTo_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_15.Size = New System.Drawing.Size(67, 22)
		Me._MoptLinkTo_15.TabIndex = 55
		Me._MoptLinkTo_15.TabStop = True
		Me._MoptLinkTo_15.Tag = "15"
		Me._MoptLinkTo_15.Text = "none"
		Me._MoptLinkTo_15.UseVisualStyleBackColor = False
		Me._MoptLinkTo_16.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_16.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_16.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_16.Location = New System.Drawing.Point(80, 20)
		Me._MoptLinkTo_16.Name = "_MoptLinkTo_16"
		Me._MoptLinkTo_16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_16.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_16.TabIndex = 54
		Me._MoptLinkTo_16.TabStop = True
		Me._MoptLinkTo_16.Tag = "16"
		Me._MoptLinkTo_16.Text = "1"
		Me._MoptLinkTo_16.UseVisualStyleBackColor = False
		Me._MoptLinkTo_17.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_17.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_17.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_17.Location = New System.Drawing.Point(125, 20)
		Me._MoptLinkTo_17.Name = "_MoptLinkTo_17"
		Me._MoptLinkTo_17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_17.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_17.TabIndex = 53
		Me._MoptLinkTo_17.TabStop = True
		Me._MoptLinkTo_17.Tag = "17"
		Me._MoptLinkTo_17.Text = "2"
		Me._MoptLinkTo_17.UseVisualStyleBackColor = False
		Me._MoptLinkTo_18.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_18.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_18.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_18.Location = New System.Drawing.Point(169, 20)
		Me._MoptLinkTo_18.Name = "_MoptLinkTo_18"
		Me._MoptLinkTo_18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_18.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_18.TabIndex = 52
		Me._MoptLinkTo_18.TabStop = True
		Me._MoptLinkTo_18.Tag = "18"
		Me._MoptLinkTo_18.Text = "3"
		Me._MoptLinkTo_18.UseVisualStyleBackColor = False
		Me._MoptLinkTo_19.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_19.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_19.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_19.Location = New System.Drawing.Point(216, 20)
		Me._MoptLinkTo_19.Name = "_MoptLinkTo_19"
		Me._MoptLinkTo_19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_19.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_19.TabIndex = 51
		Me._MoptLinkTo_19.TabStop = True
		Me._MoptLinkTo_19.Tag = "19"
		Me._MoptLinkTo_19.Text = "5"
		Me._MoptLinkTo_19.UseVisualStyleBackColor = False
		Me._MLinkToFrame_4.BackColor = System.Drawing.SystemColors.Control
		Me._MLinkToFrame_4.Controls.Add(Me._MoptLinkTo_24)
		Me._MLinkToFrame_4.Controls.Add(Me._MoptLinkTo_23)
		Me._MLinkToFrame_4.Controls.Add(Me._MoptLinkTo_22)
		Me._MLinkToFrame_4.Controls.Add(Me._MoptLinkTo_21)
		Me._MLinkToFrame_4.Controls.Add(Me._MoptLinkTo_20)
		Me._MLinkToFrame_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MLinkToFrame_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MLinkToFrame_4.Location = New System.Drawing.Point(10, 300)
		Me._MLinkToFrame_4.Name = "_MLinkToFrame_4"
		Me._MLinkToFrame_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MLinkToFrame_4.Size = New System.Drawing.Size(262, 48)
		Me._MLinkToFrame_4.TabIndex = 44
		Me._MLinkToFrame_4.TabStop = False
		Me._MLinkToFrame_4.Tag = "4"
		Me._MLinkToFrame_4.Text = "Species 5"
		Me._MoptLinkTo_24.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_24.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_24.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_24.Location = New System.Drawing.Point(216, 20)
		Me._MoptLinkTo_24.Name = "_MoptLinkTo_24"
		Me._MoptLinkTo_24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_24.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_24.TabIndex = 49
		Me._MoptLinkTo_24.TabStop = True
		Me._MoptLinkTo_24.Tag = "24"
		Me._MoptLinkTo_24.Text = "4"
		Me._MoptLinkTo_24.UseVisualStyleBackColor = False
		Me._MoptLinkTo_23.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_23.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_23.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_23.Location = New System.Drawing.Point(169, 20)
		Me._MoptLinkTo_23.Name = "_MoptLinkTo_23"
		Me._MoptLinkTo_23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_23.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_23.TabIndex = 48
		Me._MoptLinkTo_23.TabStop = True
		Me._MoptLinkTo_23.Tag = "23"
		Me._MoptLinkTo_23.Text = "3"
		Me._MoptLinkTo_23.UseVisualStyleBackColor = False
		Me._MoptLinkTo_22.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_22.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_22.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_22.Location = New System.Drawing.Point(125, 20)
		Me._MoptLinkTo_22.Name = "_MoptLinkTo_22"
		Me._MoptLinkTo_22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_22.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_22.TabIndex = 47
		Me._MoptLinkTo_22.TabStop = True
		Me._MoptLinkTo_22.Tag = "22"
		Me._MoptLinkTo_22.Text = "2"
		Me._MoptLinkTo_22.UseVisualStyleBackColor = False
		Me._MoptLinkTo_21.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_21.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_21.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_21.Location = New System.Drawing.Point(80, 20)
		Me._MoptLinkTo_21.Name = "_MoptLinkTo_21"
		Me._MoptLinkTo_21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_21.Size = New System.Drawing.Size(42, 22)
		Me._MoptLinkTo_21.TabIndex = 46
		Me._MoptLinkTo_21.TabStop = True
		Me._MoptLinkTo_21.Tag = "21"
		Me._MoptLinkTo_21.Text = "1"
		Me._MoptLinkTo_21.UseVisualStyleBackColor = False
		Me._MoptLinkTo_20.BackColor = System.Drawing.SystemColors.Control
		Me._MoptLinkTo_20.Checked = True
		Me._MoptLinkTo_20.Cursor = System.Windows.Forms.Cursors.Default
		Me._MoptLinkTo_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._MoptLinkTo_20.ForeColor = System.Drawing.SystemColors.ControlText
		Me._MoptLinkTo_20.Location = New System.Drawing.Point(10, 20)
		Me._MoptLinkTo_20.Name = "_MoptLinkTo_20"
		Me._MoptLinkTo_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._MoptLinkTo_20.Size = New System.Drawing.Size(67, 22)
		Me._MoptLinkTo_20.TabIndex = 45
		Me._MoptLinkTo_20.TabStop = True
		Me._MoptLinkTo_20.Tag = "20"
		Me._MoptLinkTo_20.Text = "none"
		Me._MoptLinkTo_20.UseVisualStyleBackColor = False
		Me._LinkToFrame_4.BackColor = System.Drawing.SystemColors.Control
		Me._LinkToFrame_4.Controls.Add(Me._optLinkTo_23)
		Me._LinkToFrame_4.Controls.Add(Me._optLinkTo_22)
		Me._LinkToFrame_4.Controls.Add(Me._optLinkTo_21)
		Me._LinkToFrame_4.Controls.Add(Me._optLinkTo_20)
		Me._LinkToFrame_4.Controls.Add(Me._optLinkTo_24)
		Me._LinkToFrame_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._LinkToFrame_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._LinkToFrame_4.Location = New System.Drawing.Point(385, 300)
		Me._LinkToFrame_4.Name = "_LinkToFrame_4"
		Me._LinkToFrame_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._LinkToFrame_4.Size = New System.Drawing.Size(262, 48)
		Me._LinkToFrame_4.TabIndex = 37
		Me._LinkToFrame_4.TabStop = False
		Me._LinkToFrame_4.Tag = "4"
		Me._LinkToFrame_4.Text = "Species 5"
		Me._optLinkTo_23.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_23.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_23.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_23.Location = New System.Drawing.Point(169, 20)
		Me._optLinkTo_23.Name = "_optLinkTo_23"
		Me._optLinkTo_23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_23.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_23.TabIndex = 42
		Me._optLinkTo_23.TabStop = True
		Me._optLinkTo_23.Text = "3"
		Me._optLinkTo_23.UseVisualStyleBackColor = False
		Me._optLinkTo_22.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_22.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_22.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_22.Location = New System.Drawing.Point(125, 20)
		Me._optLinkTo_22.Name = "_optLinkTo_22"
		Me._optLinkTo_22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_22.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_22.TabIndex = 41
		Me._optLinkTo_22.TabStop = True
		Me._optLinkTo_22.Tag = "22"
		Me._optLinkTo_22.Text = "2"
		Me._optLinkTo_22.UseVisualStyleBackColor = False
		Me._optLinkTo_21.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_21.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_21.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_21.Location = New System.Drawing.Point(80, 20)
		Me._optLinkTo_21.Name = "_optLinkTo_21"
		Me._optLinkTo_21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_21.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_21.TabIndex = 40
		Me._optLinkTo_21.TabStop = True
		Me._optLinkTo_21.Tag = "21"
		Me._optLinkTo_21.Text = "1"
		Me._optLinkTo_21.UseVisualStyleBackColor = False
		Me._optLinkTo_20.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_20.Checked = True
		Me._optLinkTo_20.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_20.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_20.Location = New System.Drawing.Point(10, 20)
		Me._optLinkTo_20.Name = "_optLinkTo_20"
		Me._optLinkTo_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_20.Size = New System.Drawing.Size(67, 22)
		Me._optLinkTo_20.TabIndex = 39
		Me._optLinkTo_20.TabStop = True
		Me._optLinkTo_20.Tag = "20"
		Me._optLinkTo_20.Text = "none"
		Me._optLinkTo_20.UseVisualStyleBackColor = False
		Me._optLinkTo_24.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_24.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_24.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_24.Location = New System.Drawing.Point(216, 20)
		Me._optLinkTo_24.Name = "_optLinkTo_24"
		Me._optLinkTo_24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_24.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_24.TabIndex = 38
		Me._optLinkTo_24.TabStop = True
		Me._optLinkTo_24.Tag = "24"
		Me._optLinkTo_24.Text = "4"
		Me._optLinkTo_24.UseVisualStyleBackColor = False
		Me._LinkToFrame_3.BackColor = System.Drawing.SystemColors.Control
		Me._LinkToFrame_3.Controls.Add(Me._optLinkTo_19)
		Me._LinkToFrame_3.Controls.Add(Me._optLinkTo_15)
		Me._LinkToFrame_3.Controls.Add(Me._optLinkTo_16)
		Me._LinkToFrame_3.Controls.Add(Me._optLinkTo_17)
		Me._LinkToFrame_3.Controls.Add(Me._optLinkTo_18)
		Me._LinkToFrame_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._LinkToFrame_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._LinkToFrame_3.Location = New System.Drawing.Point(385, 245)
		Me._LinkToFrame_3.Name = "_LinkToFrame_3"
		Me._LinkToFrame_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._LinkToFrame_3.Size = New System.Drawing.Size(262, 47)
		Me._LinkToFrame_3.TabIndex = 26
		Me._LinkToFrame_3.TabStop = False
		Me._LinkToFrame_3.Tag = "3"
		Me._LinkToFrame_3.Text = "Species 4"
		Me._optLinkTo_19.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_19.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_19.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_19.Location = New System.Drawing.Point(216, 20)
		Me._optLinkTo_19.Name = "_optLinkTo_19"
		Me._optLinkTo_19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_19.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_19.TabIndex = 35
		Me._optLinkTo_19.TabStop = True
		Me._optLinkTo_19.Tag = "19"
		Me._optLinkTo_19.Text = "5"
		Me._optLinkTo_19.UseVisualStyleBackColor = False
		Me._optLinkTo_15.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_15.Checked = True
		Me._optLinkTo_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_15.Location = New System.Drawing.Point(10, 20)
		Me._optLinkTo_15.Name = "_optLinkTo_15"
		Me._optLinkTo_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_15.Size = New System.Drawing.Size(67, 22)
		Me._optLinkTo_15.TabIndex = 15
		Me._optLinkTo_15.TabStop = True
		Me._optLinkTo_15.Tag = "15"
		Me._optLinkTo_15.Text = "none"
		Me._optLinkTo_15.UseVisualStyleBackColor = False
		Me._optLinkTo_16.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_16.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_16.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_16.Location = New System.Drawing.Point(80, 20)
		Me._optLinkTo_16.Name = "_optLinkTo_16"
		Me._optLinkTo_16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_16.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_16.TabIndex = 16
		Me._optLinkTo_16.TabStop = True
		Me._optLinkTo_16.Tag = "16"
		Me._optLinkTo_16.Text = "1"
		Me._optLinkTo_16.UseVisualStyleBackColor = False
		Me._optLinkTo_17.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_17.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_17.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_17.Location = New System.Drawing.Point(125, 20)
		Me._optLinkTo_17.Name = "_optLinkTo_17"
		Me._optLinkTo_17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_17.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_17.TabIndex = 17
		Me._optLinkTo_17.TabStop = True
		Me._optLinkTo_17.Tag = "17"
		Me._optLinkTo_17.Text = "2"
		Me._optLinkTo_17.UseVisualStyleBackColor = False
		Me._optLinkTo_18.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_18.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_18.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_18.Location = New System.Drawing.Point(169, 20)
		Me._optLinkTo_18.Name = "_optLinkTo_18"
		Me._optLinkTo_18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_18.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_18.TabIndex = 18
		Me._optLinkTo_18.TabStop = True
		Me._optLinkTo_18.Tag = "18"
		Me._optLinkTo_18.Text = "3"
		Me._optLinkTo_18.UseVisualStyleBackColor = False
		Me._LinkToFrame_2.BackColor = System.Drawing.SystemColors.Control
		Me._LinkToFrame_2.Controls.Add(Me._optLinkTo_14)
		Me._LinkToFrame_2.Controls.Add(Me._optLinkTo_10)
		Me._LinkToFrame_2.Controls.Add(Me._optLinkTo_11)
		Me._LinkToFrame_2.Controls.Add(Me._optLinkTo_12)
		Me._LinkToFrame_2.Controls.Add(Me._optLinkTo_13)
		Me._LinkToFrame_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._LinkToFrame_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._LinkToFrame_2.Location = New System.Drawing.Point(385, 190)
		Me._LinkToFrame_2.Name = "_LinkToFrame_2"
		Me._LinkToFrame_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._LinkToFrame_2.Size = New System.Drawing.Size(262, 48)
		Me._LinkToFrame_2.TabIndex = 28
		Me._LinkToFrame_2.TabStop = False
		Me._LinkToFrame_2.Tag = "2"
		Me._LinkToFrame_2.Text = "Species 3"
		Me._optLinkTo_14.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_14.Location = New System.Drawing.Point(216, 20)
		Me._optLinkTo_14.Name = "_optLinkTo_14"
		Me._optLinkTo_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_14.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_14.TabIndex = 34
		Me._optLinkTo_14.TabStop = True
		Me._optLinkTo_14.Tag = "14"
		Me._optLinkTo_14.Text = "5"
		Me._optLinkTo_14.UseVisualStyleBackColor = False
		Me._optLinkTo_10.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_10.Checked = True
		Me._optLinkTo_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_10.Location = New System.Drawing.Point(10, 20)
		Me._optLinkTo_10.Name = "_optLinkTo_10"
		Me._optLinkTo_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_10.Size = New System.Drawing.Size(67, 22)
		Me._optLinkTo_10.TabIndex = 10
		Me._optLinkTo_10.TabStop = True
		Me._optLinkTo_10.Tag = "10"
		Me._optLinkTo_10.Text = "none"
		Me._optLinkTo_10.UseVisualStyleBackColor = False
		Me._optLinkTo_11.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_11.Location = New System.Drawing.Point(80, 20)
		Me._optLinkTo_11.Name = "_optLinkTo_11"
		Me._optLinkTo_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_11.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_11.TabIndex = 11
		Me._optLinkTo_11.TabStop = True
		Me._optLinkTo_11.Tag = "11"
		Me._optLinkTo_11.Text = "1"
		Me._optLinkTo_11.UseVisualStyleBackColor = False
		Me._optLinkTo_12.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_12.Location = New System.Drawing.Point(125, 20)
		Me._optLinkTo_12.Name = "_optLinkTo_12"
		Me._optLinkTo_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_12.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_12.TabIndex = 12
		Me._optLinkTo_12.TabStop = True
		Me._optLinkTo_12.Tag = "12"
		Me._optLinkTo_12.Text = "2"
		Me._optLinkTo_12.UseVisualStyleBackColor = False
		Me._optLinkTo_13.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_13.Location = New System.Drawing.Point(169, 20)
		Me._optLinkTo_13.Name = "_optLinkTo_13"
		Me._optLinkTo_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_13.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_13.TabIndex = 13
		Me._optLinkTo_13.TabStop = True
		Me._optLinkTo_13.Tag = "13"
		Me._optLinkTo_13.Text = "4"
		Me._optLinkTo_13.UseVisualStyleBackColor = False
		Me._LinkToFrame_1.BackColor = System.Drawing.SystemColors.Control
		Me._LinkToFrame_1.Controls.Add(Me._optLinkTo_9)
		Me._LinkToFrame_1.Controls.Add(Me._optLinkTo_5)
		Me._LinkToFrame_1.Controls.Add(Me._optLinkTo_6)
		Me._LinkToFrame_1.Controls.Add(Me._optLinkTo_7)
		Me._LinkToFrame_1.Controls.Add(Me._optLinkTo_8)
		Me._LinkToFrame_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._LinkToFrame_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._LinkToFrame_1.Location = New System.Drawing.Point(385, 140)
		Me._LinkToFrame_1.Name = "_LinkToFrame_1"
		Me._LinkToFrame_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._LinkToFrame_1.Size = New System.Drawing.Size(262, 48)
		Me._LinkToFrame_1.TabIndex = 29
		Me._LinkToFrame_1.TabStop = False
		Me._LinkToFrame_1.Tag = "1"
		Me._LinkToFrame_1.Text = "Species 2"
		Me._optLinkTo_9.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_9.Location = New System.Drawing.Point(216, 20)
		Me._optLinkTo_9.Name = "_optLinkTo_9"
		Me._optLinkTo_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_9.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_9.TabIndex = 33
		Me._optLinkTo_9.TabStop = True
		Me._optLinkTo_9.Tag = "9"
		Me._optLinkTo_9.Text = "5"
		Me._optLinkTo_9.UseVisualStyleBackColor = False
		Me._optLinkTo_5.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_5.Checked = True
		Me._optLinkTo_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_5.Location = New System.Drawing.Point(10, 20)
		Me._optLinkTo_5.Name = "_optLinkTo_5"
		Me._optLinkTo_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_5.Size = New System.Drawing.Size(67, 22)
		Me._optLinkTo_5.TabIndex = 5
		Me._optLinkTo_5.TabStop = True
		Me._optLinkTo_5.Tag = "5"
		Me._optLinkTo_5.Text = "none"
		Me._optLinkTo_5.UseVisualStyleBackColor = False
		Me._optLinkTo_6.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_6.Location = New System.Drawing.Point(80, 20)
		Me._optLinkTo_6.Name = "_optLinkTo_6"
		Me._optLinkTo_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_6.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_6.TabIndex = 6
		Me._optLinkTo_6.TabStop = True
		Me._optLinkTo_6.Tag = "6"
		Me._optLinkTo_6.Text = "1"
		Me._optLinkTo_6.UseVisualStyleBackColor = False
		Me._optLinkTo_7.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_7.Location = New System.Drawing.Point(125, 20)
		Me._optLinkTo_7.Name = "_optLinkTo_7"
		Me._optLinkTo_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_7.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_7.TabIndex = 7
		Me._optLinkTo_7.TabStop = True
		Me._optLinkTo_7.Tag = "7"
		Me._optLinkTo_7.Text = "3"
		Me._optLinkTo_7.UseVisualStyleBackColor = False
		Me._optLinkTo_8.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_8.Location = New System.Drawing.Point(169, 20)
		Me._optLinkTo_8.Name = "_optLinkTo_8"
		Me._optLinkTo_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_8.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_8.TabIndex = 8
		Me._optLinkTo_8.TabStop = True
		Me._optLinkTo_8.Tag = "8"
		Me._optLinkTo_8.Text = "4"
		Me._optLinkTo_8.UseVisualStyleBackColor = False
		Me._LinkToFrame_0.BackColor = System.Drawing.SystemColors.Control
		Me._LinkToFrame_0.Controls.Add(Me._optLinkTo_4)
		Me._LinkToFrame_0.Controls.Add(Me._optLinkTo_3)
		Me._LinkToFrame_0.Controls.Add(Me._optLinkTo_2)
		Me._LinkToFrame_0.Controls.Add(Me._optLinkTo_1)
		Me._LinkToFrame_0.Controls.Add(Me._optLinkTo_0)
		Me._LinkToFrame_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._LinkToFrame_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._LinkToFrame_0.Location = New System.Drawing.Point(385, 90)
		Me._LinkToFrame_0.Name = "_LinkToFrame_0"
		Me._LinkToFrame_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._LinkToFrame_0.Size = New System.Drawing.Size(262, 48)
		Me._LinkToFrame_0.TabIndex = 30
		Me._LinkToFrame_0.TabStop = False
		Me._LinkToFrame_0.Tag = "0"
		Me._LinkToFrame_0.Text = "Species 1"
		Me._optLinkTo_4.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_4.Location = New System.Drawing.Point(216, 20)
		Me._optLinkTo_4.Name = "_optLinkTo_4"
		Me._optLinkTo_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_4.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_4.TabIndex = 32
		Me._optLinkTo_4.TabStop = True
		Me._optLinkTo_4.Tag = "4"
		Me._optLinkTo_4.Text = "5"
		Me._optLinkTo_4.UseVisualStyleBackColor = False
		Me._optLinkTo_3.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_3.Location = New System.Drawing.Point(169, 20)
		Me._optLinkTo_3.Name = "_optLinkTo_3"
		Me._optLinkTo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_3.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_3.TabIndex = 3
		Me._optLinkTo_3.TabStop = True
		Me._optLinkTo_3.Tag = "3"
		Me._optLinkTo_3.Text = "4"
		Me._optLinkTo_3.UseVisualStyleBackColor = False
		Me._optLinkTo_2.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_2.Location = New System.Drawing.Point(125, 20)
		Me._optLinkTo_2.Name = "_optLinkTo_2"
		Me._optLinkTo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_2.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_2.TabIndex = 2
		Me._optLinkTo_2.TabStop = True
		Me._optLinkTo_2.Tag = "2"
		Me._optLinkTo_2.Text = "3"
		Me._optLinkTo_2.UseVisualStyleBackColor = False
		Me._optLinkTo_1.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_1.Location = New System.Drawing.Point(80, 20)
		Me._optLinkTo_1.Name = "_optLinkTo_1"
		Me._optLinkTo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_1.Size = New System.Drawing.Size(42, 22)
		Me._optLinkTo_1.TabIndex = 1
		Me._optLinkTo_1.TabStop = True
		Me._optLinkTo_1.Text = "2"
		Me._optLinkTo_1.UseVisualStyleBackColor = False
		Me._optLinkTo_0.BackColor = System.Drawing.SystemColors.Control
		Me._optLinkTo_0.Checked = True
		Me._optLinkTo_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optLinkTo_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optLinkTo_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optLinkTo_0.Location = New System.Drawing.Point(10, 20)
		Me._optLinkTo_0.Name = "_optLinkTo_0"
		Me._optLinkTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optLinkTo_0.Size = New System.Drawing.Size(67, 22)
		Me._optLinkTo_0.TabIndex = 0
		Me._optLinkTo_0.TabStop = True
		Me._optLinkTo_0.Tag = "0"
		Me._optLinkTo_0.Text = "none"
		Me._optLinkTo_0.UseVisualStyleBackColor = False
		Me._Line4_3.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me._Line4_3.Location = New System.Drawing.Point(286, 85)
		Me._Line4_3.Name = "_Line4_3"
		Me._Line4_3.Size = New System.Drawing.Size(70, 1)
		Me._Line4_3.TabIndex = 82
		Me._ALabel_2.BackColor = System.Drawing.SystemColors.Control
		Me._ALabel_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._ALabel_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._ALabel_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ALabel_2.Location = New System.Drawing.Point(280, 30)
		Me._ALabel_2.Name = "_ALabel_2"
		Me._ALabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._ALabel_2.Size = New System.Drawing.Size(81, 51)
		Me._ALabel_2.TabIndex = 80
		Me._ALabel_2.Text = "Ratio of Molar Masses*"
		Me._ALabel_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Line4_2.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me._Line4_2.Location = New System.Drawing.Point(10, 85)
		Me._Line4_2.Name = "_Line4_2"
		Me._Line4_2.Size = New System.Drawing.Size(190, 1)
		Me._Line4_2.TabIndex = 83
		Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label1_1.Location = New System.Drawing.Point(10, 30)
		Me._Label1_1.Name = "_Label1_1"
		Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label1_1.Size = New System.Drawing.Size(236, 51)
		Me._Label1_1.TabIndex = 79
		Me._Label1_1.Text = "Radio buttons set the species to which that molar mass (s/D) is linked"
		Me._Label3_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label3_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_1.Location = New System.Drawing.Point(15, 5)
		Me._Label3_1.Name = "_Label3_1"
		Me._Label3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label3_1.Size = New System.Drawing.Size(336, 21)
		Me._Label3_1.TabIndex = 78
		Me._Label3_1.Text = "Molar mass (s/D ratio) constraints"
		Me._Label3_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Line4_4.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me._Line4_4.Location = New System.Drawing.Point(370, 5)
		Me._Line4_4.Name = "_Line4_4"
		Me._Line4_4.Size = New System.Drawing.Size(1, 340)
		Me._Line4_4.TabIndex = 84
		Me._Label3_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label3_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_0.Location = New System.Drawing.Point(385, 5)
		Me._Label3_0.Name = "_Label3_0"
		Me._Label3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label3_0.Size = New System.Drawing.Size(336, 21)
		Me._Label3_0.TabIndex = 31
		Me._Label3_0.Text = "Sedimentation coefficient constraints"
		Me._Label3_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Line4_1.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me._Line4_1.Location = New System.Drawing.Point(385, 85)
		Me._Line4_1.Name = "_Line4_1"
		Me._Line4_1.Size = New System.Drawing.Size(190, 1)
		Me._Line4_1.TabIndex = 85
		Me._Line4_0.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me._Line4_0.Location = New System.Drawing.Point(650, 85)
		Me._Line4_0.Name = "_Line4_0"
		Me._Line4_0.Size = New System.Drawing.Size(85, 1)
		Me._Line4_0.TabIndex = 86
		Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label1_0.Location = New System.Drawing.Point(385, 30)
		Me._Label1_0.Name = "_Label1_0"
		Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label1_0.Size = New System.Drawing.Size(220, 51)
		Me._Label1_0.TabIndex = 27
		Me._Label1_0.Text = "Radio buttons set the species to which that sedimentation coefficient is linked"
		Me._ALabel_0.BackColor = System.Drawing.SystemColors.Control
		Me._ALabel_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._ALabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._ALabel_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ALabel_0.Location = New System.Drawing.Point(636, 30)
		Me._ALabel_0.Name = "_ALabel_0"
		Me._ALabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._ALabel_0.Size = New System.Drawing.Size(110, 51)
		Me._ALabel_0.TabIndex = 19
		Me._ALabel_0.Text = "Ratio of Sedimentation Coefficients"
		Me._ALabel_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.ReSize1.About = Nothing
		Me.ReSize1.AutoCenterFormOnLoad = False
		Me.ReSize1.Enabled = False
		Me.ReSize1.HostContainer = Me
		Me.ReSize1.InitialHostContainerHeight = 518
		Me.ReSize1.InitialHostContainerWidth = 753
		Me.ReSize1.Tag = Nothing
		Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(753, 518)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me._MWRatioInput_0)
		Me.Controls.Add(Me._MWRatioInput_1)
		Me.Controls.Add(Me._MWRatioInput_2)
		Me.Controls.Add(Me._MWRatioInput_3)
		Me.Controls.Add(Me._MWRatioInput_4)
		Me.Controls.Add(Me._RatioInput_4)
		Me.Controls.Add(Me._RatioInput_3)
		Me.Controls.Add(Me._RatioInput_2)
		Me.Controls.Add(Me._RatioInput_1)
		Me.Controls.Add(Me._RatioInput_0)
		Me.Controls.Add(Me._MLinkToFrame_0)
		Me.Controls.Add(Me._MLinkToFrame_1)
		Me.Controls.Add(Me._MLinkToFrame_2)
		Me.Controls.Add(Me._MLinkToFrame_3)
		Me.Controls.Add(Me._MLinkToFrame_4)
		Me.Controls.Add(Me._LinkToFrame_4)
		Me.Controls.Add(Me.ClearMButton)
		Me.Controls.Add(Me.ClearSButton)
		Me.Controls.Add(Me._LinkToFrame_3)
		Me.Controls.Add(Me._LinkToFrame_2)
		Me.Controls.Add(Me._LinkToFrame_1)
		Me.Controls.Add(Me._LinkToFrame_0)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Controls.Add(Me.ClearAllButton)
		Me.Controls.Add(Me.OkButton)
		Me.Controls.Add(Me._Line4_3)
		Me.Controls.Add(Me._ALabel_2)
		Me.Controls.Add(Me._Line4_2)
		Me.Controls.Add(Me._Label1_1)
		Me.Controls.Add(Me._Label3_1)
		Me.Controls.Add(Me._Line4_4)
		Me.Controls.Add(Me._Label3_0)
		Me.Controls.Add(Me._Line4_1)
		Me.Controls.Add(Me._Line4_0)
		Me.Controls.Add(Me._Label1_0)
		Me.Controls.Add(Me._ALabel_0)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.HelpProvider1.SetHelpKeyword(Me, "11a2ula.html")
		Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
		Me.Location = New System.Drawing.Point(103, 130)
		Me.Name = "ConstraintForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider1.SetShowHelp(Me, True)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Set Molar Mass or Sedimentation Coefficient Constraints"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me._MLinkToFrame_0.ResumeLayout(False)
		Me._MLinkToFrame_1.ResumeLayout(False)
		Me._MLinkToFrame_2.ResumeLayout(False)
		Me._MLinkToFrame_3.ResumeLayout(False)
		Me._MLinkToFrame_4.ResumeLayout(False)
		Me._LinkToFrame_4.ResumeLayout(False)
		Me._LinkToFrame_3.ResumeLayout(False)
		Me._LinkToFrame_2.ResumeLayout(False)
		Me._LinkToFrame_1.ResumeLayout(False)
		Me._LinkToFrame_0.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()
		Me.SettingButtons = False
	End Sub
#End Region 
End Class
