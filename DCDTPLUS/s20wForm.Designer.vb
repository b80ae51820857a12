<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class s20wForm
	Inherits System.Windows.Forms.Form
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OkButton As System.Windows.Forms.Button
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents chkCalcVbar As System.Windows.Forms.CheckBox
	Public WithEvents _Label3_1 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents ViscosityInput As System.Windows.Forms.TextBox
    Public WithEvents TempInput As System.Windows.Forms.TextBox
    Public WithEvents DensityInput As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents _Label3_0 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents VBar20Input As System.Windows.Forms.TextBox
    Public WithEvents VBarInput As System.Windows.Forms.TextBox
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.chkCalcVbar = New System.Windows.Forms.CheckBox
        Me.VBar20Input = New System.Windows.Forms.TextBox
        Me._Label3_1 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ViscosityInput = New System.Windows.Forms.TextBox
        Me.TempInput = New System.Windows.Forms.TextBox
        Me.VBarInput = New System.Windows.Forms.TextBox
        Me.DensityInput = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me._Label3_0 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(58, 364)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(78, 29)
        Me.CancelButton_Renamed.TabIndex = 10
        Me.CancelButton_Renamed.Text = "&Cancel"
        Me.CancelButton_Renamed.UseVisualStyleBackColor = False
        '
        'OkButton
        '
        Me.OkButton.BackColor = System.Drawing.SystemColors.Control
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OkButton.Location = New System.Drawing.Point(182, 364)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OkButton.Size = New System.Drawing.Size(72, 29)
        Me.OkButton.TabIndex = 9
        Me.OkButton.Text = "&Ok"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Label6)
        Me.Frame3.Controls.Add(Me.Label5)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(10, 288)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(294, 67)
        Me.Frame3.TabIndex = 11
        Me.Frame3.TabStop = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(270, 21)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "ratio D(20,w)/D(raw) = 1.0234"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(270, 19)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "ratio s(20,w)/s(raw) = 1.0234"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.chkCalcVbar)
        Me.Frame2.Controls.Add(Me.VBar20Input)
        Me.Frame2.Controls.Add(Me._Label3_1)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(10, 193)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(294, 86)
        Me.Frame2.TabIndex = 14
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Partial specific volume at 20 °C"
        '
        'chkCalcVbar
        '
        Me.chkCalcVbar.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalcVbar.Checked = True
        Me.chkCalcVbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCalcVbar.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalcVbar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalcVbar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalcVbar.Location = New System.Drawing.Point(31, 22)
        Me.chkCalcVbar.Name = "chkCalcVbar"
        Me.chkCalcVbar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalcVbar.Size = New System.Drawing.Size(255, 24)
        Me.chkCalcVbar.TabIndex = 6
        Me.chkCalcVbar.Text = "&calculate temperature correction"
        Me.chkCalcVbar.UseVisualStyleBackColor = False
        '
        'VBar20Input
        '
        Me.VBar20Input.AcceptsReturn = True
        Me.VBar20Input.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.VBar20Input.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.VBar20Input.Enabled = False
        Me.VBar20Input.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VBar20Input.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VBar20Input.Location = New System.Drawing.Point(223, 51)
        Me.VBar20Input.MaxLength = 0
        Me.VBar20Input.Name = "VBar20Input"
        Me.VBar20Input.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VBar20Input.Size = New System.Drawing.Size(60, 23)
        Me.VBar20Input.TabIndex = 8
        Me.VBar20Input.Text = "0.7300"
        Me.VBar20Input.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_Label3_1
        '
        Me._Label3_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label3_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_1.Enabled = False
        Me._Label3_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label3_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label3_1.Location = New System.Drawing.Point(8, 53)
        Me._Label3_1.Name = "_Label3_1"
        Me._Label3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_1.Size = New System.Drawing.Size(208, 25)
        Me._Label3_1.TabIndex = 7
        Me._Label3_1.Text = "partial specific volume (ml/g)"
        Me._Label3_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ViscosityInput)
        Me.Frame1.Controls.Add(Me.TempInput)
        Me.Frame1.Controls.Add(Me.VBarInput)
        Me.Frame1.Controls.Add(Me.DensityInput)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me._Label3_0)
        Me.Frame1.Controls.Add(Me._Label1_0)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 7)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(294, 176)
        Me.Frame1.TabIndex = 13
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Values for experimental conditions"
        '
        'ViscosityInput
        '
        Me.ViscosityInput.AcceptsReturn = True
        Me.ViscosityInput.BackColor = System.Drawing.SystemColors.Window
        Me.ViscosityInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ViscosityInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViscosityInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ViscosityInput.Location = New System.Drawing.Point(224, 98)
        Me.ViscosityInput.MaxLength = 0
        Me.ViscosityInput.Name = "ViscosityInput"
        Me.ViscosityInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ViscosityInput.Size = New System.Drawing.Size(61, 23)
        Me.ViscosityInput.TabIndex = 5
        Me.ViscosityInput.Text = "1.0103"
        Me.ViscosityInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TempInput
        '
        Me.TempInput.AcceptsReturn = True
        Me.TempInput.BackColor = System.Drawing.SystemColors.Window
        Me.TempInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TempInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TempInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TempInput.Location = New System.Drawing.Point(232, 136)
        Me.TempInput.MaxLength = 0
        Me.TempInput.Name = "TempInput"
        Me.TempInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TempInput.Size = New System.Drawing.Size(51, 22)
        Me.TempInput.TabIndex = 7
        Me.TempInput.Text = "20.0"
        Me.TempInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'VBarInput
        '
        Me.VBarInput.AcceptsReturn = True
        Me.VBarInput.BackColor = System.Drawing.SystemColors.Window
        Me.VBarInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.VBarInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VBarInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VBarInput.Location = New System.Drawing.Point(224, 23)
        Me.VBarInput.MaxLength = 0
        Me.VBarInput.Name = "VBarInput"
        Me.VBarInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VBarInput.Size = New System.Drawing.Size(61, 23)
        Me.VBarInput.TabIndex = 1
        Me.VBarInput.Text = "0.7300"
        Me.VBarInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DensityInput
        '
        Me.DensityInput.AcceptsReturn = True
        Me.DensityInput.BackColor = System.Drawing.SystemColors.Window
        Me.DensityInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DensityInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DensityInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DensityInput.Location = New System.Drawing.Point(208, 61)
        Me.DensityInput.MaxLength = 0
        Me.DensityInput.Name = "DensityInput"
        Me.DensityInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DensityInput.Size = New System.Drawing.Size(77, 23)
        Me.DensityInput.TabIndex = 3
        Me.DensityInput.Text = "1.000000"
        Me.DensityInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(40, 101)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(173, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "solvent &viscosity (cp)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(58, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(162, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "&Temperature (°C)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label3_0
        '
        Me._Label3_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label3_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label3_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label3_0.Location = New System.Drawing.Point(8, 26)
        Me._Label3_0.Name = "_Label3_0"
        Me._Label3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_0.Size = New System.Drawing.Size(210, 24)
        Me._Label3_0.TabIndex = 0
        Me._Label3_0.Text = "&partial specific volume (ml/g)"
        Me._Label3_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(19, 64)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(180, 25)
        Me._Label1_0.TabIndex = 2
        Me._Label1_0.Text = "solvent &density (g/ml)"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ReSize1
        '
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = False
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 406
        Me.ReSize1.InitialHostContainerWidth = 316
        Me.ReSize1.Tag = Nothing
        '
        's20wForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(316, 406)
        Me.ControlBox = False
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me, "12uc04r.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Location = New System.Drawing.Point(149, 113)
        Me.Name = "s20wForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Conversion to s(20,w)"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
