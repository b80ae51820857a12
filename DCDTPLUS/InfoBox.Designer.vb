<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoBox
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Command1 = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(components)
		Me.SuspendLayout()
		Command1.BackColor = System.Drawing.SystemColors.Control
		Command1.Cursor = System.Windows.Forms.Cursors.Default
		Command1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Command1.Location = New System.Drawing.Point(165, 103)
		Command1.Name = "Command1"
		Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Command1.Size = New System.Drawing.Size(101, 26)
		Command1.TabIndex = 1
		Command1.Text = "&Done"
		Command1.UseVisualStyleBackColor = False
		Label1.AutoSize = True
		Label1.BackColor = System.Drawing.Color.LightGoldenrodYellow
		Label1.Cursor = System.Windows.Forms.Cursors.Default
		Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Label1.Location = New System.Drawing.Point(8, 8)
		Label1.Name = "Label1"
		Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Label1.Size = New System.Drawing.Size(413, 17)
		Label1.TabIndex = 0
		Label1.Text = "This is a comment more comment more comment more comment"
		'ReSize1
		ReSize1.About = Nothing
		ReSize1.AutoCenterFormOnLoad = False
		ReSize1.Enabled = True
		ReSize1.HostContainer = Me
        ReSize1.InitialHostContainerHeight = 135.0R
        ReSize1.InitialHostContainerWidth = 436.0R
		ReSize1.Tag = Nothing
		Me.AcceptButton = Command1
		Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(436, 135)
		Me.ControlBox = False
		Me.Controls.Add(Command1)
		Me.Controls.Add(Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.Location = New System.Drawing.Point(206, 340)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "InfoBox"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
#End Region 
End Class
