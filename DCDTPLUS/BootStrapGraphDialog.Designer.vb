Imports LarcomAndYoung.Windows.Forms
Imports Gigasoft.ProEssentials
Imports MyControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BootStrapGraphDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdLog = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optCorrelation = New System.Windows.Forms.RadioButton
        Me.optHistogram = New System.Windows.Forms.RadioButton
        Me.cmbParm1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbParm2 = New System.Windows.Forms.ComboBox
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkReadout = New System.Windows.Forms.CheckBox
        Me.Pesgo1 = New MyControls.MyPesgo
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.txtX = New System.Windows.Forms.TextBox
        Me.txtY = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdLog, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdPrint, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCopy, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 3, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(122, 528)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(388, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmdLog
        '
        Me.cmdLog.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdLog.Location = New System.Drawing.Point(198, 4)
        Me.cmdLog.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdLog.Name = "cmdLog"
        Me.cmdLog.Size = New System.Drawing.Size(89, 28)
        Me.cmdLog.TabIndex = 5
        Me.cmdLog.Text = "&Add to Log"
        Me.ToolTip1.SetToolTip(Me.cmdLog, "Add current graph to log")
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdPrint.Location = New System.Drawing.Point(101, 4)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(89, 28)
        Me.cmdPrint.TabIndex = 4
        Me.cmdPrint.Text = "&Print"
        Me.ToolTip1.SetToolTip(Me.cmdPrint, "Print graph")
        '
        'cmdCopy
        '
        Me.cmdCopy.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCopy.Location = New System.Drawing.Point(4, 4)
        Me.cmdCopy.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(89, 28)
        Me.cmdCopy.TabIndex = 1
        Me.cmdCopy.Text = "&Copy"
        Me.ToolTip1.SetToolTip(Me.cmdCopy, "Copy current graph image to Clipboard")
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(295, 4)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 28)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.OK_Button, "Close this dialog box")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optCorrelation)
        Me.GroupBox1.Controls.Add(Me.optHistogram)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(498, 50)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Graph type"
        '
        'optCorrelation
        '
        Me.optCorrelation.AutoSize = True
        Me.optCorrelation.Location = New System.Drawing.Point(226, 21)
        Me.optCorrelation.Name = "optCorrelation"
        Me.optCorrelation.Size = New System.Drawing.Size(261, 21)
        Me.optCorrelation.TabIndex = 1
        Me.optCorrelation.Text = "Two parameter cross-correlation plot"
        Me.optCorrelation.UseVisualStyleBackColor = True
        '
        'optHistogram
        '
        Me.optHistogram.AutoSize = True
        Me.optHistogram.Location = New System.Drawing.Point(17, 21)
        Me.optHistogram.Name = "optHistogram"
        Me.optHistogram.Size = New System.Drawing.Size(203, 21)
        Me.optHistogram.TabIndex = 0
        Me.optHistogram.Text = "Single parameter histogram"
        Me.optHistogram.UseVisualStyleBackColor = True
        '
        'cmbParm1
        '
        Me.cmbParm1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParm1.FormattingEnabled = True
        Me.cmbParm1.Location = New System.Drawing.Point(117, 20)
        Me.cmbParm1.MaxDropDownItems = 22
        Me.cmbParm1.Name = "cmbParm1"
        Me.cmbParm1.Size = New System.Drawing.Size(110, 24)
        Me.cmbParm1.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cmbParm1, "Select parameter to plot (Y-axis)")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(29, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Parameter 1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(257, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 17)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Parameter 2"
        '
        'cmbParm2
        '
        Me.cmbParm2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParm2.Enabled = False
        Me.cmbParm2.FormattingEnabled = True
        Me.cmbParm2.Location = New System.Drawing.Point(349, 20)
        Me.cmbParm2.Name = "cmbParm2"
        Me.cmbParm2.Size = New System.Drawing.Size(110, 24)
        Me.cmbParm2.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.cmbParm2, "Select 2nd parameter to plot (X-axis)")
        '
        'ReSize1
        '
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = True
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 577.0R
        Me.ReSize1.InitialHostContainerWidth = 526.0R
        Me.ReSize1.Tag = Nothing
        '
        'chkReadout
        '
        Me.chkReadout.AutoSize = True
        Me.chkReadout.Location = New System.Drawing.Point(72, 113)
        Me.chkReadout.Name = "chkReadout"
        Me.chkReadout.Size = New System.Drawing.Size(161, 21)
        Me.chkReadout.TabIndex = 0
        Me.chkReadout.Text = "Readout data values"
        Me.ToolTip1.SetToolTip(Me.chkReadout, "If checked the data values for points on the graph are displayed (click on graph " & _
                "or use keyboard to move data cursor)")
        Me.chkReadout.UseVisualStyleBackColor = True
        '
        'Pesgo1
        '
        Me.Pesgo1.Location = New System.Drawing.Point(50, 142)
        Me.Pesgo1.Name = "Pesgo1"
        Me.Pesgo1.RoundOnZoom = False
        Me.Pesgo1.RYAxisScientific = False
        Me.Pesgo1.RYLabelFormat = ""
        Me.Pesgo1.RYTicDecimals = 0
        Me.Pesgo1.Size = New System.Drawing.Size(427, 380)
        Me.Pesgo1.TabIndex = 7
        Me.Pesgo1.Text = "Pesgo1"
        Me.Pesgo1.XAxisScientific = False
        Me.Pesgo1.XLabelFormat = ""
        Me.Pesgo1.XTicDecimals = 0
        Me.Pesgo1.YAxisScientific = False
        Me.Pesgo1.YLabelFormat = ""
        Me.Pesgo1.YTicDecimals = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbParm2)
        Me.GroupBox2.Controls.Add(Me.cmbParm1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 54)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(498, 50)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Parameter selection"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(277, 112)
        Me.txtX.Name = "txtX"
        Me.txtX.ReadOnly = True
        Me.txtX.Size = New System.Drawing.Size(67, 22)
        Me.txtX.TabIndex = 9
        Me.txtX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(384, 111)
        Me.txtY.Name = "txtY"
        Me.txtY.ReadOnly = True
        Me.txtY.Size = New System.Drawing.Size(67, 22)
        Me.txtY.TabIndex = 10
        Me.txtY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(246, 113)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 17)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "X ="
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(353, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 17)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Y ="
        '
        'BootStrapGraphDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 577)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtY)
        Me.Controls.Add(Me.txtX)
        Me.Controls.Add(Me.chkReadout)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Pesgo1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.HelpProvider1.SetHelpKeyword(Me, "Graph_bootstrap_or_Monte_Carlo_results.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BootStrapGraphDialog"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bootstrap Results Graphs"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optCorrelation As System.Windows.Forms.RadioButton
    Friend WithEvents optHistogram As System.Windows.Forms.RadioButton
    Friend WithEvents cmbParm1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbParm2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Pesgo1 As MyControls.MyPesgo
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents cmdLog As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkReadout As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
