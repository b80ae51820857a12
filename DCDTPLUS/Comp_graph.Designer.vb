Partial Class Comp_graph
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblAvail As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents spnLegendSelect As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtLegendEdit As System.Windows.Forms.TextBox
    Friend WithEvents gpbStyle As System.Windows.Forms.GroupBox
    Friend WithEvents optLines As System.Windows.Forms.RadioButton
    Friend WithEvents optPoints As System.Windows.Forms.RadioButton
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents optBoth As System.Windows.Forms.RadioButton
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    Friend WithEvents graOverlay As MyControls.MyPesgo
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Comp_graph))
        Me.graOverlay = New MyControls.MyPesgo
        Me.lblAvail = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdExport = New System.Windows.Forms.Button
        Me.cmdGraph = New System.Windows.Forms.Button
        Me.spnLegendSelect = New System.Windows.Forms.NumericUpDown
        Me.txtLegendEdit = New System.Windows.Forms.TextBox
        Me.optBoth = New System.Windows.Forms.RadioButton
        Me.optPoints = New System.Windows.Forms.RadioButton
        Me.optLines = New System.Windows.Forms.RadioButton
        Me.gpbStyle = New System.Windows.Forms.GroupBox
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.spnLegendSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpbStyle.SuspendLayout()
        Me.SuspendLayout()
        '
        'graOverlay
        '
        Me.graOverlay.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.graOverlay.Location = New System.Drawing.Point(0, 2)
        Me.graOverlay.Name = "graOverlay"
        Me.graOverlay.RoundOnZoom = False
        Me.graOverlay.Size = New System.Drawing.Size(676, 522)
        Me.graOverlay.TabIndex = 0
        Me.graOverlay.XAxisScientific = False
        Me.graOverlay.XLabelFormat = ""
        Me.graOverlay.XTicDecimals = 0
        Me.graOverlay.YAxisScientific = False
        Me.graOverlay.YLabelFormat = ""
        Me.graOverlay.YTicDecimals = 0
        '
        'lblAvail
        '
        Me.lblAvail.AutoSize = True
        Me.lblAvail.Location = New System.Drawing.Point(8, 569)
        Me.lblAvail.Name = "lblAvail"
        Me.lblAvail.Size = New System.Drawing.Size(109, 17)
        Me.lblAvail.TabIndex = 3
        Me.lblAvail.Text = "Edit legend &text:"
        Me.lblAvail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdPrint
        '
        Me.cmdPrint.Enabled = False
        Me.cmdPrint.Location = New System.Drawing.Point(224, 533)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(56, 26)
        Me.cmdPrint.TabIndex = 1
        Me.cmdPrint.Text = "&Print"
        Me.ToolTip1.SetToolTip(Me.cmdPrint, "Print current graph")
        '
        'cmdExport
        '
        Me.cmdExport.Enabled = False
        Me.cmdExport.Location = New System.Drawing.Point(328, 533)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(64, 26)
        Me.cmdExport.TabIndex = 2
        Me.cmdExport.Text = "&Export"
        Me.ToolTip1.SetToolTip(Me.cmdExport, "Export current graph to the Clipboard or file")
        '
        'cmdGraph
        '
        Me.cmdGraph.Enabled = False
        Me.cmdGraph.Location = New System.Drawing.Point(96, 533)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(80, 26)
        Me.cmdGraph.TabIndex = 0
        Me.cmdGraph.Text = "&Graph all"
        Me.ToolTip1.SetToolTip(Me.cmdGraph, "Transfer and graph current g(s*) data from all non-minimized analysis windows")
        '
        'spnLegendSelect
        '
        Me.spnLegendSelect.Enabled = False
        Me.spnLegendSelect.Location = New System.Drawing.Point(436, 567)
        Me.spnLegendSelect.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnLegendSelect.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnLegendSelect.Name = "spnLegendSelect"
        Me.spnLegendSelect.Size = New System.Drawing.Size(32, 22)
        Me.spnLegendSelect.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.spnLegendSelect, "Selects legend text to edit")
        Me.spnLegendSelect.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtLegendEdit
        '
        Me.txtLegendEdit.Enabled = False
        Me.txtLegendEdit.Location = New System.Drawing.Point(116, 567)
        Me.txtLegendEdit.Name = "txtLegendEdit"
        Me.txtLegendEdit.Size = New System.Drawing.Size(320, 22)
        Me.txtLegendEdit.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtLegendEdit, "Edit legend text; ENTER will move to next entry")
        '
        'optBoth
        '
        Me.optBoth.AutoSize = True
        Me.optBoth.Location = New System.Drawing.Point(26, 42)
        Me.optBoth.Name = "optBoth"
        Me.optBoth.Size = New System.Drawing.Size(129, 21)
        Me.optBoth.TabIndex = 2
        Me.optBoth.Text = "Points &and lines"
        Me.ToolTip1.SetToolTip(Me.optBoth, "Show distributions as data points connected with lines")
        '
        'optPoints
        '
        Me.optPoints.AutoSize = True
        Me.optPoints.Checked = True
        Me.optPoints.Location = New System.Drawing.Point(12, 19)
        Me.optPoints.Name = "optPoints"
        Me.optPoints.Size = New System.Drawing.Size(68, 21)
        Me.optPoints.TabIndex = 0
        Me.optPoints.TabStop = True
        Me.optPoints.Text = "Poi&nts"
        Me.ToolTip1.SetToolTip(Me.optPoints, "Show distributions as individual data points")
        '
        'optLines
        '
        Me.optLines.AutoSize = True
        Me.optLines.Location = New System.Drawing.Point(100, 19)
        Me.optLines.Name = "optLines"
        Me.optLines.Size = New System.Drawing.Size(63, 21)
        Me.optLines.TabIndex = 1
        Me.optLines.Text = "&Lines"
        Me.ToolTip1.SetToolTip(Me.optLines, "Show distributions as continuous lines")
        '
        'gpbStyle
        '
        Me.gpbStyle.Controls.Add(Me.optBoth)
        Me.gpbStyle.Controls.Add(Me.optPoints)
        Me.gpbStyle.Controls.Add(Me.optLines)
        Me.gpbStyle.Location = New System.Drawing.Point(480, 525)
        Me.gpbStyle.Name = "gpbStyle"
        Me.gpbStyle.Size = New System.Drawing.Size(176, 65)
        Me.gpbStyle.TabIndex = 6
        Me.gpbStyle.TabStop = False
        Me.gpbStyle.Text = "Graph style"
        '
        'ReSize1
        '
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = False
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 594.0R
        Me.ReSize1.InitialHostContainerWidth = 676.0R
        Me.ReSize1.Tag = Nothing
        '
        'Comp_graph
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(676, 594)
        Me.Controls.Add(Me.gpbStyle)
        Me.Controls.Add(Me.txtLegendEdit)
        Me.Controls.Add(Me.lblAvail)
        Me.Controls.Add(Me.spnLegendSelect)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdExport)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.graOverlay)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me, "hs760.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Comp_graph"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Overlay distributions"
        CType(Me.spnLegendSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpbStyle.ResumeLayout(False)
        Me.gpbStyle.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
