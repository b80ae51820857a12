Friend Partial Class ClavForm
    Inherits System.Windows.Forms.Form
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
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents optAbs As System.Windows.Forms.RadioButton
    Public WithEvents optInt As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents sInput As MyControls.FloatBox
    Public WithEvents DInput As MyControls.FloatBox
    Public WithEvents InnerInput As MyControls.FloatBox
    Public WithEvents OuterInput As MyControls.FloatBox
    Public WithEvents MeniscusInput As MyControls.FloatBox
    Public WithEvents StartInput As MyControls.FloatBox
    Public WithEvents IntervalInput As MyControls.FloatBox
    Public WithEvents SetInput As MyControls.FloatBox
    Public WithEvents RPMInput As MyControls.FloatBox
    Public WithEvents LoadCInput As MyControls.FloatBox
    Public WithEvents IncrementInput As MyControls.FloatBox
    Public WithEvents cDepInput As MyControls.FloatBox
    Public WithEvents NoiseInput As MyControls.FloatBox
    Public WithEvents PointsInput As MyControls.FloatBox
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OkButton As System.Windows.Forms.Button
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents graClaverie As MyControls.MyPesgo
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    Public WithEvents optFluor As System.Windows.Forms.RadioButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.optAbs = New System.Windows.Forms.RadioButton
        Me.optInt = New System.Windows.Forms.RadioButton
        Me.sInput = New MyControls.FloatBox
        Me.DInput = New MyControls.FloatBox
        Me.LoadCInput = New MyControls.FloatBox
        Me.MeniscusInput = New MyControls.FloatBox
        Me.InnerInput = New MyControls.FloatBox
        Me.OuterInput = New MyControls.FloatBox
        Me.StartInput = New MyControls.FloatBox
        Me.IntervalInput = New MyControls.FloatBox
        Me.SetInput = New MyControls.FloatBox
        Me.RPMInput = New MyControls.FloatBox
        Me.IncrementInput = New MyControls.FloatBox
        Me.PointsInput = New MyControls.FloatBox
        Me.cDepInput = New MyControls.FloatBox
        Me.NoiseInput = New MyControls.FloatBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.graClaverie = New MyControls.MyPesgo
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.optFluor = New System.Windows.Forms.RadioButton
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(61, 36)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(227, 21)
        Me.Check1.TabIndex = 33
        Me.Check1.Text = "Add to &previous Claverie data"
        Me.ToolTip1.SetToolTip(Me.Check1, "check this to add an additional species to previous simulations")
        Me.Check1.UseVisualStyleBackColor = False
        '
        'optAbs
        '
        Me.optAbs.BackColor = System.Drawing.SystemColors.Control
        Me.optAbs.Checked = True
        Me.optAbs.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAbs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAbs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAbs.Location = New System.Drawing.Point(10, 10)
        Me.optAbs.Name = "optAbs"
        Me.optAbs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAbs.Size = New System.Drawing.Size(115, 22)
        Me.optAbs.TabIndex = 0
        Me.optAbs.TabStop = True
        Me.optAbs.Text = "&Absorbance"
        Me.ToolTip1.SetToolTip(Me.optAbs, "this sets the number of data points similar to a typical absorbance scan")
        Me.optAbs.UseVisualStyleBackColor = False
        '
        'optInt
        '
        Me.optInt.BackColor = System.Drawing.SystemColors.Control
        Me.optInt.Cursor = System.Windows.Forms.Cursors.Default
        Me.optInt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInt.Location = New System.Drawing.Point(121, 10)
        Me.optInt.Name = "optInt"
        Me.optInt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optInt.Size = New System.Drawing.Size(120, 22)
        Me.optInt.TabIndex = 1
        Me.optInt.TabStop = True
        Me.optInt.Text = "Inter&ference"
        Me.ToolTip1.SetToolTip(Me.optInt, "this sets the number of data points to be similar to an interference scan")
        Me.optInt.UseVisualStyleBackColor = False
        '
        'sInput
        '
        Me.sInput.AcceptsReturn = True
        Me.sInput.BackColor = System.Drawing.SystemColors.Window
        Me.sInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.sInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.sInput.FormatRounded = False
        Me.sInput.FormatString = ""
        Me.sInput.FormatWithString = False
        Me.sInput.Location = New System.Drawing.Point(213, 8)
        Me.sInput.LowerLimit = -1.0E+38!
        Me.sInput.MaxLength = 0
        Me.sInput.Name = "sInput"
        Me.sInput.NextControl = Me.DInput
        Me.sInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sInput.SignificantFigures = 5
        Me.sInput.Size = New System.Drawing.Size(61, 23)
        Me.sInput.TabIndex = 1
        Me.sInput.TestRange = True
        Me.sInput.Text = "0"
        Me.sInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.sInput, "sedimentation coefficient")
        Me.sInput.UpperLimit = 1.0E+38!
        Me.sInput.Value = 0.0!
        '
        'DInput
        '
        Me.DInput.AcceptsReturn = True
        Me.DInput.BackColor = System.Drawing.SystemColors.Window
        Me.DInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DInput.FormatRounded = False
        Me.DInput.FormatString = ""
        Me.DInput.FormatWithString = False
        Me.DInput.Location = New System.Drawing.Point(213, 32)
        Me.DInput.LowerLimit = -1.0E+38!
        Me.DInput.MaxLength = 0
        Me.DInput.Name = "DInput"
        Me.DInput.NextControl = Me.LoadCInput
        Me.DInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DInput.SignificantFigures = 5
        Me.DInput.Size = New System.Drawing.Size(61, 23)
        Me.DInput.TabIndex = 3
        Me.DInput.TestRange = True
        Me.DInput.Text = "0"
        Me.DInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.DInput, "diffusion coefficient")
        Me.DInput.UpperLimit = 1.0E+38!
        Me.DInput.Value = 0.0!
        '
        'LoadCInput
        '
        Me.LoadCInput.AcceptsReturn = True
        Me.LoadCInput.BackColor = System.Drawing.SystemColors.Window
        Me.LoadCInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LoadCInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadCInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LoadCInput.FormatRounded = False
        Me.LoadCInput.FormatString = ""
        Me.LoadCInput.FormatWithString = False
        Me.LoadCInput.Location = New System.Drawing.Point(213, 56)
        Me.LoadCInput.LowerLimit = -1.0E+38!
        Me.LoadCInput.MaxLength = 0
        Me.LoadCInput.Name = "LoadCInput"
        Me.LoadCInput.NextControl = Me.MeniscusInput
        Me.LoadCInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LoadCInput.SignificantFigures = 5
        Me.LoadCInput.Size = New System.Drawing.Size(61, 23)
        Me.LoadCInput.TabIndex = 5
        Me.LoadCInput.TestRange = True
        Me.LoadCInput.Text = "0"
        Me.LoadCInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.LoadCInput, "loading concentration (signal units)")
        Me.LoadCInput.UpperLimit = 1.0E+38!
        Me.LoadCInput.Value = 0.0!
        '
        'MeniscusInput
        '
        Me.MeniscusInput.AcceptsReturn = True
        Me.MeniscusInput.BackColor = System.Drawing.SystemColors.Window
        Me.MeniscusInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MeniscusInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MeniscusInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MeniscusInput.FormatRounded = False
        Me.MeniscusInput.FormatString = ""
        Me.MeniscusInput.FormatWithString = False
        Me.MeniscusInput.Location = New System.Drawing.Point(213, 80)
        Me.MeniscusInput.LowerLimit = -1.0E+38!
        Me.MeniscusInput.MaxLength = 0
        Me.MeniscusInput.Name = "MeniscusInput"
        Me.MeniscusInput.NextControl = Me.InnerInput
        Me.MeniscusInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MeniscusInput.SignificantFigures = 5
        Me.MeniscusInput.Size = New System.Drawing.Size(61, 23)
        Me.MeniscusInput.TabIndex = 7
        Me.MeniscusInput.TestRange = True
        Me.MeniscusInput.Text = "0"
        Me.MeniscusInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.MeniscusInput, "position of meniscus")
        Me.MeniscusInput.UpperLimit = 1.0E+38!
        Me.MeniscusInput.Value = 0.0!
        '
        'InnerInput
        '
        Me.InnerInput.AcceptsReturn = True
        Me.InnerInput.BackColor = System.Drawing.SystemColors.Window
        Me.InnerInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.InnerInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InnerInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.InnerInput.FormatRounded = False
        Me.InnerInput.FormatString = ""
        Me.InnerInput.FormatWithString = False
        Me.InnerInput.Location = New System.Drawing.Point(213, 104)
        Me.InnerInput.LowerLimit = -1.0E+38!
        Me.InnerInput.MaxLength = 0
        Me.InnerInput.Name = "InnerInput"
        Me.InnerInput.NextControl = Me.OuterInput
        Me.InnerInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.InnerInput.SignificantFigures = 5
        Me.InnerInput.Size = New System.Drawing.Size(61, 23)
        Me.InnerInput.TabIndex = 9
        Me.InnerInput.TestRange = True
        Me.InnerInput.Text = "0"
        Me.InnerInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.InnerInput, "inner radius of solvent column (less than meniscus for synthetic boundary)")
        Me.InnerInput.UpperLimit = 1.0E+38!
        Me.InnerInput.Value = 0.0!
        '
        'OuterInput
        '
        Me.OuterInput.AcceptsReturn = True
        Me.OuterInput.BackColor = System.Drawing.SystemColors.Window
        Me.OuterInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.OuterInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OuterInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OuterInput.FormatRounded = False
        Me.OuterInput.FormatString = ""
        Me.OuterInput.FormatWithString = False
        Me.OuterInput.Location = New System.Drawing.Point(213, 128)
        Me.OuterInput.LowerLimit = -1.0E+38!
        Me.OuterInput.MaxLength = 0
        Me.OuterInput.Name = "OuterInput"
        Me.OuterInput.NextControl = Me.StartInput
        Me.OuterInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OuterInput.SignificantFigures = 5
        Me.OuterInput.Size = New System.Drawing.Size(61, 23)
        Me.OuterInput.TabIndex = 11
        Me.OuterInput.TestRange = True
        Me.OuterInput.Text = "0"
        Me.OuterInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.OuterInput, "outer radius of solution column")
        Me.OuterInput.UpperLimit = 1.0E+38!
        Me.OuterInput.Value = 0.0!
        '
        'StartInput
        '
        Me.StartInput.AcceptsReturn = True
        Me.StartInput.BackColor = System.Drawing.SystemColors.Window
        Me.StartInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.StartInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.StartInput.FormatRounded = False
        Me.StartInput.FormatString = ""
        Me.StartInput.FormatWithString = False
        Me.StartInput.Location = New System.Drawing.Point(213, 152)
        Me.StartInput.LowerLimit = -1.0E+38!
        Me.StartInput.MaxLength = 0
        Me.StartInput.Name = "StartInput"
        Me.StartInput.NextControl = Me.IntervalInput
        Me.StartInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartInput.SignificantFigures = 5
        Me.StartInput.Size = New System.Drawing.Size(61, 23)
        Me.StartInput.TabIndex = 13
        Me.StartInput.TestRange = True
        Me.StartInput.Text = "0"
        Me.StartInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.StartInput, "time for first scan to be saved")
        Me.StartInput.UpperLimit = 1.0E+38!
        Me.StartInput.Value = 0.0!
        '
        'IntervalInput
        '
        Me.IntervalInput.AcceptsReturn = True
        Me.IntervalInput.BackColor = System.Drawing.SystemColors.Window
        Me.IntervalInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IntervalInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IntervalInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IntervalInput.FormatRounded = False
        Me.IntervalInput.FormatString = ""
        Me.IntervalInput.FormatWithString = False
        Me.IntervalInput.Location = New System.Drawing.Point(213, 176)
        Me.IntervalInput.LowerLimit = -1.0E+38!
        Me.IntervalInput.MaxLength = 0
        Me.IntervalInput.Name = "IntervalInput"
        Me.IntervalInput.NextControl = Me.SetInput
        Me.IntervalInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IntervalInput.SignificantFigures = 5
        Me.IntervalInput.Size = New System.Drawing.Size(61, 23)
        Me.IntervalInput.TabIndex = 15
        Me.IntervalInput.TestRange = True
        Me.IntervalInput.Text = "0"
        Me.IntervalInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.IntervalInput, "time between successive scans after first")
        Me.IntervalInput.UpperLimit = 1.0E+38!
        Me.IntervalInput.Value = 0.0!
        '
        'SetInput
        '
        Me.SetInput.AcceptsReturn = True
        Me.SetInput.BackColor = System.Drawing.SystemColors.Window
        Me.SetInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SetInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SetInput.FormatRounded = False
        Me.SetInput.FormatString = ""
        Me.SetInput.FormatWithString = False
        Me.SetInput.Location = New System.Drawing.Point(213, 200)
        Me.SetInput.LowerLimit = -1.0E+38!
        Me.SetInput.MaxLength = 0
        Me.SetInput.Name = "SetInput"
        Me.SetInput.NextControl = Me.RPMInput
        Me.SetInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SetInput.SignificantFigures = 5
        Me.SetInput.Size = New System.Drawing.Size(61, 23)
        Me.SetInput.TabIndex = 17
        Me.SetInput.TestRange = True
        Me.SetInput.Text = "0"
        Me.SetInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SetInput, "total number of scans")
        Me.SetInput.UpperLimit = 1.0E+38!
        Me.SetInput.Value = 0.0!
        '
        'RPMInput
        '
        Me.RPMInput.AcceptsReturn = True
        Me.RPMInput.BackColor = System.Drawing.SystemColors.Window
        Me.RPMInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RPMInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RPMInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RPMInput.FormatRounded = False
        Me.RPMInput.FormatString = ""
        Me.RPMInput.FormatWithString = False
        Me.RPMInput.Location = New System.Drawing.Point(213, 224)
        Me.RPMInput.LowerLimit = -1.0E+38!
        Me.RPMInput.MaxLength = 0
        Me.RPMInput.Name = "RPMInput"
        Me.RPMInput.NextControl = Me.IncrementInput
        Me.RPMInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RPMInput.SignificantFigures = 5
        Me.RPMInput.Size = New System.Drawing.Size(61, 23)
        Me.RPMInput.TabIndex = 19
        Me.RPMInput.TestRange = True
        Me.RPMInput.Text = "0"
        Me.RPMInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.RPMInput, "rotor speed")
        Me.RPMInput.UpperLimit = 1.0E+38!
        Me.RPMInput.Value = 0.0!
        '
        'IncrementInput
        '
        Me.IncrementInput.AcceptsReturn = True
        Me.IncrementInput.BackColor = System.Drawing.SystemColors.Window
        Me.IncrementInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IncrementInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IncrementInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IncrementInput.FormatRounded = False
        Me.IncrementInput.FormatString = ""
        Me.IncrementInput.FormatWithString = False
        Me.IncrementInput.Location = New System.Drawing.Point(213, 248)
        Me.IncrementInput.LowerLimit = -1.0E+38!
        Me.IncrementInput.MaxLength = 0
        Me.IncrementInput.Name = "IncrementInput"
        Me.IncrementInput.NextControl = Me.PointsInput
        Me.IncrementInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IncrementInput.SignificantFigures = 5
        Me.IncrementInput.Size = New System.Drawing.Size(61, 23)
        Me.IncrementInput.TabIndex = 21
        Me.IncrementInput.TestRange = True
        Me.IncrementInput.Text = "0"
        Me.IncrementInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.IncrementInput, "time interval for numerical integration (.01-50 s); smaller improves accuracy")
        Me.IncrementInput.UpperLimit = 1.0E+38!
        Me.IncrementInput.Value = 0.0!
        '
        'PointsInput
        '
        Me.PointsInput.AcceptsReturn = True
        Me.PointsInput.BackColor = System.Drawing.SystemColors.Window
        Me.PointsInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PointsInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PointsInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PointsInput.FormatRounded = False
        Me.PointsInput.FormatString = ""
        Me.PointsInput.FormatWithString = False
        Me.PointsInput.Location = New System.Drawing.Point(213, 272)
        Me.PointsInput.LowerLimit = -1.0E+38!
        Me.PointsInput.MaxLength = 0
        Me.PointsInput.Name = "PointsInput"
        Me.PointsInput.NextControl = Me.cDepInput
        Me.PointsInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PointsInput.SignificantFigures = 5
        Me.PointsInput.Size = New System.Drawing.Size(61, 23)
        Me.PointsInput.TabIndex = 23
        Me.PointsInput.TestRange = True
        Me.PointsInput.Text = "0"
        Me.PointsInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.PointsInput, "number of points spanning cell; higher improves accuracy")
        Me.PointsInput.UpperLimit = 1.0E+38!
        Me.PointsInput.Value = 0.0!
        '
        'cDepInput
        '
        Me.cDepInput.AcceptsReturn = True
        Me.cDepInput.BackColor = System.Drawing.SystemColors.Window
        Me.cDepInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.cDepInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cDepInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cDepInput.FormatRounded = False
        Me.cDepInput.FormatString = ""
        Me.cDepInput.FormatWithString = False
        Me.cDepInput.Location = New System.Drawing.Point(213, 296)
        Me.cDepInput.LowerLimit = -1.0E+38!
        Me.cDepInput.MaxLength = 0
        Me.cDepInput.Name = "cDepInput"
        Me.cDepInput.NextControl = Me.NoiseInput
        Me.cDepInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cDepInput.SignificantFigures = 5
        Me.cDepInput.Size = New System.Drawing.Size(61, 23)
        Me.cDepInput.TabIndex = 25
        Me.cDepInput.TestRange = True
        Me.cDepInput.Text = "0"
        Me.cDepInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.cDepInput, "fractional reduction of sedimentation coefficient due to non-ideality")
        Me.cDepInput.UpperLimit = 1.0E+38!
        Me.cDepInput.Value = 0.0!
        '
        'NoiseInput
        '
        Me.NoiseInput.AcceptsReturn = True
        Me.NoiseInput.BackColor = System.Drawing.SystemColors.Window
        Me.NoiseInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.NoiseInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoiseInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NoiseInput.FormatRounded = False
        Me.NoiseInput.FormatString = ""
        Me.NoiseInput.FormatWithString = False
        Me.NoiseInput.Location = New System.Drawing.Point(213, 320)
        Me.NoiseInput.LowerLimit = -1.0E+38!
        Me.NoiseInput.MaxLength = 0
        Me.NoiseInput.Name = "NoiseInput"
        Me.NoiseInput.NextControl = Me.OkButton
        Me.NoiseInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NoiseInput.SignificantFigures = 5
        Me.NoiseInput.Size = New System.Drawing.Size(61, 23)
        Me.NoiseInput.TabIndex = 27
        Me.NoiseInput.TestRange = True
        Me.NoiseInput.Text = "0"
        Me.NoiseInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.NoiseInput, "random noise to be added to perfect data")
        Me.NoiseInput.UpperLimit = 1.0E+38!
        Me.NoiseInput.Value = 0.0!
        '
        'OkButton
        '
        Me.OkButton.BackColor = System.Drawing.SystemColors.Control
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OkButton.Location = New System.Drawing.Point(700, 365)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OkButton.Size = New System.Drawing.Size(76, 27)
        Me.OkButton.TabIndex = 28
        Me.OkButton.Text = "&Ok"
        Me.ToolTip1.SetToolTip(Me.OkButton, "run simulation as set")
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(700, 405)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(76, 27)
        Me.CancelButton_Renamed.TabIndex = 29
        Me.CancelButton_Renamed.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.CancelButton_Renamed, "abort simulation")
        Me.CancelButton_Renamed.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optFluor)
        Me.Frame1.Controls.Add(Me.optInt)
        Me.Frame1.Controls.Add(Me.Check1)
        Me.Frame1.Controls.Add(Me.optAbs)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(340, 350)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(348, 60)
        Me.Frame1.TabIndex = 30
        Me.Frame1.TabStop = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(11, 358)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(317, 78)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "Note: to simulate conventional cells set meniscus radius = inner radius; to simul" & _
            "ate synthetic boundary cells set meniscus radius > inner radius."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(34, 272)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(179, 20)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "N&umber of data points:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(34, 320)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(179, 21)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "&Gaussian noise (rms):"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(0, 296)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(210, 22)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "c de&pendence of s (per OD):"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(34, 248)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(179, 21)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Calculation inter&val (s):"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(34, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(179, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "&Loading conc. (OD):"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(34, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(179, 21)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "&RPM:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(34, 200)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(179, 21)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Total &number of scans:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(34, 176)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(179, 22)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "&Time between scans (s):"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(22, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(191, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Run time for &1st scan (s):"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(34, 132)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(179, 20)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Cell &bottom (cm):"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(34, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(179, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "&Meniscus radius (cm):"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(34, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(179, 20)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "&Inner radius (cm):"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(34, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(179, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "&D (Ficks):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(34, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(179, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&s (Svedbergs):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'graClaverie
        '
        Me.graClaverie.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.graClaverie.Location = New System.Drawing.Point(288, 8)
        Me.graClaverie.Name = "graClaverie"
        Me.graClaverie.RoundOnZoom = False
        Me.graClaverie.RYAxisScientific = False
        Me.graClaverie.RYLabelFormat = ""
        Me.graClaverie.RYTicDecimals = 0
        Me.graClaverie.Size = New System.Drawing.Size(514, 336)
        Me.graClaverie.TabIndex = 37
        Me.graClaverie.Text = "Pesgo1"
        Me.graClaverie.XAxisScientific = False
        Me.graClaverie.XLabelFormat = ""
        Me.graClaverie.XTicDecimals = 0
        Me.graClaverie.YAxisScientific = False
        Me.graClaverie.YLabelFormat = ""
        Me.graClaverie.YTicDecimals = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(370, 416)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(287, 20)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 38
        '
        'ReSize1
        '
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = False
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 451
        Me.ReSize1.InitialHostContainerWidth = 809
        Me.ReSize1.Tag = Nothing
        '
        'optFluor
        '
        Me.optFluor.BackColor = System.Drawing.SystemColors.Control
        Me.optFluor.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFluor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFluor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFluor.Location = New System.Drawing.Point(233, 10)
        Me.optFluor.Name = "optFluor"
        Me.optFluor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFluor.Size = New System.Drawing.Size(120, 22)
        Me.optFluor.TabIndex = 34
        Me.optFluor.TabStop = True
        Me.optFluor.Text = "&Fluoresence"
        Me.ToolTip1.SetToolTip(Me.optFluor, "this sets the number of data points to be similar to an interference scan")
        Me.optFluor.UseVisualStyleBackColor = False
        '
        'ClavForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(809, 451)
        Me.ControlBox = False
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.graClaverie)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.sInput)
        Me.Controls.Add(Me.DInput)
        Me.Controls.Add(Me.InnerInput)
        Me.Controls.Add(Me.OuterInput)
        Me.Controls.Add(Me.MeniscusInput)
        Me.Controls.Add(Me.StartInput)
        Me.Controls.Add(Me.IntervalInput)
        Me.Controls.Add(Me.SetInput)
        Me.Controls.Add(Me.RPMInput)
        Me.Controls.Add(Me.LoadCInput)
        Me.Controls.Add(Me.IncrementInput)
        Me.Controls.Add(Me.cDepInput)
        Me.Controls.Add(Me.NoiseInput)
        Me.Controls.Add(Me.PointsInput)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me, "hs870.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Location = New System.Drawing.Point(9, 48)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ClavForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Claverie Simulation Control"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
