Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Public Class RichTextBoxPrinter
    ' Convert the unit used by the .NET framework (1/100 inch) 
    ' and the unit used by Win32 API calls (twips 1/1440 inch)
    Private Const Hundredth2Twips As Integer = 1440 \ 100
    Private Const WM_USER As Integer = &H400
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure FORMATRANGE
        Public hdc As IntPtr
        Public hdcTarget As IntPtr
        Public rc As RECT
        Public rcPage As RECT
        Public chrg As CHARRANGE
    End Structure
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure CHARRANGE
        Public cpMin As Integer
        Public cpMax As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
    End Function

    Public Sub New()
    End Sub

    ' Print text to the current graphics using the extent and offset in e.
    ' Print the text from charFrom to charTo, and update charFrom to point 
    ' to the next character to print (for printing next page).
    ' Return whether more text remains to be printed which will be true 
    ' if another page must be printed.
    '
    ' e.PageSettings.PrintableArea: 
    '   printing region which is (usually) smaller than the page bounds 
    '   because of the printer offset 
    ' e.MarginBounds: 
    '   printing region that the application requested. 
    ' e.PageSettings.HardMarginX, e.PageSettings.HardMarginY: 
    '   printer offset
    ' e.PageBounds: 
    '   boundary of the printing region (physical page size).
    '
    ' All length are in a unit of "1/100 inch", and need to be 
    ' converted to "twip" when used in Win32 API calls.
    Public Shared Function Print(ByVal box As RichTextBox, ByRef charFrom As Integer, _
        ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Boolean

        If box.Text.Length = 0 Then Return False

        Dim lRet As IntPtr

        ' Calculate the area to be printed
        Dim hdc As IntPtr = e.Graphics.GetHdc()
        Dim fr As FORMATRANGE
        fr.hdc = hdc
        fr.hdcTarget = hdc 'Printer DC

        ' top and bottom margins
        fr.rc.Top = Convert.ToInt32((e.MarginBounds.Top - e.PageSettings.HardMarginY) * Hundredth2Twips)
        fr.rc.Bottom = Convert.ToInt32(e.MarginBounds.Bottom * Hundredth2Twips)

        ' left and right margins
        fr.rc.Left = Convert.ToInt32((e.MarginBounds.Left - e.PageSettings.HardMarginX) * Hundredth2Twips)
        fr.rc.Right = Convert.ToInt32(e.MarginBounds.Right * Hundredth2Twips)

        fr.rcPage.Top = Convert.ToInt32(e.PageBounds.Top * Hundredth2Twips)
        fr.rcPage.Bottom = Convert.ToInt32(e.PageBounds.Bottom * Hundredth2Twips)

        fr.rcPage.Left = Convert.ToInt32(e.PageBounds.Left * Hundredth2Twips)
        fr.rcPage.Right = Convert.ToInt32(e.PageBounds.Right * Hundredth2Twips)

        ' start and end character position
        fr.chrg.cpMin = charFrom
        fr.chrg.cpMax = charTo

        ' allocate memory for the FORMATRANGE struct and 
        ' copy the contents of fr to the memory block
        Dim lParam As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(fr))
        Marshal.StructureToPtr(fr, lParam, False)

        ' send message
        lRet = SendMessage(box.Handle, EM_FORMATRANGE, New IntPtr(1), lParam)

        ' free allocated memory and the device context
        Dim errCode As Integer = Marshal.GetLastWin32Error()
        Marshal.FreeCoTaskMem(lParam)
        e.Graphics.ReleaseHdc(hdc)

        If (lRet = IntPtr.Zero) Then
            Throw New System.ApplicationException(String.Format("Printing failed, error code={0}", errCode))
        End If

        charFrom = lRet.ToInt32()
        Return charFrom < charTo
    End Function
End Class
