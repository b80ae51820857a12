' Sets up and drives one analysis window, whose workflow steps are panels that sit on top of each
' other. SetDefaultDir picks the start folders for saving and scanning. It uses registry settings
' first and falls back to dated data folders on disk. The step counters HighestStep and
' CurrentStep, with the Fit, DCDT and Scans objects, set how this window's root colors its branch
' of the shared analysis tree. SwitchContext publishes this window's objects as the DCDTModule
' "current" globals, then refreshes the tree through UpdateTreeStatus, which ends in
' MoveTreeSelection. Copy moves an analysis into a new window and renames it.
Imports System.IO
Imports Gigasoft.ProEssentials.Enums
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    '------------------------------------------------------------------------------------------------------------------------------------
    'The UI consists of panels, User steps through each in turn. Only current panel to is allow access by user.
    'Only one panel is visible at a time as they overlap exactly.

	'Analysis tree
'------------------------------------------------------------------------------------------------------------------------------------

    Friend Sub SetDefaultDir()
        Dim Found As Short
        Dim Drive As String
        Dim DateDir As String = ""
        Dim AltDateDir As String = ""
        Dim Entry As String = ""
        Dim Newest As String = ""
        Dim Setting As String = ""
        ' Any failing Dir or GetAttr call falls through to the next line. Err.Clear is therefore
        ' called just before each check, so Err.Number then reflects only that call.
        On Error Resume Next
        Dim DefaultValue, Key, AppName As String
        Dim Section As String = "dcdtplus"
        AppName = "DCDTPLUS"
        Key = "SaveDirectory"
        ' The one-space default trims to an empty string, so a missing setting fails the length
        ' test below.
        DefaultValue = " "
        Setting = GetSetting(AppName, Section, Key, DefaultValue)
        Setting = Trim(Setting)
        Err.Clear()
        ' And does not short-circuit, so Dir runs even on an empty setting. The Err.Number test
        ' rejects a result reached after an error.
        If Len(Setting) > 0 And Dir(Setting, FileAttribute.Directory) <> "" Then
            If Err.Number = 0 Then
                WGNLLS1.SaveToDir = Setting
            End If
        End If
        ' RememberScanLocation chooses between the last-used scan folder and a fixed data folder.
        If DCDTModule.RememberScanLocation Then
            Key = "LastDataDirectory"
        Else
            Key = "DataDirectory"
        End If
        DefaultValue = " " & vbNullChar
        Setting = GetSetting(AppName, Section, Key, DefaultValue)
        Setting = Trim(Setting)
        Err.Clear()
        If Len(Setting) > 0 And Dir(Setting, FileAttribute.Directory) <> "" Then
            If Err.Number = 0 Then
                Fit.DataFromDirectory = Setting
                ' A trailing backslash is dropped so the later "\" joins do not produce a double
                ' separator.
                If Strings.Right(Fit.DataFromDirectory, 1) = "\" Then
                    Fit.DataFromDirectory = Strings.Left(Fit.DataFromDirectory, Len(Fit.DataFromDirectory) - 1)
                End If
                ' Today's folder name here is month, day and two-digit year, each padded to two
                ' digits, which gives six characters. The fallback search below uses
                ' year-month-day order instead.
                DateDir = Format(Month(Now), "00") & Format(Microsoft.VisualBasic.Day(Now), "00") & Format(Year(Now) Mod 100, "00")
                Err.Clear()
                ' If today's folder exists, the code goes into it and exits. If it does not, the
                ' Else branch exits and keeps the saved folder. Either way the drive search below
                ' is skipped.
                If Dir(Fit.DataFromDirectory & "\" & DateDir, FileAttribute.Directory) <> "" Then
                    If Err.Number = 0 Then
                        Fit.DataFromDirectory = Fit.DataFromDirectory & "\" & DateDir
                        ' A Directory-attribute Dir also returns files and the "." and ".."
                        ' entries. GetAttr keeps only real subfolders, and the length and
                        ' IsNumeric tests keep six-digit names.
                        Entry = Dir(Fit.DataFromDirectory & "\*.*", FileAttribute.Directory)
                        Do While Entry <> ""
                            If (GetAttr(Fit.DataFromDirectory & "\" & Entry) And FileAttribute.Directory) = FileAttribute.Directory Then
                                If Len(Entry) = 6 And IsNumeric(Entry) Then
                                    ' Newest starts empty, and Val("") is 0, so only names with a
                                    ' value above zero qualify. For "000123" and "000045",
                                    ' "000123" wins. A folder named "000000" is never chosen.
                                    If Val(Entry) > Val(Newest) Then
                                        Newest = Entry
                                    End If
                                End If
                            End If
                            ' Dir with no arguments continues the same listing. Any Dir call with
                            ' arguments inside this loop would restart it.
                            Entry = Dir()
                        Loop
                        If Newest <> "" Then
                            Fit.DataFromDirectory = Fit.DataFromDirectory & "\" & Newest
                        End If
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If
        End If
        ' This is reached only when no saved scan folder was usable. The search starts on the
        ' configured drive, lowercased so the "c:\" comparison below matches either case.
        Drive = LCase(WGNLLS1.InitialDrive) & ":\"
        ' CurDir stays the result if neither drive has a matching folder.
        Fit.DataFromDirectory = CurDir()
        Do
            DateDir = Format(Year(Now) Mod 100, "00") & Format(Month(Now), "00") & Format(Microsoft.VisualBasic.Day(Now), "00")
            AltDateDir = Format(Year(Now) Mod 100, "00") & Format(Month(Now), "00") & Format(Microsoft.VisualBasic.Day(Now), "00")
            ' Both names carry the same date suffix and differ only in the xlidata and xladata
            ' prefixes.
            DateDir = Drive & "xlawin\xlidata" & DateDir
            AltDateDir = Drive & "xlawin\xladata" & AltDateDir
            Err.Clear()
            ' Order of preference on each drive: a dated folder that contains files (xlidata, then
            ' xladata), then the undated folders. The same order is then repeated at the drive
            ' root.
            If Dir(DateDir & "\*.*", FileAttribute.Normal) <> "" Then
                Fit.DataFromDirectory = DateDir
                Found = -1
            ElseIf Dir(AltDateDir & "\*.*", FileAttribute.Normal) <> "" Then
                Fit.DataFromDirectory = AltDateDir
                Found = -1
            ElseIf Dir(Drive & "xlawin\xlidata", FileAttribute.Directory) <> "" Then
                Fit.DataFromDirectory = Drive & "xlawin\xlidata"
                Found = -1
            ElseIf Dir(Drive & "xlawin\xladata", FileAttribute.Directory) <> "" Then
                Fit.DataFromDirectory = Drive & "xlawin\xladata"
                Found = -1
            End If
            If Found = 0 Then
                ' The last six characters of AltDateDir are the date suffix, reused for the
                ' root-level names.
                DateDir = Drive & "xlidata" & Strings.Right(AltDateDir, 6)
                AltDateDir = Drive & "xladata" & Strings.Right(AltDateDir, 6)
                Err.Clear()
                If Dir(DateDir & "\*.*", FileAttribute.Normal) <> "" Then
                    Fit.DataFromDirectory = DateDir
                    Found = -1
                ElseIf Dir(AltDateDir & "\*.*", FileAttribute.Normal) <> "" Then
                    Fit.DataFromDirectory = AltDateDir
                    Found = -1
                ElseIf Dir(Drive & "xlidata", FileAttribute.Directory) <> "" Then
                    Fit.DataFromDirectory = Drive & "xlidata"
                    Found = -1
                ElseIf Dir(Drive & "xladata", FileAttribute.Directory) <> "" Then
                    Fit.DataFromDirectory = Drive & "xladata"
                    Found = -1
                End If
            End If
            ' The loop runs at most twice, once on the configured drive and once on c:\. It runs
            ' only once when the configured drive is already c:\.
            If Found = 0 Then
                If Drive <> "c:\" Then
                    Drive = "c:\"
                Else
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop
        ' DateDir now holds the dated xlidata path from the last pass, and is applied only if it
        ' exists and has files.
        Err.Clear()
        If Dir(DateDir & "\*.*", FileAttribute.Normal) <> "" Then
            If Err.Number = 0 Then
                Fit.DataFromDirectory = DateDir
            End If
        End If
    End Sub

    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' This window's data is taken off the overlay graph only when an overlay window exists and
        ' is showing a graph.
        If Not DCDTModule.gfrmOverlay Is Nothing Then
            If DCDTModule.gfrmOverlay.GraphPresent Then DCDTModule.gfrmOverlay.DeleteDataFromWindow(Me)
        End If
        ' Removes this window's root from the shared analysis tree.
        DCDTModule.gfrmMainForm.RemoveAnalysisTree(TreeRoot.Index)
        ToolTip1.Dispose()
    End Sub

    Private Sub optFluorescence_CheckedChanged(ByVal eventSender As Object, ByVal e As System.EventArgs) Handles optFluorescence.CheckedChanged
        ' The checks ignore events raised during form setup, while the option is being unchecked,
        ' and while this handler is itself restoring the previous option.
        If IsInitializing Then Exit Sub
        If eventSender.Checked Then
            If mblnSettingButtons Then Exit Sub
            If lstFileList.Items.Count <> 0 Then
                ' Switching type with files listed needs confirmation. On Cancel the previous
                ' option is checked again under the mblnSettingButtons guard, so the restoring
                ' event does not run this logic.
                If MsgBox("Changing scan type will delete scans already loaded.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, WGNLLS1.TheProgram) = MsgBoxResult.Cancel Then
                    mblnSettingButtons = True
                    If Scans.Interference Then
                        optInterference.Checked = True
                    Else
                        optAbsorbance.Checked = True
                    End If
                    mblnSettingButtons = False
                    Exit Sub
                End If
                ' Clearing both lists and ScansLoaded makes the tree and sequence state go back to
                ' before loading.
                lstFileList.Items.Clear()
                lstFilesUsed.Items.Clear()
                Scans.ScansLoaded = False
                UpdateTreeStatus()
                CheckSequenceStatus()
            End If
            Scans.Interference = False
            Scans.Fluorescence = True
            ' Despiking controls are turned off for fluorescence scans.
            chkDespike.Enabled = False
            txtSpikeThreshold.Enabled = False
            ' Jitter and fringe controls are enabled only once a meniscus has been set.
            If Scans.MeniscusSet Then
                fraJitter.Enabled = True
                chkJitterAuto.Enabled = True
                chkJitterManual.Enabled = True
                fraFringe.Enabled = True
                optFringeAuto.Enabled = True
                optFringeManual.Enabled = True
                cmbFringeMethod.Enabled = True
            End If
        End If
    End Sub

    Public Sub ActivatePanel(ByVal index As Integer)
        Dim i As Integer
        ' The panels overlap exactly, so every other visible panel is hidden and the chosen one is
        ' brought to the front. The index must lie within mctrlPanels.
        For i = 0 To UBound(mctrlPanels)
            If i <> index And mctrlPanels(i).Visible Then mctrlPanels(i).Hide()
        Next
        mctrlPanels(index).Show()
        mctrlPanels(index).Enabled = True
        mctrlPanels(index).BringToFront()
    End Sub

    Private Sub InitPanelArray()
        ' This must run before ActivatePanel. mctrlPanels needs at least eleven slots.
        mctrlPanels(0) = Panel0
        mctrlPanels(1) = Panel1
        mctrlPanels(2) = Panel2
        mctrlPanels(3) = Panel3
        mctrlPanels(4) = Panel4
        mctrlPanels(5) = Panel5
        mctrlPanels(6) = Panel6
        mctrlPanels(7) = Panel7
        mctrlPanels(8) = Panel8
        mctrlPanels(9) = Panel9
        mctrlPanels(10) = Panel10
    End Sub

    Public Sub UpdateTreeStatus()
        ' The method does nothing until the tree root exists and setup has finished.
        If TreeRoot Is Nothing Then
            Exit Sub
        End If
        If IsInitializing Then
            Exit Sub
        End If
        On Error GoTo ErrorHandler
        Dim i, rootIndex As Integer
        With TreeRoot
            ' Bold marks this window's root. Roots of all other open windows go back to the tree's
            ' normal font.
            .NodeFont = DCDTModule.gfntTreeBoldFont
            rootIndex = .Index
            For i = 0 To UBound(DCDTModule.gfrmMainForm.frmFormMainArray)
                If Not DCDTModule.gfrmMainForm.frmFormMainArray(i) Is Nothing Then
                    If Not DCDTModule.gfrmMainForm.frmFormMainArray(i).TreeRoot Is Nothing Then
                        If Not (DCDTModule.gfrmMainForm.frmFormMainArray(i).TreeRoot.Index = rootIndex) Then
                            DCDTModule.gfrmMainForm.frmFormMainArray(i).TreeRoot.NodeFont = DCDTModule.gfrmMainForm.trvAnalTree.Font
                        End If
                    End If
                End If
            Next
            ' Children 1 to 4 of the first branch stand for steps 1 to 4. Each one is dark once
            ' HighestStep has reached it and gray otherwise. Child 0 is not touched here.
            For i = 1 To 4
                If Not (HighestStep < i) Then
                    .Nodes(0).Nodes(i).ForeColor = SystemColors.WindowText
                Else
                    .Nodes(0).Nodes(i).ForeColor = SystemColors.GrayText
                End If
            Next
            If Not (HighestStep < 4) Then
                .Nodes(1).ForeColor = SystemColors.WindowText
                .Nodes(1).Expand()
                ' And binds tighter than Or: the node is enabled when the average is computed and
                ' FitDCDT is set, or when GofS is computed.
                If DCDT.AverageComputed And Fit.FitDCDT Or DCDT.GofSComputed Then
                    .Nodes(1).Nodes(0).ForeColor = SystemColors.WindowText
                Else
                    .Nodes(1).Nodes(0).ForeColor = SystemColors.GrayText
                End If
                ' Children 1 to 5 of the second branch stand for steps 6 to 10. For example, with
                ' HighestStep 7, children 1 and 2 are dark and children 3 to 5 are gray.
                For i = 1 To 5
                    If Not (HighestStep < i + 5) Then
                        .Nodes(1).Nodes(i).ForeColor = SystemColors.WindowText
                    Else
                        .Nodes(1).Nodes(i).ForeColor = SystemColors.GrayText
                    End If
                Next
            Else
                .Nodes(1).ForeColor = SystemColors.GrayText
                For i = 1 To 5
                    .Nodes(1).Nodes(i).ForeColor = SystemColors.GrayText
                Next
            End If
            ' The colour of child 5 set above is replaced here. This test looks only at the fit or
            ' simulation state, not at the step.
            If Fit.FunctionComputed And Fit.IsSimulation Or Fit.FitCompleted Then
                .Nodes(1).Nodes(5).ForeColor = SystemColors.WindowText
            Else
                .Nodes(1).Nodes(5).ForeColor = SystemColors.GrayText
            End If
            If Fit.IsSimulation Then
                .Nodes(1).Nodes(5).Text = "Graph simulation results"
            Else
                .Nodes(1).Nodes(5).Text = "Graph fit results"
            End If
        End With
        If DCDTModule.gfrmMainForm.OverlayPermitted() Then
            ' The first node of the whole tree is the overlay entry, and its colour follows
            ' OverlayPermitted.
            DCDTModule.gfrmMainForm.trvAnalTree.Nodes(0).ForeColor = SystemColors.WindowText
        Else
            DCDTModule.gfrmMainForm.trvAnalTree.Nodes(0).ForeColor = SystemColors.GrayText
        End If
        DCDTModule.gfrmMainForm.trvAnalTree.Refresh()
        TreeRoot.EnsureVisible()
        MoveTreeSelection(CurrentStep)
        Exit Sub
ErrorHandler:
        ' Resume Next carries on after the failing statement, so one missing node does not stop
        ' the remaining updates.
        MsgBox("Error " & ErrorToString(Err.Number) & "in subroutine UpdateTreeStatus", MsgBoxStyle.Exclamation, WGNLLS1.TheProgram)
        Resume Next
    End Sub

    Public Sub MoveTreeSelection(ByVal tb As Integer)
        ' SettingTree is true only while this method changes the selection.
        DCDTModule.gfrmMainForm.SettingTree = True
        ' Steps 0 to 4 map to children of the first branch. Later steps map to children of the
        ' second branch, offset by 5. For example, step 7 selects child 2 there.
        If tb < 5 Then
            TreeRoot.Nodes(0).Nodes(tb).EnsureVisible()
            DCDTModule.gfrmMainForm.trvAnalTree.SelectedNode = TreeRoot.Nodes(0).Nodes(tb)
        Else
            TreeRoot.Nodes(1).Nodes(tb - 5).EnsureVisible()
            ' If that child is Nothing, the main form's current analysis node is selected instead.
            If TreeRoot.Nodes(1).Nodes(tb - 5) Is Nothing Then
                DCDTModule.gfrmMainForm.trvAnalTree.SelectedNode = DCDTModule.gfrmMainForm.mnodeCurrentAnalNode
            Else
                DCDTModule.gfrmMainForm.trvAnalTree.SelectedNode = TreeRoot.Nodes(1).Nodes(tb - 5)
            End If
        End If
        DCDTModule.gfrmMainForm.SettingTree = False
    End Sub

    Private Sub frmMain_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        SwitchContext()
    End Sub

    Private Sub txtMeniscus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMeniscus.KeyDown
        Dim keyHandled As Boolean
        Select Case e.KeyCode
            ' Tab, Enter and Escape move on to the Next button. They are marked handled so the
            ' text box does not also act on them.
            Case Keys.Tab, Keys.Return, Keys.Escape
                keyHandled = True
                cmdNext.Enabled = True
                cmdNext.Focus()
        End Select
        If keyHandled Then e.Handled = True
    End Sub

    Private Sub pbMeniscusMarker_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim cancel As Boolean = e.Cancel
        ' An existing cancel is kept. Focus also stays on the marker while a graph interaction is
        ' still pending.
        If mblnGraphInteractionIsPending Then cancel = True
        e.Cancel = cancel
    End Sub

    Private Sub frmMain_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        SwitchContext()
    End Sub

    Private Sub frmMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Activate()
    End Sub

    Public Sub SwitchContext()
        ' Code that uses these globals acts on whichever window last switched context, so this
        ' must run whenever this window gains focus or is entered.
        DCDTModule.gfrmCurrentfrmMain = Me
        DCDTModule.gfitCurrentFit = Fit
        DCDTModule.gscnCurrentScans = Scans
        DCDTModule.gdcCurrentDCDT = DCDT
        DCDTModule.gclvCurrentClavParms = ClaverieParms
        UpdateTreeStatus()
        CheckMenuStatus()
        Me.ScrollControlIntoView(cmdNext)
    End Sub

    Private Sub frmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Activate()
    End Sub

    Private Sub Panel0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel0.Click, Panel1.Click, Panel2.Click, Panel3.Click, Panel4.Click, Panel5.Click, Panel6.Click, Panel7.Click, Panel8.Click, Panel9.Click, Panel10.Click
        Activate()
    End Sub

    Private Sub lblUserPrompt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUserPrompt.Click
        Activate()
    End Sub

    Public Sub Copy(ByRef newfrm As frmMain)
        ' Scans, DCDT and Fit are passed into the new window's own objects through their Copy
        ' methods.
        Scans.Copy(newfrm.Scans)
        DCDT.Copy(newfrm.DCDT)
        Fit.Copy(newfrm.Fit)
        newfrm.TotalScans = TotalScans
        newfrm.FirstScan = FirstScan
        newfrm.LastScan = LastScan
        newfrm.LastScansUsed = LastScansUsed
        newfrm.LastScanPosition = LastScanPosition
        newfrm.IsInitializing = IsInitializing
        ' The counter lives on the source window, so each clone gets the next suffix. Cloning
        ' "Run" twice gives "Run_1" and then "Run_2".
        CloneCount += 1
        newfrm.AnalysisName = AnalysisName & "_" & CloneCount.ToString()
        newfrm.SetWindowText()
        newfrm.IsNovice = IsNovice
        newfrm.HighestStep = HighestStep
        newfrm.CurrentStep = CurrentStep
        newfrm.ClaverieParms = ClaverieParms
        newfrm.Fit.SavedFileName = newfrm.AnalysisName
        newfrm.TreeRoot.Text = newfrm.AnalysisName
        ' The log is copied first, then the note is added to the clone's log only.
        newfrm.rtbLog.AppendRTFCodes(rtbLog.Rtf)
        newfrm.AddtoLog("The analyis was cloned to this new window. The log from that cloned analysis has been copied to this log.")
    End Sub

    Public Sub SetWindowText()
        If Fit.WasSaved Then
            ' UBound of the split parts equals the number of separators. For "C:\a\b\c\run.dat"
            ' there are five parts, so UBound is 4 and the title is "C:\...\b\c\run".
            ' "C:\a\run.dat" gives "C:\a\run", and "C:\run.dat" gives "C:\run".
            Dim parts() As String = Fit.SavedFileName.Split(New Char() {Path.DirectorySeparatorChar})
            Dim root As String = Path.GetPathRoot(Fit.SavedFileName)
            Select Case UBound(parts)
                Case Is > 2
                    Text = root & "..." & Path.DirectorySeparatorChar & parts(UBound(parts) - 2) & Path.DirectorySeparatorChar & parts(UBound(parts) - 1) & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(Fit.SavedFileName)
                Case 2
                    Text = root & parts(1) & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(Fit.SavedFileName)
                Case 1
                    Text = root & Path.GetFileNameWithoutExtension(Fit.SavedFileName)
                Case 0
                    Text = Path.GetFileNameWithoutExtension(Fit.SavedFileName)
            End Select
        Else
            Text = AnalysisName
        End If
        ' When scans are loaded the range is appended. The first scan name loses its extension,
        ' but the last scan name is shown as stored.
        If Scans.ScansLoaded Then Text = Text & " [" & Path.GetFileNameWithoutExtension(Scans.ScanList(FirstScan)) & "..." & Scans.ScanList(LastScan) & "]"
    End Sub

    Private Sub lstFileList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFileList.MouseDown
        Dim pt As Point
        If e.Button = MouseButtons.Right Then
            pt.X = e.X
            pt.Y = e.Y
            ' IndexFromPoint returns NoMatches when the click is not on an item, which clears the
            ' selection. The shared context menu then opens at the click point.
            lstFileList.SelectedIndex = lstFileList.IndexFromPoint(pt)
            mnuFileListContextStrip.Show(lstFileList, pt)
        End If
    End Sub

    Private Sub lstFilesUsed_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFilesUsed.MouseDown
        Dim pt As Point
        If e.Button = MouseButtons.Right Then
            pt.X = e.X
            pt.Y = e.Y
            lstFilesUsed.SelectedIndex = lstFilesUsed.IndexFromPoint(pt)
            mnuFileListContextStrip.Show(lstFilesUsed, pt)
        End If
    End Sub

    Private Sub chkIDScans_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIDScans.CheckedChanged
        If mblnSettingButtons Then Exit Sub
        ' Any deferred automatic jitter runs before the graph mode changes.
        If mblnAutoJitterPending Then DoPendingAutoJitter()
        If chkIDScans.Checked Then
            ' When checked, a one-cell label table is placed at the top, points are drawn with the
            ' line, and data hot spots are turned on so a click can pick a point.
            graSetMeniscus.PeAnnotation.Table.Working = 0
            graSetMeniscus.PeAnnotation.Table.Columns = 1
            graSetMeniscus.PeAnnotation.Table.Rows = 1
            graSetMeniscus.PeAnnotation.Table.Justification(0, 0) = TAJustification.Center
            graSetMeniscus.PeAnnotation.Table.Location = SGraphTALocation.InsideTop
            graSetMeniscus.PeAnnotation.Table.ColumnWidth(0) = 30
            graSetMeniscus.PeAnnotation.Table.Border = TABorder.DropShadow
            graSetMeniscus.PeAnnotation.Table.Show = True
            graSetMeniscus.PePlot.Method = SGraphPlottingMethod.PointsPlusLine
            Me.UseWaitCursor = True
            graSetMeniscus.PeUserInterface.HotSpot.Data = True
            graSetMeniscus.Refresh()
            lblUserPrompt.Text = "Click on any data point to identify it"
            Me.UseWaitCursor = False
        Else
            ' When unchecked, the label table and hot spots are turned off and the graph goes back
            ' to a plain line.
            graSetMeniscus.PeAnnotation.Table.Show = False
            graSetMeniscus.PeUserInterface.HotSpot.Data = False
            graSetMeniscus.PePlot.Method = SGraphPlottingMethod.Line
            graSetMeniscus.Refresh()
        End If
    End Sub
End Class
