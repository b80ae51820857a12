Partial Class ConfidenceInput
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		IsInitializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
	End Sub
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
	Public WithEvents OkButton As System.Windows.Forms.Button
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Option1 As System.Windows.Forms.RadioButton
	Public WithEvents Option2 As System.Windows.Forms.RadioButton
	Public WithEvents Option3 As System.Windows.Forms.RadioButton
	Public WithEvents Option4 As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
	Friend WithEvents grpProbability As System.Windows.Forms.GroupBox
	Friend WithEvents grpComputationMethod As System.Windows.Forms.GroupBox
	Friend WithEvents optSearchEllipse As System.Windows.Forms.RadioButton
	Friend WithEvents grpBootstrapOptions As System.Windows.Forms.GroupBox
	Friend WithEvents optComputeSigma As System.Windows.Forms.RadioButton
	Friend WithEvents optSearchWings As System.Windows.Forms.RadioButton
	Friend WithEvents optBootstrap As System.Windows.Forms.RadioButton
	Friend WithEvents spnBootstrapRounds As System.Windows.Forms.NumericUpDown
	Friend WithEvents spnMonteRounds As System.Windows.Forms.NumericUpDown
	Friend WithEvents optMonte As System.Windows.Forms.RadioButton
	Friend WithEvents txtNoiseLevel As MyControls.FloatBox
	Friend WithEvents lblDataUnits As System.Windows.Forms.Label
	Friend WithEvents lblNoise As System.Windows.Forms.Label
	Friend WithEvents cmdEstimateNoise As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OkButton = New System.Windows.Forms.Button
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.optSearchEllipse = New System.Windows.Forms.RadioButton
        Me.optComputeSigma = New System.Windows.Forms.RadioButton
        Me.optSearchWings = New System.Windows.Forms.RadioButton
        Me.optBootstrap = New System.Windows.Forms.RadioButton
        Me.spnBootstrapRounds = New System.Windows.Forms.NumericUpDown
        Me.spnMonteRounds = New System.Windows.Forms.NumericUpDown
        Me.optMonte = New System.Windows.Forms.RadioButton
        Me.txtNoiseLevel = New MyControls.FloatBox
        Me.cmdEstimateNoise = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Option3 = New System.Windows.Forms.RadioButton
        Me.Option4 = New System.Windows.Forms.RadioButton
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.grpProbability = New System.Windows.Forms.GroupBox
        Me.grpComputationMethod = New System.Windows.Forms.GroupBox
        Me.lblDataUnits = New System.Windows.Forms.Label
        Me.lblNoise = New System.Windows.Forms.Label
        Me.grpBootstrapOptions = New System.Windows.Forms.GroupBox
        CType(Me.spnBootstrapRounds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnMonteRounds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.grpProbability.SuspendLayout()
        Me.grpComputationMethod.SuspendLayout()
        Me.grpBootstrapOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.BackColor = System.Drawing.SystemColors.Control
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OkButton.Location = New System.Drawing.Point(124, 408)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OkButton.Size = New System.Drawing.Size(78, 30)
        Me.OkButton.TabIndex = 9
        Me.OkButton.Text = "&Ok"
        Me.ToolTip1.SetToolTip(Me.OkButton, "Use this confidence level and proceed with the calculations")
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(26, 22)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(149, 22)
        Me.Check1.TabIndex = 0
        Me.Check1.Text = "&Input special value"
        Me.ToolTip1.SetToolTip(Me.Check1, "Check this if you want a 'non-standard' confidence level and enter the desired va" & _
                "lue in the box below")
        Me.Check1.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(263, 408)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 30)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Abort computation of confidence intervals")
        '
        'optSearchEllipse
        '
        Me.optSearchEllipse.AutoSize = True
        Me.optSearchEllipse.Checked = True
        Me.optSearchEllipse.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSearchEllipse.Location = New System.Drawing.Point(10, 21)
        Me.optSearchEllipse.Name = "optSearchEllipse"
        Me.optSearchEllipse.Size = New System.Drawing.Size(411, 21)
        Me.optSearchEllipse.TabIndex = 0
        Me.optSearchEllipse.TabStop = True
        Me.optSearchEllipse.Text = "&Search error ellipse (Johnson && Faunt) [less rigorous, faster]"
        Me.ToolTip1.SetToolTip(Me.optSearchEllipse, "Search for critical F value along the directions computed from the eigenvalues of " & _
                "the error matrix")
        Me.optSearchEllipse.UseVisualStyleBackColor = True
        '
        'optComputeSigma
        '
        Me.optComputeSigma.AutoSize = True
        Me.optComputeSigma.Checked = True
        Me.optComputeSigma.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComputeSigma.Location = New System.Drawing.Point(10, 21)
        Me.optComputeSigma.Name = "optComputeSigma"
        Me.optComputeSigma.Size = New System.Drawing.Size(379, 21)
        Me.optComputeSigma.TabIndex = 0
        Me.optComputeSigma.TabStop = True
        Me.optComputeSigma.Text = "&Computed standard deviations of parameter distribution"
        Me.ToolTip1.SetToolTip(Me.optComputeSigma, "Calculate standard deviations separately for positive and negative deviations fro" & _
                "m best-fit value")
        Me.optComputeSigma.UseVisualStyleBackColor = True
        '
        'optSearchWings
        '
        Me.optSearchWings.AutoSize = True
        Me.optSearchWings.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSearchWings.Location = New System.Drawing.Point(10, 47)
        Me.optSearchWings.Name = "optSearchWings"
        Me.optSearchWings.Size = New System.Drawing.Size(353, 21)
        Me.optSearchWings.TabIndex = 1
        Me.optSearchWings.Text = "&Observed parameter frequencies (needs N >= 400)"
        Me.ToolTip1.SetToolTip(Me.optSearchWings, "Assume nothing about shape of distribution; move in from extremes values until pr" & _
                "obability is exceeded")
        Me.optSearchWings.UseVisualStyleBackColor = True
        '
        'optBootstrap
        '
        Me.optBootstrap.AutoSize = True
        Me.optBootstrap.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBootstrap.Location = New System.Drawing.Point(10, 46)
        Me.optBootstrap.Name = "optBootstrap"
        Me.optBootstrap.Size = New System.Drawing.Size(368, 21)
        Me.optBootstrap.TabIndex = 2
        Me.optBootstrap.Text = "&Bootstrap (select data subsets and re-fit N times), N ="
        Me.ToolTip1.SetToolTip(Me.optBootstrap, "Randomly select subsets of the fitted data, with replacement, and re-fit many tim" & _
                "es to get a distribution of parameter values")
        Me.optBootstrap.UseVisualStyleBackColor = True
        '
        'spnBootstrapRounds
        '
        Me.spnBootstrapRounds.Enabled = False
        Me.spnBootstrapRounds.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.spnBootstrapRounds, "hlp_select_model.html")
        Me.HelpProvider1.SetHelpNavigator(Me.spnBootstrapRounds, System.Windows.Forms.HelpNavigator.Topic)
        Me.spnBootstrapRounds.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnBootstrapRounds.Location = New System.Drawing.Point(379, 46)
        Me.spnBootstrapRounds.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.spnBootstrapRounds.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.spnBootstrapRounds.Name = "spnBootstrapRounds"
        Me.HelpProvider1.SetShowHelp(Me.spnBootstrapRounds, True)
        Me.spnBootstrapRounds.Size = New System.Drawing.Size(57, 22)
        Me.spnBootstrapRounds.TabIndex = 3
        Me.spnBootstrapRounds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.spnBootstrapRounds, "Enter number of species in mixture (1-5)")
        Me.spnBootstrapRounds.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'spnMonteRounds
        '
        Me.spnMonteRounds.Enabled = False
        Me.spnMonteRounds.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.spnMonteRounds, "hlp_select_model.html")
        Me.HelpProvider1.SetHelpNavigator(Me.spnMonteRounds, System.Windows.Forms.HelpNavigator.Topic)
        Me.spnMonteRounds.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spnMonteRounds.Location = New System.Drawing.Point(379, 72)
        Me.spnMonteRounds.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.spnMonteRounds.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.spnMonteRounds.Name = "spnMonteRounds"
        Me.HelpProvider1.SetShowHelp(Me.spnMonteRounds, True)
        Me.spnMonteRounds.Size = New System.Drawing.Size(57, 22)
        Me.spnMonteRounds.TabIndex = 5
        Me.spnMonteRounds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.spnMonteRounds, "Enter number of species in mixture (1-5)")
        Me.spnMonteRounds.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'optMonte
        '
        Me.optMonte.AutoSize = True
        Me.optMonte.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMonte.Location = New System.Drawing.Point(10, 71)
        Me.optMonte.Name = "optMonte"
        Me.optMonte.Size = New System.Drawing.Size(369, 21)
        Me.optMonte.TabIndex = 4
        Me.optMonte.Text = "&Monte Carlo (add noise to simulated scans, re-fit), N ="
        Me.ToolTip1.SetToolTip(Me.optMonte, "Add random noise to best-fit theoretical boundaries and re-fit many times to get" & _
                " a distribution of parameter values")
        Me.optMonte.UseVisualStyleBackColor = True
        '
        'txtNoiseLevel
        '
        Me.txtNoiseLevel.Enabled = False
        Me.txtNoiseLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoiseLevel.FormatRounded = True
        Me.txtNoiseLevel.FormatString = ""
        Me.txtNoiseLevel.FormatWithString = False
        Me.txtNoiseLevel.Location = New System.Drawing.Point(228, 99)
        Me.txtNoiseLevel.LowerLimit = 0.0!
        Me.txtNoiseLevel.Name = "txtNoiseLevel"
        Me.txtNoiseLevel.NextControl = Nothing
        Me.txtNoiseLevel.SignificantFigures = 5
        Me.txtNoiseLevel.Size = New System.Drawing.Size(72, 22)
        Me.txtNoiseLevel.TabIndex = 6
        Me.txtNoiseLevel.TestRange = True
        Me.txtNoiseLevel.Text = "0.005"
        Me.txtNoiseLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtNoiseLevel, "Root-mean-square noise to be added to theoretical scans")
        Me.txtNoiseLevel.UpperLimit = 1.0E+38!
        Me.txtNoiseLevel.Value = 0.005!
        '
        'cmdEstimateNoise
        '
        Me.cmdEstimateNoise.Enabled = False
        Me.cmdEstimateNoise.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEstimateNoise.Location = New System.Drawing.Point(333, 98)
        Me.cmdEstimateNoise.Name = "cmdEstimateNoise"
        Me.cmdEstimateNoise.Size = New System.Drawing.Size(72, 24)
        Me.cmdEstimateNoise.TabIndex = 9
        Me.cmdEstimateNoise.Text = "Recalc"
        Me.ToolTip1.SetToolTip(Me.cmdEstimateNoise, "Re-estimate the noise level in the raw scans based on the rms residual for the cu" & _
                "rrent fit")
        Me.cmdEstimateNoise.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Check1)
        Me.Frame2.Controls.Add(Me.Text1)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(233, 20)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(192, 144)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Enabled = False
        Me.Text1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(71, 104)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(49, 24)
        Me.Text1.TabIndex = 1
        Me.Text1.Text = "68.3"
        Me.Text1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(175, 44)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "(input as percentage 0.01 to 99.99)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Option1)
        Me.Frame1.Controls.Add(Me.Option2)
        Me.Frame1.Controls.Add(Me.Option3)
        Me.Frame1.Controls.Add(Me.Option4)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(21, 20)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(191, 144)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Standard values"
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.BackColor = System.Drawing.SystemColors.Control
        Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option1.Location = New System.Drawing.Point(15, 20)
        Me.Option1.Name = "Option1"
        Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option1.Size = New System.Drawing.Size(165, 22)
        Me.Option1.TabIndex = 0
        Me.Option1.Text = "&68.3% (±1.00 sigma)"
        Me.Option1.UseVisualStyleBackColor = False
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.BackColor = System.Drawing.SystemColors.Control
        Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option2.Location = New System.Drawing.Point(15, 48)
        Me.Option2.Name = "Option2"
        Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option2.Size = New System.Drawing.Size(153, 22)
        Me.Option2.TabIndex = 1
        Me.Option2.Text = "9&0% (±1.65 sigma)"
        Me.Option2.UseVisualStyleBackColor = False
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.BackColor = System.Drawing.SystemColors.Control
        Me.Option3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option3.Location = New System.Drawing.Point(15, 80)
        Me.Option3.Name = "Option3"
        Me.Option3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option3.Size = New System.Drawing.Size(153, 22)
        Me.Option3.TabIndex = 2
        Me.Option3.Text = "9&5% (±1.96 sigma)"
        Me.Option3.UseVisualStyleBackColor = False
        '
        'Option4
        '
        Me.Option4.AutoSize = True
        Me.Option4.BackColor = System.Drawing.SystemColors.Control
        Me.Option4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option4.Location = New System.Drawing.Point(15, 112)
        Me.Option4.Name = "Option4"
        Me.Option4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option4.Size = New System.Drawing.Size(153, 22)
        Me.Option4.TabIndex = 3
        Me.Option4.Text = "9&9% (±2.57 sigma)"
        Me.Option4.UseVisualStyleBackColor = False
        '
        'ReSize1
        '
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = False
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 447.0R
        Me.ReSize1.InitialHostContainerWidth = 465.0R
        Me.ReSize1.Tag = Nothing
        '
        'grpProbability
        '
        Me.grpProbability.Controls.Add(Me.Frame2)
        Me.grpProbability.Controls.Add(Me.Frame1)
        Me.grpProbability.Location = New System.Drawing.Point(10, 6)
        Me.grpProbability.Name = "grpProbability"
        Me.grpProbability.Size = New System.Drawing.Size(444, 177)
        Me.grpProbability.TabIndex = 11
        Me.grpProbability.TabStop = False
        Me.grpProbability.Text = "Confidence Probability Level, P"
        '
        'grpComputationMethod
        '
        Me.grpComputationMethod.Controls.Add(Me.cmdEstimateNoise)
        Me.grpComputationMethod.Controls.Add(Me.lblDataUnits)
        Me.grpComputationMethod.Controls.Add(Me.lblNoise)
        Me.grpComputationMethod.Controls.Add(Me.txtNoiseLevel)
        Me.grpComputationMethod.Controls.Add(Me.spnMonteRounds)
        Me.grpComputationMethod.Controls.Add(Me.optMonte)
        Me.grpComputationMethod.Controls.Add(Me.grpBootstrapOptions)
        Me.grpComputationMethod.Controls.Add(Me.spnBootstrapRounds)
        Me.grpComputationMethod.Controls.Add(Me.optBootstrap)
        Me.grpComputationMethod.Controls.Add(Me.optSearchEllipse)
        Me.grpComputationMethod.Location = New System.Drawing.Point(10, 186)
        Me.grpComputationMethod.Name = "grpComputationMethod"
        Me.grpComputationMethod.Size = New System.Drawing.Size(444, 212)
        Me.grpComputationMethod.TabIndex = 2
        Me.grpComputationMethod.TabStop = False
        Me.grpComputationMethod.Text = "Computation Method"
        '
        'lblDataUnits
        '
        Me.lblDataUnits.AutoSize = True
        Me.lblDataUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataUnits.Location = New System.Drawing.Point(303, 101)
        Me.lblDataUnits.Name = "lblDataUnits"
        Me.lblDataUnits.Size = New System.Drawing.Size(29, 17)
        Me.lblDataUnits.TabIndex = 8
        Me.lblDataUnits.Text = "OD"
        '
        'lblNoise
        '
        Me.lblNoise.AutoSize = True
        Me.lblNoise.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoise.Location = New System.Drawing.Point(62, 101)
        Me.lblNoise.Name = "lblNoise"
        Me.lblNoise.Size = New System.Drawing.Size(163, 17)
        Me.lblNoise.TabIndex = 7
        Me.lblNoise.Text = "rms noise in raw scans ="
        Me.lblNoise.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpBootstrapOptions
        '
        Me.grpBootstrapOptions.Controls.Add(Me.optComputeSigma)
        Me.grpBootstrapOptions.Controls.Add(Me.optSearchWings)
        Me.grpBootstrapOptions.Location = New System.Drawing.Point(12, 126)
        Me.grpBootstrapOptions.Name = "grpBootstrapOptions"
        Me.grpBootstrapOptions.Size = New System.Drawing.Size(418, 79)
        Me.grpBootstrapOptions.TabIndex = 3
        Me.grpBootstrapOptions.TabStop = False
        Me.grpBootstrapOptions.Text = "Find confidence limits from bootstrap or M-C from"
        '
        'ConfidenceInput
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(465, 447)
        Me.Controls.Add(Me.grpComputationMethod)
        Me.Controls.Add(Me.grpProbability)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.OkButton)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me, "hlp_results_x6.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Location = New System.Drawing.Point(96, 130)
        Me.Name = "ConfidenceInput"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Confidence Interval Options"
        CType(Me.spnBootstrapRounds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnMonteRounds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.grpProbability.ResumeLayout(False)
        Me.grpComputationMethod.ResumeLayout(False)
        Me.grpComputationMethod.PerformLayout()
        Me.grpBootstrapOptions.ResumeLayout(False)
        Me.grpBootstrapOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
