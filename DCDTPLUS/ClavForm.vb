' Collects simulation parameters in a dialog, range-checks each typed value when its box loses
' focus, and runs a stepwise simulation whose profiles become the current scan data. Each Leave
' handler passes its box to CheckInput, which writes an accepted value back into the shared
' gclvCurrentClavParms object and can disable Check1 when the value changed. On OK, Claverie1
' calls ClaverieSetup2, then for each data set calls ClaverieOuterIterStart2, repeats
' ClaverieInnerIter2 and reads the profile back with ClaverieOuterIterEnd2, before
' ClaverieCleanup2 and TransferClavData. The IsCalculating and ESCFlag2 fields let the Cancel
' button stop the loop, because Application.DoEvents lets clicks through while it runs. A shared
' default instance, created on demand by DefInstance, gives other code one reachable copy of the
' form.
Partial Class ClavForm
	''' <summary>
	''' Holds the default instance; the flag below is True only while the DefInstance getter is
	''' constructing one, so that New registers itself.
	''' </summary>
	Private Shared m_vb6FormDefInstance As ClavForm
	Private Shared m_InitializingDefInstance As Boolean

    Private LoadC As Single
    Private Outer As Single
    Private D As Single
    Private S As Single
    Private Inner As Single
    Private rmen As Single
    Private Start As Single
    Private numpts As Short
    Private cdep As Single
    Private revs As Single
    Private Interval As Single
    Private NumSets As Single
    Private CalcInterval As Single
    Private Noise As Single
    ''' <summary>
    ''' Rows are radial points 0 to numpts-1; the simulation loop fills columns 1 to NumSets with
    ''' one profile per set, leaving column 0 as allocated.
    ''' </summary>
    Private ClavData(,) As Single
    ''' <summary>
    ''' Scratch buffer that receives one profile from ClaverieOuterIterEnd2 before it is copied into
    ''' a ClavData column.
    ''' </summary>
    Private ClavColumn() As Single
    ''' <summary>
    ''' R and AU are sized to numpts by GraphInitialDistribution; AU also serves as the live preview
    ''' buffer while the simulation runs.
    ''' </summary>
    Private R() As Single
    Private AU() As Single
    Private blnIsInitializing As Boolean
    ''' <summary>
    ''' Zero while a run proceeds normally; Cancel sets it to -1, which the If ESCFlag2 tests read
    ''' as True.
    ''' </summary>
    Private ESCFlag2 As Short
    ''' <summary>
    ''' Decides whether Cancel stops a running simulation or closes the form.
    ''' </summary>
    Private IsCalculating As Boolean

	Public Sub New()
		MyBase.New()
		' With no default instance yet, this object becomes the default if DefInstance is creating
		' it, or if this form type is the entry point's declaring type. The Try absorbs the
		' exception raised when the assembly has no entry point.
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
		' Kept True during InitializeComponent so the option-button CheckedChanged handlers return
		' early instead of rewriting labels and global scan flags while the designer sets initial
		' state.
		IsInitializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
	End Sub

	Public Shared Property DefInstance() As ClavForm
		Get
			' A closed form is disposed, so the getter builds a fresh one in that case too;
			' callers therefore always receive a usable instance.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New ClavForm()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As ClavForm)
			m_vb6FormDefInstance = Value
		End Set
	End Property

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        ' During a run this only raises the flag, which Claverie1 sees at its next DoEvents
        ' checkpoint. Otherwise the fit is marked aborted and the form closes.
        If IsCalculating Then
            ESCFlag2 = -1
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Else
            gfitCurrentFit.WasAborted = True
            Me.Close()
        End If
    End Sub

    Private Sub cDepInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cDepInput.Leave
        Call CheckInput(cDepInput, gclvCurrentClavParms.cdep, 0, 1, "0.0000", False)
    End Sub
    ''' <summary>
    ''' Reads the box as a Single and accepts it only within lowlim to ulim inclusive. When
    ''' CheckIfChanged is set, a relative change above one part per million disables Check1; from an
    ''' old value of 0, any nonzero value counts. Example: var 200 and typed 201 gives 0.005, so
    ''' Check1 is disabled. The accepted value returns to the caller through ByRef var.
    ''' </summary>
    Private Sub CheckInput(ByRef box As MyControls.FloatBox, ByRef var As Single, ByRef lowlim As Single, ByRef ulim As Single, ByRef F As String, ByVal CheckIfChanged As Boolean)
        Dim temp As Single
        temp = CSng(box.Text)
        ' On rejection var is left unchanged and focus returns to the box, so the user must
        ' correct it before moving on.
        If temp < lowlim Or temp > ulim Then
            Beep()
            box.Focus()
        Else
            If CheckIfChanged Then
                If var = 0 Then
                    If System.Math.Abs(temp) > 0 Then
                        Check1.Enabled = False
                    End If
                Else
                    If System.Math.Abs((temp - var) / var) > 0.000001 Then Check1.Enabled = False
                End If
            End If
            var = temp
            box.Text = Format(temp, F)
        End If
        ' Runs on both paths, so the highlight set on Enter is always cleared.
        NUMINPUT.Unhighlight(box)
    End Sub

    ''' <summary>
    ''' Scales a 0-to-1 fraction to percent, so 0.37 shows as 37. Refresh is needed because the
    ''' simulation loop keeps the UI thread busy.
    ''' </summary>
    Private Sub ClavShowFraction(ByRef fraction As Single)
        ProgressBar1.Value = fraction * 100
        ProgressBar1.Refresh()
    End Sub

    Private Sub DInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DInput.Leave
        Call CheckInput(DInput, gclvCurrentClavParms.D, 0.01, 100, "##0.00#", False)
    End Sub
    ''' <summary>
    ''' Floatin filters the keystroke and may change KeyAscii. Tab (9), Enter (13) and Esc (27) are
    ''' consumed by setting it to 0 and move focus to donext; the caller marks the event Handled
    ''' when KeyAscii is 0.
    ''' </summary>
    Private Sub DoKey(ByRef KeyAscii As Short, ByRef donext As System.Windows.Forms.Control, ByRef contr As MyControls.FloatBox)
        NUMINPUT.Floatin(KeyAscii, contr)
        Select Case KeyAscii
            Case 9, 13, 27
                KeyAscii = 0
                donext.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Fills every box from the shared parameters, each with its own display format, then selects
    ''' the optical mode and draws the starting profile.
    ''' </summary>
    Private Sub ClavForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = gfrmMainForm.Icon
        sInput.Text = Format(gclvCurrentClavParms.S, "##0.000#")
        DInput.Text = Format(gclvCurrentClavParms.D, "##0.00#")
        InnerInput.Text = Format(gclvCurrentClavParms.Inner, "0.0000")
        OuterInput.Text = Format(gclvCurrentClavParms.Outer, "0.0000")
        MeniscusInput.Text = Format(gclvCurrentClavParms.Meniscus, "0.0000")
        LoadCInput.Text = Format(gclvCurrentClavParms.LoadC, "0.0000")
        StartInput.Text = Format(gclvCurrentClavParms.Start, "####0")
        IntervalInput.Text = Format(gclvCurrentClavParms.Interval, "####0")
        SetInput.Text = Format(gclvCurrentClavParms.NumSets, "#0")
        RPMInput.Text = Format(gclvCurrentClavParms.RPM, "####0")
        IncrementInput.Text = Format(gclvCurrentClavParms.CalcInterval, "#0.0##")
        cDepInput.Text = Format(gclvCurrentClavParms.cdep, "0.0000")
        NoiseInput.Text = Format(gclvCurrentClavParms.Noise, "0.0000")
        PointsInput.Text = Format(gclvCurrentClavParms.numpts, "###0")
        ' Load runs after the constructor, so IsInitializing is already False here. Checking
        ' optInt fires its handler, which may switch numpts from 601 to 1641 and overwrite
        ' PointsInput before GraphInitialDistribution sizes its arrays.
        If gscnCurrentScans.Interference Then
            optInt.Checked = True
        End If
        ' Check1 is offered only when gscnCurrentScans.IsClaverie is set.
        If gscnCurrentScans.IsClaverie Then
            Check1.Enabled = True
        Else
            Check1.Enabled = False
        End If
        Call GraphInitialDistribution()
        HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "dcdt+.chm"
        NUMINPUT.SetFormSize(Me, ReSize1)
    End Sub

    Private Sub IncrementInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IncrementInput.Leave
        Call CheckInput(IncrementInput, gclvCurrentClavParms.CalcInterval, 0.01, 50, "#0.00", True)
    End Sub

    Private Sub InnerInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InnerInput.Enter
        NUMINPUT.HighLightBox(eventSender)
    End Sub
    Private Sub InnerInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles InnerInput.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        Call DoKey(KeyAscii, OuterInput, InnerInput)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub InnerInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InnerInput.Leave
        ' Inner radius must lie between 5.5 and the current meniscus.
        Call CheckInput(InnerInput, gclvCurrentClavParms.Inner, 5.5, gclvCurrentClavParms.Meniscus, "0.0000", True)
    End Sub

    Private Sub IntervalInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IntervalInput.Leave
        Dim intervaldummy As Single
        ' The value is copied through a Single local, checked, and written back.
        intervaldummy = gclvCurrentClavParms.Interval
        Call CheckInput(IntervalInput, intervaldummy, 1, 20000, "####0", True)
        gclvCurrentClavParms.Interval = intervaldummy
    End Sub

    Private Sub LoadCInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadCInput.Leave
        ' The allowed loading range depends on the selected optical mode: 0 to 99 for
        ' interference, 0 to 4096 for fluorescence, otherwise 0 to 2.
        If optInt.Checked Then
            Call CheckInput(LoadCInput, gclvCurrentClavParms.LoadC, 0, 99, "#0.000", False)
        ElseIf optFluor.Checked Then
            Call CheckInput(LoadCInput, gclvCurrentClavParms.LoadC, 0, 4096, "#0.00", False)
        Else
            Call CheckInput(LoadCInput, gclvCurrentClavParms.LoadC, 0, 2, "#0.0000", False)
        End If
    End Sub

    Private Sub MeniscusInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MeniscusInput.Leave
        ' A meniscus below the inner radius, but at least 5.5, first lowers Inner to match, so the
        ' range check below (Inner to Outer) accepts it. Example: Inner 5.9 and typed 5.8 makes
        ' Inner 5.8. Any lower value is rejected by CheckInput.
        If CSng(MeniscusInput.Text) < gclvCurrentClavParms.Inner And CSng(MeniscusInput.Text) >= 5.5 Then
            MsgBox("Meniscus position cannot be less than inner radius---changing inner radius to match your input", MsgBoxStyle.Information, WGNLLS1.TheProgram)
            InnerInput.Value = MeniscusInput.Value
            gclvCurrentClavParms.Inner = MeniscusInput.Value
        End If
        Call CheckInput(MeniscusInput, gclvCurrentClavParms.Meniscus, gclvCurrentClavParms.Inner, gclvCurrentClavParms.Outer, "0.0000", True)
    End Sub

    Private Sub NoiseInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NoiseInput.Leave
        ' This is a warning only; validation continues either way.
        If Check1.Checked And gscnCurrentScans.IsClaverie And gfrmCurrentfrmMain.ClaverieHasNoise = True And Not (Val(NoiseInput.Text) = 0) Then MsgBox("Your current simulation already contains noise. Additional noise will not be linearly additive and is not recommended.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, WGNLLS1.TheProgram)

        ' Noise limits follow the optical mode, as for the loading value.
        If optInt.Checked Then
            Call CheckInput(NoiseInput, gclvCurrentClavParms.Noise, 0, 1, "0.00000", False)
        ElseIf optFluor.Checked Then
            Call CheckInput(NoiseInput, gclvCurrentClavParms.Noise, 0, 1000, "0.00000", False)
        Else
            Call CheckInput(NoiseInput, gclvCurrentClavParms.Noise, 0, 0.1, "0.00000", False)
        End If

    End Sub

    ''' <summary>
    ''' The simulation runs synchronously inside this click. The form stays disabled during the save
    ''' prompt, and the prompt is skipped when the run was cancelled.
    ''' </summary>
    Private Sub OkButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkButton.Click
        Call Claverie1()
        Me.Enabled = False
        If ESCFlag2 = 0 Then
            If MsgBox("Claverie simulation data have been loaded into raw data arrays. Do you also want to write them to disk as XL data files?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, WGNLLS1.TheProgram) = MsgBoxResult.Yes Then
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Call WriteClavData()
                Me.Cursor = System.Windows.Forms.Cursors.Default
            Else
                ' Without files on disk, the data source is labelled as a simulation instead.
                gfitCurrentFit.DataFromDirectory = "claverie simulation"
            End If
            ' Claverie1 disables OK at its start, so it is re-enabled here.
            OkButton.Enabled = True
        End If
        ' A disabled form ignores Close under Mono.
        Me.Enabled = True
        Me.Close()
    End Sub

    Private Sub optAbs_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAbs.CheckedChanged
        ' Both the option losing its check and the one gaining it raise this event; only the newly
        ' checked option acts.
        If IsInitializing Then Exit Sub
        If eventSender.Checked Then
            Label3.Text = "Loading conc. (OD):"
            Label12.Text = "c de&pen. of s (per OD):"
            gscnCurrentScans.Interference = False
            gscnCurrentScans.Fluorescence = False
            ' The point count swaps between 1641 and 601 only when it holds exactly the other
            ' mode's value, so a count the user typed is kept.
            If gclvCurrentClavParms.numpts = 1641 Then
                PointsInput.Text = "601"
                gclvCurrentClavParms.numpts = 601
            End If
        End If
    End Sub

    Private Sub optInt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optInt.CheckedChanged
        If IsInitializing Then Exit Sub
        If eventSender.Checked Then
            Label3.Text = "Loading conc. (fringes):"
            Label12.Text = "c de&pen. of s (per fringe):"
            gscnCurrentScans.Interference = True
            gscnCurrentScans.Fluorescence = False
            If gclvCurrentClavParms.numpts = 601 Then
                PointsInput.Text = "1641"
                gclvCurrentClavParms.numpts = 1641
            End If
        End If

    End Sub

    Private Sub OuterInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OuterInput.Leave
        ' Outer radius must lie between the meniscus and 7.5.
        Call CheckInput(OuterInput, gclvCurrentClavParms.Outer, gclvCurrentClavParms.Meniscus, 7.5, "0.0000", True)
    End Sub

    Private Sub PointsInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PointsInput.Leave
        Dim scratch As Short
        scratch = gclvCurrentClavParms.numpts
        ' The Short is converted in and out of CheckInput's Single parameter, and is checked
        ' against 100 to 2048.
        Call CheckInput(PointsInput, scratch, 100, 2048, "#0", True)
        gclvCurrentClavParms.numpts = scratch
    End Sub

    Private Sub RPMInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RPMInput.Leave
        Dim rpmdummy As Single
        rpmdummy = gclvCurrentClavParms.RPM
        Call CheckInput(RPMInput, rpmdummy, 1000, 100000, "#####0", True)
        gclvCurrentClavParms.RPM = rpmdummy
    End Sub

    Private Sub SetInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SetInput.Leave
        Dim NumSetsdummy As Single
        NumSetsdummy = gclvCurrentClavParms.NumSets
        ' The number of sets is capped by gscnCurrentScans.TrueMaxScans.
        Call CheckInput(SetInput, NumSetsdummy, 1, gscnCurrentScans.TrueMaxScans, "#0", True)
        gclvCurrentClavParms.NumSets = NumSetsdummy
    End Sub

    Private Sub sInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sInput.Leave
        Call CheckInput(sInput, gclvCurrentClavParms.S, 0.1, 200, "##0.000#", False)
    End Sub

    Private Sub StartInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StartInput.Leave
        Dim startdummy As Single
        startdummy = gclvCurrentClavParms.Start
        Call CheckInput(StartInput, startdummy, 10, 50000, "####0", True)
        gclvCurrentClavParms.Start = startdummy
    End Sub

    Private Property IsInitializing() As Boolean
        Get
            Return blnIsInitializing
        End Get
        Set(ByVal Value As Boolean)
            blnIsInitializing = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds a uniform radial grid from Inner to Outer: dr = (Outer - Inner) / (numpts - 1).
    ''' Example: 5.9 to 7.2 with 601 points gives dr of about 0.0021667, and R(600) is 7.2. The
    ''' profile is a step, 0 up to the meniscus and LoadC beyond it.
    ''' </summary>
    Private Sub GraphInitialDistribution()
        ' ReDim clears and resizes both arrays to exactly numpts, matching the count passed to
        ' PEvset below.
        ReDim AU(gclvCurrentClavParms.numpts - 1)
        ReDim R(gclvCurrentClavParms.numpts - 1)

        If gscnCurrentScans.Interference Then
            graClaverie.PeString.YAxisLabel = "Fringes"
        Else
            graClaverie.PeString.YAxisLabel = "Absorbance"
        End If
        graClaverie.PeString.XAxisLabel = "Radius"
        ' This relies on numpts being at least 2, which PointsInput's 100-to-2048 limit keeps.
        Dim dr As Double = (gclvCurrentClavParms.Outer - gclvCurrentClavParms.Inner) / (gclvCurrentClavParms.numpts - 1)
        R(0) = gclvCurrentClavParms.Inner
        Dim i As Integer
        For i = 1 To gclvCurrentClavParms.numpts - 1
            R(i) = gclvCurrentClavParms.Inner + (i * dr)
        Next i
        For i = 0 To gclvCurrentClavParms.numpts - 1
            ' A point exactly at the meniscus counts as empty.
            If R(i) <= gclvCurrentClavParms.Meniscus Then
                AU(i) = 0
            Else
                AU(i) = gclvCurrentClavParms.LoadC
            End If
        Next i
        Call SetGraphDefaults(graClaverie)
        graClaverie.PeData.Points = gclvCurrentClavParms.numpts
        graClaverie.PeData.Subsets = 1
        graClaverie.PeString.MainTitle = ""
        graClaverie.PeString.SubTitle = ""
        graClaverie.PePlot.SubsetColors(0) = System.Drawing.ColorTranslator.FromOle(QBColor(9))
        graClaverie.PePlot.SubsetLineTypes(0) = Gigasoft.ProEssentials.Enums.LineType.ExtraThickSolid
        ' Passing the first element together with the count makes the chart read numpts values
        ' from each array.
        Call Gigasoft.ProEssentials.Api.PEvset(graClaverie.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faXDATA, R(0), gclvCurrentClavParms.numpts)
        Call Gigasoft.ProEssentials.Api.PEvset(graClaverie.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, AU(0), gclvCurrentClavParms.numpts)
        graClaverie.PeFunction.Reinitialize()
        ' The Y range is fixed to 0 to LoadC before AutoscaleAxes runs.
        graClaverie.PeGrid.Configure.ManualMinY = 0
        graClaverie.PeGrid.Configure.ManualMaxY = gclvCurrentClavParms.LoadC
        Call AutoscaleAxes(graClaverie)
        graClaverie.PeFunction.ReinitializeResetImage()
        graClaverie.Refresh()
    End Sub

    Private Sub ClavForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        graClaverie.Refresh()
    End Sub

    ''' <summary>
    ''' Warns when adding noise to data whose simulation already had noise; the checkbox state is
    ''' not changed.
    ''' </summary>
    Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged
        If Check1.Checked And gscnCurrentScans.IsClaverie And gfrmCurrentfrmMain.ClaverieHasNoise = True And gclvCurrentClavParms.Noise > 0 Then MsgBox("Your current simulation already contains noise. Additional noise will not be linearly additive and is not recommended.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, WGNLLS1.TheProgram)
    End Sub
    ''' <summary>
    ''' Runs the same sequence as Claverie1. Here Divider is RowCount / 50 with no lower bound, and
    ''' the cursor is restored right after the Beep.
    ''' </summary>
    Private Sub Claverie2()
        Dim i, j, k, Iteration As Integer
        Dim fraction As Single
        Dim RowCount As Integer
        Dim ScanInterval As Integer
        Dim row() As Single
        Dim ss As Double
        IsCalculating = True
        Call System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.ESCFlag2 = 0
        OkButton.Enabled = False
        CancelButton_Renamed.Focus()
        Call System.Windows.Forms.Application.DoEvents()
        Iteration = 0
        ReDim ClavData(gclvCurrentClavParms.numpts - 1, gclvCurrentClavParms.NumSets)
        ReDim ClavColumn(gclvCurrentClavParms.numpts - 1)
        ss = gclvCurrentClavParms.S * 0.0000000000001
        Call ClaverieSetup2(ss, gclvCurrentClavParms.D * 0.0000001, gclvCurrentClavParms.RPM, _
        gclvCurrentClavParms.LoadC, gclvCurrentClavParms.cdep, gclvCurrentClavParms.Inner, gclvCurrentClavParms.Outer, gclvCurrentClavParms.Meniscus, gclvCurrentClavParms.numpts, gclvCurrentClavParms.CalcInterval, gclvCurrentClavParms.Start, gclvCurrentClavParms.Interval, _
        gclvCurrentClavParms.NumSets, ClavData)
        Dim nscans As Integer
        Dim increment As Integer
        nscans = gclvCurrentClavParms.Start / gclvCurrentClavParms.CalcInterval
        increment = gclvCurrentClavParms.Interval / gclvCurrentClavParms.CalcInterval

        Call GraphInitialDistribution()

        RowCount = nscans + (gclvCurrentClavParms.NumSets - 1) * increment
        Dim Divider As Integer = RowCount / 50

        For i = 1 To gclvCurrentClavParms.NumSets
            Call ClaverieOuterIterStart2(i)

            If i = 1 Then
                ScanInterval = nscans
            Else
                ScanInterval = increment
            End If
            For j = 1 To ScanInterval
                Call ClaverieInnerIter2(j)
                Iteration = Iteration + 1
                If Iteration Mod Divider = 0 Then
                    Call System.Windows.Forms.Application.DoEvents()
                    If ESCFlag2 Then Exit For
                    Call ClaverieOuterIterEnd2(i, AU)
                    Call Gigasoft.ProEssentials.Api.PEvset(graClaverie.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, AU(0), gclvCurrentClavParms.numpts)
                    graClaverie.PeFunction.ReinitializeResetImage()
                    graClaverie.Refresh()
                    fraction = Iteration / RowCount
                    Call ClavShowFraction(fraction)
                    CancelButton_Renamed.Focus()
                    Call System.Windows.Forms.Application.DoEvents()
                End If
            Next j
            Call ClaverieOuterIterEnd2(i, ClavColumn)
            For j = 0 To gclvCurrentClavParms.numpts - 1
                ClavData(j, i) = ClavColumn(j)
            Next j
            If ESCFlag2 Then Exit For
        Next i
        If ESCFlag2 = 0 Then Call ClavShowFraction(1)
        Call ClaverieCleanup2()
        Call Beep()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If ESCFlag2 = 0 Then
            Dim rps() As Single
            ReDim rps(gclvCurrentClavParms.NumSets - 1)
            For k = 0 To gclvCurrentClavParms.NumSets - 1
                rps(k) = gclvCurrentClavParms.Start + k * gclvCurrentClavParms.Interval
            Next k
            Call TransferClavData(ClavData, gclvCurrentClavParms.RPM, rps, gclvCurrentClavParms.S, gclvCurrentClavParms.D, Me)
            gscnCurrentScans.Meniscus = gclvCurrentClavParms.Meniscus
            gscnCurrentScans.MeniscusSet = True
            IsCalculating = False
        End If
        IsCalculating = False
        If ESCFlag2 Then gfitCurrentFit.WasAborted = True
    End Sub
    Private Sub Claverie1()
        Dim i, j, k, Iteration As Integer
        Dim fraction As Single
        Dim RowCount As Integer
        Dim ScanInterval As Integer
        Dim row() As Single
        Dim ss As Double
        ' Set first so that a Cancel click processed by DoEvents stops the loop instead of closing
        ' the form.
        IsCalculating = True
        Call System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Clears any cancellation left from an earlier run.
        Me.ESCFlag2 = 0
        OkButton.Enabled = False
        CancelButton_Renamed.Focus()
        Call System.Windows.Forms.Application.DoEvents()
        Iteration = 0
        'initialize storage arrays
        ReDim ClavData(gclvCurrentClavParms.numpts - 1, gclvCurrentClavParms.NumSets)
        ReDim ClavColumn(gclvCurrentClavParms.numpts - 1)
        'initialize variables
        ss = gclvCurrentClavParms.S * 0.0000000000001
        ' S is multiplied by 1e-13 and D by 1e-7 before being passed on with the grid, timing and
        ' set parameters and the ClavData array.
        Call ClaverieSetup2(ss, gclvCurrentClavParms.D * 0.0000001, gclvCurrentClavParms.RPM, _
        gclvCurrentClavParms.LoadC, gclvCurrentClavParms.cdep, gclvCurrentClavParms.Inner, gclvCurrentClavParms.Outer, gclvCurrentClavParms.Meniscus, gclvCurrentClavParms.numpts, gclvCurrentClavParms.CalcInterval, gclvCurrentClavParms.Start, gclvCurrentClavParms.Interval, _
        gclvCurrentClavParms.NumSets, ClavData)
        Dim nscans As Integer
        Dim increment As Integer
        ' nscans counts the steps before the first set, and increment the steps between sets; each
        ' Single quotient is rounded into an Integer. Example: Start 1000, Interval 300 and
        ' CalcInterval 2 give 500 and 150.
        nscans = gclvCurrentClavParms.Start / gclvCurrentClavParms.CalcInterval
        increment = gclvCurrentClavParms.Interval / gclvCurrentClavParms.CalcInterval

        ' Redraws the step profile and resizes R and AU to numpts, so the preview writes into AU
        ' fit.
        Call GraphInitialDistribution()

        ' Counts all inner steps: with 500, 150 and 4 sets, RowCount = 500 + 3 * 150 = 950.
        RowCount = nscans + (gclvCurrentClavParms.NumSets - 1) * increment
        ' Refreshes about every 2 percent: 950 / 50 gives 19. For RowCount of 25 or less, the
        ' rounded quotient is 0, and Max keeps Divider at 1.
        Dim Divider As Integer = System.Math.Max(1, CInt(RowCount / 50))

        For i = 1 To gclvCurrentClavParms.NumSets
            Call ClaverieOuterIterStart2(i)

            ' The first set advances nscans steps, and each later set advances increment more, so
            ' set k lies at Start + (k - 1) * Interval. This matches rps below.
            If i = 1 Then
                ScanInterval = nscans
            Else
                ScanInterval = increment
            End If
            For j = 1 To ScanInterval
                Call ClaverieInnerIter2(j)
                Iteration = Iteration + 1
                ' At each checkpoint, DoEvents lets Cancel run; the current profile is then copied
                ' into AU for the chart, and the progress bar is updated.
                If Iteration Mod Divider = 0 Then
                    Call System.Windows.Forms.Application.DoEvents()
                    ' This leaves only the inner loop; the partly advanced profile is still stored
                    ' below before the outer loop exits.
                    If ESCFlag2 Then Exit For
                    Call ClaverieOuterIterEnd2(i, AU)
                    Call Gigasoft.ProEssentials.Api.PEvset(graClaverie.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, AU(0), gclvCurrentClavParms.numpts)
                    graClaverie.PeFunction.ReinitializeResetImage()
                    graClaverie.Refresh()
                    ' Example: step 19 of 950 gives 0.02, shown as 2 percent.
                    fraction = Iteration / RowCount
                    Call ClavShowFraction(fraction)
                    CancelButton_Renamed.Focus()
                    Call System.Windows.Forms.Application.DoEvents()
                End If
            Next j
            ' Reads the finished profile for set i and copies it into column i of ClavData.
            Call ClaverieOuterIterEnd2(i, ClavColumn)
            For j = 0 To gclvCurrentClavParms.numpts - 1
                ClavData(j, i) = ClavColumn(j)
            Next j
            If ESCFlag2 Then Exit For
        Next i
        If ESCFlag2 = 0 Then Call ClavShowFraction(1)
        ' Cleanup runs whether or not the run was cancelled.
        Call ClaverieCleanup2()
        Call Beep()
        ' Only a completed run is transferred. rps holds Start + k * Interval per set, e.g. 1000,
        ' 1300, 1600 for Start 1000 and Interval 300. S and D are passed here without the scaling
        ' applied earlier.
        If ESCFlag2 = 0 Then
            Dim rps() As Single
            ReDim rps(gclvCurrentClavParms.NumSets - 1)
            For k = 0 To gclvCurrentClavParms.NumSets - 1
                rps(k) = gclvCurrentClavParms.Start + k * gclvCurrentClavParms.Interval
            Next k
            Call TransferClavData(ClavData, gclvCurrentClavParms.RPM, rps, gclvCurrentClavParms.S, gclvCurrentClavParms.D, Me)
            gscnCurrentScans.Meniscus = gclvCurrentClavParms.Meniscus
            gscnCurrentScans.MeniscusSet = True
            IsCalculating = False
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
        IsCalculating = False
        ' A cancelled run marks the fit aborted, and OkButton_Click then closes without offering
        ' to save.
        If ESCFlag2 Then gfitCurrentFit.WasAborted = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub optFluor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFluor.CheckedChanged
        If IsInitializing Then Exit Sub
        ' Fluorescence mode follows the same point-count swap as absorbance, 1641 becoming 601.
        If sender.Checked Then
            Label3.Text = "Loading conc. (FI):"
            Label12.Text = "c de&pen. of s (per FI):"
            gscnCurrentScans.Fluorescence = True
            gscnCurrentScans.Interference = False
            If gclvCurrentClavParms.numpts = 1641 Then
                PointsInput.Text = "601"
                gclvCurrentClavParms.numpts = 601
            End If
        End If

    End Sub

End Class
