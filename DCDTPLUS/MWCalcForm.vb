' Converts between the sedimentation coefficient s, the diffusion coefficient D and the molar mass
' using the Svedberg relation, with vbar, solvent density and temperature as the other inputs.
' Every text box's TextChanged goes to CalcDesiredProperty, which uses LastInput (whether D or
' mass was typed last) to pick CalcMW or CalcD, then relabels and tints the computed box. Species
' buttons fill s and either mass or D from the current fit. Leaving the density, temperature or
' vbar box writes the value back into the shared DCDTModule objects. IsInitializing and InProcess
' stop the recursion caused when code writes into the boxes.
Option Strict Off
Option Explicit On 

Imports System.Math
Friend Class MWCalcForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only while InitializeComponent runs, so TextChanged events raised by designer-set text
    ''' do no calculation.
    ''' </summary>
    Dim IsInitializing As Boolean

    'variables for this form only
    Dim SetUsed As Short

	''' <summary>
	''' Last parsed vbar, refreshed on every edit, so Leave can reformat the box and store the value
	''' without reparsing.
	''' </summary>
	Dim locVBar As Single
    Dim offset As Single
    ''' <summary>
    ''' x0 and y0 hold the form position of the chosen species button, less offset, set at the end
    ''' of cmdSpecies_Click.
    ''' </summary>
    Dim x0 As Single
    Dim y0 As Single

	''' <summary>
	''' Any value other than 1 takes the else branch in CalcDesiredProperty, so D is computed from
	''' mass.
	''' </summary>
	Dim LastInput As Short          '1-d, 5-mw
    ''' <summary>
    ''' Held as a Short but set to True/False. Guards CalcDesiredProperty against re-entry, because
    ''' CalcD and CalcMW write into DInput and MWCalc, whose TextChanged handlers call it again.
    ''' </summary>
    Dim InProcess As Short
	''' <summary>
	''' Filled in Load so that each position matches the Tag that cmdSpecies_Click reads from the
	''' clicked button.
	''' </summary>
	Public cmdSpecies() As Button 'species button control array



#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
        ' The first instance becomes the shared default only when DefInstance is creating it or
        ' when this form's type declares the entry point; a failed reflection lookup is ignored.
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
        IsInitializing = True  'prevents reentrant events
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        IsInitializing = False
	End Sub
#End Region
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As MWCalcForm
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Creates a new form lazily when there is none or the previous one was closed and disposed. It
	''' raises m_InitializingDefInstance so that New registers the new object as the default.
	''' </summary>
	Public Shared Property DefInstance() As MWCalcForm
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New MWCalcForm
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
	''' <summary>
	''' Computes D = s·RT / (M·(1−vbar·ρ)). Example: s 4.0, 20 °C, vbar 0.73 and ρ 0.998234 give
	''' 1−0.7287 = 0.2713 and 24.374/0.2713 ≈ 89.85. Times 4 this is 359.4, and dividing by a mass
	''' of 66.4 gives "5.412".
	''' </summary>
	Sub CalcD()
		Dim MW, [StoP], DRat, VwaterPart, RT As Double
		Dim Deriv As Single
		
		' A mass of zero shows "* * *" instead of dividing by zero.
		If CvSng((MWCalc.Text)) = 0 Then
			DInput.Text = "* * *"
		Else
			[StoP] = CvSng((sInput.Text))
			' RT, the gas constant 0.0831451 times the temperature in kelvin. At 20.0 °C it is 293.15
			' * 0.0831451 ≈ 24.374.
			RT = (CvSng((TempInput.Text)) + 273.15) * 0.0831451
			VwaterPart = 1 - CvSng((VBarInput.Text)) * CvSng((DensityInput.Text))
			DRat = [StoP] * (RT / VwaterPart)
			MW = CvSng((MWCalc.Text))
			Deriv = DRat / MW
			DInput.Text = Format(Deriv, "#0.000")
		End If
	End Sub
	
    Private Sub CalcDesiredProperty()
        '======================================================================
        'controls destination field.  Last input variable is used as start
        'point for most calculations, although different order is required for
        'calculating S or D.

        If IsInitializing Then Exit Sub
        ' Returns when called from a TextChanged raised by this method's own write into DInput or
        ' MWCalc.
        If InProcess Then Exit Sub
        InProcess = True
        ' Whichever of D and mass was not typed last is the one computed. It is labelled
        ' "calculated" and tinted yellow, while the typed one takes sInput's background colour;
        ' "&" marks the access-key letter.
        If LastInput = 1 Then
            If DCDTModule.gdcCurrentDCDT.IsS20w Then
                Label2.Text = "&D(20,w) [Ficks]:"
            Else
                Label2.Text = "&D [Ficks]:"
            End If
            Label5.Text = "calculated &mass [kDa]:"

            MWCalc.BackColor = System.Drawing.Color.LightGoldenrodYellow
            DInput.BackColor = sInput.BackColor
            CalcMW()  'we want to calc M from s and D
        Else
            If DCDTModule.gdcCurrentDCDT.IsS20w Then
                Label2.Text = "calculated &D(20,w) [Ficks]:"
            Else
                Label2.Text = "calculated &D [Ficks]:"
            End If
            Label5.Text = "&mass [kDa]:"

            DInput.BackColor = System.Drawing.Color.LightGoldenrodYellow
            MWCalc.BackColor = sInput.BackColor
            CalcD()   'we want to calc D from s and M
        End If
        InProcess = False

    End Sub
	
	''' <summary>
	''' Inverse of CalcD: M = s·RT / (D·(1−vbar·ρ)). With the CalcD example values, a D of 5.412
	''' gives back about 66.40. A D of zero shows "* * *".
	''' </summary>
	Sub CalcMW()
		Dim Deriv As Single
		Dim MW, [StoP], DRat, VwaterPart, RT, DRTpart As Double
        If CvSng((DInput.Text)) = 0 Then
            MWCalc.Text = "* * *"
        Else
			[StoP] = CvSng((sInput.Text))
			RT = (CvSng((TempInput.Text)) + 273.15) * 0.0831451
			VwaterPart = 1 - CvSng((VBarInput.Text)) * CvSng((DensityInput.Text))
			DRTpart = RT / VwaterPart
			DRat = CvSng((DInput.Text))
			MW = [StoP] * (DRTpart / DRat)
			Deriv = MW
			MWCalc.Text = Format(Deriv, "###0.00")
		End If
	End Sub
	
    ''' <summary>
    ''' Puts six rows of "label&lt;Tab&gt;value", separated by CR LF, on the clipboard as plain
    ''' text, in the order s, D, vbar, density, temperature, mass. Each label passes through
    ''' StripAmp.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopy.Click
        Dim tempstring, Separator As String
        Separator = Chr(13) & Chr(10)

        tempstring = "" & StripAmp(Label1.Text) & Chr(9) & sInput.Text & Separator & StripAmp(Label2.Text) & Chr(9) & DInput.Text & Separator & StripAmp(Label3.Text) & Chr(9) & VBarInput.Text & Separator & StripAmp(Label4.Text) & Chr(9) & DensityInput.Text & Separator & StripAmp(Label6.Text) & Chr(9) & TempInput.Text & Separator & StripAmp(Label5.Text) & Chr(9) & MWCalc.Text

        Dim dat As New DataObject
        dat.SetData(DataFormats.Text, tempstring)
        Clipboard.SetDataObject(dat)
    End Sub

    ''' <summary>
    ''' Tag holds the zero-based species index. Fit parameters are read as three per species, so
    ''' species 1 uses Parms(4) for s and Parms(5) for mass or D.
    ''' </summary>
    Private Sub cmdSpecies_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdSpecies_5.Click, _cmdSpecies_4.Click, _cmdSpecies_3.Click, _cmdSpecies_2.Click, _cmdSpecies_1.Click, _cmdSpecies_0.Click

        Dim Index As Integer = CInt(CType(eventSender, System.Windows.Forms.Button).Tag)
        SetUsed = Index + 1
        ' Stops the change to sInput from recalculating before LastInput is set; the flag is
        ' cleared just before the explicit CalcDesiredProperty call.
        InProcess = True
        sInput.Text = Format(DCDTModule.gdcCurrentDCDT.SRatio * DCDTModule.gfitCurrentFit.Parms(3 * Index + 1), "##0.000")
        If DCDTModule.gfitCurrentFit.DoMW Then
            ' With DoMW, the fitted value is multiplied by RT/(1−vbar·ρ) at the sample temperature
            ' and this species' vbar to give the mass. Otherwise it is scaled by DRatio to give D.
            MWCalc.Text = Format(DCDTModule.gfitCurrentFit.Parms(3 * Index + 2) * ((DCDTModule.gscnCurrentScans.SampleTemp + 273.15) * 0.0831451) / (1 - DCDTModule.gdcCurrentDCDT.Vbar(Index) * DCDTModule.gdcCurrentDCDT.SolventDensity), "####0.00")
            LastInput = 5
            InProcess = False
            CalcDesiredProperty()
        Else
            DInput.Text = Format(DCDTModule.gdcCurrentDCDT.DRatio * DCDTModule.gfitCurrentFit.Parms(3 * Index + 2), "#0.00")
            LastInput = 1
            InProcess = False
            CalcDesiredProperty()
        End If
        ' Set after the recalculation, so VBarInput_TextChanged recalculates once more with this
        ' species' vbar.
        VBarInput.Text = Format(DCDTModule.gdcCurrentDCDT.Vbar(Index), "0.000##")

        Frame1.Refresh()

        x0 = Frame1.Left + cmdSpecies(SetUsed - 1).Left - offset
        y0 = Frame1.Top + cmdSpecies(SetUsed - 1).Top - offset
    End Sub
	
    ''' <summary>
    ''' The density is stored in the shared object only outside s(20,w) mode, where the box holds
    ''' the fixed value from Load.
    ''' </summary>
    Private Sub DensityInput_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DensityInput.TextChanged
        If IsInitializing Then Exit Sub
        If DCDTModule.gdcCurrentDCDT.IsS20w = False Then
            DCDTModule.gdcCurrentDCDT.SolventDensity = CvSng((DensityInput.Text))
        End If
        CalcDesiredProperty()
    End Sub
	
    Private Sub DensityInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DensityInput.Enter
        HighLightBox(eventSender)
    End Sub
	
    ''' <summary>
    ''' Tab, Enter or Escape swallow the key and move focus on. The chain runs s → D → vbar →
    ''' density → temperature → OK.
    ''' </summary>
    Private Sub DensityInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DensityInput.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, DensityInput)
        Select Case KeyAscii
            Case 9, 13, 27
                KeyAscii = 0
                TempInput.Focus()
        End Select
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub DensityInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DensityInput.Leave
        ' The box is refilled from the stored SolventDensity rather than from its own text.
        DensityInput.Text = Format(DCDTModule.gdcCurrentDCDT.SolventDensity, "0.0000##")
        Unhighlight(DensityInput)
    End Sub
	
    Private Sub DInput_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DInput.TextChanged
        CalcDesiredProperty()
    End Sub
	
    Private Sub DInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DInput.Enter
        HighLightBox(eventSender)
    End Sub
	
    Private Sub DInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DInput.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' InProcess stops any text change made inside Floatin from recalculating. The typed
        ' character itself changes the text only after this handler returns, by which time
        ' LastInput is 1.
        InProcess = True
        Floatin(KeyAscii, DInput)
        InProcess = False
        Select Case KeyAscii
            Case 9, 13, 27
                KeyAscii = 0
                VBarInput.Focus()
            Case Else
				' Any other key marks D as the last input, so the next calculation computes mass.
				LastInput = 1
        End Select
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub DInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DInput.Leave
        DInput.Text = Format(CvSng((DInput.Text)), "#0.00")
        Unhighlight(DInput)
    End Sub
	
    ''' <summary>
    ''' LastInput is set to 1 before any box is filled, so the recalculations raised here compute
    ''' mass from D. Only the first NumSpecies buttons are enabled. When a fit has completed, the
    ''' first species is clicked to prefill the boxes; otherwise SetUsed stays 0 and a vbar edit
    ''' applies to every species.
    ''' </summary>
    Private Sub MWCalcForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim SpIndex As Short
        If DCDTModule.gfitCurrentFit.DoMW Then
            Frame1.Text = "Use s and M values from fit"
        End If

        LastInput = 1

        If DCDTModule.gfrmCurrentfrmMain.Fit.DataLoaded Then
            'load current values, and initialize species choices
            TempInput.Text = Format(DCDTModule.gscnCurrentScans.SampleTemp, "#0.0")
            DensityInput.Text = Format(DCDTModule.gdcCurrentDCDT.SolventDensity, "0.0000##")
        End If

        If DCDTModule.gdcCurrentDCDT.IsS20w Then
            'reset solvent density to default, and disable further modification
            DensityInput.Text = ".998234"
            TempInput.Text = "20.0"
            DensityInput.Enabled = False
            TempInput.Enabled = False
            VBarInput.Text = Format(DCDTModule.gdcCurrentDCDT.Vbar20, "0.000##")
            Label1.Text = "s(20,w) [Svedbergs]"
            Label2.Text = "D(20,w) [Ficks]"
            Label3.Text = "vbar(20,w) [ml/g]"
        Else
            DensityInput.Text = Format(DCDTModule.gdcCurrentDCDT.SolventDensity, "0.0000##")
            VBarInput.Text = Format(DCDTModule.gdcCurrentDCDT.Vbar(0), "0.000##") 'starting point for calc
        End If

        cmdSpecies = New Button() {_cmdSpecies_0, _cmdSpecies_1, _cmdSpecies_2, _cmdSpecies_3, _cmdSpecies_4, _cmdSpecies_5}

        For SpIndex = 0 To DCDTModule.gfitCurrentFit.NumSpecies - 1
            cmdSpecies(SpIndex).Enabled = True
        Next SpIndex

        If DCDTModule.gfitCurrentFit.FitCompleted Then cmdSpecies(0).PerformClick() Else SetUsed = 0

        HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "dcdt+.chm"
        SetFormSize(Me, ReSize1)
    End Sub
	
    Private Sub MWCalcForm_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If SetUsed Then
        End If
    End Sub
	
    Private Sub MWCalc_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MWCalc.TextChanged
        CalcDesiredProperty()
    End Sub
	
    Private Sub MWCalc_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MWCalc.Enter
        HighLightBox(eventSender)
    End Sub
	
    ''' <summary>
    ''' Same pattern as DInput_KeyPress, but it marks mass as the last input, so D gets computed.
    ''' </summary>
    Private Sub MWCalc_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MWCalc.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        InProcess = True
        Floatin(KeyAscii, MWCalc)
        InProcess = False
        Select Case KeyAscii
            Case 9, 13, 27
                KeyAscii = 0
                sInput.Focus()
            Case Else
				' Mass typed last means the next calculation computes D.
				LastInput = 5
        End Select
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub MWCalc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MWCalc.Leave
        MWCalc.Text = Format(CvSng((MWCalc.Text)), "####0.00")
        Unhighlight(MWCalc)
    End Sub
	
    Private Sub OkButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub
	
    Private Sub sInput_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sInput.TextChanged
        CalcDesiredProperty()
    End Sub
	
    Private Sub sInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sInput.Enter
        HighLightBox(eventSender)
    End Sub
	
    Private Sub sInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles sInput.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, sInput)
        Select Case KeyAscii
            Case 9, 13, 27
                KeyAscii = 0
                DInput.Focus()
        End Select
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub sInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sInput.Leave
        sInput.Text = Format(CvSng((sInput.Text)), "##0.000")
        Unhighlight(sInput)
    End Sub
	
	''' <summary>
	''' Removes only the first "&amp;", so "calculated &amp;mass [kDa]:" becomes "calculated mass
	''' [kDa]:". T itself is left unchanged.
	''' </summary>
	Function StripAmp(ByRef T As String) As String
        '=================================================================================
        'returns a string less the '&' used for button access
        '=================================================================================
        Dim s As String
        Dim n As Integer

        s = T
        n = InStr(s, "&")
        If n > 0 Then
            StripAmp = Strings.Left(s, n - 1) & Strings.Right(s, Len(s) - n)
        Else
            StripAmp = s
        End If
    End Function
	
    Private Sub TempInput_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TempInput.TextChanged
        CalcDesiredProperty()
    End Sub
	
    Private Sub TempInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TempInput.Enter
        HighLightBox(eventSender)
    End Sub
	
    Private Sub TempInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TempInput.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, TempInput)
        Select Case KeyAscii
            Case 9, 13, 27
                KeyAscii = 0
                OkButton.Focus()
        End Select
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub TempInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TempInput.Leave
        TempInput.Text = Format(CvSng((TempInput.Text)), "#0.0")
        ' Stores the rounded one-decimal temperature, not the raw text, as the shared sample
        ' temperature.
        DCDTModule.gscnCurrentScans.SampleTemp = CSng(TempInput.Text)
        Unhighlight(TempInput)
    End Sub
	
    Private Sub VBarInput_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles VBarInput.TextChanged
        ' Updated on every change, so Leave stores whatever was last typed.
        locVBar = CvSng(VBarInput.Text)
		CalcDesiredProperty()
	End Sub
	
    Private Sub VBarInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles VBarInput.Enter
        HighLightBox(eventSender)
    End Sub
	
    Private Sub VBarInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles VBarInput.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, VBarInput)
        Select Case KeyAscii
            Case 9, 13, 27
                KeyAscii = 0
                DensityInput.Focus()
        End Select
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    ''' <summary>
    ''' Outside s(20,w) mode the vbar goes only to the species chosen by button, or to all
    ''' MaxSpecies entries when no button was used. In s(20,w) mode nothing is stored.
    ''' </summary>
    Private Sub VBarInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles VBarInput.Leave
        Dim SpIndex As Short
        VBarInput.Text = Format(locVBar, "0.000##")
        If DCDTModule.gdcCurrentDCDT.IsS20w Then
            Unhighlight(VBarInput)
            Exit Sub
        End If

        If SetUsed Then
            'set nominal vbar for that species
            DCDTModule.gdcCurrentDCDT.Vbar(SetUsed - 1) = locVBar
        Else
            'set all species
            For SpIndex = 0 To DCDTModule.gfitCurrentFit.MaxSpecies - 1
                DCDTModule.gdcCurrentDCDT.Vbar(SpIndex) = locVBar
            Next SpIndex
        End If
        Unhighlight(VBarInput)
    End Sub
End Class
