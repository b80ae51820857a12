<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MWCalcForm
#Region "Windows Form Designer generated code "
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
    Public WithEvents sInput As System.Windows.Forms.TextBox
    Public WithEvents TempInput As System.Windows.Forms.TextBox
    Public WithEvents DensityInput As System.Windows.Forms.TextBox
    Public WithEvents VBarInput As System.Windows.Forms.TextBox
    Public WithEvents DInput As System.Windows.Forms.TextBox
    Public WithEvents MWCalc As System.Windows.Forms.TextBox
    Public WithEvents _cmdSpecies_3 As System.Windows.Forms.Button
    Public WithEvents _cmdSpecies_2 As System.Windows.Forms.Button
    Public WithEvents _cmdSpecies_1 As System.Windows.Forms.Button
    Public WithEvents _cmdSpecies_0 As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents OkButton As System.Windows.Forms.Button
    Public WithEvents cmdCopy As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public WithEvents _cmdSpecies_5 As System.Windows.Forms.Button
    Public WithEvents _cmdSpecies_4 As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MWCalcForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.sInput = New System.Windows.Forms.TextBox()
        Me.TempInput = New System.Windows.Forms.TextBox()
        Me.DensityInput = New System.Windows.Forms.TextBox()
        Me.VBarInput = New System.Windows.Forms.TextBox()
        Me.DInput = New System.Windows.Forms.TextBox()
        Me.MWCalc = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me._cmdSpecies_5 = New System.Windows.Forms.Button()
        Me._cmdSpecies_4 = New System.Windows.Forms.Button()
        Me._cmdSpecies_3 = New System.Windows.Forms.Button()
        Me._cmdSpecies_2 = New System.Windows.Forms.Button()
        Me._cmdSpecies_1 = New System.Windows.Forms.Button()
        Me._cmdSpecies_0 = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sInput
        '
        Me.sInput.AcceptsReturn = True
        Me.sInput.BackColor = System.Drawing.SystemColors.Window
        Me.sInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.sInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.sInput.Location = New System.Drawing.Point(203, 160)
        Me.sInput.MaxLength = 0
        Me.sInput.Name = "sInput"
        Me.sInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sInput.Size = New System.Drawing.Size(88, 24)
        Me.sInput.TabIndex = 18
        Me.sInput.Text = "2.598"
        Me.sInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TempInput
        '
        Me.TempInput.AcceptsReturn = True
        Me.TempInput.BackColor = System.Drawing.SystemColors.Window
        Me.TempInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TempInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TempInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TempInput.Location = New System.Drawing.Point(203, 299)
        Me.TempInput.MaxLength = 0
        Me.TempInput.Name = "TempInput"
        Me.TempInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TempInput.Size = New System.Drawing.Size(88, 24)
        Me.TempInput.TabIndex = 16
        Me.TempInput.Text = "20.0"
        Me.TempInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DensityInput
        '
        Me.DensityInput.AcceptsReturn = True
        Me.DensityInput.BackColor = System.Drawing.SystemColors.Window
        Me.DensityInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DensityInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DensityInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DensityInput.Location = New System.Drawing.Point(203, 264)
        Me.DensityInput.MaxLength = 0
        Me.DensityInput.Name = "DensityInput"
        Me.DensityInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DensityInput.Size = New System.Drawing.Size(88, 24)
        Me.DensityInput.TabIndex = 15
        Me.DensityInput.Text = "1.00535"
        Me.DensityInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'VBarInput
        '
        Me.VBarInput.AcceptsReturn = True
        Me.VBarInput.BackColor = System.Drawing.SystemColors.Window
        Me.VBarInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.VBarInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VBarInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VBarInput.Location = New System.Drawing.Point(203, 229)
        Me.VBarInput.MaxLength = 0
        Me.VBarInput.Name = "VBarInput"
        Me.VBarInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VBarInput.Size = New System.Drawing.Size(88, 24)
        Me.VBarInput.TabIndex = 14
        Me.VBarInput.Text = "0.7285"
        Me.VBarInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DInput
        '
        Me.DInput.AcceptsReturn = True
        Me.DInput.BackColor = System.Drawing.SystemColors.Window
        Me.DInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DInput.Location = New System.Drawing.Point(203, 194)
        Me.DInput.MaxLength = 0
        Me.DInput.Name = "DInput"
        Me.DInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DInput.Size = New System.Drawing.Size(88, 24)
        Me.DInput.TabIndex = 13
        Me.DInput.Text = "9.45"
        Me.DInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MWCalc
        '
        Me.MWCalc.AcceptsReturn = True
        Me.MWCalc.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.MWCalc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MWCalc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MWCalc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MWCalc.Location = New System.Drawing.Point(203, 334)
        Me.MWCalc.MaxLength = 0
        Me.MWCalc.Name = "MWCalc"
        Me.MWCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MWCalc.Size = New System.Drawing.Size(88, 24)
        Me.MWCalc.TabIndex = 12
        Me.MWCalc.Text = "20.0"
        Me.MWCalc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me._cmdSpecies_5)
        Me.Frame1.Controls.Add(Me._cmdSpecies_4)
        Me.Frame1.Controls.Add(Me._cmdSpecies_3)
        Me.Frame1.Controls.Add(Me._cmdSpecies_2)
        Me.Frame1.Controls.Add(Me._cmdSpecies_1)
        Me.Frame1.Controls.Add(Me._cmdSpecies_0)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 5)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(281, 146)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Use s and M values from fit"
        '
        '_cmdSpecies_5
        '
        Me._cmdSpecies_5.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSpecies_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSpecies_5.Enabled = False
        Me._cmdSpecies_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSpecies_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdSpecies_5.Location = New System.Drawing.Point(157, 105)
        Me._cmdSpecies_5.Name = "_cmdSpecies_5"
        Me._cmdSpecies_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSpecies_5.Size = New System.Drawing.Size(103, 30)
        Me._cmdSpecies_5.TabIndex = 8
        Me._cmdSpecies_5.Tag = "5"
        Me._cmdSpecies_5.Text = "Species &6"
        Me._cmdSpecies_5.UseVisualStyleBackColor = False
        '
        '_cmdSpecies_4
        '
        Me._cmdSpecies_4.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSpecies_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSpecies_4.Enabled = False
        Me._cmdSpecies_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSpecies_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdSpecies_4.Location = New System.Drawing.Point(22, 105)
        Me._cmdSpecies_4.Name = "_cmdSpecies_4"
        Me._cmdSpecies_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSpecies_4.Size = New System.Drawing.Size(103, 30)
        Me._cmdSpecies_4.TabIndex = 7
        Me._cmdSpecies_4.Tag = "4"
        Me._cmdSpecies_4.Text = "Species &5"
        Me._cmdSpecies_4.UseVisualStyleBackColor = False
        '
        '_cmdSpecies_3
        '
        Me._cmdSpecies_3.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSpecies_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSpecies_3.Enabled = False
        Me._cmdSpecies_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSpecies_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdSpecies_3.Location = New System.Drawing.Point(157, 65)
        Me._cmdSpecies_3.Name = "_cmdSpecies_3"
        Me._cmdSpecies_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSpecies_3.Size = New System.Drawing.Size(103, 30)
        Me._cmdSpecies_3.TabIndex = 6
        Me._cmdSpecies_3.Tag = "3"
        Me._cmdSpecies_3.Text = "Species &4"
        Me._cmdSpecies_3.UseVisualStyleBackColor = False
        '
        '_cmdSpecies_2
        '
        Me._cmdSpecies_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSpecies_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSpecies_2.Enabled = False
        Me._cmdSpecies_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSpecies_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdSpecies_2.Location = New System.Drawing.Point(22, 65)
        Me._cmdSpecies_2.Name = "_cmdSpecies_2"
        Me._cmdSpecies_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSpecies_2.Size = New System.Drawing.Size(104, 30)
        Me._cmdSpecies_2.TabIndex = 5
        Me._cmdSpecies_2.Tag = "2"
        Me._cmdSpecies_2.Text = "Species &3"
        Me._cmdSpecies_2.UseVisualStyleBackColor = False
        '
        '_cmdSpecies_1
        '
        Me._cmdSpecies_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSpecies_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSpecies_1.Enabled = False
        Me._cmdSpecies_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSpecies_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdSpecies_1.Location = New System.Drawing.Point(157, 25)
        Me._cmdSpecies_1.Name = "_cmdSpecies_1"
        Me._cmdSpecies_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSpecies_1.Size = New System.Drawing.Size(103, 30)
        Me._cmdSpecies_1.TabIndex = 4
        Me._cmdSpecies_1.Tag = "1"
        Me._cmdSpecies_1.Text = "Species &2"
        Me._cmdSpecies_1.UseVisualStyleBackColor = False
        '
        '_cmdSpecies_0
        '
        Me._cmdSpecies_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSpecies_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSpecies_0.Enabled = False
        Me._cmdSpecies_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSpecies_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdSpecies_0.Location = New System.Drawing.Point(22, 25)
        Me._cmdSpecies_0.Name = "_cmdSpecies_0"
        Me._cmdSpecies_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSpecies_0.Size = New System.Drawing.Size(104, 30)
        Me._cmdSpecies_0.TabIndex = 3
        Me._cmdSpecies_0.Tag = "0"
        Me._cmdSpecies_0.Text = "Species &1"
        Me._cmdSpecies_0.UseVisualStyleBackColor = False
        '
        'OkButton
        '
        Me.OkButton.BackColor = System.Drawing.SystemColors.Control
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OkButton.Location = New System.Drawing.Point(121, 374)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OkButton.Size = New System.Drawing.Size(63, 31)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "&Ok"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'cmdCopy
        '
        Me.cmdCopy.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopy.Location = New System.Drawing.Point(21, 414)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopy.Size = New System.Drawing.Size(263, 31)
        Me.cmdCopy.TabIndex = 0
        Me.cmdCopy.Text = "&Copy all values to Clipboard"
        Me.cmdCopy.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(11, 163)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(189, 21)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "&s [Svedbergs]:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(11, 302)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(189, 21)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "&temperature [°C]:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(11, 336)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(189, 22)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "calculated mass [kDa]:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(11, 266)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(189, 22)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "so&lvent density [g/ml]:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(189, 21)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "&vbar [ml/g]:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(11, 196)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(189, 22)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "&D [Ficks]:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ReSize1
        '
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = False
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 458.0R
        Me.ReSize1.InitialHostContainerWidth = 301.0R
        Me.ReSize1.Tag = Nothing
        '
        'MWCalcForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(301, 458)
        Me.Controls.Add(Me.sInput)
        Me.Controls.Add(Me.TempInput)
        Me.Controls.Add(Me.DensityInput)
        Me.Controls.Add(Me.VBarInput)
        Me.Controls.Add(Me.DInput)
        Me.Controls.Add(Me.MWCalc)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me, "7l7or5.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(246, 160)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MWCalcForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calculate Mass or D"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
