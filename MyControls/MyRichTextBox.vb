''' <summary>
''' A RichTextBox that appends raw RTF at the end of its content, and every append goes through
''' AppendRTFCodes. AppendTable measures each cell with TextRenderer in the current SelectionFont,
''' turns the column widths into \cellx positions in twips, and pads cells with spaces to centre
''' them. AppendGraph writes a metafile from a MyPesgo to a temp file and embeds its bytes as hex.
''' RescaleTables multiplies every \cellx in the whole Rtf by a factor. ResizeRTB records the
''' starting bounds on its first call and scales from them on later calls.
''' </summary>
Public Class MyRichTextBox
    Inherits System.Windows.Forms.RichTextBox

    ''' <summary>
    ''' AppendTable builds a whole table's RTF in this field and then hands it to AppendRTFCodes. It
    ''' is reassigned at the start of each table.
    ''' </summary>
    Private strTableCodes As String = ""
    Private crlf As String = vbCrLf
    Private intDPIX As Integer
    Private intDPIY As Integer
    Private intLastWidth As Integer
    Public InitialTop, InitialLeft As Integer
    Public InitialHeight, InitialWidth As Integer
    ''' <summary>
    ''' This stays False until the first ResizeRTB call stores the Initial* values, so that call is
    ''' what makes later scaling possible.
    ''' </summary>
    Private blnResizeDone As Boolean

    'SUPPORT RTF CODES-----------------------------------------------------------------------------
    <System.ComponentModel.Description("Append text with rtf codes; adds {\rtf1 on start and closes with }")> _
    Public Sub AppendRTFCodes(ByVal codes As String)

        ' The codes are wrapped in their own {\rtf1 ...} group. Setting SelectedRtf on an empty
        ' selection at TextLength inserts them after the existing content instead of replacing any
        ' text.
        Dim rtfcodes As String = "{\rtf1 " & crlf & codes & crlf & "}" & crlf
        SelectionStart = TextLength
        SelectionLength = 0
        SelectedRtf = rtfcodes

    End Sub

    'SUPPORT RTF TABLE CODES-----------------------------------------------------------------------
    <System.ComponentModel.Description("Append table with dimensions of passed matrix (rows, columns)")> _
    Public Sub AppendTable(ByVal Table(,) As String, _
                ByVal CenterColumns As Boolean, ByVal BoldFirstRow As Boolean)
        Dim row, col As Integer
        ' This array has the same bounds as Table and holds the pixel width of each cell's text.
        Dim lngPix(UBound(Table, 1), UBound(Table, 2)) As Integer 'length in pix of each element
        Dim g As Graphics = Me.CreateGraphics()
        Dim TF As TextFormatFlags = TextFormatFlags.NoPadding
        Dim tstr1 As String = ""
        Dim tstr2 As String = ""
        Dim spw As Single 'size of space in pixels
        'Create test string for width calculations---------------------------------------------------
        For row = 0 To 49
            tstr1 = tstr1 + "a "
            tstr2 = tstr2 + "a"
        Next
        ' The width of one space is found by difference. Fifty "a " minus fifty "a", divided by
        ' 50, is the space alone; for example, widths of 400 and 300 pixels give spw = 2.
        spw = (TextRenderer.MeasureText(g, tstr1, SelectionFont, Size.Empty, TF).Width - _
                      TextRenderer.MeasureText(g, tstr2, SelectionFont, Size.Empty, TF).Width) / 50
        Dim BoldFont As New Font(SelectionFont.FontFamily, SelectionFont.Size, FontStyle.Bold)
        Dim blspw As Single
        blspw = (TextRenderer.MeasureText(g, tstr1, BoldFont, Size.Empty, TF).Width - _
                          TextRenderer.MeasureText(g, tstr2, BoldFont, Size.Empty, TF).Width) / 50

        'determine pixels for each cell if centered or not
        For row = 0 To UBound(lngPix, 1)
            For col = 0 To UBound(lngPix, 2)
                If row = 0 And BoldFirstRow Then
                    ' Each measured width is widened by 4%, so 100 measured pixels are stored as
                    ' 104. The bold header uses BoldFont so that it is measured at the width it
                    ' will draw.
                    lngPix(row, col) = 1.04 * TextRenderer.MeasureText(g, Table(row, col), _
                             BoldFont, Size.Empty, TF).Width
                Else
                    lngPix(row, col) = 1.04 * TextRenderer.MeasureText(g, Table(row, col), SelectionFont, _
                    Size.Empty, TF).Width
                End If
            Next
        Next

        'Find maximum column widths 
        Dim maxcol(UBound(lngPix, 2)) As Integer
        For col = 0 To UBound(lngPix, 2)
            For row = 0 To UBound(lngPix, 1)
                If lngPix(row, col) > maxcol(col) Then maxcol(col) = lngPix(row, col)
            Next
        Next
        Dim bigmaxcol(UBound(lngPix, 2)) As Integer
        ' bigmaxcol becomes the cumulative right edges, while maxcol keeps the plain column widths
        ' that the centring step needs.
        Array.Copy(maxcol, bigmaxcol, UBound(lngPix, 2) + 1)

        ' The paragraph indent in pixels is added to the first column only, and the prefix sum
        ' below carries it into every later edge.
        If SelectionIndent <> 0 Then bigmaxcol(0) += SelectionIndent
        'calculate positions from left of each column
        For col = UBound(lngPix, 2) To 1 Step -1
            For row = 0 To col - 1
                bigmaxcol(col) += bigmaxcol(row)
            Next
        Next

        ' Every column gains two space widths, so the right edge of column c moves by 2*spw*(c+1).
        ' With spw 3, edges 50, 110 become 56, 122.
        For col = 0 To UBound(lngPix, 2)
            'added two space widths to both position and column width
            bigmaxcol(col) = bigmaxcol(col) + 2 * spw * (col + 1)
            maxcol(col) = maxcol(col) + 2 * spw
        Next

        'Write header codes for table
        strTableCodes = "\trowd " & crlf
        ' \cellx takes a right edge in twips, so pixels are scaled by 1440/DpiX. At 96 DPI, 180
        ' pixels become 2700 twips.
        For col = 0 To UBound(lngPix, 2)
            'biggest - twips (1440 twips = 1 inch = g.DpiX pixels)
            strTableCodes += "\cellx" & Format(CInt(bigmaxcol(col) * (1440 / g.DpiX)), "") + " "
        Next
        strTableCodes += crlf 'start table

        'Write text table data using spaces to pixel centre
        For row = 0 To UBound(lngPix, 1)
            strTableCodes += "\intbl "
            For col = 0 To UBound(lngPix, 2)
                If CenterColumns Then
                    ' The number of left padding spaces is half the spare pixels divided by the
                    ' space width. For example, maxcol 110, a cell of 80 and spw 3 give 30/6 = 5
                    ' spaces, converted to a whole count by Space.
                    If BoldFirstRow And row = 0 Then
                        'leave extra spaces to left, subtracted 0.4 from numerator to shift and align column
                        strTableCodes += "\b " + Space((maxcol(col) - lngPix(row, col) - 0.4) / (2 * blspw)) _
                           + RtfText(Table(row, col)) + "\b0\cell "
                    Else
                        'add extra spaces to left
                        strTableCodes += Space((maxcol(col) - lngPix(row, col)) / (2 * spw)) + RtfText(Table(row, col)) + "\cell "
                    End If
                Else
                    'NOT CENTERED
                    If BoldFirstRow And row = 0 Then
                        strTableCodes += "\b  " + RtfText(Table(row, col)) + "\b0\cell "
                    Else
                        strTableCodes += " " + RtfText(Table(row, col)) + "\cell "
                    End If
                End If
            Next
            If row = 0 And BoldFirstRow Then
                ' The header row is closed and bold is switched off, so the rows after it are not
                ' bold.
                strTableCodes += "\row\b0 " & crlf 'end row
            Else
                strTableCodes += "\row " & crlf
            End If
        Next
        strTableCodes += crlf
        ' The Graphics and the bold font are disposed only after the RTF is appended, because the
        ' loops above measure with both.
        AppendRTFCodes(strTableCodes)
        BoldFont.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Backslashes are escaped first; if they came later, the backslashes added before braces would
    ''' be doubled too.
    ''' </summary>
    Private Function RtfText(ByVal s As String) As String
        Return s.Replace("\", "\\").Replace("{", "\{").Replace("}", "\}")
    End Function

    'SUPPORT APPENDING TEXT LINE ONLY-------------------------------------------------------------
    <System.ComponentModel.Description("Append text and start new line")> _
    Public Sub AppendTextLine(ByVal text As String)
        AppendText(text + crlf)
    End Sub

    'POSSIBLY A CLEARER WAY TO CONSERVE THE FONT
    Private Sub MyRichTextBox_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        ' The new Font is copied to SelectionFont so that appended text and AppendTable's
        ' measurements both use it.
        Me.SelectionFont = Me.Font
    End Sub

    'APPEND PROGRAMATTIC GRAPH FROM PESGO-------------------------------------------------
    Public Sub AppendGraph(ByVal Hsize As Integer, ByVal Vsize As Integer, ByRef pesgo As MyPesgo)
        Dim tempfname As String
        Dim crlf As String = vbCrLf
        Dim data() As Byte
        'Writes WMF file to a temp file, then reads this file and builds a string of 
        'only the hex code for the image--------------------------------------------------
        tempfname = System.IO.Path.GetTempFileName
        ' The image goes through a temp file that is read back into bytes and then deleted with
        ' Kill.
        pesgo.PeFunction.Image().MetafileToFile(Hsize, Vsize, tempfname)
        data = My.Computer.FileSystem.ReadAllBytes(tempfname)
        Kill(tempfname)
        'now put it in the RTB----------------------------------------------------------
        Dim i, j As Integer
        ' Hex output starts at byte 22, so i is the number of bytes written and j is one line
        ' break for each full 40 bytes.
        i = (UBound(data) - 21)
        j = i \ 40 'j is # of carriage returns needed
        Dim hexstr As String
        ' The buffer holds two hex characters per byte plus CR and LF per break. With i = 100, j =
        ' 2 gives 2*(100+2) = 204 characters.
        Dim outstr(2 * (i + j) - 1) As Char 'each character of hex code is 2 char plus 2 for crlf
        Dim cntr1 As Integer = 0 ' add crlf counter
        Dim cntr2 As Integer = 0 'char x/39 counter 
        Dim newdata As String
        For i = 22 To UBound(data) 'add picture data and crlf's to outstr
            hexstr = Format(data(i), "X2")
            outstr(cntr1) = Microsoft.VisualBasic.Left(hexstr, 1)
            outstr(cntr1 + 1) = Microsoft.VisualBasic.Right(hexstr, 1)
            ' A CR LF follows every 40th byte, which matches the j breaks counted above.
            If cntr2 = 39 Then
                outstr(cntr1 + 2) = vbCr
                outstr(cntr1 + 3) = vbLf
                cntr1 = cntr1 + 4
                cntr2 = 0
            Else
                cntr1 = cntr1 + 2
                cntr2 += 1
            End If
        Next
        'perform rtb AppendGraph in rich text box
        newdata = outstr
        ' The goal sizes are Hsize*144/254 and Vsize*144/254, so an Hsize of 2540 gives
        ' \picwgoal1440.
        newdata = "\viewkind4\uc1\pard\fs20{\pict\wmetafile8\picw" & Format(Hsize) & "\pich" & Format(Vsize) & _
            "\picwgoal" & Format(CInt(Hsize * 144.0F / 254.0F)) & "\pichgoal" & Format(CInt(Vsize * 144.0F / 254.0F)) & _
            "\picscalex100\picscaley100 " & crlf & newdata & crlf & "}" & crlf & "}" & crlf & vbNullChar

        AppendRTFCodes(newdata)
        newdata = ""
        data = New Byte(0) {}
    End Sub

    ''' <summary>
    ''' These return the DPI read once by SetDPI in the constructor and are not refreshed
    ''' afterwards.
    ''' </summary>
    <System.ComponentModel.Description("Current screen horizontal dots per inch")> _
    Public ReadOnly Property DpiX() As Integer
        Get
            Return intDPIX
        End Get
    End Property

    <System.ComponentModel.Description("Current screen vertical dots per inch")> _
    Public ReadOnly Property DpiY() As Integer
        Get
            Return intDPIY
        End Get
    End Property

    Public Sub New()
        SetDPI()
    End Sub

    Private Sub SetDPI()
        Dim g As Graphics = CreateGraphics()
        intDPIX = g.DpiX
        intDPIY = g.DpiY
        g.Dispose()
    End Sub

    ''' <summary>
    ''' The method scans the full Rtf for each \cellx, ends the number at the next space or
    ''' backslash, whichever comes first, and replaces it with factor times its value. With factor
    ''' 1.5, \cellx1440 becomes \cellx2160.
    ''' </summary>
    Public Sub RescaleTables(ByVal factor As Single)
        Dim incell As String
        Dim i, j, k As Integer
        incell = Me.Rtf
        i = 1
        Do
            i = InStr(i, incell, "\cellx")
            If i = 0 Then Exit Do
            i = i + 6 'length of \cellx
            j = InStr(i, incell, " ")
            k = InStr(i, incell, "\")
            If k < j Then j = k
            Dim num As String = Format(CInt(factor * Val(Mid(incell, i, j - i))), "")
            incell = Microsoft.VisualBasic.Left(incell, i - 1) & num & Mid(incell, j)
            ' The search resumes after the new number, so a value is never scaled twice.
            i = i + Len(num)
        Loop
        Me.Rtf = incell

    End Sub

    'HANDLE RESIZE----------------------------------------------------------------------------
    Public Sub ResizeRTB(ByVal heightratio As Single, _
                ByVal widthratio As Single)
        ' The first call only records the bounds and resizes nothing. Later calls scale from the
        ' recorded values, so InitialWidth 400 with widthratio 1.5 gives 600.
        If blnResizeDone Then
            Me.Height = InitialHeight * heightratio
            Me.Top = InitialTop * heightratio
            Me.Width = InitialWidth * widthratio
            Me.Left = InitialLeft * widthratio
        Else
            InitialTop = Me.Top
            InitialWidth = Me.Width
            InitialLeft = Me.Left
            InitialHeight = Me.Height
            intLastWidth = Me.ClientRectangle.Width
            blnResizeDone = True
        End If
    End Sub
End Class
