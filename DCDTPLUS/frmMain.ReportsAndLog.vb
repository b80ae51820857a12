' Handles menu and button events on the main analysis window: editing a raw scan in Notepad and
' reloading it, keeping the navigation context menu in step with the analysis, closing the other
' analysis windows, changing dc/dt sections, and producing fit reports and a timestamped activity
' log. Reports are rebuilt into rtbReport and logs collect in rtbLog, and both can be printed or
' copied to the clipboard as RTF. Before a Print() call, mCharFrom and mCharTo must be set to the
' character range to print, because the two PrintPage handlers read them. Most handlers do nothing
' while IsInitializing or mblnSettingButtons is set, so they only react to the user and not to
' code that sets control values. AddtoLog is the common entry point that other handlers use to
' record what was changed.
#Region "Imports"
Imports System.Math
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "MenuCode"

    ''' <summary>
    ''' Opens the chosen scan's raw file in Notepad, waits for Notepad to exit, and reloads the scan
    ''' only if the file's last-write time has changed.
    ''' </summary>
    Private Sub mnuEditScan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditScan.Click
        ' The context strip's source control picks the list; if neither list has a selection,
        ' scanNumber stays 0 and the first scan is used.
        Dim scanNumber As Integer
        ' And evaluates both operands, so the selected index is read even when the strip was
        ' opened from the other list.
        If mnuFileListContextStrip.SourceControl Is lstFileList And lstFileList.SelectedIndex >= 0 Then
            scanNumber = lstFileList.SelectedIndex
        ElseIf lstFilesUsed.SelectedIndex >= 0 Then
            scanNumber = lstFilesUsed.SelectedIndex
        End If

        Dim strFilename As String  'load strFilename with the filname and path of stuff to be reloaded
        strFilename = Scans.ScanDirectories(scanNumber) + System.IO.Path.DirectorySeparatorChar + Scans.ScanList(scanNumber)
        Dim junk As String
        Dim oldReadTime As DateTime
        Dim currentState As FormWindowState = gfrmMainForm.WindowState
        ' Any exception in these steps restores the window state and reports the scan as missing
        ' without reloading anything.
        Try
            junk = Dir(strFilename)
            ' The timestamp taken before editing is what the check after Notepad closes compares
            ' against.
            oldReadTime = (New IO.FileInfo(strFilename)).LastWriteTime()
            ' The main form is minimized and disabled for the whole edit so the user cannot change
            ' the analysis while the file is open elsewhere.
            gfrmMainForm.WindowState = FormWindowState.Minimized
            gfrmMainForm.Enabled = False
            ' Wait is True, so Shell blocks until Notepad closes; only then does the timestamp
            ' comparison below run.
            Shell("Notepad.exe """ & strFilename & """", AppWinStyle.NormalFocus, True)
        Catch ex As Exception
            gfrmMainForm.WindowState = currentState
            gfrmMainForm.Enabled = True
            MsgBox("Unable to locate scan " & strFilename & "; aborting edit.", MsgBoxStyle.Exclamation, TheProgram)
            Exit Sub
        End Try
        gfrmMainForm.WindowState = currentState
        gfrmMainForm.Enabled = True
        Dim newReadTime As DateTime = (New IO.FileInfo(strFilename)).LastWriteTime()
        ' Equal timestamps mean the file was not saved, for example when Notepad is closed without
        ' saving, so the loaded data is kept.
        If (newReadTime = oldReadTime) Then
            MsgBox("Scan " & strFilename & " was not modified so it will NOT be reloaded.", vbInformation + vbOKOnly, TheProgram)
        Else
            Dim comment As String = ""
            Dim scanjunk1 As Integer
            Dim scanjunk2 As Integer
            Dim scanjunk3 As Single
            Dim scanjunk5 As Single
            Dim despiked As Boolean
            Dim SIchan As Int16
            ' Reads the two characters after the first "." of the current file name; for
            ' "cell1.RI2" this gives "RI". For other file types SIchan keeps its default of 0.
            If UCase(Mid(gstrTheFileName, (InStr(gstrTheFileName, ".")) + 1, 2)) = "RI" Then
                ' With pseudo-absorbance the intensity channel is passed one-based, for example
                ' channel 0 becomes 1; otherwise 0 is passed.
                If gscnCurrentScans.PseudoAbsorbance Then SIchan = gscnCurrentScans.IntensityChannel + 1 Else SIchan = 0
            End If
            ' Reloads the edited file into the same slot; the comment and scalar outputs go to
            ' scratch variables and are discarded.
            Scans.ReadRawData(strFilename, scanNumber, comment, scanjunk1, scanjunk3, scanjunk2, scanjunk5, _
             despiked, gscnCurrentScans.PseudoAbsorbance, SIchan, False, False)
            ' The reloaded scan has not been despiked, and InvalidateDCDT marks the derived dc/dt
            ' data as out of date so it is recomputed from the new raw data.
            Scans.DidDespike = False
            InvalidateDCDT()
            IsDirty = True
            MsgBox("Modified scan " & strFilename & " has been reloaded", vbInformation + vbOKOnly, TheProgram)
        End If

        gfrmCurrentfrmMain.Focus()

    End Sub
    ''' <summary>
    ''' Refreshes the navigation menu each time it opens: Save follows IsDirty, and each page up to
    ''' CurrentStep is enabled with the current page checked.
    ''' </summary>
    Private Sub mnuNavigationContextStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuNavigationContextStrip.Opening
        If IsInitializing Then Exit Sub
        If (IsDirty) Then
            mnuFileSave.Enabled = True
        Else
            mnuFileSave.Enabled = False
        End If

        ' UBound greater than 0 means at least two analysis windows are open, so there is another
        ' window to close.
        If (UBound(gfrmMainForm.frmFormMainArray) > 0) Then
            mnuCloseAllButThis.Enabled = True
        Else
            mnuCloseAllButThis.Enabled = False
        End If
        ' Every page is unchecked first, so only the case matching CurrentStep leaves a check
        ' mark; a step outside 0 to 10 leaves none checked.
        mnuPage0.Checked = False
        mnuPage1.Checked = False
        mnuPage2.Checked = False
        mnuPage3.Checked = False
        mnuPage4.Checked = False
        mnuPage5.Checked = False
        mnuPage6.Checked = False
        mnuPage7.Checked = False
        mnuPage8.Checked = False
        mnuPage9.Checked = False
        mnuPage10.Checked = False

        Select Case CurrentStep
            Case 0
                mnuPage0.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = False
                mnuPage2.Enabled = False
                mnuPage3.Enabled = False
                mnuPage4.Enabled = False
                mnuPage5.Enabled = False
                mnuPage6.Enabled = False
                mnuPage7.Enabled = False
                mnuPage8.Enabled = False
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            Case 1
                mnuPage1.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = False
                mnuPage3.Enabled = False
                mnuPage4.Enabled = False
                mnuPage5.Enabled = False
                mnuPage6.Enabled = False
                mnuPage7.Enabled = False
                mnuPage8.Enabled = False
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            Case 2
                mnuPage2.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = False
                mnuPage4.Enabled = False
                mnuPage5.Enabled = False
                mnuPage6.Enabled = False
                mnuPage7.Enabled = False
                mnuPage8.Enabled = False
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            Case 3
                mnuPage3.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = True
                mnuPage4.Enabled = False
                mnuPage5.Enabled = False
                mnuPage6.Enabled = False
                mnuPage7.Enabled = False
                mnuPage8.Enabled = False
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            Case 4
                mnuPage4.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = True
                mnuPage4.Enabled = True
                mnuPage5.Enabled = False
                mnuPage6.Enabled = False
                mnuPage7.Enabled = False
                mnuPage8.Enabled = False
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            Case 5
                mnuPage5.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = True
                mnuPage4.Enabled = True
                mnuPage5.Enabled = True
                mnuPage6.Enabled = False
                mnuPage7.Enabled = False
                mnuPage8.Enabled = False
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            Case 6
                mnuPage6.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = True
                mnuPage4.Enabled = True
                mnuPage5.Enabled = True
                mnuPage6.Enabled = True
                mnuPage7.Enabled = False
                mnuPage8.Enabled = False
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            Case 7
                mnuPage7.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = True
                mnuPage4.Enabled = True
                mnuPage5.Enabled = True
                mnuPage6.Enabled = True
                mnuPage7.Enabled = True
                mnuPage8.Enabled = False
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            Case 8
                mnuPage8.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = True
                mnuPage4.Enabled = True
                mnuPage5.Enabled = True
                mnuPage6.Enabled = True
                mnuPage7.Enabled = True
                mnuPage8.Enabled = True
                mnuPage9.Enabled = False
                mnuPage10.Enabled = False
            ' Step 9 also enables page 10, but page 10 is set again below from the fit state in
            ' every case.
            Case 9
                mnuPage9.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = True
                mnuPage4.Enabled = True
                mnuPage5.Enabled = True
                mnuPage6.Enabled = True
                mnuPage7.Enabled = True
                mnuPage8.Enabled = True
                mnuPage9.Enabled = True
                mnuPage10.Enabled = True
            Case 10
                mnuPage10.Checked = True
                mnuPage0.Enabled = True
                mnuPage1.Enabled = True
                mnuPage2.Enabled = True
                mnuPage3.Enabled = True
                mnuPage4.Enabled = True
                mnuPage5.Enabled = True
                mnuPage6.Enabled = True
                mnuPage7.Enabled = True
                mnuPage8.Enabled = True
                mnuPage9.Enabled = True
                mnuPage10.Enabled = True
        End Select

        ' Page 10 is reachable only after a completed fit or a computed simulation, whatever step
        ' the analysis is on.
        If (Fit.FunctionComputed And Fit.IsSimulation) Or Fit.FitCompleted Then
            mnuPage10.Enabled = True
        Else
            mnuPage10.Enabled = False
        End If

        If Fit.IsSimulation Then
            mnuPage10.Text = "Graph Simulation Results"
        Else
            mnuPage10.Text = "Graph Fit Results"
        End If
    End Sub

    Private Sub mnuFileClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Closes every analysis window except this one: first those after it in frmFormMainArray, then
    ''' those before it, stopping if any close is cancelled.
    ''' </summary>
    Private Sub mnuCloseAllButThis_Click(ByVal sender As Object, ByVal e As EventArgs) _
          Handles mnuCloseAllButThis.Click
        Dim i As Integer, Last As Integer
        ' TreeRoot.Index is used as this window's position in frmFormMainArray.
        Last = (TreeRoot.Index)
        With gfrmMainForm
            ' These flags on the main form are shared with the closing windows; Cancel is read
            ' after each Close to detect that the user backed out.
            .Cancel = False
            .CloseWithoutQuery = False
            .DidSaveCheck = False ' initialize flag on whether or not a save has been preformed
            .CloseWithSave = False
            .IsMultipleWindowClose = False
            ' The multiple-window mode is only set when there are more than two windows, that is,
            ' more than one to close.
            If UBound(.frmFormMainArray) > 1 Then .IsMultipleWindowClose = True

            ' First, close all windows after 'this' window
            If UBound(.frmFormMainArray) > Last Then
                ' The count is fixed at the start and the index stays at Last + 1, so the loop
                ' expects each Close to remove that entry and move the next window down; with
                ' UBound 4 and Last 1 it closes index 2 three times.
                For i = 0 To UBound(.frmFormMainArray) - Last - 1
                    .frmFormMainArray(Last + 1).Close()
                    'check to see if the user backed out of the closing...
                    If .Cancel Then .IsMultipleWindowClose = False : .Cancel = False : Exit Sub
                Next
            End If

            ' second, close all windows before 'this' window
            If Last > 0 Then
                For i = 0 To Last - 1
                    ' Always closing index 0 works the same way: after the Last earlier windows
                    ' are closed, this window sits at index 0.
                    .frmFormMainArray(0).Close()
                    'check to see if the user backed out of the closing...
                    If .Cancel Then .IsMultipleWindowClose = False : .Cancel = False : Exit Sub
                Next
            End If

            ' Reset here so a later single-window close does not see a stale multiple-close state.
            .Cancel = False
            .IsMultipleWindowClose = False

        End With
    End Sub

    ''' <summary>
    ''' Builds ShownParmsMap as a compact list of the indexes of parameters whose ParmsFitted entry
    ''' is not -2, with ShownParms as its length; for ParmsFitted {0, -2, 1, -2} the map starts 0, 2
    ''' and ShownParms is 2.
    ''' </summary>
    Private Sub SetupGuessDisplay()
        Dim k As Integer
        ' The map is sized for every parameter; entries at ShownParms and beyond are left at 0 and
        ' are not meaningful.
        ReDim ShownParmsMap(Fit.MaxParms - 1)
        ShownParms = 0
        For k = 0 To Fit.MaxParms - 1
            If Fit.ParmsFitted(k) <> -2 Then
                ShownParmsMap(ShownParms) = k
                ShownParms += 1
            End If
        Next k
    End Sub
    Private Sub mnuFileSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileSave.Click
        'code the same as clicking the save button on the frmFitWindow fit mode window
        ' Save is offered only for an analysis saved before; a new one is saved through Save As.
        If gfrmMainForm.mnuDoFitSave.Enabled Then gfrmMainForm.mnuDoFitSave.PerformClick() Else gfrmMainForm.mnuDoFitSaveAs.PerformClick()
    End Sub

    ''' <summary>
    ''' The bootstrap graph dialog is modal and is disposed as soon as it closes.
    ''' </summary>
    Private Sub cmdGraphBootstrap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGraphBootstrap.Click
        Dim form1 As New BootStrapGraphDialog
        form1.ShowDialog()
        form1.Dispose()
    End Sub

    Private Sub cmdViewCorr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdViewCorr.Click
        Fit.ShowCorrelations(Me)
    End Sub

    Private Sub cmdShowConstraint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdShowConstraint.Click
        ShowConstraints()
    End Sub

    Private Sub cmdPrintGraph_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrintGraph.Click
        graVarious.PeFunction.Dialog.Print(True, 0, 0)
    End Sub
    ''' <summary>
    ''' Rebuilds the dc/dt distribution with the new section count and redraws everything that
    ''' depends on it.
    ''' </summary>
    Private Sub spnSegments_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles spnSegments.ValueChanged
        ' Changes the numbers of sections in the dc/dt distribution
        If IsInitializing Then Exit Sub

        ' Skips changes made by code while the controls are being set up, so the recalculation and
        ' log entry only follow the user.
        If mblnSettingButtons Then Exit Sub

        ' The warning flag is kept on the main form, so the warning appears once and not once per
        ' window.
        If Not gfrmMainForm.DidSectionWarning And spnSegments.Value > 1 Then
            MsgBox("Multiple sections are not normally needed, and should only be used if your purpose is to " & _
            "fit the g(s*) distribution. Properties of the g(s*) distribution itself, such as weight-average values, may not be " & _
            "correct when using multiple sections.", MsgBoxStyle.Information, TheProgram)
            gfrmMainForm.DidSectionWarning = True
        End If
        ' The order matters: the set map must be rebuilt for the new section count before
        ' CalcDCDT, and the graph and maximum-MW display read the recalculated data.
        gdcCurrentDCDT.DcdtSections = spnSegments.Value
        gdcCurrentDCDT.MakeSetMap(True)
        gdcCurrentDCDT.CalcDCDT()
        GraphAllDCDT(graDCDTAll)    'redraw the all dcdt display
        ShowMaxMW()
        CheckMenuStatus()
        AddtoLog("Changed to " & Format(spnSegments.Value, "") & " dc/dt sections.")

    End Sub

    ''' <summary>
    ''' When the temperature plot option is chosen, the meniscus graph shows temperature instead of
    ''' scans, so meniscus, clearance and cutoff editing is disabled.
    ''' </summary>
    Private Sub optTPlot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles optTPlot.Click
        If IsInitializing Then Exit Sub

        If optTPlot.Checked Then
            ' The settings-in-progress guard is only checked when the option is checked.
            If mblnSettingButtons Then Exit Sub
            graScans3D.Visible = False

            ' enable scan display
            graSetMeniscus.Visible = True
            graSetMeniscus.Enabled = True
            chkIDScans.Enabled = False
            chkZoomMeniscus.Enabled = False
            txtMeniscus.Enabled = False
            txtMeniscusClearance.Enabled = False
            txtBaseCutoff.Enabled = False
            ' The jitter and fringe frames only apply to interference data, so they are disabled
            ' only in that case.
            If Scans.Interference Then
                fraJitter.Enabled = False
                fraFringe.Enabled = False
            End If
            GraphTemperature(graSetMeniscus)
            optMen3d.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Regenerates the full report into rtbReport after the user confirms the printer, optionally
    ''' adds the fit graph, and prints the whole text.
    ''' </summary>
    Private Sub cmdPrintReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrintReport.Click
        ' Brings up a dialog to preview or print a report
        Dim NewWidth As Integer
        ' The dialog edits docPrintDoc's own settings, and its choices are copied back to the
        ' document after OK.
        PrintDialog1.Document = docPrintDoc
        PrintDialog1.PrinterSettings = docPrintDoc.PrinterSettings
        PrintDialog1.AllowSelection = False
        PrintDialog1.PrinterSettings.PrintRange = Printing.PrintRange.AllPages
        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen printer is remembered in gstrReportPrinter.
            gstrReportPrinter = PrintDialog1.PrinterSettings.PrinterName

            Me.UseWaitCursor = True
            lblUserPrompt.Text = "Generating report..."
            rtbReport.Clear()
            Fit.PrintReport(True, True, rtbReport)

            docPrintDoc.PrinterSettings = PrintDialog1.PrinterSettings


            If chkGraphinReport.Checked Then
                rtbReport.AppendTextLine("")
                Fit.GraphY(1, False, False, 0, 0, 0, 0, -1, -1, 0, graFitOverlay)
                ' Paper size and margins are in hundredths of an inch, and multiplying by 25.4
                ' gives hundredths of a millimetre; an 850-wide page with 100 margins gives 650 ×
                ' 25.4 = 16510.
                NewWidth = CInt(25.4 * (docPrintDoc.PrinterSettings.DefaultPageSettings.PaperSize.Width - docPrintDoc.PrinterSettings.DefaultPageSettings.Margins.Left - docPrintDoc.PrinterSettings.DefaultPageSettings.Margins.Right))
                ' The graph height is 70 percent of its width, 11557 for the 16510 example.
                rtbReport.AppendGraph(NewWidth, CInt(0.7 * NewWidth), graFitOverlay)
            End If
            ' PrintPage reads this range, so the whole report text is printed.
            mCharFrom = 0
            mCharTo = rtbReport.TextLength
            lblUserPrompt.Text = ""
            Me.UseWaitCursor = False
            docPrintDoc.Print()
        End If
    End Sub

    ''' <summary>
    ''' Builds the same report as printing but puts it on the clipboard as RTF. A graph still needs
    ''' a valid printer, because its size comes from the printer's page.
    ''' </summary>
    Private Sub cmdSendReportToClipboard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSendReportToClipboard.Click

        Me.UseWaitCursor = True
        lblUserPrompt.Text = "Generating report..."
        rtbReport.Clear()
        Dim NewWidth As Integer
        Fit.PrintReport(True, True, rtbReport)

        If chkGraphinReport.Checked Then
            rtbReport.AppendTextLine("")
            Fit.GraphY(1, False, False, 0, 0, 0, 0, -1, -1, 0, graFitOverlay)
            ' if the printer is not in a valid state, ask user to recheck printer selection
            ' if this is false OK any system defaults printer (even when no physical or virtual Printers installed) is assumed
            ' and graphing can still take place
            If Not docPrintDoc.PrinterSettings.IsValid Then
                If MsgBox("In order to include a graph with the report a valid printer must be available (for image scaling purposes). If you are not currently connected to a physical printer this could be a virtual printer such as a PDF printer. To select a new, valid printer push 'OK', or push 'Cancel' to abort the report", _
                      MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, TheProgram) = MsgBoxResult.Cancel Then
                    Me.UseWaitCursor = False
                    Exit Sub
                End If
                Using ThePrinterDialog As New PrintDialog()
                    Dim ThePrinterSettings = New System.Drawing.Printing.PrinterSettings
                    ThePrinterDialog.PrinterSettings = ThePrinterSettings
                    ThePrinterDialog.ShowNetwork = True
                    ThePrinterDialog.AllowPrintToFile = False
                    ThePrinterDialog.AllowSelection = False
                    ThePrinterDialog.AllowSomePages = False
                    Dim NumAttempts As Integer

                    ' The dialog is shown again after each exception; any dialog result, including
                    ' Cancel, leaves the loop, and after five exceptions the report is abandoned.
                    Do
                        Try
                            Select Case ThePrinterDialog.ShowDialog()
                                Case Windows.Forms.DialogResult.OK
                                    ' Only the printer name is copied to docPrintDoc, which gives
                                    ' the page size used for the graph below.
                                    docPrintDoc.PrinterSettings.PrinterName = ThePrinterDialog.PrinterSettings.PrinterName
                                    gstrReportPrinter = ThePrinterDialog.PrinterSettings.PrinterName
                            End Select
                            Exit Do
                        Catch
                            MsgBox("You must select a printer that is currently valid", MsgBoxStyle.Information, TheProgram)
                            NumAttempts = NumAttempts + 1
                            If NumAttempts > 4 Then
                                MsgBox("Aborting report after 5 failed attempts...", MsgBoxStyle.Exclamation, TheProgram)
                                Me.UseWaitCursor = False
                                Exit Sub ' after a few failed attempts just bail out
                            End If
                        End Try
                    Loop  ' keep going until either a valid selection is made or we give up
                End Using
            End If

            NewWidth = CInt(25.4 * (docPrintDoc.PrinterSettings.DefaultPageSettings.PaperSize.Width - docPrintDoc.PrinterSettings.DefaultPageSettings.Margins.Left - docPrintDoc.PrinterSettings.DefaultPageSettings.Margins.Right))
            ' Same width conversion as the printed report, but the height is 65 percent of the
            ' width instead of 70.
            rtbReport.AppendGraph(NewWidth, CInt(0.65 * NewWidth), graFitOverlay)
        End If

        'Copy the report to the windows clipboard
        Try
            ' Only the RTF format is placed on the clipboard, so the text and graph formatting are
            ' kept when pasted into programs that accept RTF.
            Dim myDataObject As New DataObject
            myDataObject.SetData(DataFormats.Rtf, rtbReport.Rtf)
            System.Windows.Forms.Clipboard.SetDataObject(myDataObject)
        Catch ex As Exception
            MsgBox("Error - '" & Err.Description & "' during report copy to Clipboard.", MsgBoxStyle.Exclamation, TheProgram)
        End Try

        lblUserPrompt.Text = ""
        PrintDialog1.Dispose()
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Prints rtbReport from mCharFrom to mCharTo, which cmdPrintReport_Click sets to the whole
    ''' text before calling Print.
    ''' </summary>
    Private Sub docPrintDoc_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs) Handles docPrintDoc.PrintPage
        'The actual "printing" code for the report control
        Try

            'Calls our static function print to print each page, and keeps track
            'of the character that we were at when we return.
            e.HasMorePages = RichTextBoxPrinter.Print(rtbReport, mCharFrom, mCharTo, e)

        Catch myException As Exception

            'Show any errors as a nice message 
            MessageBox.Show(myException.Message, "Printing failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            'Cancel the print job
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' Resets the wait cursor on the parameter rows when the user switches to the second
    ''' fit-monitor page during a fit.
    ''' </summary>
    Private Sub _tabFitMon_TabPage1_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles _tabFitMon_TabPage1.Enter
        ' in case this is during the iterations, change cursor back to normal when going to this page
        If IsInitializing Then Exit Sub

        If mblnSettingButtons Then Exit Sub

        If tabFitMon.SelectedIndex = 1 Then
            Dim i As Integer
            ' The loop runs to Fit.NParms inclusive, so the label and text box arrays need at
            ' least NParms + 1 entries.
            For i = 0 To Fit.NParms
                lblParmName(i).UseWaitCursor = False
                txtCurValue(i).UseWaitCursor = False
                txtPrevValue(i).UseWaitCursor = False
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Shows the log panel scrolled to the caret; cmdExitLog_Click hides it again by sending it
    ''' behind the other controls.
    ''' </summary>
    Private Sub cmdViewLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdViewLog.Click
        rtbLog.ScrollToCaret()
        LogPanel.BringToFront()
        cmdExitLog.Focus()
    End Sub

    ''' <summary>
    ''' Appends one log entry: a blank line if the log already has text, a header with the short
    ''' date and 24-hour time such as "[date; 14:05:09]", then the text itself.
    ''' </summary>
    Friend Sub AddtoLog(ByVal [newtext] As String)
        ' A nonzero TextLength converts to True, so the first entry starts with no blank line.
        If rtbLog.TextLength Then rtbLog.AppendTextLine("")
        rtbLog.AppendTextLine("[" & Format(Now, "d") & "; " & Format(Now, "HH:mm:ss") & "]")
        rtbLog.AppendTextLine([newtext])
    End Sub

    ''' <summary>
    ''' Copies the selected part of the log as RTF, or the whole log when nothing is selected.
    ''' </summary>
    Private Sub cmdCopyLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCopyLog.Click
        Try
            Dim myDataObject As New DataObject
            If rtbLog.SelectionLength Then  'copy the selection if any are selected
                myDataObject.SetData(DataFormats.Rtf, rtbLog.SelectedRtf)
            Else                            'otherwise copy the whole log
                myDataObject.SetData(DataFormats.Rtf, rtbLog.Rtf)
            End If
            System.Windows.Forms.Clipboard.SetDataObject(myDataObject)
        Catch ex As Exception
            MsgBox("Error - '" & Err.Description & "' during Log copy to Clipboard. Aborting...", MsgBoxStyle.Exclamation, TheProgram)
        End Try
    End Sub

    ''' <summary>
    ''' On any error the wait cursor is cleared and the error is shown instead of being raised to
    ''' the caller.
    ''' </summary>
    Friend Sub AddReporttoLog(ByVal HeaderFlag As Boolean)
        ' writes the standard report to the log box; if headerflag is true, the results are only 
        ' short listing of parameters and it includes graph, otherwise just the full report is appended
        On Error GoTo badNews
        Dim NewWidth As Integer

        Me.UseWaitCursor = True

        ' A full report starts with its own log entry giving the iteration count; a header-only
        ' report has none.
        If Not HeaderFlag Then AddtoLog("Fit Completed (" & Format(Fit.Iterations, "") & " iterations)." & crlf)
        Fit.PrintReport(False, HeaderFlag, rtbLog)

        ' if this is only reporitng the header, add the small graph of fit, too
        ' otherwise just the numerical report gets appended to the log window
        If HeaderFlag Then Fit.GraphY(3, False, False, 0, 0, 0, 0, 0, 0, 0, graFitOverlay)
        ' The log box width is turned into inches with DpiX and then scaled by 25.4 × 100 / 10; a
        ' 960-pixel box at 96 DPI gives 2540 wide by 1693 high.
        NewWidth = CInt(100 * 25.4 * (rtbLog.ClientRectangle.Width / rtbLog.DpiX) / 10)
        If HeaderFlag Then rtbLog.AppendGraph(NewWidth, CInt(2 * NewWidth / 3), graFitOverlay)

        rtbLog.AppendTextLine("")
        ' The overlay graph is cleared after each call, including when no graph was drawn.
        ClearGraph(graFitOverlay)

        Me.UseWaitCursor = False
        Exit Sub
badNews:
        Me.UseWaitCursor = False
        MsgBox("Error - '" & Err.Description & "' during AddReportToLog subroutine.", MsgBoxStyle.Exclamation, TheProgram)

    End Sub
    ''' <summary>
    ''' Prints the log: only the selection if text is selected, otherwise the whole log.
    ''' </summary>
    Private Sub cmdPrintLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrintLog.Click
        ' Brings up a dialog to preview or print a report
        PrintDialog1.Document = docLogPrintDoc
        PrintDialog1.PrinterSettings = docLogPrintDoc.PrinterSettings

        If rtbLog.SelectionLength Then 'if text is selected.....make ONLY printing selection
            PrintDialog1.AllowSelection = True
            PrintDialog1.PrinterSettings.PrintRange = Printing.PrintRange.Selection
        Else
            PrintDialog1.AllowSelection = False
            PrintDialog1.PrinterSettings.PrintRange = Printing.PrintRange.AllPages
        End If

        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            gstrReportPrinter = PrintDialog1.PrinterSettings.PrinterName
            docLogPrintDoc.PrinterSettings = PrintDialog1.PrinterSettings

            ' The range comes from the dialog's result, so the user can switch from Selection to
            ' All pages; a selection starting at 120 with length 300 prints characters 120 to 420.
            If docLogPrintDoc.PrinterSettings.PrintRange = Printing.PrintRange.Selection Then
                mCharFrom = rtbLog.SelectionStart
                mCharTo = mCharFrom + rtbLog.SelectionLength
            Else
                mCharFrom = 0
                mCharTo = rtbLog.TextLength
            End If
            docLogPrintDoc.Print()
        End If
    End Sub

    ''' <summary>
    ''' Prints rtbLog from mCharFrom to mCharTo, the range set by cmdPrintLog_Click.
    ''' </summary>
    Private Sub docLogPrintDoc_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs) Handles docLogPrintDoc.PrintPage
        'The actual "printing" code for the report control
        Try

            'Calls our static function print to print each page, and keeps track
            'of the character that we were at when we return.
            e.HasMorePages = RichTextBoxPrinter.Print(rtbLog, mCharFrom, mCharTo, e)

        Catch myException As Exception

            'Show any errors as a nice message 
            MessageBox.Show(myException.Message, "Printing failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            'Cancel the print job
            e.Cancel = True
        End Try
    End Sub


    ''' <summary>
    ''' A positive FringeShiftPosition is logged as a manual removal at that radius in cm; zero or a
    ''' negative value is logged as automatic, naming the selected fringe method.
    ''' </summary>
    Friend Sub LogFringeShift()
        If gscnCurrentScans.FringeShiftPosition > 0 Then
            AddtoLog("Manual fringe shift removal performed at position " & Format(gscnCurrentScans.FringeShiftPosition, "") & " cm.")
        Else
            AddtoLog("Automatic fringe shift removal performed using the '" & cmbFringeMethod.Text & "' option.")
        End If
    End Sub

    ''' <summary>
    ''' Hides the log panel by sending it behind the other controls, the reverse of
    ''' cmdViewLog_Click.
    ''' </summary>
    Private Sub cmdExitLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExitLog.Click
        LogPanel.SendToBack()

    End Sub

    ''' <summary>
    ''' The handler body is empty, so each control is resized with the passed values unchanged and
    ''' none is ignored.
    ''' </summary>
    Private Sub ReSize1_PreResize(ByVal ControlName As String, ByVal ControlType As String, ByRef NewTop As Integer, _
          ByRef NewLeft As Integer, ByRef NewWidth As Integer, ByRef NewHeight As Integer, ByRef NewFontSize As Single, _
          ByRef IgnoreControl As Boolean, ByVal CurrentControl As System.Windows.Forms.Control) Handles ReSize1.PreResize
    End Sub

#End Region

End Class
