' Lets the user edit the confidence settings of the shared fit object gfitCurrentFit: a preset or
' custom confidence level, the method (ellipse, bootstrap or Monte Carlo), whether to compute
' sigma or search the wings, the round counts and the Monte Carlo noise. Load copies the fit's
' values into the controls while IsInitializing is true, which makes every change handler return
' early. After that, each handler writes its change straight into gfitCurrentFit, so OK only
' closes the form. Cancel sets WasAborted on gfrmCurrentfrmMain.Fit and closes, and edits already
' written are kept.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class ConfidenceInput

	''' <summary>
	''' Shared default instance, built on first use by DefInstance.
	''' </summary>
	Private Shared m_vb6FormDefInstance As ConfidenceInput
	Private Shared m_InitializingDefInstance As Boolean

	Public Shared Property DefInstance() As ConfidenceInput
		Get
			' The instance is rebuilt when missing or disposed, so reading DefInstance after the
			' form has closed yields a usable form.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New ConfidenceInput()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As ConfidenceInput)
			m_vb6FormDefInstance = Value
		End Set
	End Property

    Private Property IsInitializing() As Boolean
		Get
			Return blnIsInitializing
		End Get
		
		Set(ByVal Value As Boolean)
			blnIsInitializing = Value
		End Set
	End Property
	
	''' <summary>
	''' Backing flag for IsInitializing. Load sets Checked and Value on many controls, which raises
	''' their change events, and this flag stops those handlers from writing the same values back
	''' into the fit.
	''' </summary>
	Private blnIsInitializing As Boolean
	
	Private Sub Check1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.CheckStateChanged
		' Check1 selects a custom level. Unchecked re-enables the four presets, and checked
		' disables them and enables the free-text box Text1.
		If IsInitializing Then Exit Sub
		
		If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			EnableOptions()
		Else
			DisableOptions()
		End If
		
	End Sub
	
	''' <summary>
	''' Each preset radio is cleared. Unchecking a radio raises its CheckedChanged, but those
	''' handlers act only when Checked is true, so the confidence level is not changed here.
	''' </summary>
	Private Sub DisableOptions()
		
		Frame1.Enabled = False
		Option1.Enabled = False
		Option2.Enabled = False
		Option3.Enabled = False
		Option4.Enabled = False
		If Option1.Checked Then Option1.Checked = False
		If Option2.Checked Then Option2.Checked = False
		If Option3.Checked Then Option3.Checked = False
		If Option4.Checked Then Option4.Checked = False
		Check1.CheckState = System.Windows.Forms.CheckState.Checked
		Text1.Enabled = True
		
	End Sub
	
	''' <summary>
	''' The preset matching the current level is re-selected. For example, 0.95 checks Option3. A
	''' custom level such as 0.8 matches none, so no radio ends up checked.
	''' </summary>
	Private Sub EnableOptions()
		
		Frame1.Enabled = True
		Option1.Enabled = True
		Option2.Enabled = True
		Option3.Enabled = True
		Option4.Enabled = True
		' Levels are compared with a 0.001 tolerance rather than equality because they are
		' floating-point values. Checking a radio raises its handler, which stores the same preset
		' value again.
		If System.Math.Abs(gfitCurrentFit.ConfidenceLevel - 0.683) < 0.001 Then Option1.Checked = True
		If System.Math.Abs(gfitCurrentFit.ConfidenceLevel - 0.9) < 0.001 Then Option2.Checked = True
		If System.Math.Abs(gfitCurrentFit.ConfidenceLevel - 0.95) < 0.001 Then Option3.Checked = True
		If System.Math.Abs(gfitCurrentFit.ConfidenceLevel - 0.99) < 0.001 Then Option4.Checked = True
		Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
		Text1.Enabled = False
		
	End Sub
	
	Private Sub ConfidenceInput_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        IsInitializing = True
        Me.Icon = gfrmMainForm.Icon
		' Only one preset can match. Any other level is shown as a custom percentage, for example
		' 0.8 displays as "80" in Text1.
		If System.Math.Abs(gfitCurrentFit.ConfidenceLevel - 0.683) < 0.001 Then
			Option1.Checked = True
		ElseIf System.Math.Abs(gfitCurrentFit.ConfidenceLevel - 0.9) < 0.001 Then 
			Option2.Checked = True
		ElseIf System.Math.Abs(gfitCurrentFit.ConfidenceLevel - 0.95) < 0.001 Then 
			Option3.Checked = True
		ElseIf System.Math.Abs(gfitCurrentFit.ConfidenceLevel - 0.99) < 0.001 Then 
			Option4.Checked = True
		Else
			Check1.CheckState = System.Windows.Forms.CheckState.Checked
			Text1.Text = Format(100 * gfitCurrentFit.ConfidenceLevel)
		End If

        spnBootstrapRounds.Value = gfitCurrentFit.BootstrapRounds
        spnMonteRounds.Value = gfitCurrentFit.MonteCarloRounds
        ' Both bootstrap enum values select the bootstrap radio and both Monte Carlo values select
        ' the Monte Carlo radio. Every other value, VectorOnly included, falls to the ellipse
        ' radio with the options group disabled.
        If (gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma) Or (gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch) Then
            optBootstrap.Checked = True
            spnBootstrapRounds.Enabled = True
            grpBootstrapOptions.Enabled = True
        ElseIf (gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma) Or (gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch) Then
            optMonte.Checked = True
            spnMonteRounds.Enabled = True
            txtNoiseLevel.Enabled = True
            cmdEstimateNoise.Enabled = True
            grpBootstrapOptions.Enabled = True
        Else
            optSearchEllipse.Checked = True
            grpBootstrapOptions.Enabled = False
        End If
        ' The second choice depends on the enum as well: only the two Search values select wings,
        ' and all others, including VectorOnly, select compute sigma.
        If gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or _
           gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch Then optSearchWings.Checked = True _
        Else optComputeSigma.Checked = True

        lblDataUnits.Text = RawDataUnits()
        ' A stored noise of zero is treated as unset, and the raw-data RMS from CalcRawRMS is
        ' shown instead. That default is not stored in the fit until the noise box loses focus.
        If gfitCurrentFit.MonteNoise <> 0 Then
            txtNoiseLevel.Value = gfitCurrentFit.MonteNoise
        Else
            txtNoiseLevel.Value = CalcRawRMS()
        End If
        HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "dcdt+.chm"

        NUMINPUT.SetFormSize(Me, Me.ReSize1)
        ' The flag is cleared last so that handlers start writing only once every control reflects
        ' the fit.
        IsInitializing = False
    End Sub
	
	Private Sub OkButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkButton.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
		If IsInitializing Then Exit Sub
		' eventSender is typed Object, and .Checked is resolved late-bound under Option Strict
		' Off. Only the radio becoming checked stores its level and mirrors it into Text1 as a
		' percentage.
		If eventSender.Checked Then

            gfitCurrentFit.ConfidenceLevel = 0.683
            Text1.Text = "68.3"
        End If
	End Sub
	
	Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
		If IsInitializing Then Exit Sub
		If eventSender.Checked Then

            gfitCurrentFit.ConfidenceLevel = 0.9
            Text1.Text = "90"
        End If
	End Sub
	
	Private Sub Option3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.CheckedChanged
		If IsInitializing Then Exit Sub
		If eventSender.Checked Then

            gfitCurrentFit.ConfidenceLevel = 0.95
            Text1.Text = "95"
        End If
	End Sub

	Private Sub Option4_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option4.CheckedChanged

		If IsInitializing Then Exit Sub
		If eventSender.Checked Then

            gfitCurrentFit.ConfidenceLevel = 0.99
            Text1.Text = "99"
        End If
	End Sub
	
	Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
		HighLightBox((eventSender))
	End Sub
	
	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		' The key code passes through Floatin with Text1 first. Enter (13), Escape (27) and Tab
		' (9) then move focus to OK, which raises Text1_Leave and its validation. A zero code
		' marks the key as handled so it is not typed.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Floatin(KeyAscii, Text1)
		Select Case KeyAscii
			Case 13, 27, 9
				KeyAscii = 0
				OkButton.Focus()
		End Select
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub Text1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Leave
		Dim tmp As Single
		Unhighlight(Text1)
		tmp = CvSng(Text1.Text)
		' A value outside the range shown is rejected and focus returns to the box. An accepted
		' value is stored as a fraction, so 95.5 becomes 0.955.
		If tmp <= 0.01 Or tmp >= 100 Then
			MsgBox("Input must be >= 0.01 and < 100")
			Text1.Focus()
		Else
			Text1.Text = Format(tmp)
            gfitCurrentFit.ConfidenceLevel = tmp / 100
		End If
		Me.Refresh()
	End Sub
	
	
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The fit is flagged through gfrmCurrentfrmMain rather than gfitCurrentFit. Settings
        ' already written by the handlers are not restored.
        gfrmCurrentfrmMain.Fit.WasAborted = True
        Me.Close()
	End Sub
	
	Private Sub optSearchEllipse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSearchEllipse.CheckedChanged
		If IsInitializing Then Exit Sub
		If optSearchEllipse.Checked Then
            ' The ellipse choice stores VectorOnly and turns off the resampling options.
            gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.VectorOnly
            grpBootstrapOptions.Enabled = False
            spnBootstrapRounds.Enabled = False
        End If
	End Sub
	
	Private Sub optSearchWings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSearchWings.CheckedChanged
		If IsInitializing Then Exit Sub
		If optSearchWings.Checked Then
			' The wings/sigma choice combines with the method radio to give one of four enum
			' values. Any method other than bootstrap maps to the Monte Carlo variant.
			If optBootstrap.Checked Then
                gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch
            Else
                gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch
            End If
		End If
	End Sub
	
	Private Sub optComputeSigma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optComputeSigma.CheckedChanged
		If IsInitializing Then Exit Sub
		If optComputeSigma.Checked Then
			If optBootstrap.Checked Then
                gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma
            Else
                gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma
            End If
		End If
	End Sub
	
	Private Sub optBootstrap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBootstrap.CheckedChanged
		If IsInitializing Then Exit Sub
        ' This mirrors the wings/sigma pairing so the stored type stays consistent whichever radio
        ' changes last. When bootstrap is unchecked, its round spinner is disabled, and the group
        ' is disabled unless ellipse is selected.
        If optBootstrap.Checked Then
            If optComputeSigma.Checked Then

                gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma
            Else

                gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch
            End If
            grpBootstrapOptions.Enabled = True
            spnBootstrapRounds.Enabled = True
        Else

            spnBootstrapRounds.Enabled = False
            If optSearchEllipse.Checked = False Then grpBootstrapOptions.Enabled = False
        End If
	End Sub
	
	Private Sub spnBootstrapRounds_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnBootstrapRounds.ValueChanged
		If IsInitializing Then Exit Sub
        ' The spinner value is copied straight into the fit on every change after load.
        gfitCurrentFit.BootstrapRounds = spnBootstrapRounds.Value
    End Sub
	
	Private Sub spnMonteRounds_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnMonteRounds.ValueChanged
		If IsInitializing Then Exit Sub
        gfitCurrentFit.MonteCarloRounds = spnMonteRounds.Value
    End Sub
	
	Private Sub optMonte_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMonte.CheckedChanged
		If IsInitializing Then Exit Sub
        ' Choosing Monte Carlo enables its rounds, noise box and estimate button, and stores the
        ' Sigma or Search variant matching the current wings/sigma choice.
        If optMonte.Checked Then
            If optComputeSigma.Checked Then

                gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma
            Else

                gfitCurrentFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch
            End If
            grpBootstrapOptions.Enabled = True
            spnMonteRounds.Enabled = True
            txtNoiseLevel.Enabled = True
            cmdEstimateNoise.Enabled = True
        Else

            spnMonteRounds.Enabled = False
            txtNoiseLevel.Enabled = False
            If optSearchEllipse.Checked = False Then grpBootstrapOptions.Enabled = False
        End If
	End Sub
    Private Sub txtNoiseLevel_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNoiseLevel.Leave
        ' A typed noise value reaches the fit only when the box loses focus.
        gfitCurrentFit.MonteNoise = txtNoiseLevel.Value
    End Sub

    Private Sub cmdEstimateNoise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEstimateNoise.Click
        ' The estimate is stored at once as well as displayed, so it is kept even if the noise box
        ' never receives and loses focus.
        txtNoiseLevel.Value = CalcRawRMS()
        gfitCurrentFit.MonteNoise = txtNoiseLevel.Value
    End Sub
End Class
