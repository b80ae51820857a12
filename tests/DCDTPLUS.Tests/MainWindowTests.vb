Imports System.IO

''' <summary>
''' A fitted run1_abs cell 1 (meniscus 6.050, defaults, 1 species, fit M) and the save-file
''' dialog answered with a typed name, for the main window's jobs.
''' </summary>
Friend Module MainWindowHelpers

    ''' <summary>A new analysis with run1_abs cell 1 loaded and fitted, on page 8.</summary>
    Friend Function FittedRun1() As frmMain
        ' Steps through the pages with cmdNext until CurrentStep reaches 8, so each click must
        ' move the page on. On page 1 the meniscus is typed. On page 5 the fit of M is chosen.
        Dim frm As frmMain = ProgramFixture.NewAnalysis()
        LoadScans(frm, SampleData("run1_abs", "0*.RA1"))
        Do While frm.CurrentStep < 8
            If frm.CurrentStep = 1 Then
                frm.txtMeniscus.Text = "6.050"
                ' OnLeave is Protected on Control, so it is called through reflection. This runs
                ' the box's own leave handling on "6.050", as when the user tabs out of it.
                GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.txtMeniscus, {EventArgs.Empty})
            End If
            If frm.CurrentStep = 5 Then frm.optFitM.Checked = True
            frm.cmdNext.PerformClick()
        Loop
        ' What Do fit does, without its step on to the report page.
        frm.Fit.DoingFit = True
        PerformFit(frm)
        ' Marks the fitted analysis as unsaved work and reruns the sequence check, so the tests
        ' start from a fitted window that has never been saved.
        frm.IsDirty = True
        frm.CheckSequenceStatus()
        Return frm
    End Function

    ''' <summary>A fresh file name in this run's folder.</summary>
    Friend Function TempFile(ByVal name As String) As String
        ' The folder is named by process id, so runs in separate processes keep apart, and
        ' CreateDirectory is harmless if the folder exists. The 8-hex-digit GUID prefix keeps
        ' every name fresh within a run, while the given name stays last so its extension (.SVED,
        ' .DAT) is kept.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "mainwindow-" & Process.GetCurrentProcess.Id)
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, Guid.NewGuid.ToString("N").Substring(0, 8) & "-" & name)
    End Function

    ''' <summary>Types a full path into a save-file dialog and clicks Save.</summary>
    Friend Sub ChooseSaveFile(ByVal dialog As Form, ByVal file As String)
        ' The file name box is the first editable (DropDown) ComboBox in the dialog, and Save is
        ' the button whose caption reads "Save" once "&" is removed.
        AllControls(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
        AllControls(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
    End Sub

    ''' <summary>Clicks the button with this caption (without its &amp;) on a dialog or message box.</summary>
    ''' <summary>Closes every analysis window without questions, so a test starts from none.</summary>
    Friend Sub CloseAllQuietly()
        ' A new analysis is made first when there is no main window yet. Every window's IsDirty is
        ' cleared, so Close All closes them without asking.
        If gfrmMainForm Is Nothing Then ProgramFixture.NewAnalysis()
        For Each frm As frmMain In gfrmMainForm.frmFormMainArray
            frm.IsDirty = False
        Next
        gfrmMainForm.mnuFileCloseAll.PerformClick()
    End Sub

    ''' <summary>
    ''' Runs body on the UI thread and then closes every analysis window unsaved, so that no
    ''' later close asks about unsaved work, also after a failed assertion.
    ''' </summary>
    Friend Sub OnUiThenCloseAll(ByVal body As Action)
        ' The Finally block closes everything even when body throws, so a failing assertion leaves
        ' no window behind to ask about unsaved work in the next test.
        OnUi(Sub()
                 Try
                     body()
                 Finally
                     CloseAllQuietly()
                 End Try
             End Sub)
    End Sub
End Module

Public Class MainWindowTests

    <Fact>
    Public Sub FileNewGivesAnAnalysisWhoseTreeNodeAndWindowEntryAgree()
        OnUiThenCloseAll(Sub()
                 ProgramFixture.NewAnalysis()
                 ' File New must add one entry and keep the tree in step with the window array:
                 ' the newest window is at index 0 and current, and node i holds window i's
                 ' TreeRoot. Its root is "Analysis " plus NewAnalCount, with 5 steps in the first
                 ' group and 6 in the second, starting with "Load Raw Scans".
                 Dim count As Integer = gfrmMainForm.frmFormMainArray.Length
                 gfrmMainForm.mnuFileNew.PerformClick()
                 With gfrmMainForm
                     Assert.Equal(count + 1, .frmFormMainArray.Length)
                     Assert.Equal(.frmFormMainArray.Length, .trvAnalTree.Nodes(0).Nodes.Count)
                     Assert.Same(gfrmCurrentfrmMain, .frmFormMainArray(0))
                     For i As Integer = 0 To UBound(.frmFormMainArray)
                         Assert.Same(.trvAnalTree.Nodes(0).Nodes(i), .frmFormMainArray(i).TreeRoot)
                     Next
                     Assert.Equal("Analysis " & .NewAnalCount, .frmFormMainArray(0).TreeRoot.Text)
                     Assert.Equal(5, .frmFormMainArray(0).TreeRoot.Nodes(0).Nodes.Count)
                     Assert.Equal(6, .frmFormMainArray(0).TreeRoot.Nodes(1).Nodes.Count)
                     Assert.Equal("Load Raw Scans", .frmFormMainArray(0).TreeRoot.Nodes(0).Nodes(0).Text)
                 End With
             End Sub)
    End Sub

    <Fact>
    Public Sub ClosingAnAnalysisRemovesItsNodeAndWindowEntry()
        OnUiThenCloseAll(Sub()
                 ProgramFixture.NewAnalysis()
                 gfrmMainForm.mnuFileNew.PerformClick()
                 ' The window closed is the newest one, at index 0. It must be disposed, and both
                 ' its entry and its tree node must go, with the remaining nodes still paired by
                 ' index.
                 Dim frm As frmMain = gfrmMainForm.frmFormMainArray(0)
                 Dim count As Integer = gfrmMainForm.frmFormMainArray.Length
                 gfrmMainForm.mnuFileClose.PerformClick()
                 With gfrmMainForm
                     Assert.True(frm.IsDisposed)
                     Assert.Equal(count - 1, .frmFormMainArray.Length)
                     Assert.DoesNotContain(frm, .frmFormMainArray)
                     Assert.DoesNotContain(frm.TreeRoot, .trvAnalTree.Nodes(0).Nodes.Cast(Of TreeNode))
                     For i As Integer = 0 To UBound(.frmFormMainArray)
                         Assert.Same(.trvAnalTree.Nodes(0).Nodes(i), .frmFormMainArray(i).TreeRoot)
                     Next
                 End With
             End Sub)
    End Sub

    <Fact>
    Public Sub AClickOnAStepOfTheTreeOpensThatPage()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 ' Selecting a step node moves the analysis to that page. A page that is not yet
                 ' open is refused: the page stays 5 and the tree selection goes back to the node
                 ' of page 5.
                 gfrmMainForm.trvAnalTree.SelectedNode = frm.TreeRoot.Nodes(0).Nodes(1)
                 Assert.Equal(1, frm.CurrentStep)
                 gfrmMainForm.trvAnalTree.SelectedNode = frm.TreeRoot.Nodes(1).Nodes(0)
                 Assert.Equal(5, frm.CurrentStep)
                 ' Page 10 is open only after a report of the fit (page 9).
                 gfrmMainForm.trvAnalTree.SelectedNode = frm.TreeRoot.Nodes(1).Nodes(4)
                 Assert.Equal(5, frm.CurrentStep)
                 Assert.Same(frm.TreeRoot.Nodes(1).Nodes(0), gfrmMainForm.trvAnalTree.SelectedNode)
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesAnAnalysisSavedBeforeAndShowsItsFile()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 ' A fit that was never saved has Save off and Save As on. After SaveFit1, IsDirty
                 ' and CheckMenuStatus turn Save on. The file is deleted so that File.Exists
                 ' proves Save wrote it again. Afterwards the tree shows the full path and the
                 ' caption starts with the separator and "...".
                 Assert.False(gfrmMainForm.mnuDoFitSave.Enabled)
                 Assert.True(gfrmMainForm.mnuDoFitSaveAs.Enabled)
                 Dim file As String = TempFile("save.SVED")
                 frm.Fit.SaveFit1(file)
                 frm.IsDirty = True
                 frm.CheckMenuStatus()
                 Assert.True(gfrmMainForm.mnuDoFitSave.Enabled)
                 IO.File.Delete(file)
                 gfrmMainForm.mnuDoFitSave.PerformClick()
                 Assert.True(IO.File.Exists(file))
                 Assert.False(frm.IsDirty)
                 Assert.Equal(file, frm.TreeRoot.Text)
                 Assert.StartsWith(Path.DirectorySeparatorChar & "..." , frm.Text)
                 Assert.False(gfrmMainForm.SaveToolStripButton.Enabled)
                 ' The toolbar button does the same.
                 frm.IsDirty = True
                 frm.CheckMenuStatus()
                 IO.File.Delete(file)
                 gfrmMainForm.SaveToolStripButton.PerformClick()
                 Assert.True(IO.File.Exists(file))
                 Assert.False(frm.IsDirty)
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveAsAsksForTheFile()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 Dim file As String = TempFile("saveas.SVED")
                 ' The answer is registered before the click, since the click shows a modal dialog
                 ' and does not return until the dialog is closed.
                 AnswerNextDialog(Sub(d) ChooseSaveFile(d, file))
                 gfrmMainForm.mnuDoFitSaveAs.PerformClick()
                 Assert.True(IO.File.Exists(file))
                 ' Save As must mark the fit saved, clear IsDirty and put the chosen path on the
                 ' tree node.
                 Assert.True(frm.Fit.WasSaved)
                 Assert.False(frm.IsDirty)
                 Assert.Equal(file, frm.TreeRoot.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveThisAnalysisAsksForTheFileOfANewAnalysis()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 Dim file As String = TempFile("savethis.SVED")
                 AnswerNextDialog(Sub(d) ChooseSaveFile(d, file))
                 ' mnuFileSave sits on the analysis window itself. For an analysis never saved, it
                 ' asks for a file as Save As does.
                 frm.mnuFileSave.PerformClick()
                 Assert.True(IO.File.Exists(file))
                 Assert.False(frm.IsDirty)
             End Sub)
    End Sub

    <Fact>
    Public Sub OpenBringsBackPageScansAndFit()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 Dim file As String = TempFile("open.SVED")
                 ' Saved, closed, then opened through the file dialog: the reopened window is the
                 ' newest and current. It is on page 9 with all 24 scans listed, the fit is
                 ' complete with Parms(1) between 4.45 and 4.55, and it is clean, so Save stays
                 ' off.
                 frm.Fit.SaveFit1(file)
                 frm.Close()
                 AnswerNextDialog(Sub(d) ChooseFiles(d, {file}))
                 gfrmMainForm.mnuFileOpen.PerformClick()
                 Dim opened As frmMain = gfrmMainForm.frmFormMainArray(0)
                 Assert.Same(gfrmCurrentfrmMain, opened)
                 Assert.Equal(9, opened.CurrentStep)
                 Assert.Equal(24, opened.lstFileList.Items.Count)
                 Assert.True(opened.Fit.FitCompleted)
                 Assert.InRange(opened.Fit.Parms(1), 4.45, 4.55)
                 Assert.Equal(file, opened.TreeRoot.Text)
                 Assert.False(opened.IsDirty)
                 Assert.False(gfrmMainForm.mnuDoFitSave.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub ASavedAnalysisRestoresToTheSameValues()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 Dim file As String = TempFile("roundtrip.SVED")
                 frm.Fit.SaveFit1(file)
                 Dim restored As frmMain = ProgramFixture.NewAnalysis()
                 ' Restored into a fresh analysis. Assert.Equal on Double values and arrays
                 ' without a precision compares exactly, so a save and restore must keep every
                 ' fitted, scan and g(s) value unchanged.
                 restored.Fit.RestoreFit1(file, 0, 0)
                 Assert.False(restored.Fit.WasAborted)
                 Assert.Equal(frm.Fit.Parms, restored.Fit.Parms)
                 Assert.Equal(frm.Fit.ParmsFitted, restored.Fit.ParmsFitted)
                 Assert.Equal(frm.Fit.SSQ, restored.Fit.SSQ)
                 Assert.Equal(frm.Fit.NumSpecies, restored.Fit.NumSpecies)
                 Assert.Equal(frm.Fit.DoMW, restored.Fit.DoMW)
                 Assert.Equal(frm.Fit.X, restored.Fit.X)
                 Assert.Equal(frm.Fit.YFit, restored.Fit.YFit)
                 Assert.Equal(frm.Scans.Meniscus, restored.Scans.Meniscus)
                 Assert.Equal(frm.Scans.ScanList, restored.Scans.ScanList)
                 Assert.Equal(frm.DCDT.SResolution, restored.DCDT.SResolution)
                 Assert.Equal(frm.DCDT.GofS, restored.DCDT.GofS)
                 Assert.Equal(frm.DCDT.DCDTAverage, restored.DCDT.DCDTAverage)
                 Assert.Equal(file, restored.Fit.SavedFileName)
             End Sub)
    End Sub

    <Fact>
    Public Sub ARecentFileOpensAndAMissingOneIsDropped()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 Dim file As String = TempFile("recent.SVED")
                 frm.Fit.SaveFit1(file)
                 frm.Close()
                 ' Closing a saved analysis puts its file first on the recent list, and a click on
                 ' it opens it. After the file is deleted, a second click shows a message box,
                 ' which is read and closed. No window is added, and OnRecentFilesList then gives
                 ' -1 for the path.
                 Assert.Equal(file, gfrmMainForm.mnuRecentFile(0).Text)
                 Assert.True(gfrmMainForm.mnuRecentFile(0).Available)
                 gfrmMainForm.mnuRecentFile(0).PerformClick()
                 Assert.Equal(file, gfrmMainForm.frmFormMainArray(0).Fit.SavedFileName)
                 Assert.True(gfrmMainForm.frmFormMainArray(0).Fit.FitCompleted)
                 gfrmMainForm.frmFormMainArray(0).Close()
                 IO.File.Delete(file)
                 Dim count As Integer = gfrmMainForm.frmFormMainArray.Length
                 Dim told As String = Nothing
                 AnswerNextDialog(Sub(d)
                                      told = d.Text
                                      d.Close()
                                  End Sub)
                 gfrmMainForm.mnuRecentFile(0).PerformClick()
                 Assert.NotNull(told)
                 Assert.Equal(count, gfrmMainForm.frmFormMainArray.Length)
                 Assert.Equal(-1, OnRecentFilesList(file))
             End Sub)
    End Sub

    <Fact>
    Public Sub CloneOpensACopyThatIsNotSaved()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 frm.Fit.SaveFit1(TempFile("clone.SVED"))
                 ' The clone is placed first in both the array and the tree, named AnalysisName
                 ' plus "_1". It carries the same parameters, scans, g(s) and page, but is dirty
                 ' and not saved, so it needs a file of its own.
                 gfrmMainForm.mnuClone.PerformClick()
                 Dim clone As frmMain = gfrmMainForm.frmFormMainArray(0)
                 Assert.NotSame(frm, clone)
                 Assert.Same(gfrmMainForm.trvAnalTree.Nodes(0).Nodes(0), clone.TreeRoot)
                 Assert.Equal(frm.AnalysisName & "_1", clone.TreeRoot.Text)
                 Assert.Equal(frm.Fit.Parms, clone.Fit.Parms)
                 Assert.Equal(frm.Scans.ScanList, clone.Scans.ScanList)
                 Assert.Equal(frm.DCDT.GofS, clone.DCDT.GofS)
                 Assert.Equal(frm.CurrentStep, clone.CurrentStep)
                 Assert.True(clone.IsDirty)
                 Assert.False(clone.Fit.WasSaved)
             End Sub)
    End Sub

    <Fact>
    Public Sub ARestoredAnalysisClones()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 Dim file As String = TempFile("restoredclone.SVED")
                 frm.Fit.SaveFit1(file)
                 frm.Close()
                 ' OpenAnalysis is called directly rather than through the dialog. A clone of the
                 ' restored window must carry the same parameters.
                 gfrmMainForm.OpenAnalysis(file)
                 Dim opened As frmMain = gfrmMainForm.frmFormMainArray(0)
                 gfrmMainForm.mnuClone.PerformClick()
                 Dim clone As frmMain = gfrmMainForm.frmFormMainArray(0)
                 Assert.NotSame(opened, clone)
                 Assert.Equal(opened.Fit.Parms, clone.Fit.Parms)
             End Sub)
    End Sub

    ''' <summary>Two unsaved analyses, each saved once before, so Yes to all saves without asking.</summary>
    Private Shared Function TwoUnsavedAnalyses() As frmMain()
        ' Everything is closed first, so the closing question counts exactly these two. The clone
        ' becomes index 0. Each has a saved file name, so Yes to All can save both without a file
        ' dialog. Both are then marked dirty.
        CloseAllQuietly()
        Dim first As frmMain = FittedRun1()
        first.Fit.SaveFit1(TempFile("first.SVED"))
        gfrmMainForm.mnuClone.PerformClick()
        Dim second As frmMain = gfrmMainForm.frmFormMainArray(0)
        second.Fit.SaveFit1(TempFile("second.SVED"))
        first.IsDirty = True
        second.IsDirty = True
        Return {first, second}
    End Function

    <Fact>
    Public Sub CloseAllWithUnsavedWorkAsksOnceForAll()
        OnUiThenCloseAll(Sub()
                 ' No to all: closed, nothing saved.
                 Dim frms() As frmMain = TwoUnsavedAnalyses()
                 ' The question text is read from ClosingDialog's Label1 before the button is
                 ' clicked. After No to All, both windows are closed and still dirty, showing that
                 ' nothing was saved.
                 Dim asked As String = Nothing
                 AnswerNextDialog(Sub(d)
                                      asked = CType(d, ClosingDialog).Label1.Text
                                      ClickButton(d, "No to All")
                                  End Sub)
                 gfrmMainForm.mnuFileCloseAll.PerformClick()
                 Assert.Equal("Do you want to save the 2 modified analyses before closing them?", asked)
                 Assert.Empty(gfrmMainForm.frmFormMainArray)
                 Assert.True(frms(0).IsDirty And frms(1).IsDirty)
                 ' Cancel: all stay open.
                 frms = TwoUnsavedAnalyses()
                 AnswerNextDialog(Sub(d) ClickButton(d, "Cancel"))
                 gfrmMainForm.mnuFileCloseAll.PerformClick()
                 ' After Cancel, both windows stay open and IsMultipleWindowClose is back to
                 ' False. Yes to All then reuses the same two windows, which are still dirty.
                 Assert.Equal(2, gfrmMainForm.frmFormMainArray.Length)
                 Assert.False(gfrmMainForm.IsMultipleWindowClose)
                 ' Yes to all: each is saved into its file, then closed.
                 AnswerNextDialog(Sub(d) ClickButton(d, "Yes to All"))
                 gfrmMainForm.mnuFileCloseAll.PerformClick()
                 Assert.Empty(gfrmMainForm.frmFormMainArray)
                 Assert.False(frms(0).IsDirty Or frms(1).IsDirty)
             End Sub)
    End Sub

    <Fact>
    Public Sub CloseAllAskingAboutEachAsksForEach()
        OnUiThenCloseAll(Sub()
                 Dim frms() As frmMain = TwoUnsavedAnalyses()
                 Dim questions As Integer
                 ' Ask about each, then No for the first, Cancel for the second.
                 AnswerNextDialog(Sub(d)
                                      ' Each handler registers the answer to the next dialog
                                      ' before clicking, because its click opens that dialog at
                                      ' once. The clone at index 0 is asked about first: No closes
                                      ' it unsaved. frms(0) is asked about next: Cancel keeps it
                                      ' open, so it is the single window left.
                                      AnswerNextDialog(Sub(m)
                                                           questions += 1
                                                           AnswerNextDialog(Sub(m2)
                                                                                questions += 1
                                                                                ClickButton(m2, "Cancel")
                                                                            End Sub)
                                                           ClickButton(m, "No")
                                                       End Sub)
                                      ClickButton(d, "Ask About Each")
                                  End Sub)
                 gfrmMainForm.mnuFileCloseAll.PerformClick()
                 Assert.Equal(2, questions)
                 Assert.Single(gfrmMainForm.frmFormMainArray)
                 Assert.Same(frms(0), gfrmMainForm.frmFormMainArray(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub CopyDataPutsTheTableOnTheClipboard()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 ' The clipboard is cleared, so the text read can only come from the copy. The
                 ' g(s) copy gives one line per GofS row with 3 tab-separated fields. The
                 ' fit-function copy gives one line per row of X. RemoveEmptyEntries drops the
                 ' empty piece after a trailing line break.
                 Clipboard.Clear()
                 gfrmMainForm.mnuCopyGofs.PerformClick()
                 Dim lines() As String = Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                 Assert.Equal(frm.DCDT.GofS.GetLength(0), lines.Length)
                 Assert.Equal(3, lines(0).Split(vbTab).Length)
                 gfrmMainForm.mnuCopyFitFunction.PerformClick()
                 Assert.Equal(frm.Fit.X.GetLength(0), Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length)
             End Sub)
    End Sub

    <Fact>
    Public Sub WriteDataWritesGofSOnTheExpectedGrid()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 ' The file written is compared with the expected table, found by walking up the
                 ' parent folders from the test assembly. Blank lines are dropped and every field
                 ' is read with Val. The row counts must match.
                 Dim file As String = TempFile("g_of_s.DAT")
                 AnswerNextDialog(Sub(d) ChooseSaveFile(d, file))
                 gfrmMainForm.mnuWriteGofs.PerformClick()
                 Dim dir As String = Path.GetDirectoryName(GetType(MainWindowTests).Assembly.Location)
                 Do While dir IsNot Nothing AndAlso Not IO.File.Exists(Path.Combine(dir, "shared", "svdata", "expected", "abs_cell1_g_of_s.DAT"))
                     dir = Path.GetDirectoryName(dir)
                 Loop
                 Dim expectedFile As String = If(dir Is Nothing, "/work/shared/svdata/expected/abs_cell1_g_of_s.DAT", Path.Combine(dir, "shared", "svdata", "expected", "abs_cell1_g_of_s.DAT"))
                 Dim written = IO.File.ReadAllLines(file).Where(Function(l) l.Trim <> "").Select(Function(l) l.Split(vbTab).Select(Function(v) Val(v)).ToArray).ToArray
                 Dim expected = IO.File.ReadAllLines(expectedFile).Where(Function(l) l.Trim <> "").Select(Function(l) l.Split(vbTab).Select(Function(v) Val(v)).ToArray).ToArray
                 Assert.Equal(expected.Length, written.Length)
                 For i As Integer = 0 To expected.Length - 1
                     ' The first column must agree to 5 decimal places. The second column may
                     ' differ by up to that row's third (error) column.
                     Assert.Equal(expected(i)(0), written(i)(0), 5)
                     ' Within the noise: the expected table's error column.
                     Assert.InRange(Math.Abs(written(i)(1) - expected(i)(1)), 0, expected(i)(2))
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub TheOverlayShowsEveryAnalysisWithGofS()
        OnUiThenCloseAll(Sub()
                 ' Only the fitted window and its clone exist, so the overlay must hold 2 sets. It
                 ' is waited for until GraphPresent turns True. Clicking View Overlay again closes
                 ' it, clears gfrmOverlay and unchecks the item.
                 CloseAllQuietly()
                 Dim frm As frmMain = FittedRun1()
                 gfrmMainForm.mnuClone.PerformClick()
                 Assert.True(gfrmMainForm.mnuShowOverlay.Enabled)
                 gfrmMainForm.mnuShowOverlay.PerformClick()
                 Assert.NotNull(gfrmOverlay)
                 Assert.True(gfrmMainForm.mnuViewOverlay.Checked)
                 ' It draws when it gets the focus.
                 Assert.True(WaitFor(Function() gfrmOverlay.GraphPresent, 5))
                 Assert.Equal(2, gfrmOverlay.TotalSets)
                 gfrmMainForm.mnuViewOverlay.PerformClick()
                 Assert.Null(gfrmOverlay)
                 Assert.False(gfrmMainForm.mnuViewOverlay.Checked)
             End Sub)
    End Sub

    <Fact>
    Public Sub TheMassCalculatorStartsFromTheFittedSpecies()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = FittedRun1()
                 ' The calculator opens with values from the fitted species. Its mass field is
                 ' read before OK closes it, and must lie between 67 and 70.
                 Dim mass As String = Nothing
                 AnswerNextDialog(Sub(d)
                                      mass = CType(d, MWCalcForm).MWCalc.Text
                                      CType(d, MWCalcForm).OkButton.PerformClick()
                                  End Sub)
                 gfrmMainForm.mnuMWCalc.PerformClick()
                 Assert.InRange(Val(mass), 67.0, 70.0)
             End Sub)
    End Sub

    <Fact>
    Public Sub TheMassCalculatorFormatsTypedValuesAndComputesTheMass()
        OnUiThenCloseAll(Sub()
                 ProgramFixture.NewAnalysis()
                 ' Moving the focus away from each box makes that box format its text on leave:
                 ' "4.5" becomes "4.500" and "6.0" becomes "6.00". The wait covers D being
                 ' reformatted after the focus moves. s, d and mass are set inside the handler,
                 ' which runs before PerformClick returns.
                 Dim s, d, mass As String
                 AnswerNextDialog(Sub(f)
                                      Dim calc = CType(f, MWCalcForm)
                                      ' Typed and left, as Tab leaves a box.
                                      calc.sInput.Focus()
                                      calc.sInput.Text = "4.5"
                                      calc.DInput.Focus()
                                      calc.DInput.Text = "6.0"
                                      calc.VBarInput.Focus()
                                      WaitFor(Function() calc.DInput.Text <> "6.0", 2)
                                      s = calc.sInput.Text
                                      d = calc.DInput.Text
                                      mass = calc.MWCalc.Text
                                      calc.OkButton.PerformClick()
                                  End Sub)
                 gfrmMainForm.mnuMWCalc.PerformClick()
                 Assert.Equal("4.500", s)
                 Assert.Equal("6.00", d)
                 Assert.InRange(Val(mass), 68.4, 69.0)
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveFitDefaultsStoresTheFitSettings()
        OnUiThenCloseAll(Sub()
                 Dim frm As frmMain = ProgramFixture.NewAnalysis()
                 ' Str puts a leading space before a positive number, so Trim is needed before
                 ' comparing. The dialog's first TextBox gets the current MaxIterations, and OK
                 ' must store it under the "gnllsq" section of the program's settings along with
                 ' ConfidenceLevel.
                 Dim iterations As String = Trim(Str(frm.Fit.MaxIterations))
                 AnswerNextDialog(Sub(d)
                                      AllControls(d).OfType(Of TextBox).First.Text = iterations
                                      ClickButton(d, "OK")
                                  End Sub)
                 gfrmMainForm.mnuSaveFitDefaults.PerformClick()
                 Assert.Equal(iterations, Trim(GetSetting(TheProgramExeName, "gnllsq", "MaxIterations", "")))
                 Assert.Equal(Trim(Str(frm.Fit.ConfidenceLevel)), GetSetting(TheProgramExeName, "gnllsq", "ConfidenceLevel", ""))
             End Sub)
    End Sub
End Class
