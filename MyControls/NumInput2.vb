Option Strict Off
Option Explicit On
Module NUMINPUT2
    Public HighLightColor As Integer
    Public DecimalMarker As Short
    ''' <summary>
    ''' first is shared by every text box using this module. 0 means the next key is the first since
    ''' HighLightBox or Unhighlight; -1 means a key has been handled since.
    ''' </summary>
    Private first As Short

    ''' <summary>
    ''' Non-numeric text returns 0, so a typed 0 and unreadable text give the same result.
    ''' </summary>
    Function CvSng(ByRef T As String) As Single
        If IsNumeric(T) Then
            CvSng = CSng(T)
        Else
            CvSng = 0
        End If
    End Function

    ''' <summary>
    ''' Each pass searches again from the start, so every occurrence is removed, including ones
    ''' formed by an earlier removal.
    ''' </summary>
    Sub DelSubString(ByRef in1 As String, ByRef del As String)
        Dim i As Integer
        Dim j As Integer

        j = InStr(in1, del)
        i = Len(del)
        Do While j <> 0
            ' For "1,234" and ",": j = 2 and i = 1, giving "1" joined to the last 3 characters,
            ' "234".
            in1 = Left(in1, j - 1) & Right(in1, Len(in1) - j - i + 1)
            j = InStr(in1, del)
        Loop

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first E, or of the first D when there is no E, ignoring
    ''' case; returns 0 when neither is present.
    ''' </summary>
    Function FindE(ByVal t As String) As Integer
        Dim j As Integer
        Dim u As String

        u = UCase(t)
        j = InStr(u, "E")
        If j = 0 Then
            j = InStr(u, "D")
        End If
        FindE = j

    End Function

    Sub Floatin(ByRef key As Short, ByVal tb As TextBox)
        'This subroutine can be called by the KeyPress Event in a text box
        '   in order to limit user input to a real number
        'The text box, tb, can be a single or multiple line text box.
        'Key represents the ASCII value of the key pressed
        'The subroutine also provides on screen editing.  Since the filtering
        ' of what characters the user is allowed to enter is done on the KeyPress
        ' event, the text box has to be edited in this sub by changing
        ' the text property.  In order to do this without interfering with the
        ' on screen editing being done by the user outside of this sub, the
        ' existing selection in the text box has to be saved, the Text property
        ' changed, and then the saved selection information restored.  This is
        ' done by getting the SelectionStart and SelectionLength properties,
        ' making the changes to the Text property, and then replacing the saved
        ' SelectionStart and SelectionLength values.  In the alternative
        ' version this is done by using the other form of the selected property.
        'The subroutine also supports highlighting of the box to
        ' indicate an error on input.  To do this the subroutine HighLightBox
        ' is called within a loop.

        Dim selStart As Integer
        Dim E_markerPos As Integer
        Dim u As String

        'Get Decimal Marker
        If DecimalMarker = 0 Then Call TestDecimalMarker()
        '       Determine what decimal marker is set in Control Panel-Regional   ******************************

        u = tb.Text

        ' selStart is where the selection starts, the caret when nothing is selected. Later tests use it as the
        ' position the key goes to.
        selStart = tb.SelectionStart

        E_markerPos = FindE(tb.Text)

        'On User input 
        'If this is first key pressed and there is selected text,
        If first = 0 And tb.SelectionLength > 0 And tb.SelectionStart = 0 Then
            'Goodbye text
            Select Case key
                ' The first key after a whole-text highlight replaces the text, except ctrl-c,
                ' tab, enter, ctrl-v, ctrl-x and escape. Backspace also clears it.
                Case 3, 9, 13, 22, 24, 27
                    'Meaningful or cancelling keys
                Case Else
                    tb.Text = ""
                    u = ""
                    selStart = 0
            End Select
        End If

        ' Only the first key after a highlight can clear the text.
        first = -1

        Select Case key
            ' A digit at the very start would land before a leading sign, so it is refused, unless
            ' a selection there takes the sign.
            Case 48 To 57
                ' Character  Key
                If selStart = 0 And tb.SelectionLength = 0 And _
                 (Mid(u, 1, 1) = "+" Or Mid(u, 1, 1) = "-") Then
                    Beep()
                    key = 0
                End If

            Case 3, 8, 9, 13, 22, 24, 27
                'ctrl-c, backspace, tab, cr, ctrl-v, ctrl-x, esc

            Case 45 '-

                ' Past the start, a minus is accepted only straight after the exponent marker and
                ' only when no sign follows it yet, e.g. caret 4 in "1.0E".
                If selStart > 0 Then
                    If E_markerPos = 0 Then
                        key = 0 'ignore the -
                    ElseIf selStart = E_markerPos And _
                      Not (Mid(u, E_markerPos + 1, 1) = "+" Or _
                      Mid(u, E_markerPos + 1, 1) = "-") Then
                        'this - is the first character following the number E
                    Else
                        key = 0 'ignore input
                    End If
                Else
                    ' At the start, a sign is accepted only when the text has no leading sign.
                    If Mid(u, 1, 1) = "+" Or _
                      Mid(u, 1, 1) = "-" Then

                        key = 0
                    End If
                End If


            Case 43 '+
                If selStart > 0 Then
                    If E_markerPos = 0 Then
                        key = 0 'ignore the +
                    ElseIf selStart = E_markerPos And _
                      Not (Mid(u, E_markerPos + 1, 1) = "-" Or _
                      Mid(u, E_markerPos + 1, 1) = "+") Then
                        'this + is the first character following the number E
                    Else
                        key = 0 'ignore input
                    End If
                Else
                    If Mid(u, 1, 1) = "-" Or _
                      Mid(u, 1, 1) = "+" Then

                        key = 0
                    End If
                End If


            ' Only one exponent marker is allowed, only at the end of the text, and it is stored
            ' in upper case.
            Case 69, 68, 101, 100 'E, D, e, d

                If E_markerPos <> 0 Then
                    key = 0
                Else
                    If selStart = Len(u) Then
                        'change to upper case and accept E key
                        key = Asc(UCase(Chr(key)))
                        ' An empty box becomes "1.0" with the caret after it, so typing E gives
                        ' "1.0E".
                        If u = "" Then
                            tb.Text = "1.0"
                            tb.SelectionStart = 3
                        End If
                    Else
                        key = 0
                    End If
                End If

            ' DecimalMarker is 44 or 46, and neither is caught by an earlier case.
            Case DecimalMarker 'localized decimal marker
                ' Only one decimal marker is allowed.
                If InStr(u, Chr(DecimalMarker)) <> 0 Then
                    key = 0
                Else
                    ' A marker is refused at or after an existing exponent marker. When there is
                    ' no exponent marker, this test is false.
                    If selStart >= E_markerPos And E_markerPos Then
                        key = 0
                    Else
                        ' A leading 0 is supplied so the text reads "0." or "-0." rather than
                        ' starting with the marker.
                        If u = "" Then
                            tb.Text = "0"
                            tb.SelectionStart = 1
                        Else
                            If (Mid(u, 1, 1) = "-" Or Mid(u, 1, 1) = "+") And selStart = 1 Then
                                tb.Text = Mid(u, 1, 1) + "0" + Mid(u, 2 + tb.SelectionLength)
                                tb.SelectionStart = 2
                            End If
                        End If
                    End If
                End If

            ' Setting key to 0 is how every routine here refuses a key.
            Case Else
                key = 0
        End Select


    End Sub

    ''' <summary>
    ''' Setting first to 0 makes the next key in Floatin, IntegerIn or WholeNumIn replace the whole
    ''' selected text.
    ''' </summary>
    Sub HighLightBox(ByVal tb As Object)

        'Selects the whole text of a text box so that the next key replaces it

        On Error Resume Next

        'does not support combo boxes
        '  because of the thin outline around each item in the list which
        '    will surely interfere with visual formatting.
        'Sub supports text boxes
        If TypeOf tb Is TextBox Then

            ' select all text
            Dim ln As Integer
            ln = Len(tb.Text)
            tb.SelectionStart = 0
            tb.SelectionLength = ln

            first = 0
        Else
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Accepts digits and one leading sign; no decimal marker or exponent.
    ''' </summary>
    Sub IntegerIn(ByRef key As Short, ByVal tb As TextBox)

        Dim sslen As Integer
        Dim u As String

        u = tb.Text

        If tb.SelectionLength > 0 Then
            sslen = tb.SelectionLength
        Else
            sslen = tb.SelectionStart
        End If

        'On User input
        'If this is first key pressed and there is selected text,
        If first = 0 And tb.SelectionLength > 0 And tb.SelectionStart = 0 Then
            'Goodbye text
            If key <> 8 And key <> 13 And key <> 9 And key <> 27 Then
                ' Unlike Floatin, backspace keeps the text here. Ctrl-c, ctrl-v and ctrl-x fall to
                ' Case Else and are refused.
                tb.Text = ""
                u = ""
            End If
        End If

        first = -1

        Select Case key
            Case 48 To 57
                '0-9 is permitted input
                If sslen = 0 And _
                  (Mid(u, 1, 1) = "+" Or Mid(u, 1, 1) = "-") Then
                    Beep()
                    key = 0
                End If

            Case 8, 9, 13, 27
                '          Backspace, Tab, Return

            Case 45, 43  '-,+
                'Note: exponents are not allowed

                'if a - or + sign exists in the first position, ignore
                If tb.SelectionStart > 0 Then

                    ' A sign is refused when the caret or the selection starts past the start.
                    key = 0

                Else
                    ' Otherwise a sign is refused when one already leads the text.
                    If Mid(tb.Text, 1, 1) = "-" Or _
                      Mid(tb.Text, 1, 1) = "+" Then
                        key = 0
                    End If
                End If


            Case Else
                key = 0

        End Select

    End Sub


    Function StripForm(ByRef f As String) As String

        'Modification History
        '    10/96      Bugfix:  The % characters stripped
        '                    from the string can remain when that %
        '                    character is not at the end of the
        '                    string. ex f1 f2 *% f3

        DelSubString(f, ",")
        DelSubString(f, " ")
        DelSubString(f, "%")
        StripForm = f

    End Function

    Sub TestDecimalMarker()

        ' CDbl reads the string in the current culture. Where comma is the decimal marker it gives
        ' 123.45 and the marker is 44; otherwise the marker is 46.
        Select Case CDbl("123,45")
            Case 123.45
                DecimalMarker = 44
            Case Else
                DecimalMarker = 46
        End Select
    End Sub

    Sub TextLimit(ByRef key As Short, ByRef maxchars As Short, ByVal tb As TextBox)

        Dim X As Short
        On Error GoTo Err_Handler
        'Limits text box input to maxchars

        'Special case to doublecheck Last Char remains as Last Char
        'Recall we should not modify text boxes during textbox key
        '   processessing

        If Len(tb.Text) >= maxchars And key <> 8 And key <> 9 And key <> 27 And key <> 13 Then
            ' Length is checked before the key is added, so a full box refuses every key except
            ' backspace, tab, escape and enter.
            Beep()
            X = MsgBox("Text area is full", MsgBoxStyle.Exclamation)
            key = 0
        End If

        Exit Sub
' An error ends the routine silently, and key keeps whatever value it had at that point.
Err_Handler:

    End Sub

    Sub Unhighlight(ByRef cntrl As TextBox)

        cntrl.SelectionLength = 0
        ' first is reset, but with no selection the clearing test at the next key does not fire.
        first = 0

    End Sub


    ''' <summary>
    ''' Accepts digits and the control keys only; no sign, decimal marker or exponent.
    ''' </summary>
    Sub WholeNumIn(ByRef key As Short, ByVal contr As TextBox)
        Dim u As String


        u = contr.Text

        'On User input
        'If this is first key pressed and there is selected text,
        If first = 0 And contr.SelectionLength > 0 And contr.SelectionStart = 0 Then
            'Goodbye text
            If key <> 8 And key <> 13 And key <> 9 And key <> 27 Then
                contr.Text = ""
                u = ""
            End If
        End If

        first = -1

        Select Case key

            Case 48 To 57
                'only allow digits
            Case 8, 9, 13, 27

            Case Else
                key = 0
        End Select

    End Sub

End Module
