<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntensity
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents optTrue As System.Windows.Forms.RadioButton
    Friend WithEvents optSample As System.Windows.Forms.RadioButton
    Friend WithEvents optReference As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpPseudo As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkWrite As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.optTrue = New System.Windows.Forms.RadioButton
        Me.optSample = New System.Windows.Forms.RadioButton
        Me.optReference = New System.Windows.Forms.RadioButton
        Me.cmdOk = New System.Windows.Forms.Button
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkWrite = New System.Windows.Forms.CheckBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.grpPseudo = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.grpPseudo.SuspendLayout()
        Me.SuspendLayout()
        '
        'optTrue
        '
        Me.optTrue.AutoSize = True
        Me.optTrue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTrue.Location = New System.Drawing.Point(8, 24)
        Me.optTrue.Name = "optTrue"
        Me.optTrue.Size = New System.Drawing.Size(405, 22)
        Me.optTrue.TabIndex = 0
        Me.optTrue.Text = "&True absorbance (dual beam, subtract reference channel)"
        Me.ToolTip1.SetToolTip(Me.optTrue, "Normal sample loading, but data was collected as intensity")
        '
        'optSample
        '
        Me.optSample.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSample.Location = New System.Drawing.Point(16, 19)
        Me.optSample.Name = "optSample"
        Me.optSample.Size = New System.Drawing.Size(339, 24)
        Me.optSample.TabIndex = 1
        Me.optSample.Text = "The sample I want is in the &sample channel"
        Me.ToolTip1.SetToolTip(Me.optSample, "Two different samples in one cell, use data from sample channel")
        '
        'optReference
        '
        Me.optReference.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReference.Location = New System.Drawing.Point(16, 51)
        Me.optReference.Name = "optReference"
        Me.optReference.Size = New System.Drawing.Size(339, 24)
        Me.optReference.TabIndex = 2
        Me.optReference.Text = "The sample I want is in the &reference channel"
        Me.ToolTip1.SetToolTip(Me.optReference, "Two different samples in one cell, use data from reference channel")
        '
        'cmdOk
        '
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.Location = New System.Drawing.Point(176, 223)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(87, 28)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "&Ok"
        Me.ToolTip1.SetToolTip(Me.cmdOk, "Accept choice and exit")
        '
        'ReSize1
        '
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = False
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 262.0R
        Me.ReSize1.InitialHostContainerWidth = 436.0R
        Me.ReSize1.Tag = Nothing
        '
        'chkWrite
        '
        Me.chkWrite.AutoSize = True
        Me.chkWrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWrite.Location = New System.Drawing.Point(49, 191)
        Me.chkWrite.Name = "chkWrite"
        Me.chkWrite.Size = New System.Drawing.Size(339, 22)
        Me.chkWrite.TabIndex = 5
        Me.chkWrite.Text = "&Write converted data as a scan file in this folder"
        Me.ToolTip1.SetToolTip(Me.chkWrite, "Write the converted data as an absorbance scan for use by other programs")
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(8, 52)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(396, 22)
        Me.RadioButton1.TabIndex = 4
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "&Pseudo absorbance (do not treat as a dual-beam setup)"
        Me.ToolTip1.SetToolTip(Me.RadioButton1, "Either a second sample is in the reference, or I want to reduce noise by not rati" & _
                "oing each radius")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.optTrue)
        Me.GroupBox1.Controls.Add(Me.grpPseudo)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(419, 172)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Convert scan intensity data to"
        '
        'grpPseudo
        '
        Me.grpPseudo.Controls.Add(Me.optReference)
        Me.grpPseudo.Controls.Add(Me.optSample)
        Me.grpPseudo.Location = New System.Drawing.Point(28, 80)
        Me.grpPseudo.Name = "grpPseudo"
        Me.grpPseudo.Size = New System.Drawing.Size(361, 81)
        Me.grpPseudo.TabIndex = 3
        Me.grpPseudo.TabStop = False
        Me.grpPseudo.Text = "Pseudo-absorbance options"
        '
        'frmIntensity
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(436, 262)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkWrite)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProvider1.SetHelpKeyword(Me, "intensity.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "frmIntensity"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Intensity Scan Conversion"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpPseudo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
