Option Strict Off
Option Explicit On
Partial Friend Class BoundsForm
	Inherits System.Windows.Forms.Form
	'This form allows the user to specify the upper and lower bounds for fitting parameters.

	Private PageFlag As Short
	''' <summary>
	''' TwoPages is a Short holding True (-1) or False (0), so "If TwoPages" tests for nonzero.
	''' </summary>
	Private TwoPages As Short
	''' <summary>
	''' ESCFlag is set by a KeyPress handler when Escape is pressed, and read and cleared by the
	''' Leave handler of the box that loses focus. It tells that handler to restore the stored bound
	''' instead of reading the typed text.
	''' </summary>
	Private ESCFlag As Boolean
	Private IsInitializing As Boolean
	''' <summary>
	''' MaxRows is the number of parameter rows in one column. Load sets it to 18.
	''' </summary>
	Private MaxRows As Short

    ''' <summary>
    ''' These three arrays are indexed by parameter number and grown by LoadParmRow. Entry i of each
    ''' array belongs to the same row.
    ''' </summary>
    Public ParameterName() As Label
    Public LowerB() As TextBox
    Public UpperB() As TextBox

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' EntryPoint can be Nothing when there is no managed entry assembly, which makes
                ' DeclaringType throw; the empty Catch ignores that case.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        IsInitializing = True
        InitializeComponent()
        IsInitializing = False
    End Sub

    Private Shared m_vb6FormDefInstance As BoundsForm
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As BoundsForm
        Get
            ' A default instance that has been closed and disposed is replaced by a new one
            ' instead of being returned.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' This flag makes the constructor register the new instance as the default
                ' instance.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New BoundsForm()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As BoundsForm)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click

        ' No bounds are restored here. Edits already written into ParmBounds by the Leave handlers
        ' stay there; only WasAborted records the cancel.
        gfrmCurrentfrmMain.AddtoLog("Any changes to parameter bounds listed just above were canceled; reverting to previous values")
        gfitCurrentFit.WasAborted = True
        Me.Close()

    End Sub

	''' <summary>
	''' Layout rules: up to 18 parameters use one column; 19 to 36 use two columns on one page; more
	''' than 36 use two pages of two 18-row columns each.
	''' </summary>
	Private Sub BoundsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		Icon = gfrmMainForm.Icon
        Text = TheProgram & " - Fitting Parameter Bounds"
        Dim FormatString As String
		Dim MaxCol As Short
		Dim MaxRow As Short
		Dim ParmsOnCol1 As Short
		Dim Row As Short
		Dim FormHeight As Short
		Dim NumRows As Single
		Dim ColumnBorder As Short
		
		ColumnBorder = 400
		MaxRows = 18
		'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If gfitCurrentFit.MaxParms > MaxRows Then
			'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If gfitCurrentFit.MaxParms > 2 * MaxRows Then
				TwoPages = True
				MaxCol = 2 * MaxRows - 1
			Else
				TwoPages = False
				'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				MaxCol = gfitCurrentFit.MaxParms - 1
			End If
			NumRows = 1
			' When there are two columns, the left column takes the extra row for an odd count.
			' For 25 parameters, Fix(26/2)-1 = 12, so the left column holds rows 0..12 and the
			' right column holds 13..24.
			MaxRow = Microsoft.VisualBasic.Fix((gfitCurrentFit.MaxParms + 1) / 2) - 1
			If TwoPages Then
				MaxRow = MaxRows - 1
			End If
            ' The form is widened by one column width, and the second set of header labels is
            ' shifted by the same 400.
            Me.Width = Me.Width + ColumnBorder
			'these dynamic controls will be invisible by default
			Me.Label1_1.Top = Me.Label1_0.Top
			Me.Label1_1.Left = Me.Label1_0.Left + ColumnBorder
            Me.Label1_1.Visible = True
            Me.Label3_1.Text = Me.Label3_0.Text
            Me.Label3_1.Top = Me.Label3_0.Top
            Me.Label3_1.Left = Me.Label3_0.Left + ColumnBorder
            Me.Label3_1.Visible = True
            Me.Label2_1.Text = Me.Label2_0.Text
            Me.Label2_1.Top = Me.Label2_0.Top
            Me.Label2_1.Left = Me.Label2_0.Left + ColumnBorder
            Me.Label2_1.Visible = True

		Else
			'only one page of parameters
			NumRows = 0
            'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			MaxRow = gfitCurrentFit.MaxParms - 1
		End If
        ' For 10 rows, the height is 120 + 250 = 370.
        FormHeight = 120 + 25 * (MaxRow + 1)
        ' The form moves up by half of its growth so that it stays centered vertically. Top must
        ' be adjusted before Height is changed, because the old Height is used here.
        Me.Top = Me.Top - (FormHeight - Me.Height) / 2
        Me.Height = FormHeight

        For Row = 0 To MaxRow
            'the following sets up rows of guesses on the left column
            LoadParmRow(Row, 0)
            Me.ParameterName(Row).Visible = True
            Me.UpperB(Row).Visible = True
            Me.LowerB(Row).Visible = True
        Next Row
        ' A nonzero NumRows marks the two-column layout.
        If NumRows <> 0 Then
            'two columns of guesses, Sets up right column of guesses
            If TwoPages Then
                ' This is the last index in the right column of page 1: 35 with two pages,
                ' otherwise MaxParms-1.
                ParmsOnCol1 = 2 * MaxRows - 1
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ParmsOnCol1 = gfitCurrentFit.MaxParms - 1
            End If
            For Row = MaxRow + 1 To ParmsOnCol1
                LoadParmRow(Row, ColumnBorder)
                ' Rows in the right column restart at the top. Row MaxRow+1 gets the same Top
                ' values as row 0.
                Me.ParameterName(Row).Top = 40 + 25 * (Row - MaxRow - 1)
                Me.LowerB(Row).Top = 38 + 25 * (Row - MaxRow - 1)
                Me.UpperB(Row).Top = 38 + 25 * (Row - MaxRow - 1)
                Me.ParameterName(Row).Visible = True
                Me.LowerB(Row).Visible = True
                Me.UpperB(Row).Visible = True
            Next Row
        End If
        If TwoPages Then
            'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If gfitCurrentFit.MaxParms > 3 * MaxRows Then
                MaxCol = 3 * MaxRows - 1
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MaxCol = gfitCurrentFit.MaxParms - 1
            End If
            ' Page-2 rows take the same positions as page-1 rows. Index 2*MaxRows (36) is placed
            ' at the top of the left column.
            For Row = 2 * MaxRows To MaxCol
                'the following sets up rows of guesses on the left column
                LoadParmRow(Row, 0)
                Me.ParameterName(Row).Top = 40 + 25 * (Row - 2 * MaxRows)
                Me.LowerB(Row).Top = 38 + 25 * (Row - 2 * MaxRows)
                Me.UpperB(Row).Top = 38 + 25 * (Row - 2 * MaxRows)
                Me.ParameterName(Row).Visible = False
                Me.LowerB(Row).Visible = False
                Me.UpperB(Row).Visible = False
            Next Row
            'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If gfitCurrentFit.MaxParms > 3 * MaxRows Then
                'Sets up right column of guesses
                'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                For Row = 3 * MaxRows To gfitCurrentFit.MaxParms - 1
                    LoadParmRow(Row, ColumnBorder)
                    Me.ParameterName(Row).Top = 40 + 25 * (Row - 3 * MaxRows)
                    Me.LowerB(Row).Top = 38 + 25 * (Row - 3 * MaxRows)
                    Me.UpperB(Row).Top = 38 + 25 * (Row - 3 * MaxRows)
                    Me.ParameterName(Row).Visible = False
                    Me.LowerB(Row).Visible = False
                    Me.UpperB(Row).Visible = False
                Next Row
            End If
		End If
        ' For 10 rows, this gives 46 + 250 = 296, the designer position of the buttons.
        Me.OkButton.Top = 46 + 25 * (MaxRow + 1)
        Me.CancelButton_Renamed.Top = Me.OkButton.Top
        'making the tab order work properly
        'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.OkButton.TabIndex = 2 * gfitCurrentFit.MaxParms
        'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.CancelButton_Renamed.TabIndex = 2 * gfitCurrentFit.MaxParms + 1
        Dim ButtonSeparation As Short
        ButtonSeparation = CancelButton_Renamed.Left - OkButton.Left
        ' The OK/Cancel pair is centered as a unit while its spacing is kept. The designer spacing
        ' is 210-115 = 95.
        OkButton.Left = Me.Width / 2 - OkButton.Width / 2 - ButtonSeparation / 2
        CancelButton_Renamed.Left = OkButton.Left + ButtonSeparation
        'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For Row = 0 To gfitCurrentFit.MaxParms - 1
            ParameterName(Row).Text = gfitCurrentFit.ParmLabels(Row)
            ' Units are appended in brackets only when the parameter has them.
            If gfitCurrentFit.ParmUnits(Row) <> "" Then
                ParameterName(Row).Text &= "  [" & gfitCurrentFit.ParmUnits(Row) & "]"
            End If
            FormatString = StripForm(gfitCurrentFit.ParmFormats(Row))
            ' This uses the same format as the Escape restore in the Leave handlers, so a box that
            ' is left unchanged shows identical text.
            LowerB(Row).Text = Format(gfitCurrentFit.ParmBounds(Row, 0), FormatString)
            UpperB(Row).Text = Format(gfitCurrentFit.ParmBounds(Row, 1), FormatString)
        Next Row
        ' PageFlag False means that page 1 is showing.
        PageFlag = False
        ' Page2 is placed one button spacing to the left of OK.
        Page2.Left = 2 * OkButton.Left - CancelButton_Renamed.Left
        Page2.Top = OkButton.Top
        If TwoPages Then
            Page2.Visible = True
            Page2.Enabled = True
        End If


        HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "dcdt+.chm"
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Cursor.Current = System.Windows.Forms.Cursors.Default
        SetFormSize(Me, Me.ReSize1)

    End Sub
	
	''' <summary>
	''' This handler is also wired to the Enter event of the upper-bound boxes. It works for either
	''' box because it uses the sender.
	''' </summary>
	Private Sub LowerB_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim asender As System.Windows.Forms.TextBox
        asender = CType(eventSender, System.Windows.Forms.TextBox)
        HighLightBox(asender)
    End Sub

	Private Sub LowerB_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        
        Dim Index As Integer
        Dim FormatString As String
        Dim BVal As Single

        ' Tag holds the row index as text; it is set in LoadParmRow.
        Index = CInt(CType(eventSender, System.Windows.Forms.TextBox).Tag)
        ' CShort(True) is -1, so this condition holds only when Escape was not pressed.
        If (-CShort(ESCFlag)) = 0 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object LowerB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            BVal = CvSng(LowerB(Index).Text)
            ' A relative tolerance of 1e-5 avoids logging a change when the box only re-shows the
            ' stored value after rounding. For a stored bound of 100, a new value of 100.0005
            ' (difference 0.0005, which is 0.001 or less) is ignored. For a stored bound of 0, any
            ' nonzero difference counts as a change.
            If Math.Abs(BVal - gfitCurrentFit.ParmBounds(Index, 0)) > (0.00001 * Math.Abs(gfitCurrentFit.ParmBounds(Index, 0))) Then
                'UPGRADE_WARNING: Couldn't resolve default property of object LowerB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gfitCurrentFit.ParmBounds(Index, 0) = CvSng(LowerB(Index).Text)
                gfrmCurrentfrmMain.AddtoLog("Lower bound on parameter " & gfitCurrentFit.ParmLabels(Index) & " changed to " & LowerB(Index).Text & " " & gfitCurrentFit.ParmUnits(Index) & ".")
            End If
        Else
            'restore previous value of guess
            FormatString = StripForm(gfitCurrentFit.ParmFormats(Index))
            'UPGRADE_WARNING: Couldn't resolve default property of object LowerB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            LowerB(Index).Text = Format(gfitCurrentFit.ParmBounds(Index, 0), FormatString)
            ' The flag is cleared so that only the box that received Escape is restored.
            ESCFlag = False
        End If
		'UPGRADE_WARNING: Couldn't resolve default property of object LowerB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Unhighlight(LowerB(Index))
    End Sub

    Private Sub OkButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub
	
	Private Sub Page2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Page2.Click
        Dim i As Short

        ' The form is disabled while rows are hidden and shown, so that no box receives input
        ' mid-swap.
        Me.Enabled = False
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		' PageFlag True means that page 2 is showing and is about to be swapped back to page 1.
		If PageFlag Then
			'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			For i = 2 * MaxRows To gfitCurrentFit.MaxParms - 1
                Me.ParameterName(i).Visible = False
                Me.UpperB(i).Visible = False
                Me.LowerB(i).Visible = False
			Next i
			For i = 0 To 2 * MaxRows - 1
                Me.ParameterName(i).Visible = True
                Me.UpperB(i).Visible = True
                Me.LowerB(i).Visible = True
			Next i
            Page2.Text = "Page &2"
            PageFlag = False
		Else
			For i = 0 To 2 * MaxRows - 1
                Me.ParameterName(i).Visible = False
                Me.UpperB(i).Visible = False
                Me.LowerB(i).Visible = False
			Next i
			'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			For i = 2 * MaxRows To gfitCurrentFit.MaxParms - 1
                Me.ParameterName(i).Visible = True
                Me.UpperB(i).Visible = True
                Me.LowerB(i).Visible = True
			Next i
            Page2.Text = "Page &1"
            PageFlag = True
        End If
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Enabled = True
	End Sub
	
    Private Sub LowerB_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short

        KeyAscii = Asc(eventArgs.KeyChar)
        Dim i As Integer
        i = CInt(CType(eventSender, System.Windows.Forms.TextBox).Tag)
        ' Floatin is given the key before the Select below sees it.
        Floatin(KeyAscii, LowerB(i))
        Select Case KeyAscii
            Case System.Windows.Forms.Keys.Escape
                ' The flag must be set before the focus moves. Moving the focus raises Leave on
                ' this box, and that handler uses the flag to restore the value.
                ESCFlag = True
                'UPGRADE_WARNING: Couldn't resolve default property of object UpperB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                UpperB(i).Focus()
                KeyAscii = 0
            Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter
                'UPGRADE_WARNING: Couldn't resolve default property of object UpperB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                UpperB(i).Focus()
                KeyAscii = 0
        End Select
        ' A KeyAscii of 0 marks a key that has been consumed, so the TextBox does not insert it.
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

	Private Sub UpperB_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short

        KeyAscii = Asc(eventArgs.KeyChar)
        Dim i As Integer
        i = CInt(CType(eventSender, System.Windows.Forms.TextBox).Tag)
        Floatin(KeyAscii, UpperB(i))
        Select Case KeyAscii
            Case System.Windows.Forms.Keys.Escape
                ESCFlag = True
                KeyAscii = 0
                'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If i < gfitCurrentFit.MaxParms - 1 Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object LowerB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    LowerB(i + 1).Focus()
                Else
                    OkButton.Focus()
                End If
            Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter
                KeyAscii = 0
                'UPGRADE_WARNING: Couldn't resolve default property of object gfitCurrentFit.MaxParms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If i < gfitCurrentFit.MaxParms - 1 Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object LowerB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    LowerB(i + 1).Focus()
                Else
                    OkButton.Focus()
                End If
        End Select
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

	Private Sub UpperB_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Integer
        Dim BVal As Single
        Dim FormatString As String

        Index = CInt(CType(eventSender, System.Windows.Forms.TextBox).Tag)
        ' CShort(True) is -1, so this condition holds only when Escape was not pressed.
        If (-CShort(ESCFlag)) = 0 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object UpperB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            BVal = CvSng(UpperB(Index).Text)
            ' The same 1e-5 relative tolerance is used as for the lower bound. A stored bound of 0
            ' treats any nonzero difference as a change.
            If System.Math.Abs(BVal - gfitCurrentFit.ParmBounds(Index, 1)) > 0.00001 * System.Math.Abs(gfitCurrentFit.ParmBounds(Index, 1)) Then
                'UPGRADE_WARNING: Couldn't resolve default property of object UpperB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gfitCurrentFit.ParmBounds(Index, 1) = CvSng(UpperB(Index).Text)
                gfrmCurrentfrmMain.AddtoLog("Upper bound on parameter " & gfitCurrentFit.ParmLabels(Index) & " changed to " & UpperB(Index).Text & " " & gfitCurrentFit.ParmUnits(Index) & ".")
            End If
        Else
            'restore previous value of guess
            FormatString = StripForm(gfitCurrentFit.ParmFormats(Index))
            'UPGRADE_WARNING: Couldn't resolve default property of object UpperB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            UpperB(Index).Text = Format(gfitCurrentFit.ParmBounds(Index, 1), FormatString)
            ' The flag is cleared so that only the box that received Escape is restored.
            ESCFlag = False
        End If
		'UPGRADE_WARNING: Couldn't resolve default property of object UpperB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Unhighlight(UpperB(Index))
    End Sub

    ''' <summary>
    ''' This creates the label and the two bound boxes for parameter i. Offset is the horizontal
    ''' shift: 0 or ColumnBorder. Top is computed from i, so callers re-set it for rows that do not
    ''' start at the top of the first column.
    ''' </summary>
    Private Sub LoadParmRow(ByVal i As Integer, ByVal offset As Integer)
        On Error GoTo LoadParmRowErr
        ' The arrays are created on the first call, then grown to fit i. Preserve keeps the rows
        ' that have already been built.
        If ParameterName Is Nothing Then
            ReDim ParameterName(0)
            ReDim LowerB(0)
            ReDim UpperB(0)
        End If
        If i > UBound(ParameterName) Then
            ReDim Preserve ParameterName(i)
            ReDim Preserve LowerB(i)
            ReDim Preserve UpperB(i)
        End If

        ParameterName(i) = New Label
        ParameterName(i).Height = 21
        ParameterName(i).Width = 168
        ParameterName(i).Top = 40 + i * 25
        ParameterName(i).Left = 6 + offset
        ParameterName(i).TextAlign = ContentAlignment.TopRight
        Panel1.Controls.Add(ParameterName(i))

        LowerB(i) = New TextBox
        LowerB(i).Height = 23
        LowerB(i).Width = 98
        LowerB(i).Top = 38 + i * 25
        LowerB(i).Left = 183 + offset
        LowerB(i).TextAlign = HorizontalAlignment.Center
        Panel1.Controls.Add(LowerB(i))
        AddHandler LowerB(i).Leave, AddressOf Me.LowerB_Leave
        AddHandler LowerB(i).KeyPress, AddressOf Me.LowerB_KeyPress
        AddHandler LowerB(i).Enter, AddressOf Me.LowerB_Enter

        UpperB(i) = New TextBox
        UpperB(i).Height = 23
        UpperB(i).Width = 98
        UpperB(i).Top = 38 + i * 25
        UpperB(i).Left = 288 + offset
        UpperB(i).TextAlign = HorizontalAlignment.Center
        Panel1.Controls.Add(UpperB(i))
        AddHandler UpperB(i).Leave, AddressOf Me.UpperB_Leave
        AddHandler UpperB(i).KeyPress, AddressOf Me.UpperB_KeyPress
        ' Both boxes share the highlight-on-enter handler.
        AddHandler UpperB(i).Enter, AddressOf Me.LowerB_Enter

        'these are needed for the proper tab ordering
        LowerB(i).TabIndex = 2 * i
        UpperB(i).TabIndex = 2 * i + 1

        ' The row index is stored as text, and the event handlers read it back with CInt.
        LowerB(i).Tag = Format(i, "")
        UpperB(i).Tag = Format(i, "")
        Exit Sub

' Resume Next continues with the statement after the one that failed, so a row can be left partly
' built.
LoadParmRowErr:
        MsgBox("Error:" & Err.Description & "during parameter guess controls addition routine, trying to continue...")
        Resume Next

    End Sub
End Class
