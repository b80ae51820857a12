Option Strict Off
Option Explicit On

''' <summary>
''' The main window: an MDI container for the analysis windows (frmMain) and the overlay window
''' (Comp_graph), with the analysis tree on the left. Tree node Nodes(0) stands for the overlay;
''' its child i is the TreeRoot of frmFormMainArray(i).
''' </summary>
Friend Class frmAnalMenu

    Friend frmFormMainArray(-1) As frmMain
    Friend mnuRecentFile() As ToolStripMenuItem
    Friend mnodeCurrentAnalNode As TreeNode
    Friend LastDataType As Short
    Friend NewAnalCount As Integer
    Friend SettingTree As Boolean
    Friend IsInitializing As Boolean
    Friend DidSectionWarning As Boolean
    ' Flags for closing several analysis windows at once, read by frmMain_FormClosing.
    Friend Cancel As Boolean
    Friend CloseWithoutQuery As Boolean
    Friend DidSaveCheck As Boolean
    Friend CloseWithSave As Boolean
    Friend IsMultipleWindowClose As Boolean

    Private Sub frmAnalMenu_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = TheProgram
        LastDataType = CShort(Val(GetSetting("DCDTPLUS", "dcdtplus", "LastDataType", "0")))
        gfntTreeBoldFont = New Font(trvAnalTree.Font, FontStyle.Bold)
        InitRecentFiles()
        ' Exit comes after the recent files. GetRecentFiles shows the File menu's last item.
        mnuFileMenu.DropDownItems.AddRange(New ToolStripItem() {mnuFileSeparator4, mnuFileExit})
        GetRecentFiles()
    End Sub

    ''' <summary>
    ''' Gives the analysis tree a fifth of the window's width, at least 200 pixels.
    ''' </summary>
    Friend Sub SetSplitter()
        trvAnalTree.Width = Math.Max(200, ClientSize.Width \ 5)
    End Sub

    ''' <summary>
    ''' Opens a new, empty analysis window at index 0 of frmFormMainArray and of the tree, where
    ''' RestoreFit expects the window it restores into and, after a clone, the clone. Its TreeRoot
    ''' holds the steps of pages 0 to 4 and of pages 5 to 10, named as in its Go to Page menu; they
    ''' must exist before Show, because Load updates the tree.
    ''' </summary>
    Friend Function NewAnalysis() As frmMain
        Dim frm As New frmMain
        Dim Pages() As ToolStripMenuItem = {frm.mnuPage0, frm.mnuPage1, frm.mnuPage2, frm.mnuPage3, frm.mnuPage4, frm.mnuPage5, frm.mnuPage6, frm.mnuPage7, frm.mnuPage8, frm.mnuPage9, frm.mnuPage10}
        Dim i As Integer
        NewAnalCount += 1
        frm.AnalysisName = "Analysis " & Format(NewAnalCount)
        frm.MdiParent = Me
        frm.TreeRoot = trvAnalTree.Nodes(0).Nodes.Insert(0, frm.AnalysisName)
        frm.TreeRoot.Nodes.Add("dc/dt and g(s*)")
        frm.TreeRoot.Nodes.Add("Fitting")
        For i = 0 To 10
            If i < 5 Then
                frm.TreeRoot.Nodes(0).Nodes.Add(Replace(Pages(i).Text, "&&", "&"))
            Else
                frm.TreeRoot.Nodes(1).Nodes.Add(Replace(Pages(i).Text, "&&", "&"))
            End If
        Next
        ReDim Preserve frmFormMainArray(UBound(frmFormMainArray) + 1)
        For i = UBound(frmFormMainArray) To 1 Step -1
            frmFormMainArray(i) = frmFormMainArray(i - 1)
        Next
        frmFormMainArray(0) = frm
        AddHandler frm.FormClosing, AddressOf frmMain_FormClosing
        EnableAnalysisMenus(True)
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Called by frmMain_Closed with its TreeRoot.Index. The windows after it move down one place,
    ''' so each array index stays equal to its tree node's index.
    ''' </summary>
    Friend Sub RemoveAnalysisTree(ByVal index As Integer)
        Dim i As Integer
        ' The tree may select another node when this one goes, which must not open anything.
        SettingTree = True
        trvAnalTree.Nodes(0).Nodes.RemoveAt(index)
        SettingTree = False
        For i = index To UBound(frmFormMainArray) - 1
            frmFormMainArray(i) = frmFormMainArray(i + 1)
        Next
        ReDim Preserve frmFormMainArray(UBound(frmFormMainArray) - 1)
        If UBound(frmFormMainArray) < 0 Then
            gfrmCurrentfrmMain = Nothing
            EnableAnalysisMenus(False)
        End If
    End Sub

    ''' <summary>
    ''' The items that act on the current analysis. Enabling leaves Save, the data items and the
    ''' overlay to CheckMenuStatus.
    ''' </summary>
    Private Sub EnableAnalysisMenus(ByVal Enable As Boolean)
        Dim Item As ToolStripItem
        For Each Item In New ToolStripItem() {mnuClone, mnuFileClose, mnuWriteData, mnuCopyData, mnuMWCalc, mnuSaveFitDefaults}
            Item.Enabled = Enable
        Next
        If Not Enable Then
            mnuShowOverlay.Enabled = False
            mnuViewOverlay.Enabled = False
            mnuDoFitSave.Enabled = False
            mnuDoFitSaveAs.Enabled = False
            SaveToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The overlay needs at least one analysis window, not minimized, with g(s*) computed: the
    ''' windows Comp_graph collects.
    ''' </summary>
    Friend Function OverlayPermitted() As Boolean
        Dim i As Integer
        For i = 0 To UBound(frmFormMainArray)
            If frmFormMainArray(i).DCDT.GofSComputed And frmFormMainArray(i).WindowState <> FormWindowState.Minimized Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The lowest cascade step held by no analysis window and not by the overlay. The calling
    ''' window has set its own CascadeIndex to -1 first.
    ''' </summary>
    Friend Function FindCascadePosition() As Integer
        Dim i As Integer
        Dim Taken As Boolean
        Do
            Taken = Not gfrmOverlay Is Nothing AndAlso gfrmOverlay.CascadeIndex = FindCascadePosition
            For i = 0 To UBound(frmFormMainArray)
                If frmFormMainArray(i).CascadeIndex = FindCascadePosition Then Taken = True
            Next
            If Not Taken Then Exit Function
            FindCascadePosition += 1
        Loop
    End Function

    ''' <summary>
    ''' The overlay node opens the overlay; any other node activates its analysis window, and a
    ''' step node that UpdateTreeStatus has not greyed also opens that page.
    ''' </summary>
    Private Sub trvAnalTree_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trvAnalTree.AfterSelect
        Dim Node As TreeNode = e.Node
        Dim frm As frmMain
        If Node.Level = 0 Then
            If Not SettingTree Then mnuShowOverlay.PerformClick()
            Exit Sub
        End If
        Do While Node.Level > 1
            Node = Node.Parent
        Loop
        mnodeCurrentAnalNode = Node
        If SettingTree Then Exit Sub
        frm = frmFormMainArray(Node.Index)
        frm.Activate()
        If e.Node.Level = 3 Then
            ' Steps 0 to 4 are in group 0 and steps 5 to 10 in group 1. While group 1 is grey,
            ' UpdateTreeStatus leaves the colour of step 5 as it was.
            If e.Node.ForeColor <> SystemColors.GrayText And e.Node.Parent.ForeColor <> SystemColors.GrayText Then
                frm.SetButtons(e.Node.Index + 5 * e.Node.Parent.Index)
            Else
                frm.MoveTreeSelection(frm.CurrentStep)
            End If
        End If
    End Sub

    Private Sub mnuFileNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileNew.Click, NewToolStripButton.Click
        NewAnalysis()
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileOpen.Click, OpenToolStripButton.Click
        OpenAnalysis("")
    End Sub

    ''' <summary>
    ''' A recent file that is gone is taken off the list. Tag holds the item's slot.
    ''' </summary>
    Friend Sub mnuRecentFile_Click(ByVal sender As Object, ByVal e As EventArgs)
        If System.IO.File.Exists(sender.Text) Then
            OpenAnalysis(sender.Text)
        Else
            MsgBox("The analysis " & sender.Text & " no longer exists.", MsgBoxStyle.Exclamation, TheProgram)
            ClearFromRecentList(CShort(sender.Tag))
        End If
    End Sub

    ''' <summary>
    ''' Restores a saved analysis into a new window, from FileName or, when FileName is "", from
    ''' the file chosen in dlgFileOpen. The window is closed again when the restore is given up.
    ''' </summary>
    Friend Sub OpenAnalysis(ByVal FileName As String)
        Dim frm As frmMain = NewAnalysis()
        Dim version As Single
        Dim IsContinuous As Boolean
        If FileName = "" Then
            frm.Fit.RestoreFit("SVED")
        Else
            frm.Fit.RestoreFit1(FileName, CShort(0), version)
        End If
        If frm.Fit.WasAborted Then
            frm.Fit.WasAborted = False
            Cursor = Cursors.Default
            ' RestoreFit has closed this window already when it cloned an open analysis instead.
            If Not frm.IsDisposed Then frm.Close()
            Exit Sub
        End If
        ' The same steps as Splash after a restore from the command line.
        frm.RestoreHighestState()
        frm.CheckSequenceStatus()
        frm.UpdateTreeStatus()
        frm.LoadFileLists()
        frm.CountScans(frm.TotalScans, frm.LastScansUsed, frm.FirstScan, frm.LastScan, IsContinuous)
        frm.TreeRoot.Text = frm.Fit.SavedFileName
        frm.SetWindowText()
        frm.CheckMenuStatus()
    End Sub

    Private Sub mnuDoFitSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDoFitSave.Click, SaveToolStripButton.Click
        SaveAnalysis(gfrmCurrentfrmMain, False)
    End Sub

    Private Sub mnuDoFitSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDoFitSaveAs.Click
        SaveAnalysis(gfrmCurrentfrmMain, True)
    End Sub

    ''' <summary>
    ''' Saves frm's analysis into the file it was saved to or restored from; when AskName is True
    ''' or there is no such file, SaveFit asks for a .SVED file. frm stays dirty when the save is
    ''' cancelled or fails.
    ''' </summary>
    Private Sub SaveAnalysis(ByVal frm As frmMain, ByVal AskName As Boolean)
        ' SaveFit and SaveFit1 work on the current analysis.
        frm.SwitchContext()
        If frm.Fit.WasSaved And Not AskName Then
            frm.Fit.SaveFit1(frm.Fit.SavedFileName)
        Else
            frm.Fit.SaveFit("SVED")
        End If
        frm.Fit.WasAborted = False
        If frm.Fit.WasSaved Then frm.TreeRoot.Text = frm.Fit.SavedFileName
        frm.SetWindowText()
        frm.CheckMenuStatus()
    End Sub

    ''' <summary>
    ''' Also clicked by RestoreFit, after it has made the analysis to copy the current one.
    ''' </summary>
    Private Sub mnuClone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClone.Click
        Dim Source As frmMain = gfrmCurrentfrmMain
        Dim frm As frmMain = NewAnalysis()
        Source.Copy(frm)
        ' The copy has never been saved.
        frm.IsDirty = True
        frm.LoadFileLists()
        frm.SetButtons(frm.CurrentStep)
        frm.CheckMenuStatus()
    End Sub

    Private Sub mnuFileClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileClose.Click
        gfrmCurrentfrmMain.Close()
    End Sub

    Private Sub mnuFileCloseAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileCloseAll.Click
        Dim i As Integer
        BeginMultipleClose(Nothing)
        ' Each close takes its window out of frmFormMainArray, so the next one is at index 0.
        For i = 0 To UBound(frmFormMainArray)
            If Cancel Then Exit For
            frmFormMainArray(0).Close()
        Next
        IsMultipleWindowClose = False
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' An analysis has work to lose when it changed since it was last saved and has dc/dt
    ''' computed, which is when CheckMenuStatus offers saving it.
    ''' </summary>
    Private Function IsUnsaved(ByVal frm As frmMain) As Boolean
        Return frm.IsDirty And frm.DCDT.DCDTComputed
    End Function

    ''' <summary>
    ''' Starts closing several analysis windows: the flags are reset and, when more than one
    ''' analysis other than Keep is unsaved, ClosingDialog asks once what to do with them.
    ''' </summary>
    Private Sub BeginMultipleClose(ByVal Keep As frmMain)
        Dim dlg As ClosingDialog
        Dim i, DirtyCount As Integer
        Cancel = False
        CloseWithoutQuery = False
        CloseWithSave = False
        IsMultipleWindowClose = True
        DidSaveCheck = True
        For i = 0 To UBound(frmFormMainArray)
            If Not frmFormMainArray(i) Is Keep And IsUnsaved(frmFormMainArray(i)) Then DirtyCount += 1
        Next
        If DirtyCount > 1 Then
            dlg = New ClosingDialog
            dlg.DirtyCount = DirtyCount
            Select Case dlg.ShowDialog(Me)
                Case Windows.Forms.DialogResult.Yes
                    CloseWithSave = True
                Case Windows.Forms.DialogResult.No
                    CloseWithoutQuery = True
                Case Windows.Forms.DialogResult.Cancel
                    Cancel = True
            End Select
            dlg.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Every analysis window's FormClosing. An unsaved analysis is saved, closed unsaved or kept
    ''' open as the user answers here, or as the answer about all of them says when several close.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Dim frm As frmMain = sender
        Dim Answer As MsgBoxResult = MsgBoxResult.Yes
        If IsMultipleWindowClose And Not DidSaveCheck Then
            ' frmMain's "close all but this" keeps the current window open.
            BeginMultipleClose(gfrmCurrentfrmMain)
        ElseIf e.CloseReason = CloseReason.MdiFormClosing And Not IsMultipleWindowClose Then
            ' The main window is closing, and every analysis with it.
            BeginMultipleClose(Nothing)
        End If
        If IsMultipleWindowClose And (Cancel Or CloseWithoutQuery) Then
            e.Cancel = Cancel
            Exit Sub
        End If
        If Not IsUnsaved(frm) Then Exit Sub
        If Not (IsMultipleWindowClose And CloseWithSave) Then
            Answer = MsgBox("Do you want to save " & frm.Text & " before closing it?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, TheProgram)
        End If
        If Answer = MsgBoxResult.Yes Then
            SaveAnalysis(frm, False)
            If frm.IsDirty Then Answer = MsgBoxResult.Cancel
        End If
        If Answer = MsgBoxResult.Cancel Then
            Cancel = True
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The analysis windows have had their FormClosing before this one.
    ''' </summary>
    Private Sub frmAnalMenu_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        IsMultipleWindowClose = False
    End Sub

    Private Sub frmAnalMenu_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Splash, the start form, only hides itself, so the program ends here.
        End
    End Sub

    ''' <summary>
    ''' Tag holds CopyDataClip's flag. The Write Data items write a .DAT file, the Copy Data items
    ''' copy to the clipboard.
    ''' </summary>
    Private Sub mnuDataItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        mnuWriteGofs.Click, mnuWriteGhatofs.Click, mnuWriteDcdtAverage.Click, mnuWriteDcdtAll.Click, mnuWriteScanData.Click, _
        mnuWriteFitData.Click, mnuWriteFitFunction.Click, mnuWriteResiduals.Click, mnuWriteSpecies.Click, _
        mnuCopyGofs.Click, mnuCopyGhatofs.Click, mnuCopyDcdtAverage.Click, mnuCopyDcdtAll.Click, mnuCopyScanData.Click, _
        mnuCopyFitData.Click, mnuCopyFitFunction.Click, mnuCopyResiduals.Click, mnuCopySpecies.Click
        CopyDataClip(CShort(sender.Tag), sender.Name.StartsWith("mnuWrite"))
    End Sub

    ''' <summary>
    ''' Comp_graph keeps mnuViewOverlay.Checked and clears gfrmOverlay when it closes.
    ''' </summary>
    Private Sub mnuShowOverlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuShowOverlay.Click
        If gfrmOverlay Is Nothing Then
            gfrmOverlay = New Comp_graph
            gfrmOverlay.MdiParent = Me
            ' Enables its Graph all button, which it clicks when it is shown.
            gfrmCurrentfrmMain.CheckOverlayStatus()
            gfrmOverlay.Show()
        Else
            gfrmOverlay.Activate()
        End If
    End Sub

    Private Sub mnuViewOverlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewOverlay.Click
        If gfrmOverlay Is Nothing Then
            mnuShowOverlay.PerformClick()
        Else
            gfrmOverlay.Close()
        End If
    End Sub

    Private Sub mnuMWCalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMWCalc.Click
        Dim frm As New MWCalcForm
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    Private Sub mnuSaveFitDefaults_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSaveFitDefaults.Click
        gfitCurrentFit.SaveFitDefaults()
    End Sub

    Private Sub mnuWindowCascade_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuWindowCascade.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub
End Class
