Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	'set true when setting buttons and values in program
	
	'set when user selected override GofS change point range so
	'that it is not later routinely reset

	Private Sub txtSpikeThreshold_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSpikeThreshold.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		NUMINPUT.Floatin(KeyAscii, txtSpikeThreshold)
		
		Select Case KeyAscii
			' Enter, escape and tab all move focus on to loading instead of editing the box.
			Case 13, 27, 9 
				
				'enter, escape and tab keys
				KeyAscii = 0
				If cmdLoad.Enabled Then
					cmdLoad.Focus()
				End If
				
		End Select
		
		' Any KeyAscii still 0 at this point is marked handled, so the box never receives the key.
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		
	End Sub
	
	Private Sub txtSpikeThreshold_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtSpikeThreshold.Leave
		
		Dim OldSpikeValue As Single = Scans.SpikeThreshold
        NUMINPUT.Unhighlight(txtSpikeThreshold)
		Dim NewSpikeValue As Single = NUMINPUT.CvSng((txtSpikeThreshold.Text))
		
		' Scans.SpikeThreshold still equals OldSpikeValue here, so this compares the typed value
		' against the current setting.
		If System.Math.Abs(NewSpikeValue - Scans.SpikeThreshold) < 0.00001 Then
			
			'was not changed - do nothing
			
		ElseIf NewSpikeValue > 0 And NewSpikeValue <= 3# Then 
			
			'was changed to acceptable value
			Scans.SpikeThreshold = NewSpikeValue
			txtSpikeThreshold.Text = VB.Format(Scans.SpikeThreshold, "0.000")
			
			' Relative change test. For example, going from 0.500 to 0.600 gives 0.1 / 0.6, about
			' 0.17, which is far above the limit, so every dependent result is discarded and the
			' sequence returns to step 0.
			If System.Math.Abs(Scans.SpikeThreshold - OldSpikeValue) / Scans.SpikeThreshold > 0.000002 Then
                Scans.DidDespike = False
				InvalidateDCDT()
				' Zero forces the step sequence back to the start. CheckSequenceStatus only ever
				' lowers HighestStep further.
				HighestStep = 0
                IsDirty = True
				AddtoLog("The de-spiking threshold was changed to " & VB.Format(Scans.SpikeThreshold, "0.00#") & " OD")
				CheckSequenceStatus()
			End If
			
		Else
			
			'value not acceptable
			Beep()
			txtSpikeThreshold.Text = VB.Format(Scans.SpikeThreshold, "0.00")
			txtSpikeThreshold.Focus()
			
		End If
		
	End Sub
	
	Private Sub txtTempInput_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtTempInput.Enter
        HighLightBox((eventSender))
	End Sub
	
	Private Sub txtTempInput_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTempInput.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtTempInput)
		
		Select Case KeyAscii
			Case 13, 27, 9 'Enter, escape and tab keys
				
				KeyAscii = 0
				' The density box is only a target when the VBar frame is enabled. Otherwise focus
				' goes to the species spinner.
				If fraVBar.Enabled Then
					txtDensityInput.Focus()
                Else
                    spnSpecies.Focus()
                End If
		End Select
		
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		
	End Sub
	
	Private Sub txtVBarInput_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles _txtVBarInput_4.Enter, _txtVBarInput_3.Enter, _txtVBarInput_2.Enter, _txtVBarInput_0.Enter, _txtVBarInput_1.Enter
        HighLightBox((eventSender))
	End Sub
	
	Private Sub txtVBarInput_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _txtVBarInput_4.KeyPress, _txtVBarInput_3.KeyPress, _txtVBarInput_2.KeyPress, _txtVBarInput_0.KeyPress, _txtVBarInput_1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' The array index comes from the control's Tag, not from its name.
		Dim index As Short = Val(eventSender.tag)
        Floatin(KeyAscii, CType(txtVBarInput(index), TextBox))
		
		Select Case KeyAscii
			Case 13, 27, 9 
				
				'enter, escape and tab keys
				KeyAscii = 0
                ' Enter moves along the boxes only while the next one is enabled. From box 3
                ' onward, focus goes to the species spinner.
                If (index < 3) AndAlso txtVBarInput(index + 1).Enabled Then
                    txtVBarInput(index + 1).Focus()
                Else
                    spnSpecies.Focus()
                End If
				
		End Select
		
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		
	End Sub
	
    Private Sub InitFileOpen()
        ' Each pattern also in capitals: Mono's file dialog matches names case-sensitively.
        dlgFileOpen.Filter = "all scan files (*.r??;*.ip?;*.fi?)|*.r??;*.R??;*.ip?;*.IP?;*.fi?;*.FI?|absorbance/intensity scans (*.r??)|*.r??;*.R??|interference scans (*.ip?)|*.ip?;*.IP?|fluorescence scans (*.fi?)|*.fi?;*.FI?|abs cell 1 (*.r?1)|*.r?1;*.R?1|abs cell 2 (*.r?2)|*.r?2;*.R?2|abs cell 3 (*.r?3)|*.r?3;*.R?3|abs cell 4 (*.r?4)|*.r?4;*.R?4|abs cell 5 (*.r?5)|*.r?5;*.R?5|abs cell 6 (*.r?6)|*.r?6;*.R?6|abs cell 7 (*.r?7)|*.r?7;*.R?7|abs cell 8 (*.r?8)|*.r?8;*.R?8|int cell 1 (*.ip1)|*.ip1;*.IP1|int cell 2 (*.ip2)|*.ip2;*.IP2|int cell 3 (*.ip3)|*.ip3;*.IP3|int cell 4 (*.ip4)|*.ip4;*.IP4|int cell 5 (*.ip5)|*.ip5;*.IP5|int cell 6 (*.ip6)|*.ip6;*.IP6|int cell 7 (*.ip7)|*.ip7;*.IP7|int cell 8 (*.ip8)|*.ip8;*.IP8|fluor cell 1 (*.fi1)|*.fi1;*.FI1|fluor cell 2 (*.fi2)|*.fi2;*.FI2|fluor cell 3 (*.fi3)|*.fi3;*.FI3|fluor cell 4 (*.fi4)|*.fi4;*.FI4|fluor cell 5 (*.fi5)|*.fi5;*.FI5|fluor cell 6 (*.fi6)|*.fi6;*.FI6|fluor cell 7 (*.fi7)|*.fi7;*.FI7|fluor cell 8 (*.fi8)|*.fi8;*.FI8"
        If RememberScanLocation Then
            ' The trailing backslash is removed so the dialog opens in that folder.
            If VB.Right(Fit.DataFromDirectory, 1) = "\" Then
                'oops strip the / to get it to initialize directory to the right place
                Fit.DataFromDirectory = Microsoft.VisualBasic.Left(Fit.DataFromDirectory, Len(Fit.DataFromDirectory) - 1)
            End If
            dlgFileOpen.InitialDirectory = Fit.DataFromDirectory
        Else
            dlgFileOpen.InitialDirectory = gstrDefaultScanFolder
        End If
        If chkPreselect.Checked Then
            ' Cell 0 leaves the filter at "all scan files" and only sets the name pattern.
            If spnCell.Value = 0 Then
                dlgFileOpen.FilterIndex = 1
                dlgFileOpen.FileName = "*.r00;*.ra0;*.RAS"
            Else
                If optAbsorbance.Checked Then
                    ' Filter indices are 1-based: 1 is all scans, 2 to 4 are the three types, 5 to
                    ' 12 are abs cells 1 to 8, 13 to 20 are int cells, and 21 to 28 are fluor
                    ' cells. So cell 3 absorbance gives 3 + 4 = 7, which is "abs cell 3".
                    dlgFileOpen.FilterIndex = spnCell.Value + 4
                    dlgFileOpen.FileName = "*.r?" & VB.Format(spnCell.Value)
                ElseIf optInterference.Checked Then
                    dlgFileOpen.FilterIndex = spnCell.Value + 12
                    dlgFileOpen.FileName = "*.ip" & VB.Format(spnCell.Value)
                ElseIf optFluorescence.Checked Then
                    dlgFileOpen.FilterIndex = spnCell.Value + 20
                    dlgFileOpen.FileName = "*.fi" & VB.Format(spnCell.Value)
                End If
            End If
        Else
            dlgFileOpen.FilterIndex = 1
            dlgFileOpen.FileName = "*.ra*;*.ip*;*.fi*"
        End If
        ' Multiselect is needed because ParseFileNames reads FileNames.
        dlgFileOpen.Multiselect = True
        dlgFileOpen.CheckFileExists = True
        dlgFileOpen.CheckPathExists = True
    End Sub

    ''' <summary>
    ''' Takes as input an array of filenames, Inlist(), and outputs them in Outlist() sorted, with no analysis listing files,
    ''' and reduced to only the spectral filename (no path), with their number in count. Also outputs the directory path of
    ''' the files, and sets both Fit.DataFromDirectory and Scans.DataFromDirectory to that directory.
    ''' </summary>
    Public Sub ParseFileNames(ByRef Inlist() As String, ByRef Outlist() As String, ByRef count As Short, ByRef Directory As String)
        Dim intcount As Integer
        Dim uncased As String   'variable to contain uncased filename, prior to processing
        Dim filename As String  'temp variable used in processing Inlist()
        Dim TempOutList() As String     'temporary array used to contain output list
        Dim intcounter As Integer = 0   'used to count number of scans with indexes near failure cases

        ' count is taken from the dialog's FileNames rather than from Inlist, so Inlist must be
        ' that same array.
        count = UBound(dlgFileOpen.FileNames) + 1
        ReDim TempOutList(count - 1)
        ' A multiselect OpenFileDialog returns files from a single folder, so the first file's
        ' folder stands for all of them.
        Directory = System.IO.Path.GetDirectoryName(Inlist(0))
        Fit.DataFromDirectory = Directory
        Scans.DataFromDirectory = Directory

        For intcount = 0 To count - 1
            filename = System.IO.Path.GetFileName(Inlist(intcount))
            uncased = VB.UCase(System.IO.Path.GetFileNameWithoutExtension(filename))
            ' Names LIST, SDIST and ~TMPPARS are dropped whatever their extension, compared
            ' without regard to case. For example, "list.ra1" is skipped.
            If uncased <> "LIST" And uncased <> "SDIST" And uncased <> "~TMPPARS" Then
                TempOutList(intcounter) = System.IO.Path.GetFileName(Inlist(intcount))
                intcounter += 1
            End If
        Next intcount

        ' If every name is dropped, count becomes 0 and Outlist is an empty array.
        count = intcounter
        ReDim Outlist(count - 1)
        Array.Copy(TempOutList, Outlist, count)
        Array.Sort(Outlist)

    End Sub
	
	Private Sub EnableVBarFrame()
			
		EnableVbarFrame1(True)
		
	End Sub
	
	''' <summary>
	''' Checks the whether the user is allowed to change the current step in
	''' the sequence (higheststep)and whether they can move forward or backwards
	''' from the current step
	''' </summary>
	Public Sub CheckSequenceStatus()
		
		' Buttons, the tree and the menu are left untouched while the form is loading.
		If IsInitializing Then Exit Sub
		
		'first, check current status and determine proper maximum step number
        'changed back to doing 1d CDT since that's what GofS uses again now and
        'not integrated c(s)
        If Not Scans.MeniscusSet And HighestStep > 1 Then HighestStep = 1
        ' Each line only lowers HighestStep, so the order of these caps does not matter and the
        ' lowest applicable cap wins. For example, with the meniscus set, no DCDT and HighestStep
        ' 7, the result is 2.
        If Not DCDT.DCDTComputed And HighestStep > 2 Then HighestStep = 2
        If Not DCDT.AverageComputed And HighestStep > 3 Then HighestStep = 3
        ' A missing G(s) caps at step 4, where it is computed.
        If Not DCDT.GofSComputed And HighestStep > 4 Then HighestStep = 4
        If Not Fit.ModelEstablished And HighestStep > 5 Then HighestStep = 5
        If Not Fit.DataLoaded And HighestStep > 6 Then HighestStep = 6
        If Not Fit.FitCompleted And HighestStep > 8 Then HighestStep = 8

        'update the tree to reflect current status
        UpdateTreeStatus()

        'if CurrentStep is not 1 then back button can always be enabled
        If CurrentStep > 0 Then
            cmdBack.Enabled = True
        Else
            'is at first step, disable back button
            cmdBack.Enabled = False
        End If

        'set the state of the 'next' button according to this logic table
        Select Case CurrentStep
            Case 0      'load scans step
                If Scans.ScansLoaded Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            Case 1      'set meniscus step
                If Scans.MeniscusSet Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            Case 2      'sedimentation coefficient distribution step
                If DCDT.DCDTComputed Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            Case 3      'shift and average scans step
                If DCDT.AverageComputed Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            Case 4      'compute Goodness-of-fit statistic used to select change point
                If DCDT.GofSComputed Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            Case 5      'establish model from DCDT, G(s), or van Holde-Weischet analysis
                If Fit.FitDCDT Then
                    If DCDT.DCDTComputed Then
                        cmdNext.Enabled = True
                    Else
                        cmdNext.Enabled = False
                    End If
                Else
                    If DCDT.GofSComputed Then
                        cmdNext.Enabled = True
                    Else
                        cmdNext.Enabled = False
                    End If
                End If
            Case 6      'load parameters and data
                If Fit.ModelEstablished Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            Case 7      'conduct fit
                If Fit.ModelEstablished And Fit.DataLoaded Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            Case 8      'generate confidence intervals
                ' Step 8 can also advance from a computed simulation without a completed fit.
                If (Fit.FunctionComputed And Fit.IsSimulation) Or Fit.FitCompleted Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            Case 9      'save results
                If Fit.FunctionComputed Then
                    cmdNext.Enabled = True
                Else
                    cmdNext.Enabled = False
                End If
            ' The last step never enables Next.
            Case 10      'hmm. Don't think is synchronized, same problem, can't step forward...kludge
                cmdNext.Enabled = False
        End Select
        'while everything is disabled, set menu appropriately
        CheckMenuStatus()

    End Sub
    ''' <summary>
    ''' Loads a group of either .ra?, .ip?, .fi?, or mixed .r*, .ip*, .fi* files, using the OpenFileBox dialog,
    ''' </summary>
    ''' <param name="flag">As input, when true a new session is created (all old data erased), while when flag
    ''' is false, the scans are appended to the other scans loaded in the program. If there are already scans
    ''' loaded and flag is false the scans are appended.</param>
    Public Sub LoadFileGroup(ByRef flag As Boolean)
        Static blnFiftyPointWarningOff As Boolean  'set when the user turns off the warning about short scans
        Dim intcount As Integer
        Dim tmpComment As String = ""   'temporary variable used in future development for the HMS/RI format
        Dim intLoadEveryNth As Integer		'counts over step size spectrum
        Dim FileCountOut As Short
        Dim FileList() As String    'temporary array used in loading files
        Dim temp As String
        Dim s1, s2 As Integer
        ' Taken before ReDimSetArrays and the index resets below, so it still records whether
        ' scans from an earlier session were present.
        Dim CleanHistory As Boolean = flag And Scans.HighestIndex > 1
        Dim dummybyte As Byte
        Dim Interference As Boolean
        Dim Intchannel As Short
        Dim intChannelCount As Integer
        Dim dblStartingWavelength As Single
        Dim intDataPoints As Integer
        Dim sngDeltaLambda As Single
        Dim FileCode As Integer
        'set up default values for open file dialog box

        InitFileOpen()

        Fit.WasAborted = False
        dlgFileOpen.Title = "Select Multiple Scan Files"
        If flag Then dlgFileOpen.Title = dlgFileOpen.Title & " (4 minimum)"
        Try 'foolproofing...

            If dlgFileOpen.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                'get all the filenames selected by the user
                gfrmMainForm.Enabled = False
                lblUserPrompt.Text = "Reading scan files..."
                lblUserPrompt.Update()
                Me.UseWaitCursor = True
                System.Windows.Forms.Application.DoEvents()

                'set the pointer to 0 so that the first scan is at 0
                ReDim FileList(FileCountOut - 1)

                ParseFileNames(dlgFileOpen.FileNames, FileList, FileCountOut, Fit.DataFromDirectory)
                If FileCountOut = 0 Then
                    Fit.WasAborted = True
                    Me.UseWaitCursor = False
                    gfrmMainForm.Enabled = True
                    Exit Sub
                End If

                'erase the contents of the old data list, if necessary
                If flag Then Scans.ReDimSetArrays(10, True)
                ' When appending, names already loaded are dropped. If none remain, the load
                ' counts as aborted and the form is re-enabled before returning.
                If Not flag Then
                    'need to trash all scans already loaded that have the same name
                    Scans.RemoveDuplicatesfromList(FileList, FileCountOut, Fit.DataFromDirectory)
                    If FileCountOut = 0 Then
                        Fit.WasAborted = True
                        Me.UseWaitCursor = False
                        gfrmMainForm.Enabled = True
                        Exit Sub
                    Else
                        ' New scans are placed after the ones already loaded.
                        Scans.CurrentIndex = Scans.HighestIndex
                    End If
                End If

                'enter routine that sets scan type (hms/RI?A) based on selecting from intensity or interference files
                'or asking if S blah blah or R blah blah contain pseudoabsorbance scans
                'first, get scan type from first scan if necessary
                gstrTheFileName = FileList(FileCountOut - 1)
                gstrFullFileName = Fit.DataFromDirectory & "\" & gstrTheFileName
                SetFileTypeButtons()

                ' Looks at the two characters after the first dot in the name. Only "RI" takes the
                ' intensity dialog path.
                If UCase(VB.Mid(gstrTheFileName, InStr(gstrTheFileName, ".") + 1, 2)) = "RI" Then
                    'check to see if RI is already defined... if so, no munging required
                    Dim IntensityDialog As New frmIntensity
                    IntensityDialog.ShowDialog()
                    Interference = True
                    If Not gscnCurrentScans.PseudoAbsorbance Then
                        Intchannel = 0
                    Else
                        ' Channel 0 means plain intensity. Otherwise the stored channel is shifted
                        ' up by one before it is handed to ReadRawData.
                        Intchannel = gscnCurrentScans.IntensityChannel + 1
                    End If

                Else
                    'is an HMS file - check for Instrument type
                    If UCase(VB.Mid(Path.GetFileName(gstrTheFileName), 1, 1)) = "S" Then
                        If MsgBox("Are these scans pseudo-absorbance scans from the sample channel?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Clarify Scan Type") = MsgBoxResult.Yes Then
                            gscnCurrentScans.PseudoAbsorbance = True
                            gscnCurrentScans.IntensityChannel = 1
                        End If
                    ElseIf UCase(VB.Mid(Path.GetFileName(gstrTheFileName), 1, 1)) = "R" Then
                        If MsgBox("Are these scans pseudo-absorbance scans from the reference channel?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Clarify Scan Type") = MsgBoxResult.Yes Then
                            gscnCurrentScans.PseudoAbsorbance = True
                            gscnCurrentScans.IntensityChannel = 2
                        End If
                    End If
                End If

                ' A new session clears the indices and lists only after the file type has been
                ' settled.
                If flag Then
                    Scans.CurrentIndex = 0
                    Scans.HighestIndex = 0
                    lstFileList.Items.Clear()
                    lstFilesUsed.Items.Clear()
                    Array.Clear(Scans.ScanList, 0, UBound(Scans.ScanList) + 1)
                End If

                s2 = Scans.CurrentIndex - 1

                If chkLoadEveryN.CheckState Then
                    intLoadEveryNth = spnLoadEveryN.Value
                Else
                    intLoadEveryNth = 1
                End If

                Try
                    'step over each scan
                    For intcount = 0 To FileCountOut - 1 Step intLoadEveryNth

                        gstrTheFileName = FileList(intcount)
                        gstrFullFileName = Fit.DataFromDirectory & Path.DirectorySeparatorChar & gstrTheFileName

                        'load the data into RAM
                        Scans.ReadRawData(gstrFullFileName, Scans.CurrentIndex, tmpComment, intChannelCount, dblStartingWavelength, intDataPoints, sngDeltaLambda, FileCode, Interference, Intchannel, gscnCurrentScans.WriteIntensity, blnFiftyPointWarningOff)
                        ' Only codes 0 and 3 add the scan to the lists. Codes 1, 2 and any other
                        ' value skip the file without counting it.
                        Select Case FileCode
                            Case 0, 3
                                If FileCode = 3 Then
                                    ' blnFiftyPointWarningOff is Static, so once the user turns
                                    ' the warning off it stays off for later calls as well. It is
                                    ' passed into ReadRawData, which decides whether to warn.
                                    If MsgBox("Do you wish to turn off the warning about scans with less than 50 data points for this analysis window?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, TheProgram) = MsgBoxResult.Yes Then
                                        blnFiftyPointWarningOff = True
                                    End If
                                End If
                                If Interference And gscnCurrentScans.WriteIntensity Then
                                    ' The Mid statement overwrites the second-to-last character of
                                    ' the stored name with "A". For example, "00012.RI2" becomes
                                    ' "00012.RA2", so the list records the intensity-derived scan
                                    ' under an "A" name.
                                    Mid(FileList(intcount), Len(FileList(intcount)) - 1, 1) = "A"
                                End If
                                Fit.IsNewData = True
                                'set parameters to default - the parameter file is appended in the program
                                'do not set here.
                                Scans.IsClaverie = False
                                Fit.DataLoaded = False
                                Scans.DidDespike = False
                                'record arrivals in the list
                                Scans.ScanList(Scans.CurrentIndex) = FileList(intcount)
                                Scans.ScanDirectories(Scans.CurrentIndex) = Fit.DataFromDirectory
                                Scans.ScansIncluded(Scans.CurrentIndex) = True
                                'keep track of the highest index to be used in the program
                                Scans.CurrentIndex += 1
                                If Scans.CurrentIndex > Scans.HighestIndex Then Scans.HighestIndex = Scans.CurrentIndex
                                ' Grows the arrays by 10 before CurrentIndex reaches the last
                                ' slot, so the next scan always has room.
                                If Scans.CurrentIndex >= Scans.MaxScans - 1 Then Scans.ReDimSetArrays((Scans.MaxScans + 10), False)
                            Case 1 'no action
                            Case 2 'no action
                            Case Else 'no such thing as less than 50 data points and more than 50 data points...stop here
                        End Select
                        'update the user on the progress of file loading
                        ProgressBar1.Value = intcount * (100.0F / FileCountOut)
                        ProgressBar1.Update()

                    Next intcount

                    txtComment.Text = tmpComment
                    Scans.SortScans()
                    If Not flag Then
                        ' On append, every loaded scan, old and new, is marked as included again.
                        For intcount = 0 To Scans.HighestIndex - 1
                            Scans.ScansIncluded(intcount) = True 'turn them all on!
                        Next intcount
                    End If
                    Call LoadFileLists()

                    System.Windows.Forms.Application.DoEvents()

                    ' Counts included scans but stops at 4. ScansLoaded needs at least 4, which
                    ' matches the "(4 minimum)" shown in the dialog title.
                    dummybyte = 0
                    For intcount = 0 To Scans.HighestIndex - 1
                        If Scans.ScansIncluded(intcount) Then dummybyte = dummybyte + 1
                        If dummybyte > 3 Then Exit For
                    Next intcount

                    If dummybyte > 3 Then Scans.ScansLoaded = True Else Scans.ScansLoaded = False
                    If intLoadEveryNth > 1 Then
                        Scans.LoadEveryN = True
                        Scans.LastLoadInterval = intLoadEveryNth
                    End If

                    DCDT.AutoAdjust = False 'reset autoadjust
                    If RememberScanLocation Then
                        gstrDefaultScanFolder = Fit.DataFromDirectory
                    End If
                    SaveLastScanFolder()
                    SaveLastDataType()

                    'make a summary entry in the log
                    If CleanHistory Then
                        temp = "Deleted all loaded scans and replaced with "
                    ElseIf flag Then
                        temp = "Loaded "
                    Else
                        temp = "Added "
                    End If
                    ' s2 is the last index in use before this load, so the number added is
                    ' HighestIndex - s2 - 1. For example, 10 scans loaded (s2 = 9) plus 5 appended
                    ' gives 15 - 9 - 1 = 5.
                    temp = temp & VB.Format(Scans.HighestIndex - s2 - 1)
                    If flag Then temp = temp & " new " Else temp = temp & " additional "
                    temp = temp & "scans from folder " & Fit.DataFromDirectory & ":"
                    AddtoLog(temp)
                    temp = ""
                    rtbLog.SelectionIndent = gintReportIndent
                    s1 = 0
                    For intcount = 0 To Scans.HighestIndex - 1
                        ' SortScans may have placed the new scans anywhere, so they are found by name.
                        If Array.IndexOf(FileList, Scans.ScanList(intcount)) < 0 Then Continue For
                        If s1 > 0 Then temp = temp & ", "
                        temp = temp & Scans.ScanList(intcount)
                        s1 = s1 + 1
                    Next intcount
                    rtbLog.AppendTextLine(temp)
                    rtbLog.SelectionIndent = 0
                    ProgressBar1.Value = 0
                    lblUserPrompt.Text = ""
                Catch t As Exception
                    MsgBox("Error - '" & Err.Description & "' during scan loading. Aborting...", MsgBoxStyle.Exclamation, TheProgram)
                    Me.UseWaitCursor = False
                    Fit.WasAborted = True
                End Try
            Else
                Fit.WasAborted = True
            End If
            gfrmMainForm.Enabled = True
            ProgressBar1.Value = 0
            Me.UseWaitCursor = False
            lblUserPrompt.Text = ""
            cmdNext.Focus()
        Catch t As Exception
            ' Error number 5 gets its own message suggesting fewer files. Any other error shows
            ' its description.
            If Err.Number = 5 Then
                MsgBox("Error - too many file names. Sorry, this limit (usually between 600-700 scans) " & "is set by Microsoft. Select fewer scan files, then use the 'Add more scans for this sample' button to add " & "more to your analysis. Aborting...", MsgBoxStyle.Critical, TheProgram)
            Else
                MsgBox("Error - " & Err.Description & " Aborting...", MsgBoxStyle.Exclamation, TheProgram)
            End If
            ProgressBar1.Value = 0
            lblUserPrompt.Text = ""
            Me.UseWaitCursor = False
            Fit.WasAborted = True
            gfrmMainForm.Enabled = True
        End Try
    End Sub

	Public Sub CheckYMatchStatus()
		'This routine checks the state of the Y match buttons, and
		'sets the button state according to whether Scans.DoMatch is set by loading parameters or not
		'also asks whether to use Y match if the system status is interference
		
		If Scans.MeniscusSet Then Exit Sub
		
        ' Plain absorbance or fluorescence data have no fringes or jitter to match, so both frames
        ' are disabled.
        If Not Scans.Interference And Not Scans.PseudoAbsorbance Then
            fraFringe.Enabled = False
            optFringeAuto.Enabled = False
            optFringeManual.Enabled = False
            cmbFringeMethod.Enabled = False
            fraJitter.Enabled = False
            chkJitterAuto.Enabled = False
            chkJitterManual.Enabled = False
            graSetMeniscus.Refresh()
            Exit Sub
        End If

        If Scans.DoMatch Then
            ' mblnSettingButtons marks these check changes as made by the program, not the user.
            mblnSettingButtons = True
            chkJitterAuto.CheckState = CheckState.Unchecked
            chkJitterManual.CheckState = CheckState.Unchecked
            ' Meniscus matching maps to the manual jitter box. Any other method maps to the
            ' automatic one.
            If Scans.MatchMethod = ScanClass.MatchMethods.matcMeniscus Then
                chkJitterManual.CheckState = CheckState.Checked
            Else
                chkJitterAuto.CheckState = CheckState.Checked
            End If
            optFringeAuto.Checked = True
            mblnSettingButtons = False
        Else
            ' Fringe controls apply only to interference data. Jitter controls are also enabled
            ' for pseudo-absorbance data.
            If Scans.Interference Then
                fraFringe.Enabled = True
                optFringeAuto.Enabled = True
                optFringeManual.Enabled = True
                cmbFringeMethod.Enabled = True
            End If
            fraJitter.Enabled = True
            chkJitterAuto.Enabled = True
            chkJitterManual.Enabled = True
        End If

    End Sub

	Public Sub RestoreNewDataState(ByRef flag As Boolean)
		'restores in one command the data's new state (i.e. no change point
		'no average scans and no model for fitting)
		
		mblnSettingButtons = True

        Scans.MeniscusSet = False
        Scans.MatchLeft = 0
        Scans.MatchRight = 0
        ' Under Option Strict Off, 0 is stored as False.
        Scans.DoMatch = 0
        Scans.FringeShiftPosition = 0

        DCDT.DCDTComputed = False
        DCDT.AverageComputed = False
        DCDT.GofSComputed = False

        ' Clears every fit result so that no later step counts as reachable with the new data.
        Fit.InvalidateFitResults()

        ' Allows the GofS change point range to be reset routinely again.
        mblnGofSRangeSet = False 'don't re-freeze the range
        Fit.ConfidenceIntervalsComputed = False
        chkShifted.Checked = False
        opt2D.Enabled = True
        optFringeManual.Checked = False
        optFringeAuto.Enabled = True
        chkJitterManual.CheckState = CheckState.Unchecked
        chkJitterAuto.Enabled = True

        ' With flag set, the loaded scan lists and arrays are also emptied and the buttons return
        ' to step 0.
        If flag Then
            lstFileList.Items.Clear()
            lstFilesUsed.Items.Clear()
            Scans.ReDimSetArrays(10, True)
            mblnSettingButtons = False
            SetButtons(0)
        End If

        mblnSettingButtons = False

    End Sub

End Class
