' Sets up the main analysis form when it loads and reacts to the option buttons and check boxes
' that choose scan type, fitting mode, mass units, weighting, fringe handling and graph view. The
' load handler points global references at this form's fit, scan, DCDT and parameter objects,
' sizes the fit arrays, restores saved settings and builds the control arrays. The handlers read
' and change that same shared state. Every handler returns at once while IsInitializing is set,
' and most also skip their work while mblnSettingButtons is set, so code can change a control
' without running its handler. Several handlers resolve a pending auto jitter first, and handlers
' that change the fitting setup clear ModelEstablished, invalidate fit results, set IsDirty and
' call CheckSequenceStatus.
Option Strict Off
Option Explicit On

Imports MyControls
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports System.IO
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	
#Region "  Menu and Button Dispatchers"
    
	''' <summary>
	''' Order matters here: the globals and WGNLLS1 limits are set before the Fit arrays are sized
	''' from them, and the arrays are sized before GetFitDefaults fills in defaults.
	''' </summary>
	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'
		'  global variables control the scopes seen by the fitting subroutine,
		'  so these global variables must be set.  If the program is not querying without
		'  fitting, then the values are defaults for the fitting scopes.
		'  In DCDT fitting, the global variables may be set by optFitD_Click or optFitM_Click
		'
		gfrmCurrentfrmMain = Me
        ' Code outside this form reaches the current fit, scans, DCDT and parameter objects
        ' through these globals, so they must be assigned before anything that fits or reads
        ' scans.
        gfitCurrentFit = Fit
        gscnCurrentScans = Scans
        gdcCurrentDCDT = DCDT
        gclvCurrentClavParms = ClaverieParms
		WGNLLS1.InitialDir = CurDir ' initialize file I/O to the current directory for file list-box
		' Left(CurDir, 1) keeps only the drive letter; for a current directory of C:\data the
		' initial drive becomes "C".
		WGNLLS1.InitialDrive = Microsoft.VisualBasic.Left(CurDir, 1) ' likewise initialize drive to avoid CD-ROM drive:
		WGNLLS1.MaxSets = 1 ' in order to run the LM Module, MaxSets must be set to one.
		MaxPtsPerScan = 2049 ' DCDT+ needs this value for InitVariables
		With Fit
			.MaxParms = 16 ' DCDT+ is using 16, but can be increased to 24 in the future.
			WGNLLS1.TrueMaxParms = 16
			MaxModels = 5
			.MaxSpecies = 5 ' DCDT+ can fit up to five components.
			.MaxIterations = 40 ' default maximum number of iterations.
			.ShowIterations = CShort(1) ' the default for Fitting Options dialog is to show iterations
			.DoBound = True ' by default, do bounds
			.XLogFlag = False ' by default, don't use log of frictional ratio in parameter interpolation
			' With TrueMaxParms at 16, each of these arrays has indices 0 to 15.
			ReDim .Parms(WGNLLS1.TrueMaxParms - 1) ' the Fit module has the model parameters
			ReDim .OldParms(WGNLLS1.TrueMaxParms - 1) ' used in other dimension statements.
			' Because MaxSets is 1, SetCounts and SetLabels each hold a single element at index 0.
			ReDim .SetCounts(WGNLLS1.MaxSets - 1) ' this variable is used once to set memory.
			ReDim .SetLabels(WGNLLS1.MaxSets - 1) ' this variable is used once to set memory.
			ReDim .DER(.MaxParms - 1)
            ReDim .ScaleTable(WGNLLS1.TrueMaxParms - 1)
            ReDim .ParmLabels(WGNLLS1.TrueMaxParms - 1)
            ReDim .ParmUnits(WGNLLS1.TrueMaxParms - 1)
            ReDim .ParmFormats(WGNLLS1.TrueMaxParms - 1)
            ' The second dimension runs 0 to 1, giving two bound values for each of the 16
            ' parameters.
            ReDim .ParmBounds(WGNLLS1.TrueMaxParms - 1, 1)
			ReDim .EP(.MaxParms - 1)
			.GetFitDefaults() ' initialize default values for all general-purpose
			' global variables.
            ReDim .ParmsMap(.MaxParms - 1)
            ReDim .ParmsFitted(.MaxParms - 1)
			.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.VectorAndAxes
			.IsWeighted = CShort(1) ' have to specify if experimental or theoretical weights.
		End With
		HighLightColor = &HFF0000 ' for NumInput modules
		Fit.TheXLabel = "s* [Svedbergs]" ' x axis label
		Fit.TheYLabel = "g(s*)" ' y axis label
		Fit.TheFitLabel = "" ' not a scientific situation
		WGNLLS1.ShowDirFlag = True
		GetModelDefaults()
		
		' When NewAnalCount is 1 the current sample values are saved; otherwise the last saved
		' sample is restored before InitVariables and SetModel run.
		If gfrmMainForm.NewAnalCount = 1 Then
			SaveLastSample()
		Else
			RestoreLastSample()
		End If
		InitVariables() 'used to be in file>new in VB6
		SetModel()
        Dim i As Integer
        ' Every parameter is first flagged -2. Parameter 15 is then flagged -1, the same flag the
        ' g(s*)/dc/dt mode handlers give it when they reset Parms(15). With MaxParms at 16, the
        ' loop covers indices 0 to 15.
        For i = 0 To Fit.MaxParms - 1
            Fit.ParmsFitted(i) = -2
        Next i
        Fit.ParmsFitted(15) = -1
        CheckMenuStatus()
		
		' initialize some reasonable default directories
		
		SetDefaultDir()
		
		' initialize the panel array
		
		InitPanelArray()
		
		' setup input variables
		
		txtVBarInput = New TextBox() {_txtVBarInput_0, _txtVBarInput_1, _txtVBarInput_2, _txtVBarInput_3, _txtVBarInput_4}
		lblVBar = New Label() {_lblVbar_0, _lblVbar_1, _lblVbar_2, _lblVbar_3, _lblVbar_4}
		
		' the nonvisual gs limits and ss*wt textboxes need to be explicitly initialized
		' to preserve the Datamonitor.
		
        txtGsLimits = New TextBox() {_txtGsLimits_0, _txtGsLimits_1}
        chkConvertS20w = New CheckBox() {_chkConvertS20w_0, _chkConvertS20w_1, _chkConvertS20w_2}

        optWeighted = New RadioButton() {_optWeighted_0, _optWeighted_1}
        optInitSpecies = New RadioButton() {_optInitSpecies_0, _optInitSpecies_1}
		pbMeniscusMarker = New PictureBox() {_pbMeniscusMarker_0, _pbMeniscusMarker_1}
		
		' initialize the file list (clean-up leftovers from templates)
		
		lstFileList.Items.Clear()
		lstFilesUsed.Items.Clear()
		
		' initialize beginners or experienced users
        If StartNovice = True Then
            IsNovice = True
        Else
            IsNovice = False
        End If
		
		' initialize data type menu
		
		If gfrmMainForm.LastDataType = 1 Then
			Scans.Interference = True
		End If
		If gfrmMainForm.LastDataType = 2 Then 
			Scans.Fluorescence = True 
        End If

		Dim temp As Integer = 0
        SetButtons(temp)
		
        If StartPreselect = True Then
            chkPreselect.Checked = True
        Else
            chkPreselect.Checked = False
        End If
		
		Me.Text = AnalysisName
		Dim SectionName As String
        Dim EntryName, sKeyName As String
		Dim DefaultVal As String
        SectionName = "ToolBarTop"
        EntryName = "DCDTPLUS"
        sKeyName = "dcdtplus"
        DefaultVal = "0"
		Dim Setting As String
        ' Only a stored value of "1" switches the button panel; if no value is stored, the default
        ' "0" keeps the standard layout.
        Setting = GetSetting(EntryName, sKeyName, SectionName, DefaultVal)
		If Setting = "1" Then
            SwitchButtonPanel()
        End If

        ' The help file is expected in the application's startup folder.
        HelpProvider1.HelpNamespace = Application.StartupPath & Path.DirectorySeparatorChar & "dcdt+.chm"
        'CAUTION!!! The following sequence of code may raise exceptions in
        'sub-routines during startup, especially if using runtime dimensioning.
        If Me.WindowState = FormWindowState.Maximized Then
            ' force the initialization of the form, maximize, then return to maximized.
            Me.WindowState = FormWindowState.Normal
            ' ReSize1 is enabled while the form is in the normal state, so it is active when the
            ' maximized state is applied again.
            ReSize1.Enabled = True
            Me.WindowState = FormWindowState.Maximized
        Else
            ' the form is not maximized, so need to find if a previous size was saved.
            SetFormSize(Me, ReSize1)
        End If

        ' printing support Initialization of the generic printing document
        ' This now does not reference the attached PC that PE is on, or sets printer options
        ' so it moves much faster.

        InitPrintDoc(docPrintDoc)
        ' Both print documents are prepared here, so printing later can use them without further
        ' setup.
        InitPrintDoc(docLogPrintDoc)

    End Sub
	''' <summary>
	''' Selecting absorbance clears both scan-type flags. If files are already listed, the user must
	''' confirm, because the loaded scans are discarded.
	''' </summary>
	Private Sub optAbsorbance_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAbsorbance.CheckedChanged
		If IsInitializing Then Return
        If eventSender.Checked Then
			If mblnSettingButtons Then Exit Sub
			If lstFileList.Items.Count <> 0 Then
				' On Cancel the previous button is checked again with mblnSettingButtons raised,
				' so the other handlers exit early. Scans still holds the old type at this point,
				' which is how the previous button is chosen.
				If MsgBox("Changing scan type will delete scans already loaded.", MsgBoxStyle.OKCancel Or MsgBoxStyle.Question, WGNLLS1.TheProgram) = MsgBoxResult.Cancel Then
					'restore the value
					mblnSettingButtons = True
					If Scans.Interference Then
                        optInterference.Checked = True
					Else
                        optFluorescence.Checked = True
					End If
					mblnSettingButtons = False
					Exit Sub
					
				End If
				
                ' Emptying both file lists and marking the scans unloaded forces the data to be
                ' read again under the new scan type.
                lstFileList.Items.Clear()
                lstFilesUsed.Items.Clear()
                Scans.ScansLoaded = False
                UpdateTreeStatus()
                CheckSequenceStatus()
			End If

            ' Absorbance is represented by both the interference and the fluorescence flags being
            ' false.
            Scans.Interference = False
            Scans.Fluorescence = False

			' Despiking is available for absorbance, while the jitter and fringe controls are
			' disabled because they apply only to interference data.
			chkDespike.Enabled = True
			txtSpikeThreshold.Enabled = True
			
            fraJitter.Enabled = False
            chkJitterAuto.Enabled = False
            chkJitterManual.Enabled = False
			fraFringe.Enabled = False
			optFringeAuto.Enabled = False
			optFringeManual.Enabled = False
			cmbFringeMethod.Enabled = False
		End If
		
	End Sub
	''' <summary>
	''' Buoyant mass does not use the partial specific volume (vbar) but still needs a temperature,
	''' so the vbar frame is disabled and the temperature box is enabled.
	''' </summary>
	Private Sub optBuoyantMass_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optBuoyantMass.CheckedChanged
		If IsInitializing Then Return
        If mblnSettingButtons Then Exit Sub
        If optBuoyantMass.Checked Then
            'changed from true mass to buoyant mass, so need to change vbar frame to temp frame.
            Fit.kDaUnits = GofSFit.MWUnitsEnum.Buoyant
            DisableVbarFrame()
            txtTempInput.Enabled = True
            ResetUnits()
            If txtTempInput.Visible Then txtTempInput.Focus()
        End If
	End Sub
	''' <summary>
	''' The fit is invalidated only when the method actually changes from improved to classic. The
	''' classic method then selects optWeighted(0), whose handler sets IsWeighted to -1.
	''' ImprovedMethod is already false by then, so that handler shows no warning.
	''' </summary>
	Private Sub optClassic_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optClassic.CheckedChanged
		If IsInitializing Then Return
        If eventSender.Checked Then
            If mblnSettingButtons Then Exit Sub
            If Fit.ImprovedMethod Then
                ' changing from improved to classic method, so need to reload and reweight data
                Fit.ModelEstablished = False
                Fit.InvalidateFitResults()
                IsDirty = True
                CheckSequenceStatus()
            End If
            Fit.ImprovedMethod = False
            optWeighted(0).Checked = True
        End If
    End Sub
	''' <summary>
	''' Moving from mass to D converts each species' third parameter with Parms(3i+1)/Parms(3i+2).
	''' For example, Parms(1)=6 and Parms(2)=2 give Parms(2)=3. Zero entries are skipped to avoid
	''' dividing by zero. With five species the loop touches indices up to 14 and leaves Parms(15)
	''' alone.
	''' </summary>
	Private Sub optFitD_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFitD.CheckedChanged
		If IsInitializing Then Return
        If eventSender.Checked Then
            If mblnSettingButtons Then Exit Sub
            If Fit.DoMW Then
                Dim i As Integer
                For i = 0 To Fit.MaxSpecies - 1
                    If Not Fit.Parms(3 * i + 2) = 0.0# Then Fit.Parms(3 * i + 2) = Fit.Parms(3 * i + 1) / Fit.Parms(3 * i + 2)
                Next i
                Fit.ModelEstablished = False
                Fit.InvalidateFitResults()
                IsDirty = True
                AddtoLog("Changed to fitting diffusion coefficient.")
                CheckSequenceStatus()
            End If
            Fit.DoMW = False
            ' Bit 2 of DoConstraints marks mass constraints, which cannot be kept while fitting D.
            If (Fit.DoConstraints And 2) <> 0 Then
                If MsgBox("You presently are constraining molecular masses, which requires fitting s/D or M, not fitting D.  Do you want to remove the constraint(s) (YES) or return to fitting s/D or M (NO)?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, WGNLLS1.TheProgram) = MsgBoxResult.Yes Then
                    ' And Not 2 clears only that bit; for example, DoConstraints 3 becomes 1.
                    Fit.DoConstraints = CShort(Fit.DoConstraints And Not 2)
                    Fit.NumMConstraints = 0
                    ' The constraint array is reset to MaxSpecies-1 empty entries, indices 0 to
                    ' MaxSpecies-2 (four entries for five species).
                    ReDim Fit.MConstraints(Fit.MaxSpecies - 2)
                Else
                    ' Checking optFitM runs its handler. DoMW is already false there, so it
                    ' applies the same division again and the parameters return to their mass
                    ' values: 6/3 = 2.
                    optFitM.Checked = True
                End If
            End If
        End If
    End Sub
	''' <summary>
	''' Switching from g(s*) to dc/dt fitting resets parameter 15 and its fitted flag. It also
	''' clears DataLoaded along with the model, so the data are rebuilt before the next fit.
	''' </summary>
	Private Sub optFitDCDT_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFitDCDT.CheckedChanged
		If IsInitializing Then Return
        If eventSender.Checked Then
            If mblnSettingButtons Then Exit Sub
            If Not Fit.FitDCDT Then
                Fit.Parms(15) = 0.0#
                Fit.ParmsFitted(15) = -1
                Fit.ModelEstablished = False
                Fit.DataLoaded = False
                Fit.InvalidateFitResults()
                IsDirty = True
                CheckSequenceStatus()
                ' Theoretical weights (optWeighted(1)) are not offered for dc/dt fitting. The
                ' selection moves to unweighted before that button is disabled, so a disabled
                ' button is never left checked.
                If optWeighted(1).Checked Then optUnWeighted.Checked = True
                optWeighted(1).Enabled = False
            End If
            Fit.FitDCDT = True
        End If
	End Sub
	''' <summary>
	''' This mirrors optFitDCDT: leaving dc/dt fitting resets parameter 15 and the data, and
	''' theoretical weights become available again.
	''' </summary>
	Private Sub optFitGs_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFitGs.CheckedChanged
		If IsInitializing Then Return
        If eventSender.Checked Then
            If mblnSettingButtons Then Exit Sub
            If Fit.FitDCDT Then
                Fit.Parms(15) = 0.0#
                Fit.ParmsFitted(15) = -1
                Fit.ModelEstablished = False
                Fit.DataLoaded = False
                Fit.InvalidateFitResults()
                IsDirty = True
                CheckSequenceStatus()
                optWeighted(1).Enabled = True
            End If
            Fit.FitDCDT = False
        End If
	End Sub
	''' <summary>
	''' The same division converts D to mass because applying it twice returns the original: with
	''' Parms(1)=6, a D value of 3 becomes 6/3 = 2. The log entry is written on every check, even
	''' when mass was already being fitted.
	''' </summary>
	Private Sub optFitM_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFitM.CheckedChanged
		If IsInitializing Then Return
        If eventSender.Checked Then
            If mblnSettingButtons Then Exit Sub
            If Not Fit.DoMW Then
                ' change from D to M, so need to convert the parameters
                Dim i As Integer
                For i = 0 To Fit.MaxSpecies - 1
                    If Not Fit.Parms(3 * i + 2) = 0.0# Then Fit.Parms(3 * i + 2) = Fit.Parms(3 * i + 1) / Fit.Parms(3 * i + 2)
                Next i
                Fit.InvalidateFitResults()
                Fit.ModelEstablished = False
                Fit.InvalidateFitResults()
                IsDirty = True
                CheckSequenceStatus()
            End If
            Fit.DoMW = True
            AddtoLog("Changed from fitting diffusion coefficient to fitting molecular mass.")
        End If
	End Sub
	''' <summary>
	''' Any pending auto jitter is applied first, so fringe-shift handling works on jitter-corrected
	''' scans.
	''' </summary>
	Private Sub optFringeAuto_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFringeAuto.CheckedChanged
        If IsInitializing Then Return
        'Handle pending auto jitter
        If mblnAutoJitterPending Then Call DoPendingAutoJitter()

        If eventSender.Checked Then
            If mblnSettingButtons Then Exit Sub
            'automatic fringe shift, clear manual FS
            'Auto fringeShift.
            Scans.FringeShiftPosition = 0 ' reset the manual system
            CheckFringeShift()
            chkShifted.Enabled = True
            ' Setting chkShifted false and then true guarantees that its CheckedChanged handler
            ' fires, so the graphs are redrawn with the new shifts even if the box was already
            ' checked.
            chkShifted.Checked = False
            chkShifted.Checked = True
            LogFringeShift()
        Else
            AddtoLog("Automatic fringe shift removal turned off.")
        End If
	End Sub
	Private Sub optFringeManual_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFringeManual.CheckedChanged
		If IsInitializing Then Return
        'Handle pending auto jitter
        If mblnAutoJitterPending Then Call DoPendingAutoJitter()
		
        If eventSender.Checked Then
            If mblnSettingButtons Then Exit Sub
            
            'Manual fringe shift, clear automatic FS
            'Set up Meniscus Graph For GettingManual fringe
            'shift position by clicking on graph.
            lblUserPrompt.Text = "Move graph cursor and double-click at alignment position"
            ' The meniscus graph is switched to an interactive cursor mode; the two flags below
            ' mark that a double-click on the graph is awaited to supply the manual shift
            ' position.
            graSetMeniscus.PeUserInterface.HotSpot.XAxisLineAnnotation = False
            graSetMeniscus.PeUserInterface.Cursor.Mode = CType(6, CursorMode)
            graSetMeniscus.PeUserInterface.Cursor.MouseCursorControl = True
            graSetMeniscus.PeUserInterface.HotSpot.Graph = True
            ' The cursor starts at the middle data point; for example, 100 points puts it at point
            ' 50.
            graSetMeniscus.PeUserInterface.Cursor.Point = CInt(graSetMeniscus.PeData.Points / 2)
            mblnDoubleClickFlag = True
            mblnGraphInteractionIsPending = True
            graSetMeniscus.Focus()
        Else
            'Remove manual fringeshift
            ReDim Scans.FringeShift(Scans.MaxScans - 1)
            ' Only when DoMatch is 0 is the shifted view withdrawn. It is unchecked under
            ' mblnSettingButtons so the chkShifted handler does not redraw, and DisplayAllScans
            ' then redraws once.
            If Scans.DoMatch = 0 Then
                chkShifted.Enabled = False
                If chkShifted.Checked Then
                    mblnSettingButtons = True
                    chkShifted.Checked = False
                    mblnSettingButtons = False
                End If
                DisplayAllScans()
            End If
            AddtoLog("Manual fringe shift removal turned off.")
        End If
    End Sub
	''' <summary>
	''' The improved method requires the conventional dc/dt algorithm. When the button is set by
	''' code (mblnSettingButtons), the switch from the broad algorithm is made without asking, and
	''' the handler exits before any fit state changes.
	''' </summary>
	Private Sub optImproved_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optImproved.CheckedChanged
		If IsInitializing Then Return
        If eventSender.Checked Then
			If mblnSettingButtons Then
				If DCDT.BroadAlgorithm Then
					MsgBox("Note: the improved fitting function requires the conventional algorithm for computing dc/dt and g(s*). Switching now from the broad algorithm to the conventional algorithm", MsgBoxStyle.Information, "Fitting Options")
					DCDT.BroadAlgorithm = False
					' The average dc/dt is recomputed before g(s*), because g(s*) is derived from
					' it, and the fitting data set is rebuilt last.
					DCDT.CalcAverageDCDT()
					DCDT.ReCalcGofS()
					CreateDataSet()
					AddtoLog("Turned off the broad algorithm for calculating the average dc/dt.")
				End If
				Exit Sub
			End If
			
			If DCDT.BroadAlgorithm Then
				If MsgBox("Note: the improved fitting function requires the standard algorithm for computing dc/dt and g(s*). Switch to the standard algorithm?", MsgBoxStyle.Information Or MsgBoxStyle.OKCancel, "Fitting Options") = MsgBoxResult.Ok Then
					DCDT.BroadAlgorithm = False
					DCDT.CalcAverageDCDT()
					DCDT.ReCalcGofS()
					CreateDataSet()
				Else
                    ' Declining the switch puts the selection back on the classic method, whose
                    ' handler then restores experimental weights.
                    optClassic.Checked = True
					Exit Sub
				End If
			End If
			
			If Not Fit.ImprovedMethod Then
				' changing from classic to improved method, so need to reload and reweight data
				Fit.ModelEstablished = False
				Fit.InvalidateFitResults()
				IsDirty = True
                AddtoLog("Changed to the 'improved method' for calculating the fitting function.")
                CheckSequenceStatus()
			End If
			
            ' The default weighting follows the data type: unweighted for dc/dt, and theoretical
            ' weights (optWeighted(1), IsWeighted 1) for g(s*). This is set while ImprovedMethod
            ' still holds its old value, and index 1 never triggers the experimental-weights
            ' warning.
            If Fit.FitDCDT Then
                optUnWeighted.Checked = True
            Else
                optWeighted(1).Checked = True
            End If

            Fit.ImprovedMethod = True
        End If
	End Sub
	''' <summary>
	''' Interference selection follows the same confirm-and-clear pattern as absorbance. On Cancel
	''' the restore falls back to fluorescence or absorbance according to the flags still set in
	''' Scans.
	''' </summary>
	Private Sub optInterference_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optInterference.CheckedChanged

		If IsInitializing Then Return
        If eventSender.Checked Then
			If mblnSettingButtons Then Exit Sub
            If lstFileList.Items.Count <> 0 Then
                If MsgBox("Changing scan type will delete scans already loaded.", MsgBoxStyle.OKCancel Or MsgBoxStyle.Question, WGNLLS1.TheProgram) = MsgBoxResult.Cancel Then
                    'restore the value
                    mblnSettingButtons = True
                    If Scans.Fluorescence Then
                        optFluorescence.Checked = True
                    Else
                        optAbsorbance.Checked = True
                    End If
                    mblnSettingButtons = False

                    Exit Sub

                End If

                lstFileList.Items.Clear()
                lstFilesUsed.Items.Clear()
                Scans.ScansLoaded = False
                UpdateTreeStatus()
                CheckSequenceStatus()
            End If


            Scans.Interference = True

			' Despiking is turned off for interference. The jitter and fringe controls are enabled
			' only once a meniscus has been set.
			chkDespike.Enabled = False
			txtSpikeThreshold.Enabled = False
			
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
    ''' <summary>
    ''' In the 3D meniscus view, scan identification is unchecked before it is disabled. The 2D-only
    ''' inputs are locked and the 3D graph is drawn with the current shifted setting.
    ''' </summary>
    Private Sub optMen3d_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optMen3d.CheckedChanged
        If IsInitializing Or mblnSettingButtons Then Exit Sub
        'Handle pending auto jitter
        If mblnAutoJitterPending Then Call DoPendingAutoJitter()
        If optMen3d.Checked Then
            If chkIDScans.Checked Then chkIDScans.Checked = False
            chkZoomMeniscus.Enabled = False
            chkIDScans.Enabled = False
            fraJitter.Enabled = False
            fraFringe.Enabled = False
            txtMeniscus.Enabled = False
            txtMeniscusClearance.Enabled = False
            txtBaseCutoff.Enabled = False
            graSetMeniscus.Visible = False
            graScans3D.Visible = True
            graScans3D.Enabled = True
            graScans3D.BringToFront()
            GraphRawData3D(chkShifted.Checked, graScans3D)
        End If
    End Sub
	''' <summary>
	''' Returning to 2D re-enables the meniscus inputs. Jitter and fringe frames are enabled only
	''' for interference data, and the raw scans are redrawn using the current shifted setting.
	''' </summary>
	Private Sub opt2D_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt2D.CheckedChanged
		If IsInitializing Then Return
        'Handle pending auto jitter
        If mblnAutoJitterPending Then Call DoPendingAutoJitter()

        If opt2D.Checked Then
            If mblnSettingButtons Then Exit Sub
            graScans3D.Visible = False
            graSetMeniscus.Visible = True
            graSetMeniscus.Enabled = True
            chkIDScans.Enabled = True
            chkZoomMeniscus.Enabled = True
            txtMeniscus.Enabled = True
            txtMeniscusClearance.Enabled = True
            txtBaseCutoff.Enabled = True
            If Scans.Interference Then
                fraJitter.Enabled = True
                fraFringe.Enabled = True
            End If
            GraphAllRawData(chkShifted.Checked, True, graSetMeniscus)

            optMen3d.Enabled = True
        End If
    End Sub
	''' <summary>
	''' The shifted or unshifted scans are redrawn in whichever view, 2D or 3D, is active.
	''' </summary>
	Private Sub chkShifted_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShifted.CheckedChanged

		If IsInitializing Then Return
		If mblnSettingButtons Then Exit Sub
        'Handle pending auto jitter
        If mblnAutoJitterPending Then Call DoPendingAutoJitter()
		If opt2D.Checked Then
			GraphAllRawData(chkShifted.Checked, True, graSetMeniscus)
		Else
			GraphRawData3D(chkShifted.Checked, graScans3D)
		End If
	End Sub
	''' <summary>
	''' Unchecked shows g(s*); the G-hat and error-bar boxes are passed as CheckState values
	''' converted to Short (0 or 1 when checked). Any other state, including indeterminate, shows
	''' the big G plot and disables the controls that apply only to g(s*).
	''' </summary>
	Private Sub chkShowBigG_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowBigG.CheckStateChanged

		If IsInitializing Then Return
		If mblnSettingButtons Then Exit Sub
		
        Select Case chkShowBigG.CheckState
            Case CheckState.Unchecked
                GraphGofS(CShort(chkShowGHat.CheckState), CShort(chkGsErrorBar.CheckState), graGofS)
                chkGsErrorBar.Enabled = True
                cmdIntegrate.Enabled = True
                chkRezeroGs.Enabled = True
                chkNormalize.Enabled = True

            Case Else
                chkGsErrorBar.Enabled = False
                cmdIntegrate.Enabled = False
                chkNormalize.Enabled = False
                GraphBigG(CBool(chkShowGHat.CheckState), graGofS)
                chkRezeroGs.Enabled = False

        End Select
		
	End Sub
    ''' <summary>
    ''' Here GraphGofS gets -1 when G-hat is checked and 0 when it is unchecked. Re-zeroing g(s*) is
    ''' disabled while G-hat is shown.
    ''' </summary>
    Private Sub chkShowGHat_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowGHat.CheckStateChanged
        If IsInitializing Then Return
        If mblnSettingButtons Then Exit Sub
        If chkShowGHat.CheckState = CheckState.Checked Then
            If chkShowBigG.CheckState = CheckState.Checked Then
                GraphBigG(True, graGofS)
            Else
                GraphGofS(-1, CShort(chkGsErrorBar.CheckState), graGofS)
            End If
            chkRezeroGs.Enabled = False
        Else
            If chkShowBigG.CheckState = CheckState.Checked Then
                GraphBigG(False, graGofS)
            Else
                GraphGofS(0, CShort(chkGsErrorBar.CheckState), graGofS)
            End If
            chkRezeroGs.Enabled = True
        End If
    End Sub
	''' <summary>
	''' s/D mass units need neither vbar nor temperature, so both inputs are disabled before the
	''' units are reset.
	''' </summary>
	Private Sub optSOverD_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSOverD.CheckedChanged
		If IsInitializing Then Return
		If mblnSettingButtons Then Exit Sub
        If eventSender.Checked Then
            Fit.kDaUnits = GofSFit.MWUnitsEnum.SoverD
            DisableVbarFrame()
            txtTempInput.Enabled = False
            ResetUnits()
            AddtoLog("Changed to s/D mass units.")
        End If
	End Sub
	''' <summary>
	''' True mass needs both the temperature and the vbar inputs, so both are enabled before the
	''' units are reset.
	''' </summary>
	Private Sub optTrueMass_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTrueMass.CheckedChanged
		If IsInitializing Then Return
        If mblnSettingButtons Then Exit Sub
        If optTrueMass.Checked Then
            Fit.kDaUnits = GofSFit.MWUnitsEnum.TrueM
            txtTempInput.Enabled = True
            EnableVBarFrame()
            ResetUnits()
            AddtoLog("Changed to units of true mass.")
            If txtTempInput.Visible Then txtTempInput.Focus()
        End If
    End Sub
	''' <summary>
	''' The fit is invalidated only when leaving a weighted mode (IsWeighted -1 or 1). Unlike the
	''' weighted handler, DataLoaded is left as it is.
	''' </summary>
	Private Sub optUnWeighted_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUnWeighted.CheckedChanged
		If IsInitializing Then Return
        If mblnSettingButtons Then Exit Sub
        If eventSender.Checked Then
            If Fit.IsWeighted <> 0 Then
                ' changing from weighted to unweighted, so need reload and reweight data.
                Fit.ModelEstablished = False
                Fit.InvalidateFitResults()
                IsDirty = True
                CheckSequenceStatus()
            End If
            Fit.IsWeighted = CShort(0)
        End If
    End Sub
	''' <summary>
	''' The Tag gives the index: 0 means experimental weights (IsWeighted -1) and 1 means
	''' theoretical weights (IsWeighted 1).
	''' </summary>
	Private Sub optWeighted_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optWeighted_1.CheckedChanged, _optWeighted_0.CheckedChanged
		If IsInitializing Then Return
		If mblnSettingButtons Then Exit Sub
        If eventSender.Checked Then
            Dim Index As Short = CShort(eventSender.tag)
            ' And binds tighter than Or, so this is true for any real change. For example,
            ' IsWeighted -1 with index 1 is true, while IsWeighted 1 with index 1 is false and
            ' leaves the model intact.
            If Fit.IsWeighted = 0 Or Fit.IsWeighted = -1 And Index = 1 Or Fit.IsWeighted = 1 And Index = 0 Then
                ' changing from unweighted to weighted or weighted to unweighted, so need reload and reweight data.
                Fit.ModelEstablished = False
                Fit.DataLoaded = False
                Fit.InvalidateFitResults()
                IsDirty = True
                CheckSequenceStatus()
            End If
            ' The warning about experimental weights under the improved method appears only while
            ' the flag at is false, and setting it afterwards shows the warning once.
            If Fit.ImprovedMethod And Index = 0 And Not at Then
                MsgBox("Experimental fit weights are not recommended when using the improved method of calculating the fitting function when the time span is broad. With the improved method when fitting g(s*) data theoretical weights are preferred while for dc/dt data an unweighted fit is preferred.", MsgBoxStyle.Information, WGNLLS1.TheProgram)
                at = True
            End If
            If Index = 0 Then
                Fit.IsWeighted = CShort(-1)
            Else
                Fit.IsWeighted = CShort(1)
            End If
        End If
		
	End Sub
#End Region
End Class
