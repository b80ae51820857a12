Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuPage3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPage5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdGraphBootstrap As System.Windows.Forms.Button
    Friend WithEvents lblSegments As System.Windows.Forms.Label
    Friend WithEvents spnSegments As System.Windows.Forms.NumericUpDown
    Public WithEvents optTPlot As System.Windows.Forms.RadioButton
    Public WithEvents fraPrintReport As System.Windows.Forms.GroupBox
    Friend WithEvents chkGraphinReport As System.Windows.Forms.CheckBox
    Public WithEvents cmdSendReportToClipboard As System.Windows.Forms.Button
    Public WithEvents cmdPrintReport As System.Windows.Forms.Button
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents rtbReport As MyControls.MyRichTextBox
    Public WithEvents cmdViewLog As System.Windows.Forms.Button
    Friend WithEvents LogPanel As System.Windows.Forms.Panel
    Friend WithEvents cmdPrintLog As System.Windows.Forms.Button
    Friend WithEvents cmdCopyLog As System.Windows.Forms.Button
    Friend WithEvents cmdExitLog As System.Windows.Forms.Button
    Friend WithEvents rtbLog As MyControls.MyRichTextBox
    Friend WithEvents docLogPrintDoc As System.Drawing.Printing.PrintDocument
    Public WithEvents cmdAddGraphToLog As System.Windows.Forms.Button
    Friend WithEvents lblLogZoom As System.Windows.Forms.Label
    Friend WithEvents spnLogZoom As System.Windows.Forms.NumericUpDown
    Public WithEvents _lblGuess1_1 As System.Windows.Forms.Label
    Public WithEvents _lblGuess3_1 As System.Windows.Forms.Label
    Public WithEvents _lblGuess2_1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lblFitMon3_1 As System.Windows.Forms.Label
    Public WithEvents lblFitMon2_1 As System.Windows.Forms.Label
    Public WithEvents lblFitMon1_1 As System.Windows.Forms.Label
    Friend WithEvents grpGuessOptions As System.Windows.Forms.GroupBox
End Class
