<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnalMenu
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
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("All Analyses (Overlay)")
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuFileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDoFitSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDoFitSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClone = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileCloseAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteGofs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteGhatofs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteDcdtAverage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteDcdtAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteScanData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteFitData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteFitFunction = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteResiduals = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteSpecies = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyGofs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyGhatofs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyDcdtAverage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyDcdtAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyScanData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyFitData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyFitFunction = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyResiduals = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopySpecies = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewOverlay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowOverlay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMWCalc = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveFitDefaults = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWindowCascade = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.trvAnalTree = New System.Windows.Forms.TreeView
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileMenu, Me.mnuWriteData, Me.mnuCopyData, Me.mnuView, Me.mnuTools, Me.mnuWindow})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Me.mnuWindow
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuFileMenu
        '
        Me.mnuFileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSeparator1, Me.mnuDoFitSave, Me.mnuDoFitSaveAs, Me.mnuFileSeparator2, Me.mnuClone, Me.mnuFileClose, Me.mnuFileCloseAll, Me.mnuFileSeparator3})
        Me.mnuFileMenu.Name = "mnuFileMenu"
        Me.mnuFileMenu.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Image = My.Resources.Resources.DocumentHS
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Text = "&New Analysis"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Image = My.Resources.Resources.openHS
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Text = "&Open Saved Analysis..."
        '
        'mnuFileSeparator1
        '
        Me.mnuFileSeparator1.Name = "mnuFileSeparator1"
        '
        'mnuDoFitSave
        '
        Me.mnuDoFitSave.Image = My.Resources.Resources.saveHS
        Me.mnuDoFitSave.Name = "mnuDoFitSave"
        Me.mnuDoFitSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuDoFitSave.Text = "&Save Analysis"
        '
        'mnuDoFitSaveAs
        '
        Me.mnuDoFitSaveAs.Name = "mnuDoFitSaveAs"
        Me.mnuDoFitSaveAs.Text = "Save Analysis &As..."
        '
        'mnuFileSeparator2
        '
        Me.mnuFileSeparator2.Name = "mnuFileSeparator2"
        '
        'mnuClone
        '
        Me.mnuClone.Name = "mnuClone"
        Me.mnuClone.Text = "Clo&ne Analysis"
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.Text = "&Close Analysis"
        '
        'mnuFileCloseAll
        '
        Me.mnuFileCloseAll.Name = "mnuFileCloseAll"
        Me.mnuFileCloseAll.Text = "Close A&ll Analyses"
        '
        'mnuFileSeparator3
        '
        Me.mnuFileSeparator3.Name = "mnuFileSeparator3"
        '
        'mnuFileSeparator4
        '
        Me.mnuFileSeparator4.Name = "mnuFileSeparator4"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuWriteData
        '
        Me.mnuWriteData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWriteGofs, Me.mnuWriteGhatofs, Me.mnuWriteDcdtAverage, Me.mnuWriteDcdtAll, Me.mnuWriteScanData, Me.mnuWriteFitData, Me.mnuWriteFitFunction, Me.mnuWriteResiduals, Me.mnuWriteSpecies})
        Me.mnuWriteData.Name = "mnuWriteData"
        Me.mnuWriteData.Text = "&Write Data"
        '
        'mnuWriteGofs
        '
        Me.mnuWriteGofs.Name = "mnuWriteGofs"
        Me.mnuWriteGofs.Tag = "0"
        Me.mnuWriteGofs.Text = "g(s*) Distribution..."
        '
        'mnuWriteGhatofs
        '
        Me.mnuWriteGhatofs.Name = "mnuWriteGhatofs"
        Me.mnuWriteGhatofs.Tag = "1"
        Me.mnuWriteGhatofs.Text = "ĝ(s*) Distribution..."
        '
        'mnuWriteDcdtAverage
        '
        Me.mnuWriteDcdtAverage.Name = "mnuWriteDcdtAverage"
        Me.mnuWriteDcdtAverage.Tag = "2"
        Me.mnuWriteDcdtAverage.Text = "Average dc/dt Curve..."
        '
        'mnuWriteDcdtAll
        '
        Me.mnuWriteDcdtAll.Name = "mnuWriteDcdtAll"
        Me.mnuWriteDcdtAll.Tag = "7"
        Me.mnuWriteDcdtAll.Text = "All dc/dt Curves..."
        '
        'mnuWriteScanData
        '
        Me.mnuWriteScanData.Name = "mnuWriteScanData"
        Me.mnuWriteScanData.Tag = "8"
        Me.mnuWriteScanData.Text = "Scan Data..."
        '
        'mnuWriteFitData
        '
        Me.mnuWriteFitData.Name = "mnuWriteFitData"
        Me.mnuWriteFitData.Tag = "3"
        Me.mnuWriteFitData.Text = "Fitted Data..."
        '
        'mnuWriteFitFunction
        '
        Me.mnuWriteFitFunction.Name = "mnuWriteFitFunction"
        Me.mnuWriteFitFunction.Tag = "4"
        Me.mnuWriteFitFunction.Text = "Fitted Function..."
        '
        'mnuWriteResiduals
        '
        Me.mnuWriteResiduals.Name = "mnuWriteResiduals"
        Me.mnuWriteResiduals.Tag = "5"
        Me.mnuWriteResiduals.Text = "Residuals..."
        '
        'mnuWriteSpecies
        '
        Me.mnuWriteSpecies.Name = "mnuWriteSpecies"
        Me.mnuWriteSpecies.Tag = "6"
        Me.mnuWriteSpecies.Text = "Individual Species..."
        '
        'mnuCopyData
        '
        Me.mnuCopyData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyGofs, Me.mnuCopyGhatofs, Me.mnuCopyDcdtAverage, Me.mnuCopyDcdtAll, Me.mnuCopyScanData, Me.mnuCopyFitData, Me.mnuCopyFitFunction, Me.mnuCopyResiduals, Me.mnuCopySpecies})
        Me.mnuCopyData.Name = "mnuCopyData"
        Me.mnuCopyData.Text = "&Copy Data"
        '
        'mnuCopyGofs
        '
        Me.mnuCopyGofs.Name = "mnuCopyGofs"
        Me.mnuCopyGofs.Tag = "0"
        Me.mnuCopyGofs.Text = "g(s*) Distribution"
        '
        'mnuCopyGhatofs
        '
        Me.mnuCopyGhatofs.Name = "mnuCopyGhatofs"
        Me.mnuCopyGhatofs.Tag = "1"
        Me.mnuCopyGhatofs.Text = "ĝ(s*) Distribution"
        '
        'mnuCopyDcdtAverage
        '
        Me.mnuCopyDcdtAverage.Name = "mnuCopyDcdtAverage"
        Me.mnuCopyDcdtAverage.Tag = "2"
        Me.mnuCopyDcdtAverage.Text = "Average dc/dt Curve"
        '
        'mnuCopyDcdtAll
        '
        Me.mnuCopyDcdtAll.Name = "mnuCopyDcdtAll"
        Me.mnuCopyDcdtAll.Tag = "7"
        Me.mnuCopyDcdtAll.Text = "All dc/dt Curves"
        '
        'mnuCopyScanData
        '
        Me.mnuCopyScanData.Name = "mnuCopyScanData"
        Me.mnuCopyScanData.Tag = "8"
        Me.mnuCopyScanData.Text = "Scan Data"
        '
        'mnuCopyFitData
        '
        Me.mnuCopyFitData.Name = "mnuCopyFitData"
        Me.mnuCopyFitData.Tag = "3"
        Me.mnuCopyFitData.Text = "Fitted Data"
        '
        'mnuCopyFitFunction
        '
        Me.mnuCopyFitFunction.Name = "mnuCopyFitFunction"
        Me.mnuCopyFitFunction.Tag = "4"
        Me.mnuCopyFitFunction.Text = "Fitted Function"
        '
        'mnuCopyResiduals
        '
        Me.mnuCopyResiduals.Name = "mnuCopyResiduals"
        Me.mnuCopyResiduals.Tag = "5"
        Me.mnuCopyResiduals.Text = "Residuals"
        '
        'mnuCopySpecies
        '
        Me.mnuCopySpecies.Name = "mnuCopySpecies"
        Me.mnuCopySpecies.Tag = "6"
        Me.mnuCopySpecies.Text = "Individual Species"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewOverlay, Me.mnuShowOverlay})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Text = "&View"
        '
        'mnuViewOverlay
        '
        Me.mnuViewOverlay.Enabled = False
        Me.mnuViewOverlay.Name = "mnuViewOverlay"
        Me.mnuViewOverlay.Text = "&Overlay Window"
        '
        'mnuShowOverlay
        '
        Me.mnuShowOverlay.Enabled = False
        Me.mnuShowOverlay.Image = My.Resources.Resources.Graph
        Me.mnuShowOverlay.Name = "mnuShowOverlay"
        Me.mnuShowOverlay.Text = "&Show Overlay of All g(s*)"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMWCalc, Me.mnuSaveFitDefaults})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuMWCalc
        '
        Me.mnuMWCalc.Image = My.Resources.Resources.CalculatorHS
        Me.mnuMWCalc.Name = "mnuMWCalc"
        Me.mnuMWCalc.Text = "Calculate &Mass or D..."
        '
        'mnuSaveFitDefaults
        '
        Me.mnuSaveFitDefaults.Name = "mnuSaveFitDefaults"
        Me.mnuSaveFitDefaults.Text = "Save Fit Settings as &Defaults"
        '
        'mnuWindow
        '
        Me.mnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWindowCascade})
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Text = "Wi&ndow"
        '
        'mnuWindowCascade
        '
        Me.mnuWindowCascade.Image = My.Resources.Resources.CascadeWindowsHS
        Me.mnuWindowCascade.Name = "mnuWindowCascade"
        Me.mnuWindowCascade.Text = "&Cascade"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = My.Resources.Resources.DocumentHS
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Text = "New analysis"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = My.Resources.Resources.openHS
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Text = "Open saved analysis"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.saveHS
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Text = "Save analysis"
        '
        'trvAnalTree
        '
        Me.trvAnalTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.trvAnalTree.HideSelection = False
        Me.trvAnalTree.Location = New System.Drawing.Point(0, 49)
        Me.trvAnalTree.Name = "trvAnalTree"
        TreeNode1.Name = "nodOverlay"
        TreeNode1.Text = "All Analyses (Overlay)"
        Me.trvAnalTree.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.trvAnalTree.Size = New System.Drawing.Size(250, 651)
        Me.trvAnalTree.TabIndex = 2
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(250, 49)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 651)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'frmAnalMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.trvAnalTree)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = My.Resources.Resources.new_dcdt__icon
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmAnalMenu"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDoFitSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDoFitSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileCloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteGofs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteGhatofs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteDcdtAverage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteDcdtAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteScanData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteFitData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteFitFunction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteResiduals As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteSpecies As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyGofs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyGhatofs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyDcdtAverage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyDcdtAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyScanData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyFitData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyFitFunction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyResiduals As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopySpecies As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewOverlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowOverlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMWCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveFitDefaults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindowCascade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents trvAnalTree As System.Windows.Forms.TreeView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents dlgFileOpen As System.Windows.Forms.OpenFileDialog

End Class
