''' <summary>
''' Page 0 of an analysis (load, add, replace and delete scans, Claverie simulation, scan header and
''' edit, More/Less) and Next/Back, driven as a user would from the program's start, with the sample
''' data of shared/svdata/make.py; then the rules these jobs rest on.
''' </summary>
Public Class Page0Tests

    ''' <summary>
    ''' Holds the timer from the newest AnswerNextDialog that AnswerEach armed; stopping it ends the
    ''' chain, because each answer re-arms before it acts.
    ''' </summary>
    Private Shared mLastAnswer As Windows.Forms.Timer

    ''' <summary>Answers every modal form that opens from now on, until mLastAnswer is stopped.</summary>
    Private Shared Sub AnswerEach(ByVal answer As Action(Of Form))
        ' The next answer is armed before this form is answered, so any form that opens while or
        ' after this one is handled is also caught.
        mLastAnswer = AnswerNextDialog(Sub(f)
                                           AnswerEach(answer)
                                           answer(f)
                                       End Sub)
    End Sub

    ''' <summary>Picks files with a button of page 0 (Load, Replace, Add) in its open dialog.</summary>
    Private Shared Sub Pick(ByVal button As Button, ByVal files As IEnumerable(Of String))
        ' The answer is armed before the click because PerformClick does not return while the
        ' modal open dialog is showing.
        AnswerNextDialog(Sub(d) ChooseFiles(d, files))
        button.PerformClick()
    End Sub

    Private Shared Function Run1() As String()
        ' The 24 RA1 scans of run1, in the same order the loaded list shows them, as the name
        ' checks below rely on.
        Return SampleData("run1_abs", "*.RA1")
    End Function

    Private Shared Function Names(ByVal frm As frmMain) As String()
        Return frm.lstFileList.Items.Cast(Of String).ToArray
    End Function

    <Fact>
    Public Sub LoadNewScanFilesFillsTheListsAndEnablesTheNextSteps()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 LoadScans(frm, Run1())
                 ' HighestIndex counts the scans, so 24 loaded scans give 24, as the DeleteScan
                 ' test also shows with four.
                 Assert.Equal(24, frm.Scans.HighestIndex)
                 Assert.Equal(Run1.Select(Function(f) IO.Path.GetFileName(f)), Names(frm))
                 Assert.Equal(24, frm.lstFilesUsed.Items.Count)
                 Assert.True(frm.Scans.ScansLoaded)
                 ' Here And does not short-circuit, so all three buttons are read and each must be
                 ' enabled.
                 Assert.True(frm.cmdAddMoreScans.Enabled And frm.cmdReplaceScans.Enabled And frm.cmdRemoveScans.Enabled)
                 Assert.True(frm.cmdNext.Enabled)
                 Assert.Contains("Loaded 24 new scans", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub NextFromPage0ProposesTheMeniscusAndBackReturns()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 LoadScans(frm, Run1())
                 frm.cmdNext.PerformClick()
                 Assert.Equal(1, frm.CurrentStep)
                 ' The proposed meniscus must be 6.05 to two places, and the text box must show
                 ' the same value to four.
                 Assert.Equal(6.05, frm.Scans.Meniscus, 2)
                 Assert.Equal(frm.Scans.Meniscus, CSng(frm.txtMeniscus.Text), 4)
                 frm.cmdBack.PerformClick()
                 Assert.Equal(0, frm.CurrentStep)
             End Sub)
    End Sub

    <Fact>
    Public Sub AddMoreScansPutsThemInOrderAndLogsTheAddedOnes()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 Dim added As String() = Run1.Where(Function(f) f.EndsWith("00002.RA1") Or f.EndsWith("00003.RA1")).ToArray
                 ' This loads 22 scans without 00002 and 00003, and the log is cleared so that
                 ' only the add's lines are checked.
                 LoadScans(frm, Run1.Except(added))
                 frm.rtbLog.Clear()
                 Pick(frm.cmdAddMoreScans, added)
                 ' After the add, the names follow the full file order again, so the two scans go
                 ' into their places rather than at the end.
                 Assert.Equal(Run1.Select(Function(f) IO.Path.GetFileName(f)), Names(frm))
                 Assert.Contains("Added 2 additional scans", frm.rtbLog.Text)
                 Assert.Contains("00002.RA1, 00003.RA1", frm.rtbLog.Text)
                 ' 00024 was loaded earlier, so its absence shows that the log names only the
                 ' added scans.
                 Assert.DoesNotContain("00024.RA1", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ReplaceScansStartsTheSampleOverWithTheNewOnes()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 LoadScans(frm, Run1())
                 ' Going to page 1 and back proposes a meniscus, so the replace can be seen to
                 ' clear it.
                 frm.cmdNext.PerformClick()
                 frm.cmdBack.PerformClick()
                 Pick(frm.cmdReplaceScans, SampleData("run1_abs", "*.RA2"))
                 Assert.All(Names(frm), Sub(n) Assert.EndsWith(".RA2", n))
                 Assert.Equal(24, frm.Scans.HighestIndex)
                 Assert.False(frm.Scans.MeniscusSet)
                 Assert.Contains("Deleted all loaded scans and replaced with 24 new scans", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ReplacingWithOnlyIgnoredNamesKeepsTheScansLoaded()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 LoadScans(frm, Run1())
                 Dim boxes As Integer
                 ' The open dialog, whose title starts with "Select", gets only LIST.RA3; any
                 ' other form is counted as a box and closed with OK.
                 AnswerEach(Sub(f)
                                If f.Text.StartsWith("Select") Then
                                    ChooseFiles(f, SampleData("faulty", "LIST.RA3"))
                                Else
                                    boxes += 1
                                    ClickButton(f, "OK")
                                End If
                            End Sub)
                 frm.cmdReplaceScans.PerformClick()
                 ' Stopping the chain keeps it from answering forms that open later.
                 mLastAnswer.Stop()
                 ' With no box and the 24 RA1 scans still in place, a selection of only an ignored
                 ' name leaves the analysis as it was.
                 Assert.Equal(0, boxes)
                 Assert.Equal(24, frm.Scans.HighestIndex)
                 Assert.Equal("00001.RA1", frm.Scans.ScanList(0))
                 Assert.True(frm.Scans.ScansLoaded)
             End Sub)
    End Sub

    <Fact>
    Public Sub DeleteSelectedScansTakesThemAndTheirDataOut()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 LoadScans(frm, Run1())
                 ' The fourth scan's time must turn up at index 0 after the first three go, which
                 ' shows the per-scan data shifts along with the names.
                 Dim time4 As Integer = frm.Scans.ElapsedTime(3)
                 frm.lstFileList.SelectedIndices.Add(0)
                 frm.lstFileList.SelectedIndices.Add(1)
                 frm.lstFileList.SelectedIndices.Add(2)
                 frm.cmdRemoveScans.PerformClick()
                 Assert.Equal(21, frm.Scans.HighestIndex)
                 Assert.Equal(21, frm.lstFilesUsed.Items.Count)
                 Assert.Equal("00004.RA1", frm.lstFileList.Items(0))
                 Assert.Equal(time4, frm.Scans.ElapsedTime(0))
                 Assert.True(frm.Scans.ScansLoaded)
                 Assert.Contains("Deleted 3 scans: 00001.RA1, 00002.RA1, 00003.RA1", frm.rtbLog.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ClaverieSimulationBecomesTheAnalysisData()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 ' Few scans, so the Lamm-equation run is short; its OK then asks whether to write files: No.
                 gclvCurrentClavParms.NumSets = 6
                 gclvCurrentClavParms.S = 4.5
                 ' The form's answer arms the No for the write-files question before it clicks Ok,
                 ' because that question opens during the Ok click.
                 AnswerNextDialog(Sub(clav)
                                      AnswerNextDialog(Sub(box) ClickButton(box, "No"))
                                      ClickButton(clav, "Ok")
                                  End Sub)
                 frm.cmdClaverie.PerformClick()
                 Assert.True(frm.Scans.IsClaverie)
                 Assert.Equal(6, frm.Scans.HighestIndex)
                 Assert.Equal(6, frm.lstFileList.Items.Count)
                 Assert.Equal(4.5F, frm.ClaverieParms.S)
                 Assert.Equal(6S, frm.ClaverieParms.NumSets)
                 Assert.Equal(gclvCurrentClavParms.LoadC, frm.TotalClaverieConcentration)
                 Assert.True(frm.ClaverieHasNoise)
                 Assert.True(frm.Scans.MeniscusSet)
                 ' The comment starts with the concentration and the S that was set above.
                 Assert.StartsWith("sim c=1 s=4.5", frm.txtComment.Text)
                 Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is ClavForm)
                 Assert.True(frm.cmdNext.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub ScanHeaderShowsTheScanOfTheSelectedRow()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 LoadScans(frm, Run1())
                 ' A right click on a row of the loaded list selects it and opens the menu there.
                 frm.lstFileList.SelectedIndex = 2
                 frm.mnuFileListContextStrip.Show(frm.lstFileList, New Point(5, 5))
                 Assert.True(frm.mnuShowHeader.Enabled)
                 frm.mnuFileListContextStrip.Close()
                 ' The header comes from the selection in lstFilesUsed, so row 2 is the third
                 ' scan, matched below through index 2.
                 frm.lstFilesUsed.SelectedIndex = 2
                 Dim shown As String = Nothing, label As Size, text As SizeF
                 ' The label's text, size and measured text size are read before Done closes the
                 ' InfoBox.
                 AnswerNextDialog(Sub(info)
                                      Dim label1 As Label = CType(info, InfoBox).Label1
                                      shown = label1.Text
                                      label = label1.ClientSize
                                      Using g As Graphics = label1.CreateGraphics
                                          text = g.MeasureString(shown, label1.Font)
                                      End Using
                                      ClickButton(info, "Done")
                                  End Sub)
                 frm.mnuShowHeader.PerformClick()
                 ' Scaled to the window-size setting after it was sized to its text, the box still shows all of it.
                 Assert.InRange(text.Width, 1, label.Width)
                 Assert.InRange(text.Height, 1, label.Height)
                 Assert.Contains("RPM= 50000", shown)
                 ' Str puts a space before a non-negative number, so Str(120) is " 120" and the
                 ' expected text reads "Time= 120 s".
                 Assert.Contains("Time=" & Str(frm.Scans.ElapsedTime(2)) & " s", shown)
                 Assert.Contains("Total data points =" & Str(frm.Scans.SetPoints(2)), shown)
             End Sub)
    End Sub

    <Fact>
    Public Sub EditScanWaitsForTheEditorAndReloadsTheSavedScan()
        ' A temporary directory named for the process holds copies of the scans, so the edit
        ' rewrites copies and not the sample files.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p0edit-" & Process.GetCurrentProcess.Id)
        IO.Directory.CreateDirectory(dir)
        For Each f As String In Run1()
            IO.File.Copy(f, IO.Path.Combine(dir, IO.Path.GetFileName(f)), True)
        Next
        ' The host's Notepad as a user would use it here: the data row after the header gets 9.5.
        Dim editor As String = IO.Path.Combine(dir, "Notepad.exe")
        ' The one-second pause means the file changes only after the editor has started, so the
        ' check below shows the program waited for it to exit.
        IO.File.WriteAllText(editor, "#!/bin/sh" & vbLf & "sleep 1; sed -i '3s/^\( *[0-9.]* *\)[-0-9.E+]*/\19.5/' ""$1""" & vbLf)
        ' Without execute permission the script could not be started as the editor.
        Process.Start("chmod", "+x " & editor).WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' The directory goes first in PATH, with a colon, so this script is the Notepad.exe that
        ' gets found.
        Environment.SetEnvironmentVariable("PATH", dir & ":" & path)
        Try
            OnUi(Sub()
                     Dim frm As frmMain = NewAnalysis()
                     LoadScans(frm, IO.Directory.GetFiles(dir, "*.RA1").OrderBy(Function(f) f))
                     frm.lstFilesUsed.SelectedIndex = 2
                     ' A box shown during the edit is answered with OK.
                     AnswerNextDialog(Sub(box) ClickButton(box, "OK"))
                     frm.mnuEditScan.PerformClick()
                     ' Point 0 of the third scan is the value the script wrote.
                     Assert.Equal(9.5F, frm.Scans.RawY(0, 2))
                     Assert.True(frm.IsDirty)
                 End Sub)
        Finally
            ' PATH is restored even when an assertion fails.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Fact>
    Public Sub MoreAndLessSwitchTheUserLevel()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 ' The test starts from whichever level is current, so it holds for either
                 ' starting setting.
                 Dim wasNovice As Boolean = frm.IsNovice
                 frm.cmdUserLevel.PerformClick()
                 Assert.Equal(Not wasNovice, frm.IsNovice)
                 ' The button names the other level: More while novice, Less otherwise.
                 Assert.Equal(If(frm.IsNovice, "More", "Less"), frm.cmdUserLevel.Text)
                 Assert.Equal(Not frm.IsNovice, frm.chkDespike.Visible)
                 frm.cmdUserLevel.PerformClick()
                 Assert.Equal(wasNovice, frm.IsNovice)
                 Assert.Equal(If(wasNovice, "More", "Less"), frm.cmdUserLevel.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub FaultyFilesEachGetABoxAndTheGoodOnesLoad()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 Dim boxes As Integer = 0
                 ' 00009 is short: its question is answered No (its default), the others OK.
                 AnswerNextDialog(Sub(d)
                                      AnswerEach(Sub(box)
                                                     boxes += 1
                                                     ' Only the short-scan question has a No button, and
                                                     ' No turns that scan down; every other box just gets
                                                     ' OK.
                                                     ClickButton(box, If(AllControls(box).OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = "No"), "No", "OK"))
                                                 End Sub)
                                      ChooseFiles(d, SampleData("faulty", "*.RA3"))
                                  End Sub)
                 frm.cmdLoad.PerformClick()
                 mLastAnswer.Stop()
                 Dim loaded As String() = Names(frm)
                 For i As Integer = 1 To 6
                     Assert.Contains(Format(i, "00000") & ".RA3", loaded)
                 Next
                 For Each bad As String In {"00007.RA3", "00009.RA3", "00010.RA3", "00011.RA3", "00012.RA3", "LIST.RA3"}
                     Assert.DoesNotContain(bad, loaded)
                 Next
                 ' At least five boxes are expected, one for each of 00007, 00009, 00010, 00011
                 ' and 00012; LIST.RA3 raised none in the replace test.
                 Assert.True(boxes >= 5)
             End Sub)
    End Sub

    ' The rules the jobs rest on.

    ''' <summary>The scan set of a new analysis.</summary>
    Private Shared Function NewScans() As ScanClass
        Dim s As ScanClass = Nothing
        ' Only the scan set of the new analysis is kept, and the form is made through OnUi.
        OnUi(Sub() s = NewAnalysis().Scans)
        Return s
    End Function

    ''' <summary>
    ''' The tests below read the returned code as 0 for loaded, 1 for unreadable and 2 for a short
    ''' scan turned down; the other values ReadRawData sets are thrown away.
    ''' </summary>
    Private Shared Function Read(ByVal s As ScanClass, ByVal name As String, ByVal iset As Integer, Optional ByVal overridePointCheck As Boolean = False) As Integer
        Dim file As String = SampleData("faulty", name)(0)
        Dim comment As String = "", runtime As Integer, w2t, temper As Single, revs, code As Integer
        s.ReadRawData(file, iset, comment, runtime, w2t, revs, temper, code, False, 0, False, overridePointCheck)
        Return code
    End Function

    Private Shared Function DataRows(ByVal name As String) As Integer
        ' This counts the lines after the two header lines up to the first whose Val is 0, such as
        ' a blank line.
        Return IO.File.ReadAllLines(SampleData("faulty", name)(0)).Skip(2).TakeWhile(Function(l) Val(l) <> 0).Count
    End Function

    <Fact>
    Public Sub ReadRawDataReadsGoodScansAndDropsMarkedRows()
        Dim s As ScanClass = NewScans()
        OnUi(Sub() Assert.Equal(0, Read(s, "00001.RA3", 0)))
        Assert.Equal(DataRows("00001.RA3"), s.SetPoints(0))
        Assert.Equal(50000, s.RPM(0))
        OnUi(Sub() Assert.Equal(0, Read(s, "00003.RA3", 1)))
        ' Two rows of 00003 are marked, so it keeps two fewer points, and no point with X between
        ' 6.35 and 6.36 and Y of 2.5 or more may remain.
        Assert.Equal(DataRows("00003.RA3") - 2, s.SetPoints(1))
        Assert.DoesNotContain(Enumerable.Range(0, s.SetPoints(1)), Function(j) s.RawX(j, 1) > 6.35 And s.RawX(j, 1) < 6.36 And s.RawY(j, 1) >= 2.5)
        OnUi(Sub() Assert.Equal(0, Read(s, "00004.RA3", 2)))
        Assert.Equal(DataRows("00004.RA3"), s.SetPoints(2))
        Assert.NotEqual(0, s.RawX(s.SetPoints(2) - 1, 2))
    End Sub

    <Fact>
    Public Sub ReadRawDataTakesAShortScanOnlyWhenTheCheckIsOff()
        Dim s As ScanClass = NewScans()
        ' With the point check off, the 30-point short scan loads with code 0.
        OnUi(Sub() Assert.Equal(0, Read(s, "00009.RA3", 0, True)))
        Assert.Equal(30, s.SetPoints(0))
        Dim code As Integer
        OnUi(Sub()
                 ' With the check on, a question box opens and answering No gives code 2.
                 AnswerNextDialog(Sub(box) ClickButton(box, "No"))
                 code = Read(s, "00009.RA3", 1)
             End Sub)
        Assert.Equal(2, code)
    End Sub

    <Fact>
    Public Sub ReadRawDataReportsUnreadableScans()
        Dim s As ScanClass = NewScans()
        For Each name As String In {"00007.RA3", "00010.RA3", "00011.RA3", "00012.RA3"}
            Dim code As Integer
            OnUi(Sub()
                     AnswerNextDialog(Sub(box) ClickButton(box, "OK"))
                     code = Read(s, name, 0)
                 End Sub)
            Assert.Equal(1, code)
        Next
    End Sub

    <Fact>
    Public Sub DeleteScanRemovesThatScanAndMovesTheRestDown()
        Dim s As ScanClass = NewScans()
        ' Four scans are filled in by hand, each carrying its index in name, temperature and first
        ' Y value.
        For i As Integer = 0 To 3
            s.ScanList(i) = "scan" & i
            s.Temperature(i) = 20 + i
            s.RawY(0, i) = i
            s.ScansIncluded(i) = True
        Next
        s.HighestIndex = 4
        ' Deleting index 0 moves scans 1 to 3 down one place, together with their temperatures and
        ' data.
        s.DeleteScan(0)
        Assert.Equal({"scan1", "scan2", "scan3"}, s.ScanList.Take(3))
        Assert.Equal({21.0F, 22.0F, 23.0F}, s.Temperature.Take(3))
        Assert.Equal(1.0F, s.RawY(0, 0))
        Assert.Equal(3, s.HighestIndex)
        ' Deleting the last of three moves nothing and clears slot 2 instead, leaving an empty
        ' name and the scan not included.
        s.DeleteScan(2)
        Assert.Equal({"scan1", "scan2", ""}, s.ScanList.Take(3))
        Assert.False(s.ScansIncluded(2))
        Assert.Equal(2, s.HighestIndex)
    End Sub

    <Fact>
    Public Sub LogFitModelNamesTheSpeciesCount()
        OnUi(Sub()
                 Dim frm As frmMain = NewAnalysis()
                 frm.Fit.NumSpecies = 2
                 frm.LogFitModel()
                 Assert.Contains("Current fitting model is 2 species", frm.rtbLog.Text)
             End Sub)
    End Sub

End Class
