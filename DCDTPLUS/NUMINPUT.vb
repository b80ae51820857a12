' Keystroke filters for text boxes, plus form sizing and font scaling driven by the screen DPI.
' The filter routines are called from KeyPress handlers with the typed character code passed
' ByRef. Each one inspects the box's text, caret and selection, and rejects a character by setting
' the code to Keys.None (0). A shared flag, PastFirst, ties them to HighLightBox and Unhighlight:
' after a box is highlighted, the first ordinary keystroke into a selection that starts at
' position 0 replaces the whole text, and later keystrokes edit normally. GetScreenInfo fills
' Font_DPI, which ScaleFonts and SetFormSize2 divide by, and Floatin sets DecimalMarker through
' TestDecimalMarker the first time it is needed.
Option Strict Off
Option Explicit On

Imports LarcomAndYoung.Windows.Forms
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.permissions
Module NUMINPUT
    Public HighLightColor As Int32
    ''' <summary>
    ''' False right after HighLightBox or Unhighlight and set True by the first keystroke any filter
    ''' sees; one flag serves all boxes, so highlighting one box arms the type-over behavior for
    ''' whichever box is typed into next.
    ''' </summary>
    Dim PastFirst As Boolean
    ''' <summary>
    ''' Returns 0 for anything IsNumeric rejects, including an empty string; otherwise the implicit
    ''' conversion allowed by Option Strict Off does the parsing.
    ''' </summary>
    Public Function CvSng(ByRef T As String) As Single
        If IsNumeric(T) Then
            CvSng = T
        Else : CvSng = 0
        End If
    End Function

    ''' <summary>
    ''' Removes every occurrence of del from in1 in place, searching again from the start after each
    ''' cut, so pieces that join into a new match are removed too. Example: in1 "a,,b", del ",": Loc
    ''' is 2, Left gives "a", Right takes 4-2-1+1=2 characters ",b", giving "a,b", and the next pass
    ''' gives "ab".
    ''' </summary>
    Public Sub DelSubString(ByRef in1 As String, ByRef del As String)
        Dim Loc, const1 As Integer
        Loc = InStr(in1, del)
        const1 = Len(del)
        Do Until Loc = 0
            in1 = Microsoft.VisualBasic.Left(in1, Loc - 1) & Microsoft.VisualBasic.Right(in1, Len(in1) - Loc - const1 + 1)
            Loc = InStr(in1, del)
        Loop
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the exponent letter, ignoring case and preferring E over D,
    ''' or 0 when neither occurs; "2d3" gives 2. The Floatin routines treat 0 as meaning the text
    ''' has no exponent yet.
    ''' </summary>
    Public Function FindE(ByVal t As String) As Int32
        Dim TU As String, Loc As Integer
        TU = UCase(t)
        Loc = InStr(TU, "E")
        If Loc = 0 Then Loc = InStr(TU, "D")
        FindE = Loc
    End Function

    ''' <summary>
    ''' Filters one keystroke for a floating-point entry box. It accepts digits, one leading sign, a
    ''' sign right after the exponent letter, one exponent letter typed at the end, and one decimal
    ''' marker placed before the exponent. This overload takes a MyControls.FloatBox; the TextBox
    ''' overload below applies identical rules.
    ''' </summary>
    Public Sub Floatin(ByRef key As Short, ByVal contr As MyControls.FloatBox)
        If DecimalMarker = 0 Then TestDecimalMarker()
        Dim Sent As String, Selected As Int32, E_Loc As Int32
        'when used for entry on the keypress event
        'enter only decimal point, plus, minus, numbers, comma , e or E, d or D (single precision)

        Sent = contr.Text
        ' Selected has two meanings: the selection length when a block is selected, otherwise the
        ' caret position; the checks below compare it against character positions.
        If contr.SelectionLength > 0 Then
            Selected = contr.SelectionLength
        Else : Selected = contr.SelectionStart
        End If
        E_Loc = FindE(contr.Text)
        ' Type-over: on the first keystroke after highlighting, a selection that starts at
        ' position 0 is cleared so the key replaces the old value; clipboard, Tab, Enter and Esc
        ' keys are exempt, so copying, pasting and leaving the field keep the text.
        If PastFirst = False And contr.SelectionLength > 0 And contr.SelectionStart = 0 Then
            Select Case key
                Case 3, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter, 22, 24, System.Windows.Forms.Keys.Escape 'Ctrl-C, Tab, Enter, Ctrl-V, Ctrl-X, Esc
                Case Else
                    contr.Text = ""
                    Sent = ""
                    Selected = 0
            End Select
        End If
        PastFirst = True
        Select Case key
            Case Keys.D0 To Keys.D9
                ' A digit typed at position 0 would land in front of an existing sign, so it is
                ' rejected with a beep.
                If Selected = 0 And (Mid(Sent, 1, 1) = "+" Or Mid(Sent, 1, 1) = "-") Then BEEP() : key = System.Windows.Forms.Keys.None
            Case 3, System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter, 22, 24, System.Windows.Forms.Keys.Escape
            Case 45 '-
                If Selected > 0 Then 'block is selected;none of this works with beep  
                    If E_Loc = 0 Then key = System.Windows.Forms.Keys.None : Exit Sub 'no minus in integer
                    ' A sign is accepted only when Selected equals E_Loc, meaning the caret sits
                    ' just after the exponent letter, and no sign follows that letter yet.
                    ' Example: "1.5E" has E_Loc 4; with the caret at 4, Mid(Sent,5,1) is empty, so
                    ' "-" is kept, giving "1.5E-".
                    If Selected <> E_Loc Or Mid(Sent, E_Loc + 1, 1) = "+" Or Mid(Sent, E_Loc + 1, 1) = "-" Then
                        key = System.Windows.Forms.Keys.None 'can not enter sign unless adjacent E in single precision
                    End If
                Else
                    ' With the caret at 0 the sign becomes the leading sign, which is allowed only
                    ' if the text does not already start with one.
                    If Mid(Sent, 1, 1) = "+" Or Mid(Sent, 1, 1) = "-" Then
                        key = System.Windows.Forms.Keys.None 'only 1 sign at begining
                    End If
                End If
            Case 43 '+
                If Selected > 0 Then 'block is selected;none of this works with beep  
                    If E_Loc = 0 Then key = System.Windows.Forms.Keys.None : Exit Sub 'no minus in integer
                    If Selected <> E_Loc Or Mid(Sent, E_Loc + 1, 1) = "-" Or Mid(Sent, E_Loc + 1, 1) = "+" Then
                        key = System.Windows.Forms.Keys.None 'can not enter sign unless adjacent E in single precision
                    End If
                Else
                    If Mid(Sent, 1, 1) = "-" Or Mid(Sent, 1, 1) = "+" Then
                        key = System.Windows.Forms.Keys.None 'only 1 sign at begining
                    End If
                End If
            Case 69, 68, 101, 100 'E, D, e, d
                If E_Loc <> 0 Then key = System.Windows.Forms.Keys.None : Exit Sub 'only one e
                ' The exponent letter is taken only when Selected equals the text length, normally
                ' with the caret at the end; anywhere else it is rejected.
                If Selected = Len(Sent) Then
                    ' Uppercases the letter code, so "e" (101) becomes 69 and the box shows E or
                    ' D.
                    key = CShort(Asc(UCase(Chr(CInt(key)))))
                    If Sent = "" Then
                        ' An empty box gets a mantissa first: the text becomes "1.0" with the
                        ' caret at 3, so the keystroke yields "1.0E".
                        contr.Text = "1.0"
                        contr.SelectionStart = 3
                    End If
                Else : key = System.Windows.Forms.Keys.None
                End If
            ' DecimalMarker holds either the comma or the period code, so only the current
            ' culture's marker matches here; the other character falls through to Case Else and is
            ' rejected.
            Case Is = DecimalMarker
                If InStr(Sent, Chr(DecimalMarker)) <> 0 Then ' only one decimal marker
                    key = System.Windows.Forms.Keys.None
                ElseIf (Selected >= E_Loc) And E_Loc > 0 Then
                    key = System.Windows.Forms.Keys.None
                ElseIf Sent = "" Then
                    ' A leading zero is inserted so the keystroke yields "0." rather than a bare
                    ' marker; the branch below does the same after a sign, turning "-" into "-0.".
                    contr.Text = "0"
                    contr.SelectionStart = 1
                ElseIf (Mid(Sent, 1, 1) = "-" Or Mid(Sent, 1, 1) = "+") And Selected = 1 Then
                    contr.Text = Mid(Sent, 1, 1) & "0"
                    contr.SelectionStart = 2
                End If
            Case Else : key = System.Windows.Forms.Keys.None
        End Select
    End Sub

    ''' <summary>
    ''' Same rules as the FloatBox overload above, applied to a plain TextBox.
    ''' </summary>
    Public Sub Floatin(ByRef key As Short, ByVal contr As System.Windows.Forms.TextBox)
        If DecimalMarker = 0 Then TestDecimalMarker()
        Dim Sent As String, Selected As Int32, E_Loc As Int32
        'used events Keypress(ByRef key As Integer))
        'enter only decimal point, plus, minus, numbers, comma , e or E, d or D (single precision)

        Sent = contr.Text
        If contr.SelectionLength > 0 Then
            Selected = contr.SelectionLength
        Else : Selected = contr.SelectionStart
        End If
        E_Loc = FindE(contr.Text)
        If PastFirst = False And contr.SelectionLength > 0 And contr.SelectionStart = 0 Then
            Select Case key
                Case 3, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter, 22, 24, System.Windows.Forms.Keys.Escape 'Ctrl-C, Tab, Enter, Ctrl-V, Ctrl-X, Esc
                Case Else
                    contr.Text = ""
                    Sent = ""
                    Selected = 0
            End Select
        End If
        PastFirst = True
        Select Case key
            Case Keys.D0 To Keys.D9
                If Selected = 0 And (Mid(Sent, 1, 1) = "+" Or Mid(Sent, 1, 1) = "-") Then BEEP() : key = System.Windows.Forms.Keys.None
            Case 3, System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter, 22, 24, System.Windows.Forms.Keys.Escape
            Case 45 '-
                If Selected > 0 Then 'block is selected;none of this works with beep  
                    If E_Loc = 0 Then key = System.Windows.Forms.Keys.None : Exit Sub 'no minus in integer
                    If Selected <> E_Loc Or Mid(Sent, E_Loc + 1, 1) = "+" Or Mid(Sent, E_Loc + 1, 1) = "-" Then
                        key = System.Windows.Forms.Keys.None 'can not enter sign unless adjacent E in single precision
                    End If
                Else
                    If Mid(Sent, 1, 1) = "+" Or Mid(Sent, 1, 1) = "-" Then
                        key = System.Windows.Forms.Keys.None 'only 1 sign at begining
                    End If
                End If
            Case 43 '+
                If Selected > 0 Then 'block is selected;none of this works with beep  
                    If E_Loc = 0 Then key = System.Windows.Forms.Keys.None : Exit Sub 'no minus in integer
                    If Selected <> E_Loc Or Mid(Sent, E_Loc + 1, 1) = "-" Or Mid(Sent, E_Loc + 1, 1) = "+" Then
                        key = System.Windows.Forms.Keys.None 'can not enter sign unless adjacent E in single precision
                    End If
                Else
                    If Mid(Sent, 1, 1) = "-" Or Mid(Sent, 1, 1) = "+" Then
                        key = System.Windows.Forms.Keys.None 'only 1 sign at begining
                    End If
                End If
            Case 69, 68, 101, 100 'E, D, e, d
                If E_Loc <> 0 Then key = System.Windows.Forms.Keys.None : Exit Sub 'only one e
                If Selected = Len(Sent) Then
                    key = CShort(Asc(UCase(Chr(CInt(key)))))
                    If Sent = "" Then
                        contr.Text = "1.0"
                        contr.SelectionStart = 3
                    End If
                Else : key = System.Windows.Forms.Keys.None
                End If
            Case Is = DecimalMarker
                If InStr(Sent, Chr(DecimalMarker)) <> 0 Then ' only one decimal marker
                    key = System.Windows.Forms.Keys.None
                ElseIf (Selected >= E_Loc) And E_Loc > 0 Then
                    key = System.Windows.Forms.Keys.None
                ElseIf Sent = "" Then
                    contr.Text = "0"
                    contr.SelectionStart = 1
                ElseIf (Mid(Sent, 1, 1) = "-" Or Mid(Sent, 1, 1) = "+") And Selected = 1 Then
                    contr.Text = Mid(Sent, 1, 1) & "0"
                    contr.SelectionStart = 2
                End If
            Case Else : key = System.Windows.Forms.Keys.None
        End Select
    End Sub

    ''' <summary>
    ''' Selects the entire text of a TextBox and clears PastFirst, arming type-over for the next
    ''' keystroke; objects that are not TextBoxes are ignored. Late binding under Option Strict Off
    ''' resolves the Text and Selection members.
    ''' </summary>
    Public Sub HighLightBox(ByVal tb As Object)
        '  PastFirst is a state variable saying that highlighting only occurs on first keypress
        Dim T As Int32
        If TypeOf tb Is TextBox Then
            T = Len(tb.Text)
            tb.SelectionStart = 0
            tb.SelectionLength = T
            PastFirst = False
        End If
    End Sub

    ''' <summary>
    ''' Filters keystrokes for signed integers: digits, Backspace, Tab, Enter, Esc, and one sign
    ''' that may only be at the start.
    ''' </summary>
    Public Sub IntegerIn(ByRef key As Short, ByVal tb As TextBox)
        'US version
        Dim Sent As String
        'allow only return,backspace,tab,esc,(-,+)and numerals

        Sent = tb.Text
        ' Type-over on the first key after highlighting; only Backspace, Enter, Tab and Esc are
        ' exempt here.
        If PastFirst = False And tb.SelectionLength > 0 And tb.SelectionStart = 0 Then
            Select Case key
                Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Escape
                Case Else
                    tb.Text = ""
                    Sent = ""
            End Select
        End If
        PastFirst = True
        Select Case key
            Case Keys.D0 To Keys.D9
                If tb.SelectionStart = 0 And (Mid(Sent, 1, 1) = "+" Or Mid(Sent, 1, 1) = "-") Then
                    BEEP()
                    key = System.Windows.Forms.Keys.None
                End If
            Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Escape
            Case 45, 43 '-, +
                ' A sign is rejected when the caret is past position 0 with nothing selected; with
                ' a selection, or with the caret at 0, it is still rejected if the text already
                ' begins with a sign.
                If tb.SelectionLength = 0 And tb.SelectionStart > 0 Then
                    key = System.Windows.Forms.Keys.None
                ElseIf Mid(tb.Text, 1, 1) = "-" Or Mid(tb.Text, 1, 1) = "+" Then ' only 1 sign
                    key = System.Windows.Forms.Keys.None
                End If
            Case Else
                key = System.Windows.Forms.Keys.None
        End Select
    End Sub

    ''' <summary>
    ''' Removes commas, spaces and percent signs and returns the result; because f is ByRef, the
    ''' caller's string changes too, so "1,234 %" becomes "1234" in both places.
    ''' </summary>
    Public Function StripForm(ByRef f As String) As String
        DelSubString(f, ",")
        DelSubString(f, " ")
        DelSubString(f, "%")
        StripForm = f
    End Function

    Public DecimalMarker As Short
    Public Sub TestDecimalMarker()
        ' Detects the culture's decimal separator. Where the comma is the decimal mark, CDbl reads
        ' "123,45" as 123.45 and the comma is chosen. Where the comma is a grouping separator, the
        ' result is 12345 and the period is chosen.
        If CDbl("123,45") = 123.45 Then DecimalMarker = Asc(",") Else DecimalMarker = Asc(".")
    End Sub

    ''' <summary>
    ''' Once the text holds maxchars or more characters, rejects every key except Backspace, Tab,
    ''' Esc and Enter and shows a message box; the box's return value is discarded when key is reset
    ''' to Keys.None. Any error jumps to errChk and leaves with key as it stood.
    ''' </summary>
    Public Sub TextLimit(ByRef key As Short, ByRef maxchars As Short, ByVal tb As TextBox) ' OUs Version
        On Error GoTo errChk
        If Len(tb.Text) >= maxchars And Not (key = System.Windows.Forms.Keys.Back Or key = System.Windows.Forms.Keys.Tab Or key = System.Windows.Forms.Keys.Escape Or key = System.Windows.Forms.Keys.Enter) Then
            BEEP()
            key = MsgBox("Text area is full", MsgBoxStyle.Exclamation, TheProgram)
            key = System.Windows.Forms.Keys.None
        End If
        Exit Sub
errChk:
    End Sub

    ''' <summary>
    ''' Drops the selection without moving the caret and clears PastFirst.
    ''' </summary>
    Public Sub Unhighlight(ByRef cntrl As TextBox)
        '  PastFirst is a state variable saying that highlighting only occurs on first keypress
        cntrl.SelectionLength = 0
        PastFirst = False
    End Sub

    ''' <summary>
    ''' Accepts only the digits 0-9 (codes 48 to 57) and the four control keys, so no sign or
    ''' separator can be typed.
    ''' </summary>
    Public Sub WholeNumIn(ByRef key As Short, ByVal contr As TextBox)
        'to enter only return,backspace,tab,esc,and numerals on key press
        Dim Sent As String
        Sent = contr.Text
        If PastFirst = False And contr.SelectionLength > 0 And contr.SelectionStart = 0 Then
            Select Case key
                Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Escape
                Case Else
                    contr.Text = ""
                    Sent = ""
            End Select
        End If
        PastFirst = True
        Select Case key
            Case 48 To 57
            Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Escape
            Case Else
                key = System.Windows.Forms.Keys.None
        End Select
    End Sub

    ''' <summary>
    ''' Rescales fonts by 120/Font_DPI: 8 pt at 96 DPI becomes 10 pt, and 12 pt at 144 DPI becomes
    ''' 10 pt; at 120 DPI nothing changes.
    ''' </summary>
    Friend Sub ScaleFonts(ByVal frm As Form)
        If Font_DPI = 120 Then Exit Sub

        Dim Cntrl As Control
        Dim Cntrl2 As Control
        Dim Cntrl3 As Control
        Dim Cntrl4 As Control
        Dim Cntrl5 As Control
        Dim Cntrl6 As Control

        ' Walks up to six levels of nested containers. At each level only controls without
        ' children get a new font, so containers keep theirs; controls at the sixth level are
        ' rescaled whether or not they hold children.
        For Each Cntrl In frm.Controls
            '**************Executes only when contained within FrameControls*****1 if 0
            If Cntrl.Controls.Count <> 0 Then
                For Each Cntrl2 In Cntrl.Controls
                    If Cntrl2.Controls.Count <> 0 Then
                        For Each Cntrl3 In Cntrl2.Controls
                            If Cntrl3.Controls.Count <> 0 Then
                                For Each Cntrl4 In Cntrl3.Controls
                                    If Cntrl4.Controls.Count <> 0 Then
                                        For Each Cntrl5 In Cntrl4.Controls
                                            If Cntrl5.Controls.Count <> 0 Then 'TRIPLE Frames
                                                For Each Cntrl6 In Cntrl5.Controls
                                                    With Cntrl6.Font
                                                        ' The With block evaluated the old font once, so the
                                                        ' Dispose below acts on the replaced font; it is
                                                        ' skipped when that font equals the parent's,
                                                        ' because a font the child inherits is the parent's
                                                        ' own.
                                                        Cntrl6.Font = New System.Drawing.Font(.FontFamily, (.Size * 120 / Font_DPI), .Style)
                                                        If Not .Equals(Cntrl6.Parent.Font) Then .Dispose()
                                                    End With
                                                Next Cntrl6
                                            Else 'Frame contains a single frame
                                                With Cntrl5.Font
                                                    Cntrl5.Font = New System.Drawing.Font(.FontFamily, (.Size * 120 / Font_DPI), .Style)
                                                    If Not .Equals(Cntrl5.Parent.Font) Then .Dispose()
                                                End With
                                            End If
                                        Next Cntrl5
                                    Else 'Frame contains a single frame
                                        With Cntrl4.Font
                                            Cntrl4.Font = New System.Drawing.Font(.FontFamily, (.Size * 120 / Font_DPI), .Style)
                                            If Not .Equals(Cntrl4.Parent.Font) Then .Dispose()
                                        End With
                                    End If
                                Next Cntrl4
                            Else 'Frame contains a single frame
                                With Cntrl3.Font
                                    Cntrl3.Font = New System.Drawing.Font(.FontFamily, (.Size * 120 / Font_DPI), .Style)
                                    If Not .Equals(Cntrl3.Parent.Font) Then .Dispose()
                                End With
                            End If
                        Next Cntrl3
                    Else 'Frame contains a single frame
                        With Cntrl2.Font
                            Cntrl2.Font = New System.Drawing.Font(.FontFamily, (.Size * 120 / Font_DPI), .Style)
                            If Not .Equals(Cntrl2.Parent.Font) Then .Dispose()
                        End With
                    End If
                Next Cntrl2
            Else 'Object contains a single frame
                With Cntrl.Font
                    ' Top-level controls without children are rescaled in the same way.
                    Cntrl.Font = New System.Drawing.Font(.FontFamily, (.Size * 120 / Font_DPI), .Style)
                    If Not .Equals(Cntrl.Parent.Font) Then .Dispose()
                End With
            End If
        Next Cntrl
    End Sub

    ''' <summary>
    ''' Multiplies the form's height and width by gintWindowSize percent, so 110 turns a 400-pixel
    ''' height into 440, and calls resize.CenterForm when the form starts centered; a maximized form
    ''' keeps its size.
    ''' </summary>
    Friend Sub SetFormSize(ByVal frm As Form, ByVal resize As ReSize)
        Dim PRECISION As Single
        resize.Enabled = True
        If frm.WindowState = FormWindowState.Maximized Then
            resize.Enabled = False
            resize.Enabled = True
        Else
            ' Each dimension passes through a Single before it is multiplied; assigning the
            ' product back to the integer property rounds it under Option Strict Off.
            PRECISION = frm.Height
            frm.Height = PRECISION * (gintWindowSize / 100)
            PRECISION = frm.Width
            frm.Width = PRECISION * (gintWindowSize / 100)
            If frm.StartPosition = FormStartPosition.CenterScreen Then resize.CenterForm()
        End If
    End Sub

    ''' <summary>
    ''' Scales the form by 120/Font_DPI, the same factor ScaleFonts uses, so at 96 DPI a 400-pixel
    ''' height becomes 500. Font_DPI must already be set to a nonzero value by GetScreenInfo.
    ''' </summary>
    Friend Sub SetFormSize2(ByVal frm As Form, ByVal resize As ReSize)
        resize.Enabled = True
        frm.Height = frm.Height * (120.0F / Font_DPI)
        frm.Width = frm.Width * (120.0F / Font_DPI)
    End Sub

    ''' <summary>
    ''' Form.Scale applies gintWindowSize percent to the form and to its child controls' sizes and
    ''' positions in both directions; 125 gives a factor of 1.25.
    ''' </summary>
    Friend Sub SetFormSize3(ByVal frm As Form)
        Dim s As System.Drawing.SizeF
        'this routine works better with rotated screens then SetFormSize
        s.Height = gintWindowSize / 100
        s.Width = s.Height
        frm.Scale(s)
        If frm.StartPosition = FormStartPosition.CenterScreen Then
            ' Centers the form in the primary screen's working area using integer division; a
            ' working width of 1920 and a form width of 800 give a Left of 560.
            frm.Left = (Screen.PrimaryScreen.WorkingArea.Width - frm.Width) \ 2
            frm.Top = (Screen.PrimaryScreen.WorkingArea.Height - frm.Height) \ 2
        End If
    End Sub

    ''' <summary>
    ''' Records the primary screen width and reads the logical DPI from HKEY_CURRENT_CONFIG into
    ''' Font_DPI. It tries the DPILogicalX value under Display\Settings first, otherwise LogPixels
    ''' under Software\Fonts, and each defaults to 96 when the value is absent.
    ''' </summary>
    Friend Sub GetScreenInfo()
        Dim ConfigRP As RegistryPermission, RegistryObject As RegistryKey
        Horiz_Pixels = Screen.PrimaryScreen.Bounds.Width
        ConfigRP = New RegistryPermission(RegistryPermissionAccess.AllAccess, "HKEY_CURRENT_CONFIG")

        RegistryObject = Registry.CurrentConfig
        ' Each parent key is closed once its child has been opened, so RegistryObject ends up
        ' holding the deepest key, which is closed at the end.
        RegistryObject = RegistryObject.OpenSubKey("Display")
        If RegistryObject IsNot Nothing Then
            Dim DisplayKey As RegistryKey = RegistryObject
            RegistryObject = RegistryObject.OpenSubKey("Settings")
            DisplayKey.Close()
        End If
        If RegistryObject Is Nothing Then
            RegistryObject = Registry.CurrentConfig
            RegistryObject = RegistryObject.OpenSubKey("Software")
            Dim SoftwareKey As RegistryKey = RegistryObject
            RegistryObject = RegistryObject.OpenSubKey("Fonts")
            SoftwareKey.Close()
            ' GetValue returns an Object; Option Strict Off converts it to the type of Font_DPI.
            Font_DPI = RegistryObject.GetValue("LogPixels", 96)
        Else
            Font_DPI = RegistryObject.GetValue("DPILogicalX", 96)
            'this DPILogicalY value can be used on off chance that screen is rotated to 90,270
        End If
        RegistryObject.Close()
    End Sub

End Module
