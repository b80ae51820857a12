Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.Api
Imports Gigasoft.ProEssentials.Win32
Imports Gigasoft.ProEssentials

Module Print_support

    Friend gstrReportPrinter As String
    Friend gstrReportFooter As String
    Friend gblnPrintFooter As Boolean

    Private StreamToPrint As StreamReader
    Private grx As Graphics
    Private printFont As Font
    Private MemStream As MemoryStream
    Private MyStreamWriter As StreamWriter
    Private LinesPerPage As Integer
    Private CharsPerLine As Integer
    Private LineHeight As Single
    Friend gsngReportFontSize As Single = 10
    Private filePath As String = System.IO.Path.GetTempPath()
    Friend gstrPrinterFile As String
    Friend gmetaMetafile1 As Metafile
    Friend gmetaMetafile2 As Metafile
    Friend ggraPesgo1 As Pesgo
    Friend ggraPesgo2 As Pesgo
    Friend gblnGraphic1Printed As Boolean
    Friend gblnGraphic2Printed As Boolean

    Friend gblnPrintGraphics As Boolean
    Friend gsngPrintHeight As Single
    Friend gsngPrintWidth As Single
    Friend gintCurrentChar As Integer
    Friend gintCurrentLine As Integer
    Friend gintMetafile1Source As Integer
    Friend gintMetafile2Source As Integer

    Friend Sub InitReportPrint(Dispose As Boolean)

        If Dispose Then
            If gdocMyPrintDocument IsNot Nothing Then gdocMyPrintDocument.Dispose()
            gdocMyPrintDocument = New PrintDocument()
        Else
            If gdocMyPrintDocument Is Nothing Then gdocMyPrintDocument = New PrintDocument()
        End If

        gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Landscape = False
        gdocMyPrintDocument.DocumentName = TheProgram + "_report"
        gdocMyPrintDocument.OriginAtMargins = False

        'Note it is weird that OriginAtMargins is not determined by PageSettings.Margins
        'We are just ignoring their absolute positions and pretending they are zero.
        gdocMyPrintDocument.OriginAtMargins = True 'Requires Apr-Sep 2005 PSDK
        'Still need to know the margins
        Dim p_left, p_right, p_top, p_bottom As Single
        p_left = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left
        p_right = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Right
        p_top = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Top
        p_bottom = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Bottom
        gsngPrintHeight = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Bounds.Height - p_top - p_bottom
        gsngPrintWidth = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Bounds.Width - p_left - p_right
        grx = gdocMyPrintDocument.PrinterSettings.CreateMeasurementGraphics
        grx.PageUnit = GraphicsUnit.Inch

        'All font BBs are assumed to be 10 points, but we have to set
        'them now to determine how many lines per page we can fit.
        printFont = New Font("Courier New", gsngReportFontSize)
        LineHeight = printFont.GetHeight(grx)
        LinesPerPage = gsngPrintHeight / (100 * LineHeight) - 1
        If gblnPrintFooter Then LinesPerPage -= 2
        CharsPerLine = gsngPrintWidth / (5 * grx.MeasureString(New String(CChar("0"), 20), printFont).Width)


        gintCurrentLine = 1
        gintCurrentChar = 1
        gblnPrintFooter = True
        MemStream = New MemoryStream()
        MyStreamWriter = New StreamWriter(MemStream)

        gblnGraphic1Printed = False
        gblnGraphic2Printed = False


    End Sub

    'The PrintPage event is raised for each page to be printed. 
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As  _
        System.Drawing.Printing.PrintPageEventArgs)


        Dim YPos As Single, count As Integer

        YPos = 0
        count = 0
        Dim line As String = Nothing

        Do While count < LinesPerPage
            line = StreamToPrint.ReadLine()
            If line Is Nothing Then
                Exit Do
            End If
            YPos = count * printFont.GetHeight(ev.Graphics)
            'Output the line at the margin.
            ev.Graphics.DrawString(line, printFont, Brushes.Black, 0, YPos, New StringFormat)

            count = count + 1
        Loop

        If count > 0 Or Not gblnGraphic1Printed Or Not gblnGraphic2Printed Then
            If gblnPrintFooter And Len(gstrReportFooter) Then
                YPos = (LinesPerPage + 1) * printFont.GetHeight(ev.Graphics)
                ev.Graphics.DrawString(gstrReportFooter, printFont, Brushes.Black, 0, YPos, New StringFormat)
            End If
        End If

        Dim fraction As Single
        Dim linepart As Integer, ytop, ybottom As Integer
        If line IsNot Nothing Then

            'There is still text to print on the next page
            ev.HasMorePages = True

        ElseIf Not gblnPrintGraphics Then

            ev.HasMorePages = False

        ElseIf gblnGraphic1Printed Then

            If gblnGraphic2Printed Then
                ev.HasMorePages = False

            Else
                'gblnGraphic1Printed is True and gblnGraphic2Printed is False
                'Print the second graph
                gblnGraphic2Printed = True
                ev.HasMorePages = False

            End If

        Else
            If count < LinesPerPage / 2 Then
                'gblnGraphic1Printed is False and
                'the current page from line 1 to line count is only about 1/2 full
                'so we have to determine whether to use this page's bottom half
                'or continue the report on the next page for the top half of this page
                If count > 0 Then
                    linepart = count + 2
                End If
                'so if count = 0 then linepart = 0 -- which indicates to
                'the graphic printing routine that the top half of the page is free

                fraction = linepart / LinesPerPage

                DrawGraphic1(ev, fraction)

                'The report's next line's position will be linepart out of fraction of the print page
                'We only want to leave half a page for the graph, and even though the code above
                'would allow us to print the graph here in the bottom half of this page, having the graph
                'at the top of the page is often much more attractive (as shown in the Adjunct 1 layout
                'at the beginning of Chapter 10 of the Manual). A page with its graphic at the bottom
                'and the next line of text immediately beneath it, as on the page above this one, can look
                'crowded, so we set a standard (count) to force a page change in that circumstance.

                count = count + 2 + LinesPerPage / 2

                gblnGraphic1Printed = True
                If gblnGraphic2Printed Then
                    ev.HasMorePages = False
                Else
                    'gblnGraphic1Printed is now True, but gblnGraphic2Printed is still False
                    'so we still have to print the second graph
                    If count <= LinesPerPage / 2 Then
                        'If count <= LinesPerPage/2 then there is room on
                        'this page to print the second graph
                        DrawGraphic1(ev, ytop)
                        gblnGraphic2Printed = True
                    Else
                        'but if count > LinesPerPage/2 then print the second 
                        'graphic on the next page and exit the report print routine
                        ev.HasMorePages = True
                    End If
                End If
            Else
                'gblnGraphic1Printed is False and
                'the current page from line 1 to line count has more text than is convenient
                'so we put print the first graphic at the top of the next page
                If count = 0 Then
                    'this is a page with no text 
                    DrawGraphic1(ev, 0)
                    gblnGraphic1Printed = True
                Else
                    ev.HasMorePages = True
                End If
            End If

        End If
    End Sub

    Friend Sub PrintPendingReport()
        gblnGraphic1Printed = False
        gblnGraphic2Printed = False

        'This could be because we're printing a report with no graphics
        If Not gblnPrintGraphics Then
            gblnGraphic1Printed = True
            gblnGraphic2Printed = True

        Else
            If ggraPesgo1 Is Nothing Then gblnGraphic1Printed = True
            If ggraPesgo2 Is Nothing Then gblnGraphic2Printed = True

        End If

        'Open it for reading.
        Try
            StreamToPrint = New _
                StreamReader(MemStream)
            Try
                ' Set the printer name and print the document.
                AddHandler gdocMyPrintDocument.PrintPage, AddressOf pd_PrintPage
                gdocMyPrintDocument.Print()

            Finally
                StreamToPrint.Close()
                gdocMyPrintDocument.Dispose()

            End Try
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message + " during printing")
            StreamToPrint.Close()
        End Try

        Try
            MemStream.Close()
        Catch ex As Exception
            MessageBox.Show("Cannot close report memory stream")
        End Try

    End Sub

    Public Sub ClosePendingReport()

        MyStreamWriter.Flush()
        MemStream.Position = 0


    End Sub

    Public Function StringFit(ByRef T As String) As Boolean
        If gintCurrentChar + Len(T) > CharsPerLine Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function TooLong(ByRef T As String) As Boolean
        If gintCurrentChar + Len(T) > CharsPerLine Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub MyPrint(ByVal T As String)
        MyStreamWriter.Write(T)
        gintCurrentChar += Len(T)
    End Sub

    Public Sub MyPrintLine(ByVal T As String)
        MyStreamWriter.WriteLine(T)
        gintCurrentChar = 1
        gintCurrentLine += 1
    End Sub

    Public Sub SplitLine(ByRef T As String, ByRef t1 As String)

        'We assume that every report string must have at least one blank space
        Dim MyIndex As Integer, MyIndex1 As Integer
        For MyIndex = CharsPerLine To 1 Step -1
            If Mid(T, MyIndex, 1) = " " Then
                Exit For
            End If
        Next
        If MyIndex = 1 Then
            t1 = Right(T, Len(T) - MyIndex1 + 1)
            T = Left(T, MyIndex1 - 1)
        Else
            t1 = Right(T, Len(T) - MyIndex)
            T = Left(T, MyIndex - 1)
        End If

    End Sub

    Friend Sub DrawGraphic1(e As PrintPageEventArgs, ChartTop As Single)
        Const MM_ANISOTROPIC As Integer = 8

        grx = e.Graphics

        'Note e.PageBounds is in hundredths of an inch -- see docs
        'So we divide by 100 (and multiply by DpiX or DpiY)
        Dim pw As Integer = grx.DpiX * (e.PageBounds.Width / 100)
        Dim ph As Integer = grx.DpiY * (e.PageBounds.Height / 100)

        'Note PageSettings.Margins are also in hundredths of an inch
        Dim p_left As Integer = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left / 100 * grx.DpiX
        Dim p_right As Integer = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Right / 100 * grx.DpiX
        Dim p_top As Integer = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Top / 100 * grx.DpiY
        Dim p_bottom As Integer = gdocMyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Bottom / 100 * grx.DpiY

        Dim pr As IntPtr = grx.GetHdc

        ggraPesgo1.PeFont.DpiX = e.PageSettings.PrinterResolution.X
        ggraPesgo1.PeFont.DpiY = e.PageSettings.PrinterResolution.Y

        Dim GraphicWidth As Integer = pw - (p_left + p_right)

        'The graphic takes 0.48 of the printable page height
        Dim GraphicHeight As Integer = 0.48 * (ph - (p_top + p_bottom))

        Dim GraphicTop As Integer = p_top + ChartTop * GraphicHeight

        'Adjust the ControlChart Image’s Size
        ggraPesgo1.PeFunction.ResetImageEx(GraphicWidth, GraphicHeight, p_left, GraphicTop)

        'Retrieve the metafile
        Dim myMetafileHandle As Integer = PEgetmeta(ggraPesgo1.PeSpecial.HObject)

        Dim savedMapMode As Integer

        ' Lets see if we have to Draw a bitmap on the Background of the graph.
        If (ggraPesgo1.PeColor.ViewingStyle = Gigasoft.ProEssentials.Enums.ViewingStyle.Color And _
            ggraPesgo1.PeColor.BitmapGradientMode = True) Then

            Dim rcTotalPaint As Gigasoft.ProEssentials.Structs.Rect
            rcTotalPaint = New Gigasoft.ProEssentials.Structs.Rect()
            rcTotalPaint.Left = p_left
            rcTotalPaint.Top = GraphicTop
            rcTotalPaint.Right = p_left + GraphicWidth
            rcTotalPaint.Bottom = rcTotalPaint.Top + GraphicHeight
            Gigasoft.ProEssentials.Api.PEbitmapandgradients(ggraPesgo1.PeSpecial.HObject, pr.ToInt32, pr.ToInt32, _
                                                            rcTotalPaint)
        End If

        'Set MM_ANISOTROPIC mapping mode to allow us to set both X, Y extents seperately.
        savedMapMode = Gigasoft.ProEssentials.Win32.SetMapMode(pr.ToInt32, MM_ANISOTROPIC)

        Dim pointCharts1 As Gigasoft.ProEssentials.Structs.Point
        pointCharts1 = New Gigasoft.ProEssentials.Structs.Point()
        Dim pointCharts2 As Gigasoft.ProEssentials.Structs.Point
        pointCharts2 = New Gigasoft.ProEssentials.Structs.Point()
        Dim pointCharts3 As Gigasoft.ProEssentials.Structs.Point
        pointCharts3 = New Gigasoft.ProEssentials.Structs.Point()

        'Set the Location of the Viewport Origin to to Left Margin, Top Margin
        Gigasoft.ProEssentials.Win32.SetViewportOrgEx(pr.ToInt32, p_left, GraphicTop, pointCharts2)

        'Set the Scaling of the Viewport
        Gigasoft.ProEssentials.Win32.SetViewportExtEx(pr.ToInt32, GraphicWidth, GraphicHeight, pointCharts3)

        'Playback the Metafile
        Gigasoft.ProEssentials.Win32.PlayMetaFile(pr.ToInt32, myMetafileHandle)

        'Restore Back to default MapMode
        Gigasoft.ProEssentials.Win32.SetMapMode(pr.ToInt32, savedMapMode)

        'Restore the previous the Viewport Origins and Extents
        Gigasoft.ProEssentials.Win32.SetViewportOrgEx(pr.ToInt32, pointCharts2.X, pointCharts2.Y, pointCharts1)
        Gigasoft.ProEssentials.Win32.SetViewportExtEx(pr.ToInt32, pointCharts3.X, pointCharts3.Y, pointCharts1)

        grx.ReleaseHdc(pr)
    End Sub

    Friend Sub InitPrintDoc(ByVal MyPrintDocument As PrintDocument)
        'Set general report format parameters
        MyPrintDocument.PrinterSettings.DefaultPageSettings.Landscape = False
        MyPrintDocument.DocumentName = TheProgram + "_report"
        MyPrintDocument.OriginAtMargins = True
        MyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left = 100
        MyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Right = 100
        MyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Top = 100
        MyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Bottom = 100

        'Printer name is only set if an explicit printer is specified in the
        'PREFERENCES dialog, otherwise we take the printer selected at startup (default printer)
        If Len(gstrReportPrinter) Then
            Try
                MyPrintDocument.PrinterSettings.PrinterName = gstrReportPrinter
            Catch ex As Exception
                MessageBox.Show("Error: " + ex.Message + "when setting printer for report as " + gstrReportPrinter +
                                ". If that is not a valid printer please set the default using the Preferences dialog.")
            End Try
            If MyPrintDocument.PrinterSettings.IsValid = False Then
                MyPrintDocument.PrinterSettings.PrinterName = ""
                gstrReportPrinter = ""
            End If
        Else
            'we take the printer selected at startup (default printer)
        End If

    End Sub


End Module
