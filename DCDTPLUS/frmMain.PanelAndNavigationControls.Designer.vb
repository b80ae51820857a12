Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Public WithEvents lblFitStatus As System.Windows.Forms.Label
    Public WithEvents _lblFitMon5_2 As System.Windows.Forms.Label
    Public WithEvents _lblFitMon5_0 As System.Windows.Forms.Label
    Public WithEvents lblIterNum As System.Windows.Forms.Label
    Friend WithEvents chkIDScans As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoTune As System.Windows.Forms.CheckBox
    Friend WithEvents chkNormalize As System.Windows.Forms.CheckBox
    Public WithEvents _pbMeniscusMarker_1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPreselect As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents _chkConvertS20w_2 As System.Windows.Forms.CheckBox
    Public WithEvents opt2D As System.Windows.Forms.RadioButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents dgParmsFitted As System.Windows.Forms.DataGrid
    Friend WithEvents dgParmsFixed As System.Windows.Forms.DataGrid
    Friend WithEvents grpFitRange As System.Windows.Forms.GroupBox
    Public WithEvents txtFitRight As System.Windows.Forms.TextBox
    Public WithEvents txtFitLeft As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    Friend WithEvents pnlNavStatus As System.Windows.Forms.Panel
    Public WithEvents lblUserPrompt As System.Windows.Forms.Label
    Public WithEvents cmdUserLevel As System.Windows.Forms.Button
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuNavStatusContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuToggleNavStatusPanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileListContextStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuShowHeader As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditScan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNavigationContextStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseAllButThis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGoTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPage2 As System.Windows.Forms.ToolStripMenuItem

End Class
