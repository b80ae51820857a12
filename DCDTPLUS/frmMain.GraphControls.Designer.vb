Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public WithEvents chkShowBigG As System.Windows.Forms.CheckBox
    Public WithEvents chkShowGHat As System.Windows.Forms.CheckBox
    Public WithEvents chkGsErrorBar As System.Windows.Forms.CheckBox
    Public WithEvents fraGsDisplay As System.Windows.Forms.GroupBox
    Public WithEvents pbIntegrateLimit As System.Windows.Forms.PictureBox
    Public WithEvents pbRezeroGs As System.Windows.Forms.PictureBox
    Public WithEvents cmdIntegrate As System.Windows.Forms.Button
    Public WithEvents chkBroadAlgorithm As System.Windows.Forms.CheckBox
    Friend WithEvents graSetMeniscus As MyControls.MyPesgo
    Friend WithEvents graScans3D As Gigasoft.ProEssentials.Pe3do
    Friend WithEvents graDCDTAll As MyControls.MyPesgo
    Friend WithEvents graGofS As MyControls.MyPesgo
    Friend WithEvents graVarious As MyControls.MyPesgo
    Friend WithEvents graFitOverlay As MyControls.MyPesgo
    Friend WithEvents graSetRange As MyControls.MyPesgo
    Friend WithEvents docPrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents spnCell As System.Windows.Forms.NumericUpDown
    Friend WithEvents spnSpecies As System.Windows.Forms.NumericUpDown
    Friend WithEvents spnLoadEveryN As System.Windows.Forms.NumericUpDown
    Friend WithEvents graDCDTAvg As MyControls.MyPesgo
    Friend WithEvents cmdClaverie As System.Windows.Forms.Button
    Friend WithEvents dlgFileOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents optFluorescence As System.Windows.Forms.RadioButton
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Public WithEvents lbl_Any_20 As System.Windows.Forms.Label
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
#End Region
End Class
