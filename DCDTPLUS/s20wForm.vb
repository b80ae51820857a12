' Edits the solvent density, solvent viscosity, sample temperature and partial specific volume
' (v-bar) at the experimental temperature and at 20 °C, and computes the factors that convert raw
' sedimentation and diffusion coefficients to 20 °C water (s(20,w), D(20,w)). Each field writes
' its value into the shared globals gdcCurrentDCDT and gscnCurrentScans when focus leaves it, and
' then CalcRatio recomputes SRatio and DRatio and shows them. When automatic v-bar correction is
' on, CalcVBar20 must run before CalcRatio, because the 20 °C v-bar depends on the experimental
' v-bar and the temperature. OK copies species 0's v-bar to the other species, recomputes and
' saves. Cancel only marks the fit as aborted.
Option Strict Off
Option Explicit On
Friend Class s20wForm
	Inherits System.Windows.Forms.Form
	'  calculate s(20,W) from previous value at experimental conditions
	'=========================================================================
	Private Shared m_vb6FormDefInstance As s20wForm
	Private Shared m_InitializingDefInstance As Boolean
	
	''' <summary>
	''' Reference properties of pure water at 20 °C: density in g/ml and viscosity in centipoise,
	''' which are the units the viscosity field expects.
	''' </summary>
	Const RHO20WATER As Double = 0.998234
	Const VIS20WATER As Double = 1.002
	
	Dim IsInitializing As Boolean
	
	Public Sub New()
		MyBase.New()
		' The constructor adopts this instance as the default in two cases: when the DefInstance
		' getter is building it (flag set), or when this class is the program's start-up type. Any
		' exception from the entry-point check is ignored, and the form then simply does not
		' become the default.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		IsInitializing = True
		InitializeComponent()
		IsInitializing = False
	End Sub
	
	''' <summary>
	''' Lazily creates a fresh form when there is none or the previous one was disposed. The flag
	''' makes the constructor store the new form as the default.
	''' </summary>
	Public Shared Property DefInstance() As s20wForm
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New s20wForm()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As s20wForm)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	''' <summary>
	''' Uses the buoyancy terms (1 - v-bar·density) at 20 °C water and at experimental conditions.
	''' SRatio = (1 - v20·ρ20w)·η / ((1 - v·ρ)·η20w) and DRatio = η·293.15 / (η20w·(T+273.15)).
	''' Example: v = v20 = 0.73, ρ = 1.005, η = 1.002 gives SRatio ≈ 0.271289/0.26635 ≈ 1.0185. At T
	''' = 20 with η = 1.002, DRatio is exactly 1.
	''' </summary>
	Private Sub CalcRatio()
		Dim CurrentDens As Single
		Dim DensityWater As Single
		
		
		
		DensityWater = CSng(1 - (gdcCurrentDCDT.Vbar20 * RHO20WATER))
		CurrentDens = CSng(1 - (gdcCurrentDCDT.Vbar(0) * gdcCurrentDCDT.SolventDensity))
		
		gdcCurrentDCDT.SRatio = (DensityWater * gdcCurrentDCDT.SolventViscosity) / (CurrentDens * VIS20WATER)
		gdcCurrentDCDT.DRatio = (gdcCurrentDCDT.SolventViscosity * 293.15) / (VIS20WATER * (gscnCurrentScans.SampleTemp + 273.15))
		
		
		Label5.Text = "ratio s(20,w)/s(raw) = " & Format(gdcCurrentDCDT.SRatio, "0.00000")
		Label6.Text = "ratio D(20,w)/D(raw) = " & Format(gdcCurrentDCDT.DRatio, "0.00000")
	End Sub
	
	''' <summary>
	''' Applies a linear correction of 0.000425 per degree. Example: v-bar 0.7300 at 25 °C gives
	''' 0.73 - 0.002125 = 0.727875, which is shown as 0.7279. The value is stored in the global as
	''' well as displayed.
	''' </summary>
	Private Sub CalcVBar20()
		
		gdcCurrentDCDT.Vbar20 = CSng(gdcCurrentDCDT.Vbar(0) - (0.000425 * (gscnCurrentScans.SampleTemp - 20)))
		VBar20Input.Text = Format(gdcCurrentDCDT.Vbar20, "0.0000")
		
	End Sub
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		' Values edited on this form are not rolled back, since every field has already written
		' its global when focus left it.
		gfitCurrentFit.WasAborted = True
		Me.Close()
	End Sub
	
	Private Sub chkCalcVbar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCalcVbar.CheckStateChanged
		' Checked locks the 20 °C field and derives it at once. Unchecked unlocks the field but
		' keeps whatever value it last held.
		If chkCalcVbar.CheckState = System.Windows.Forms.CheckState.Checked Then
			VBar20Input.Enabled = False
			VBar20Input.BackColor = System.Drawing.Color.GhostWhite
			gdcCurrentDCDT.CalcVbar = True
			Call CalcVBar20()
		ElseIf chkCalcVbar.CheckState = System.Windows.Forms.CheckState.Unchecked Then 
			VBar20Input.Enabled = True
			VBar20Input.BackColor = System.Drawing.Color.LightGoldenrodYellow
			gdcCurrentDCDT.CalcVbar = False
		End If
		
	End Sub
	
	Private Sub DensityInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DensityInput.Enter
		Call NUMINPUT.HighLightBox(eventSender)
	End Sub
	
	Private Sub DensityInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DensityInput.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Call NUMINPUT.Floatin(KeyAscii, DensityInput)
		
		' Tab, Return and Escape move along a fixed focus chain: v-bar → density → viscosity →
		' temperature → checkbox, and 20 °C v-bar → OK. A zero code then marks the key as handled
		' so the textbox does not insert it.
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Escape
				KeyAscii = 0
				ViscosityInput.Focus()
		End Select
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub DensityInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DensityInput.Leave
		Call NUMINPUT.Unhighlight(DensityInput)
		' The text is normalised first and then read back, so the stored density carries at most
		' six decimals.
		DensityInput.Text = Format(NUMINPUT.CvSng(DensityInput.Text), "0.000000")
		Dim DensityVal As Single
		DensityVal = CSng(DensityInput.Text)
		' A non-positive entry returns focus to the field, leaves the global unchanged and skips
		' the recompute.
		If DensityVal <= 0 Then
			Beep()
			MsgBox("You must enter a positive, non-zero value for solvent density", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, WGNLLS1.TheProgram)
			DensityInput.Focus()
			Exit Sub
		End If
		' The global is only overwritten when the relative change exceeds 1e-6. Example: stored
		' 1.0050004 and shown 1.005000 differ by 4e-7 relative, so the stored value is kept.
		If (Math.Abs(DensityVal - gdcCurrentDCDT.SolventDensity) / DensityVal > 0.000001) Then gdcCurrentDCDT.SolventDensity = DensityVal
		Call CalcRatio()
	End Sub
	
	Private Sub s20wForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		
		DensityInput.Text = Format(gdcCurrentDCDT.SolventDensity, "0.000000") 'solvent density is saved separately for each
		VBarInput.Text = Format(gdcCurrentDCDT.Vbar(0), "0.0000") 'partial v-bar is saved separately for each
		TempInput.Text = Format(gscnCurrentScans.SampleTemp, "#0.0")
		ViscosityInput.Text = Format(gdcCurrentDCDT.SolventViscosity, "#0.0000")
		' With automatic correction on, the 20 °C v-bar is re-derived from the current v-bar and
		' temperature instead of showing the stored one. Either way it is settled before CalcRatio
		' below.
		If gdcCurrentDCDT.CalcVbar Then
			chkCalcVbar.CheckState = Windows.Forms.CheckState.Checked
			VBar20Input.Enabled = False
			VBar20Input.BackColor = System.Drawing.Color.GhostWhite
			Call CalcVBar20()
		Else
			chkCalcVbar.CheckState = Windows.Forms.CheckState.Unchecked 'v-bar temperature correction is common to all buffers
			VBar20Input.BackColor = DensityInput.BackColor
			VBar20Input.Text = Format(gdcCurrentDCDT.Vbar20, "0.0000")
		End If
		
		Call CalcRatio()
		
		' The help file is expected beside the executable.
		HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "dcdt+.chm"
		SetFormSize(Me, ReSize1)
	End Sub
	
	Private Sub OkButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkButton.Click
		
		Dim sp As Short
		' Only species 0's v-bar is edited here; every other species up to MaxSpecies - 1 receives
		' the same value.
		For sp = 1 To gfitCurrentFit.MaxSpecies - 1
			gdcCurrentDCDT.Vbar(sp) = gdcCurrentDCDT.Vbar(0)
		Next sp
		' Recomputing first means the ratios reflect the final inputs when SaveLastSample runs.
		Call CalcRatio()
		Call SaveLastSample()
		Me.Close()
	End Sub
	
	Private Sub TempInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TempInput.Enter
		Call NUMINPUT.HighLightBox(eventSender)
	End Sub
	
	Private Sub TempInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TempInput.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Call NUMINPUT.Floatin(KeyAscii, TempInput)
		
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Escape
				KeyAscii = 0
				chkCalcVbar.Focus()
		End Select
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub TempInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TempInput.Leave
		Call NUMINPUT.Unhighlight(TempInput)
		' Temperature has no range check. Its value feeds DRatio directly and, in automatic mode,
		' the 20 °C v-bar.
		TempInput.Text = Format(NUMINPUT.CvSng(TempInput.Text), "#0.0")
		gscnCurrentScans.SampleTemp = CSng(TempInput.Text)
		If gdcCurrentDCDT.CalcVbar Then Call CalcVBar20()
		Call CalcRatio()
	End Sub
	
	Private Sub ViscosityInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ViscosityInput.Enter
		Call NUMINPUT.HighLightBox(eventSender)
	End Sub
	
	Private Sub ViscosityInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ViscosityInput.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Call NUMINPUT.Floatin(KeyAscii, ViscosityInput)
		
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Escape
				KeyAscii = 0
				TempInput.Focus()
		End Select
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub ViscosityInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ViscosityInput.Leave
		Call NUMINPUT.Unhighlight(ViscosityInput)
		
		ViscosityInput.Text = Format(NUMINPUT.CvSng(ViscosityInput.Text), "#0.0000")
		Dim ViscosityVal As Single
		ViscosityVal = CSng(ViscosityInput.Text)
		' Zero or negative values are rejected. Values under 0.1 are assumed to be in poise, and
		' answering Yes multiplies by 100 (0.0100 becomes 1.0000 cP). Answering No lets the small
		' value fall through to the store below unchanged.
		If ViscosityVal <= 0 Then
			Beep()
			MsgBox("You must enter a positive, non-zero value for solvent viscosity", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, WGNLLS1.TheProgram)
			ViscosityInput.Focus()
			Exit Sub
		ElseIf ViscosityVal < 0.1 Then 
			Beep()
			If (MsgBox("The value you have entered is less than 0.1, " & "which suggests that it is in poise rather than centipoise. " & "Do you want to convert it to centipoise?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, WGNLLS1.TheProgram) = MsgBoxResult.Yes) Then
				ViscosityVal = ViscosityVal * 100
				gdcCurrentDCDT.SolventViscosity = ViscosityVal
				ViscosityInput.Text = Format(gdcCurrentDCDT.SolventViscosity, "#0.0000")
			End If
		End If
		' The threshold here is a relative change of 1e-5.
		If Math.Abs(ViscosityVal - gdcCurrentDCDT.SolventViscosity) / ViscosityVal > 0.00001 Then gdcCurrentDCDT.SolventViscosity = ViscosityVal
		Call CalcRatio()
	End Sub
	
	Private Sub VBarInput_Enter1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VBarInput.Enter
		HighLightBox(sender)
	End Sub
	
	Private Sub VBar20Input_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VBar20Input.Enter
		HighLightBox(sender)
	End Sub
	
	Private Sub VBarInput_KeyPress1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles VBarInput.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		Floatin(KeyAscii, VBarInput)
		
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Escape
				KeyAscii = 0
				DensityInput.Focus()
		End Select
		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
	
	Private Sub VBar20Input_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles VBar20Input.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		Floatin(KeyAscii, VBar20Input)
		
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Escape
				KeyAscii = 0
				OkButton.Focus()
		End Select
		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' This field can only be edited in manual mode, because the checkbox disables it when
	''' correction is automatic.
	''' </summary>
	Private Sub VBar20Input_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VBar20Input.Leave
		Call Unhighlight(VBar20Input)
		
		VBar20Input.Text = Format(CvSng(VBar20Input.Text), "0.0000")
		Dim Vbar As Single
		Vbar = CvSng(VBar20Input.Text)
		If Vbar <= 0 Then
			Beep()
			MsgBox("You must enter a positive, non-zero value for v-bar", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, WGNLLS1.TheProgram)
			VBar20Input.Focus()
		End If
		' A relative threshold of 1e-4 keeps the unrounded value. Example: stored 0.72788 against
		' shown 0.7279 differs by about 2.7e-5, so the stored value stays.
		If Math.Abs(Vbar - gdcCurrentDCDT.Vbar20) / Vbar > 0.0001 Then gdcCurrentDCDT.Vbar20 = Vbar
		Call CalcRatio()
	End Sub
	
	Private Sub VBarInput_Leave1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VBarInput.Leave
		Call Unhighlight(VBarInput)
		
		VBarInput.Text = Format(CvSng(VBarInput.Text), "0.0000")
		Dim Vbar As Single
		Vbar = CSng(VBarInput.Text)
		If Vbar <= 0 Then
			Beep()
			MsgBox("You must enter a positive, non-zero value for v-bar", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, WGNLLS1.TheProgram)
			VBarInput.Focus()
			Exit Sub
		End If
		' Only species 0 is updated here; OK copies the value to the others.
		If Math.Abs(Vbar - gdcCurrentDCDT.Vbar(0)) / Vbar > 0.0001 Then gdcCurrentDCDT.Vbar(0) = Vbar
		' The 20 °C v-bar follows the new experimental v-bar before the ratios are recomputed.
		If gdcCurrentDCDT.CalcVbar Then Call CalcVBar20()
		Call CalcRatio()
	End Sub
End Class
