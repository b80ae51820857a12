' Edits the linking constraints of the current fit: each of up to five species can be tied to one
' other species with a ratio, once for s and once for mass. Load copies gfitCurrentFit's
' constraints into two five-entry link arrays and the ratio boxes, and ShowLinks mirrors those
' arrays onto 25 radio buttons per side, five per species. Clicks go through SetLink, which
' changes a link array and then redraws the buttons. Only OK writes new constraint arrays back to
' gfitCurrentFit; any other way of closing puts back the arrays saved at Load.
Option Strict Off
Option Explicit On

Partial Friend Class ConstraintForm
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
	Friend WithEvents cmdSwitchOligomers As System.Windows.Forms.Button
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

	Private Shared m_vb6FormDefInstance As ConstraintForm
	Private Shared m_InitializingDefInstance As Boolean

	''' <summary>
	''' Ratios are shown with three decimals, so 1.5 becomes "1.500".
	''' </summary>
	Private Const A As String = "#0.000"

	Private OldSConstraints() As GofSFit.SConstraint  'array of constraints
	Private OldNumSConstraints As Short		 'the number of existing constraints
	Private LinkMatrix() As Short    'matrix holding extra linking constraints

	Private OldMConstraints() As GofSFit.SConstraint  'array of constraints
	Private OldNumMConstraints As Short		 'the number of existing constraints
	Private MLinkMatrix() As Short    'matrix holding extra linking constraints

	Private MoptLinkTo() As System.Windows.Forms.RadioButton 'array of option buttons
	Private OptLinkTo() As System.Windows.Forms.RadioButton 'array of option buttons
	Private MWRatioInput() As System.Windows.Forms.TextBox 'array of ratio fields
	Private RatioInput() As System.Windows.Forms.TextBox 'array of ratio fields
	Private Label2() As Label 'array of Weight label fields
	Private LinkToFrame() As System.Windows.Forms.GroupBox 'array of the links
	Private MLinkToFrame() As System.Windows.Forms.GroupBox 'array of the links
	''' <summary>
	''' True while ShowLinks sets Checked in code, so the CheckedChanged handlers ignore those
	''' changes instead of calling SetLink, which would call ShowLinks again.
	''' </summary>
	Private SettingButtons As Boolean

	Private Sub ConstraintForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short, k As Short
		Icon = gfrmMainForm.Icon
		' Button 5 * i + k is slot k of species i (0-based); slot 0 is "none", so five species
		' give 25 buttons per side.
		OptLinkTo = New System.Windows.Forms.RadioButton() {_optLinkTo_0, _optLinkTo_1, _optLinkTo_2, _optLinkTo_3, _optLinkTo_4, _optLinkTo_5, _optLinkTo_6, _optLinkTo_7, _optLinkTo_8, _optLinkTo_9, _optLinkTo_10, _optLinkTo_11, _optLinkTo_12, _optLinkTo_13, _optLinkTo_14, _optLinkTo_15, _optLinkTo_16, _optLinkTo_17, _optLinkTo_18, _optLinkTo_19, _optLinkTo_20, _optLinkTo_21, _optLinkTo_22, _optLinkTo_23, _optLinkTo_24}
		MoptLinkTo = New System.Windows.Forms.RadioButton() {_MoptLinkTo_0, _MoptLinkTo_1, _MoptLinkTo_2, _MoptLinkTo_3, _MoptLinkTo_4, _MoptLinkTo_5, _MoptLinkTo_6, _MoptLinkTo_7, _MoptLinkTo_8, _MoptLinkTo_9, _MoptLinkTo_10, _MoptLinkTo_11, _MoptLinkTo_12, _MoptLinkTo_13, _MoptLinkTo_14, _MoptLinkTo_15, _MoptLinkTo_16, _MoptLinkTo_17, _MoptLinkTo_18, _MoptLinkTo_19, _MoptLinkTo_20, _MoptLinkTo_21, _MoptLinkTo_22, _MoptLinkTo_23, _MoptLinkTo_24}
		RatioInput = New System.Windows.Forms.TextBox() {_RatioInput_0, _RatioInput_1, _RatioInput_2, _RatioInput_3, _RatioInput_4}
		MWRatioInput = New System.Windows.Forms.TextBox() {_MWRatioInput_0, _MWRatioInput_1, _MWRatioInput_2, _MWRatioInput_3, _MWRatioInput_4}
		Label2 = New Label() {_Label2_0, _Label2_1, _Label2_2, _Label2_3, _Label2_4, _Label2_5, _Label2_6, _Label2_7, _Label2_8, _Label2_9, _Label2_10, _Label2_11}
		LinkToFrame = New System.Windows.Forms.GroupBox() {_LinkToFrame_0, _LinkToFrame_1, _LinkToFrame_2, _LinkToFrame_3, _LinkToFrame_4}
		MLinkToFrame = New System.Windows.Forms.GroupBox() {_MLinkToFrame_0, _MLinkToFrame_1, _MLinkToFrame_2, _MLinkToFrame_3, _MLinkToFrame_4}

		' The arrays are kept as they are, since OK builds new ones; Cancel puts these back.
		OldSConstraints = gfitCurrentFit.SConstraints
		OldNumSConstraints = gfitCurrentFit.NumSConstraints
		OldMConstraints = gfitCurrentFit.MConstraints
		OldNumMConstraints = gfitCurrentFit.NumMConstraints

		' LinkMatrix(i) is the 1-based species that species i + 1 is linked to, 0 for none.
		ReDim LinkMatrix(4)
		ReDim MLinkMatrix(4)
		' Bit 1 of DoConstraints marks s constraints in use and bit 2 marks mass constraints;
		' Linked and LinkedTo are 1-based, hence the - 1 below.
		If gfitCurrentFit.DoConstraints And 1 Then
			For k = 0 To gfitCurrentFit.NumSConstraints - 1
				i = gfitCurrentFit.SConstraints(k).Linked - 1
				LinkMatrix(i) = gfitCurrentFit.SConstraints(k).LinkedTo
				RatioInput(i).Text = Format(gfitCurrentFit.SConstraints(k).Ratio, A)
			Next k
		End If
		If gfitCurrentFit.DoConstraints And 2 Then
			For k = 0 To gfitCurrentFit.NumMConstraints - 1
				i = gfitCurrentFit.MConstraints(k).Linked - 1
				MLinkMatrix(i) = gfitCurrentFit.MConstraints(k).LinkedTo
				MWRatioInput(i).Text = Format(gfitCurrentFit.MConstraints(k).Ratio, A)
			Next k
		End If
		ShowLinks()
		' Species beyond the current count, and the mass side when mass is not fitted, take no links.
		For i = 0 To 4
			LinkToFrame(i).Enabled = i < gfitCurrentFit.NumSpecies
			MLinkToFrame(i).Enabled = i < gfitCurrentFit.NumSpecies And gfitCurrentFit.DoMW
			For k = 1 To 4
				' Slot 0 always stays enabled; slots 1 to 4 are enabled only if their target
				' species exists, so with NumSpecies = 3 the buttons of species 1 that point at
				' species 4 and 5 are disabled.
				OptLinkTo(5 * i + k).Enabled = LinkTarget(5 * i + k) < gfitCurrentFit.NumSpecies
				MoptLinkTo(5 * i + k).Enabled = LinkTarget(5 * i + k) < gfitCurrentFit.NumSpecies
			Next k
		Next i

		' The help file is looked for beside the executable.
		HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "dcdt+.chm"
		SetFormSize(Me, ReSize1)
	End Sub

	''' <summary>
	''' The 0-based species that radio button k links to: species k \ 5 has "none" at k Mod 5 = 0
	''' and then the other species in order, so the buttons of species 2 are none, 1, 3, 4, 5.
	''' </summary>
	Private Function LinkTarget(ByVal k As Integer) As Short
		' For k = 7 (species 1, slot 2) the test 2 - 1 < 1 fails, so it returns 2; for k = 6 it
		' returns 0. Slot 0 gives -1, which ShowLinks masks with its k > 0 test.
		If k Mod 5 - 1 < k \ 5 Then Return k Mod 5 - 1 Else Return k Mod 5
	End Function

	''' <summary>Checks the buttons and enables the ratio boxes that LinkMatrix and MLinkMatrix describe.</summary>
	Private Sub ShowLinks()
		Dim i, k As Short
		' Raise the guard before any Checked change, since each one fires a CheckedChanged
		' handler.
		SettingButtons = True
		For i = 0 To 4
			For k = 0 To 4
				' LinkMatrix holds 1-based species and LinkTarget gives 0-based ones, hence the -
				' 1; a value of 0 checks the none slot instead.
				OptLinkTo(5 * i + k).Checked = (k = 0 And LinkMatrix(i) = 0) Or (k > 0 And LinkTarget(5 * i + k) = LinkMatrix(i) - 1)
				MoptLinkTo(5 * i + k).Checked = (k = 0 And MLinkMatrix(i) = 0) Or (k > 0 And LinkTarget(5 * i + k) = MLinkMatrix(i) - 1)
			Next k
			' A ratio box is usable only while its species has a link.
			RatioInput(i).Enabled = LinkMatrix(i) <> 0
			MWRatioInput(i).Enabled = MLinkMatrix(i) <> 0
		Next i
		SettingButtons = False
	End Sub

	''' <summary>
	''' Sets the link of species k \ 5 in Links from button k. A link to a species that is itself
	''' linked, or from a species that others are linked to, would chain or loop: it is refused and
	''' the buttons show the links as they were.
	''' </summary>
	Private Sub SetLink(ByVal k As Integer, ByVal Links() As Short)
		Dim i As Short, j As Short
		' i is the species being set; slot 0 clears its link without any check.
		i = k \ 5
		If k Mod 5 = 0 Then
			Links(i) = 0
		Else
			' Looks for any species already linked to i; if there is none, the loop runs out and
			' leaves j at 5.
			For j = 0 To 4
				If Links(j) = i + 1 Then Exit For
			Next j
			' Example: with Links = {0, 1, 0, 0, 0} (species 2 tied to species 1), tying species 1
			' to 3 is refused because j stops at 1, and tying species 3 to 2 is refused because
			' Links(1) is not 0.
			If Links(LinkTarget(k)) <> 0 Or j <= 4 Then
				Beep()
			Else
				Links(i) = LinkTarget(k) + 1
			End If
		End If
		' Redrawing after a refusal re-checks the old button, undoing the click the user made.
		ShowLinks()
	End Sub

	Private Sub optLinkTo_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optLinkTo_0.CheckedChanged, _optLinkTo_1.CheckedChanged, _optLinkTo_2.CheckedChanged, _optLinkTo_3.CheckedChanged, _optLinkTo_4.CheckedChanged, _optLinkTo_5.CheckedChanged, _optLinkTo_6.CheckedChanged, _optLinkTo_7.CheckedChanged, _optLinkTo_8.CheckedChanged, _optLinkTo_9.CheckedChanged, _optLinkTo_10.CheckedChanged, _optLinkTo_11.CheckedChanged, _optLinkTo_12.CheckedChanged, _optLinkTo_13.CheckedChanged, _optLinkTo_14.CheckedChanged, _optLinkTo_15.CheckedChanged, _optLinkTo_16.CheckedChanged, _optLinkTo_17.CheckedChanged, _optLinkTo_18.CheckedChanged, _optLinkTo_19.CheckedChanged, _optLinkTo_20.CheckedChanged, _optLinkTo_21.CheckedChanged, _optLinkTo_22.CheckedChanged, _optLinkTo_23.CheckedChanged, _optLinkTo_24.CheckedChanged
		' A radio change fires for the button losing the check and for the one gaining it; only
		' the latter is acted on. Array.IndexOf turns the sender back into k.
		If SettingButtons Or Not eventSender.Checked Then Exit Sub
		SetLink(Array.IndexOf(OptLinkTo, eventSender), LinkMatrix)
	End Sub

	Private Sub MoptLinkTo_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _MoptLinkTo_0.CheckedChanged, _MoptLinkTo_1.CheckedChanged, _MoptLinkTo_2.CheckedChanged, _MoptLinkTo_3.CheckedChanged, _MoptLinkTo_4.CheckedChanged, _MoptLinkTo_5.CheckedChanged, _MoptLinkTo_6.CheckedChanged, _MoptLinkTo_7.CheckedChanged, _MoptLinkTo_8.CheckedChanged, _MoptLinkTo_9.CheckedChanged, _MoptLinkTo_10.CheckedChanged, _MoptLinkTo_11.CheckedChanged, _MoptLinkTo_12.CheckedChanged, _MoptLinkTo_13.CheckedChanged, _MoptLinkTo_14.CheckedChanged, _MoptLinkTo_15.CheckedChanged, _MoptLinkTo_16.CheckedChanged, _MoptLinkTo_17.CheckedChanged, _MoptLinkTo_18.CheckedChanged, _MoptLinkTo_19.CheckedChanged, _MoptLinkTo_20.CheckedChanged, _MoptLinkTo_21.CheckedChanged, _MoptLinkTo_22.CheckedChanged, _MoptLinkTo_23.CheckedChanged, _MoptLinkTo_24.CheckedChanged
		If SettingButtons Or Not eventSender.Checked Then Exit Sub
		SetLink(Array.IndexOf(MoptLinkTo, eventSender), MLinkMatrix)
	End Sub

	Private Sub RatioInput_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _RatioInput_0.Enter, _RatioInput_1.Enter, _RatioInput_2.Enter, _RatioInput_3.Enter, _RatioInput_4.Enter, _MWRatioInput_0.Enter, _MWRatioInput_1.Enter, _MWRatioInput_2.Enter, _MWRatioInput_3.Enter, _MWRatioInput_4.Enter
		Call NUMINPUT.HighLightBox(eventSender)
	End Sub

	Private Sub RatioInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _RatioInput_0.KeyPress, _RatioInput_1.KeyPress, _RatioInput_2.KeyPress, _RatioInput_3.KeyPress, _RatioInput_4.KeyPress, _MWRatioInput_0.KeyPress, _MWRatioInput_1.KeyPress, _MWRatioInput_2.KeyPress, _MWRatioInput_3.KeyPress, _MWRatioInput_4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Call NUMINPUT.Floatin(KeyAscii, CType(eventSender, System.Windows.Forms.TextBox))
		' Tab, Return and Escape have the same codes as their Keys values (9, 13, 27); each is
		' swallowed and moves focus to OK, which fires Leave and so checks the ratio.
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Escape
				KeyAscii = 0
				OkButton.Focus()
		End Select
		' A zero KeyAscii marks the key handled so it never reaches the box.
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	''' <summary>An s ratio must be above 0; a mass ratio above 0, or -1 to scale mass with s to the 3/2 power.</summary>
	Private Sub RatioInput_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _RatioInput_0.Leave, _RatioInput_1.Leave, _RatioInput_2.Leave, _RatioInput_3.Leave, _RatioInput_4.Leave, _MWRatioInput_0.Leave, _MWRatioInput_1.Leave, _MWRatioInput_2.Leave, _MWRatioInput_3.Leave, _MWRatioInput_4.Leave
		Dim Box As System.Windows.Forms.TextBox = eventSender
		Dim RatioVal As Single
		Call NUMINPUT.Unhighlight(Box)
		RatioVal = NUMINPUT.CvSng(Box.Text)
		' -1 is accepted only for a box found in MWRatioInput. Example: "2" becomes "2.000", while
		' "0", or "-1" in an s box, beeps, warns and puts focus back in the box.
		If RatioVal > 0 Or (RatioVal = -1 And Array.IndexOf(MWRatioInput, Box) >= 0) Then
			Box.Text = Format(RatioVal, A)
		Else
			Beep()
			MsgBox("You must enter a positive, non-zero ratio (or -1 for a mass ratio)", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, WGNLLS1.TheProgram)
			Box.Focus()
		End If
	End Sub

	Private Sub OkButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkButton.Click
		Dim i As Short
		With gfitCurrentFit
			' An upper bound of MaxSpecies - 2 gives MaxSpecies - 1 slots. For links made through
			' SetLink every target is unlinked, so at least one species stays unlinked and at most
			' NumSpecies - 1 entries are filled.
			.SConstraints = New GofSFit.SConstraint(.MaxSpecies - 2) {}
			.MConstraints = New GofSFit.SConstraint(.MaxSpecies - 2) {}
			.NumSConstraints = 0
			.NumMConstraints = 0
			' Links on species at or above NumSpecies are dropped here, and mass links are kept
			' only while DoMW is set.
			For i = 0 To .NumSpecies - 1
				If LinkMatrix(i) <> 0 Then
					.SConstraints(.NumSConstraints).Linked = i + 1
					.SConstraints(.NumSConstraints).LinkedTo = LinkMatrix(i)
					.SConstraints(.NumSConstraints).Ratio = NUMINPUT.CvSng(RatioInput(i).Text)
					.NumSConstraints += 1
				End If
				If MLinkMatrix(i) <> 0 And .DoMW Then
					.MConstraints(.NumMConstraints).Linked = i + 1
					.MConstraints(.NumMConstraints).LinkedTo = MLinkMatrix(i)
					.MConstraints(.NumMConstraints).Ratio = NUMINPUT.CvSng(MWRatioInput(i).Text)
					.NumMConstraints += 1
				End If
			Next i
			' DoConstraints is rebuilt from the counts: 0 for none, 1 for s only, 2 for mass only,
			' 3 for both.
			.DoConstraints = 0
			If .NumSConstraints > 0 Then .DoConstraints = 1
			If .NumMConstraints > 0 Then .DoConstraints = .DoConstraints Or 2
		End With
		' Closed sees OK here and keeps the new arrays.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub

	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		' Closing this way leaves DialogResult other than OK, so Closed restores the saved
		' constraints.
		Me.Close()
	End Sub

	''' <summary>Closed without OK (Cancel or the title bar) puts back the constraints that were there.</summary>
	Private Sub ConstraintForm_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then Exit Sub
		With gfitCurrentFit
			.SConstraints = OldSConstraints
			.NumSConstraints = OldNumSConstraints
			.MConstraints = OldMConstraints
			.NumMConstraints = OldNumMConstraints
			' The flags are derived from the restored counts rather than saved at Load.
			.DoConstraints = 0
			If .NumSConstraints > 0 Then .DoConstraints = 1
			If .NumMConstraints > 0 Then .DoConstraints = .DoConstraints Or 2
		End With
	End Sub

	Private Sub ClearSButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ClearSButton.Click
		' ReDim without Preserve zeroes all five entries, meaning no links; gfitCurrentFit itself
		' changes only on OK.
		ReDim LinkMatrix(4)
		ShowLinks()
	End Sub

	Private Sub ClearMButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ClearMButton.Click
		ReDim MLinkMatrix(4)
		ShowLinks()
	End Sub

	Private Sub ClearAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ClearAllButton.Click
		ReDim LinkMatrix(4)
		ReDim MLinkMatrix(4)
		ShowLinks()
	End Sub

	''' <summary>Each oligomer label holds the other set in its Tag.</summary>
	Private Sub cmdSwitchOligomers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSwitchOligomers.Click
		Dim i As Short, Swap As String
		' Swaps Text and Tag on all twelve labels, so two clicks bring back the first text.
		For i = 0 To 11
			Swap = Label2(i).Text
			Label2(i).Text = Label2(i).Tag
			Label2(i).Tag = Swap
		Next i
		' The caption is compared exactly, so any other starting caption becomes "Show bigger
		' oligomers" on the first click.
		If cmdSwitchOligomers.Text = "Show bigger oligomers" Then
			cmdSwitchOligomers.Text = "Show smaller oligomers"
		Else
			cmdSwitchOligomers.Text = "Show bigger oligomers"
		End If
	End Sub

End Class
