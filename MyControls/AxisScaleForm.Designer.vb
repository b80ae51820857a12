<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AxisScaleForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.OkButton = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtMinor = New FloatBox
        Me.txtMajor = New FloatBox
        Me.txtMinimum = New FloatBox
        Me.txtMaximum = New FloatBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkShowMinor = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "&Minimum value"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Ma&ximum value"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Major &tick interval"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(15, 160)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(64, 26)
        Me.OkButton.TabIndex = 9
        Me.OkButton.Text = "&Ok"
        Me.ToolTip1.SetToolTip(Me.OkButton, "Apply new values and exit")
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(92, 160)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 26)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Revert to former settings and exit")
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(169, 160)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(64, 26)
        Me.ApplyButton.TabIndex = 8
        Me.ApplyButton.Text = "&Apply"
        Me.ToolTip1.SetToolTip(Me.ApplyButton, "Apply new values and redraw graph")
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'txtMinor
        '
        Me.txtMinor.FormatRounded = True
        Me.txtMinor.FormatString = ""
        Me.txtMinor.FormatWithString = False
        Me.txtMinor.Location = New System.Drawing.Point(142, 100)
        Me.txtMinor.LowerLimit = -1.0E+38!
        Me.txtMinor.Name = "txtMinor"
        Me.txtMinor.NextControl = Me.chkShowMinor
        Me.txtMinor.SignificantFigures = 5
        Me.txtMinor.Size = New System.Drawing.Size(80, 22)
        Me.txtMinor.TabIndex = 7
        Me.txtMinor.TestRange = False
        Me.txtMinor.Text = "0"
        Me.txtMinor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtMinor, "Interval between minor (unlabeled) tick marks")
        Me.txtMinor.UpperLimit = 1.0E+38!
        Me.txtMinor.Value = 0.0!
        '
        'txtMajor
        '
        Me.txtMajor.FormatRounded = True
        Me.txtMajor.FormatString = ""
        Me.txtMajor.FormatWithString = False
        Me.txtMajor.Location = New System.Drawing.Point(142, 70)
        Me.txtMajor.LowerLimit = -1.0E+38!
        Me.txtMajor.Name = "txtMajor"
        Me.txtMajor.NextControl = Me.txtMinor
        Me.txtMajor.SignificantFigures = 5
        Me.txtMajor.Size = New System.Drawing.Size(80, 22)
        Me.txtMajor.TabIndex = 5
        Me.txtMajor.TestRange = False
        Me.txtMajor.Text = "0"
        Me.txtMajor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtMajor, "Interval between labeled tick marks")
        Me.txtMajor.UpperLimit = 1.0E+38!
        Me.txtMajor.Value = 0.0!
        '
        'txtMinimum
        '
        Me.txtMinimum.FormatRounded = True
        Me.txtMinimum.FormatString = ""
        Me.txtMinimum.FormatWithString = False
        Me.txtMinimum.Location = New System.Drawing.Point(142, 40)
        Me.txtMinimum.LowerLimit = -1.0E+38!
        Me.txtMinimum.Name = "txtMinimum"
        Me.txtMinimum.NextControl = Me.txtMajor
        Me.txtMinimum.SignificantFigures = 5
        Me.txtMinimum.Size = New System.Drawing.Size(80, 22)
        Me.txtMinimum.TabIndex = 3
        Me.txtMinimum.TestRange = False
        Me.txtMinimum.Text = "0"
        Me.txtMinimum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtMinimum, "Lower limit for this axis")
        Me.txtMinimum.UpperLimit = 1.0E+38!
        Me.txtMinimum.Value = 0.0!
        '
        'txtMaximum
        '
        Me.txtMaximum.FormatRounded = True
        Me.txtMaximum.FormatString = ""
        Me.txtMaximum.FormatWithString = False
        Me.txtMaximum.Location = New System.Drawing.Point(142, 10)
        Me.txtMaximum.LowerLimit = -1.0E+38!
        Me.txtMaximum.Name = "txtMaximum"
        Me.txtMaximum.NextControl = Me.txtMinimum
        Me.txtMaximum.SignificantFigures = 5
        Me.txtMaximum.Size = New System.Drawing.Size(80, 22)
        Me.txtMaximum.TabIndex = 1
        Me.txtMaximum.TestRange = False
        Me.txtMaximum.Text = "0"
        Me.txtMaximum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtMaximum, "Upper limit for this axis")
        Me.txtMaximum.UpperLimit = 1.0E+38!
        Me.txtMaximum.Value = 0.0!
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Mi&nor tick interval"
        '
        'chkShowMinor
        '
        Me.chkShowMinor.AutoSize = True
        Me.chkShowMinor.Location = New System.Drawing.Point(62, 130)
        Me.chkShowMinor.Name = "chkShowMinor"
        Me.chkShowMinor.Size = New System.Drawing.Size(135, 21)
        Me.chkShowMinor.TabIndex = 11
        Me.chkShowMinor.Text = "Show minor ticks"
        Me.chkShowMinor.UseVisualStyleBackColor = True
        '
        'AxisScaleForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(249, 194)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkShowMinor)
        Me.Controls.Add(Me.txtMinor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.txtMajor)
        Me.Controls.Add(Me.txtMinimum)
        Me.Controls.Add(Me.txtMaximum)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AxisScaleForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customize axis scale and tick marks"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMaximum As MyControls.FloatBox
    Friend WithEvents txtMinimum As MyControls.FloatBox
    Friend WithEvents txtMajor As MyControls.FloatBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtMinor As MyControls.FloatBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkShowMinor As System.Windows.Forms.CheckBox

End Class
