Imports VB = Microsoft.VisualBasic
Imports System.io
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Math
Imports ConvertColors
Imports Registry
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports LabelAxis


Partial Module DCDTModule

    'most of the work done by this program takes place within this module

    't is very important to distinguish between "active" code and "inactive" code
    '   in a program as large as DCDT +

    '"inactive" code typically insures that the program handles data files
    '   in the proper way, that window placements on the screen are correct,
    '   that windows are fully functional, etc.

    '"active" code actually does number crunching on the experimental data,
    '   typically at the user's request

    'I have made a clear distinction between these two sets of code. When
    '   dealing with the "inactive" code, I tried to get the job done in the
    '   most expeditious manner. While I have taken great pains to make the
    '   "active" portions of the code appear as understandable as possible, the
    '   "inactive" portions ARE NOT MEANT FOR HUMAN CONSUMPTION.

    'With regard to the mathematical (computational) approach used in DCDT +,
    '   every effort has been made this time to use algorithms that can be
    '   explained in simple ways. In several cases, I have adopted a
    '   computational method that may not have the highest precision imaginable,
    '   but that is quite understandable and able to produce results with an
    '   excellent degree of precision.

    '   Therefore, if one looks up DCDT + in a computer science journal, you
    '       probably won't find it listed, at least for a long time. Instead,
    '       this is a working, practical program for real world boundary layer
    '       studies in the ultracentrifuge

    '      the date for all boundary conditions, and fitting parameters
    '      for this particular dc/dt data set

    '  processing and graphing the scan data for this run

    '  98-529.DCD

    Public Sub GraphAllRawData(ByRef ShowCorrected As Boolean, ByRef ZoomMeniscus As Boolean, ByRef Pesgo1 As MyControls.MyPesgo)
        '  plots all sedimentation velocity data scans

        'mdata is the data matrix used as data source for graph
        'mxtra is the +X data array used for +X coordinates for graph

        Dim XBase As Single
        Dim I, J, K, L, MaxDespikedPoints As Integer
        Dim EndX As Single
        Dim Mxtra() As Single
        Dim Mdata() As Single      '  both of these arrays will be passed to the graph control
        Dim ReDoFringeShift As Short

        '  before we do anything, is there meniscus matching in effect?
        '     or a fringe correction?
        If ShowCorrected And gscnCurrentScans.MeniscusSet Then
            'yes

            'has the meniscus matching CurrentDCDT been calculated yet>
            If Not gdcCurrentDCDT.DCDTComputed Then
                'no, have to do it now
                gdcCurrentDCDT.MakeSetMap(False)
            End If
            'graph from the scan index map
            MakeSetInverse()
            'apply shifts based on the meniscus match interpolation
            MatchY()
            'reset the stored fringe shift values
            CheckFringeShift()
        End If

        '  start with a clean, new graph
        SetGraphDefaults(Pesgo1)

        ' Interference is tested first, so it decides the label if more than one mode flag is set.
        If gscnCurrentScans.Interference Then
            Pesgo1.PeString.YAxisLabel = "Fringes"
        ElseIf gscnCurrentScans.Fluorescence Then
            Pesgo1.PeString.YAxisLabel = "Fluorescence Intensity"
        Else
            Pesgo1.PeString.YAxisLabel = "Absorbance"
        End If
        Pesgo1.PeString.XAxisLabel = "Radius (cm)"

        '  make sure scan lengths are adjusted to eliminate the spike at the bottom
        '     if they haven't already been adjusted in the distribution analysis

        If Not gscnCurrentScans.DidDespike Then
            ' Despiking runs at most once per scan set. Later calls reuse the trimmed arrays
            ' through the DidDespike flag.
            gscnCurrentScans.Despike()
        End If

        J = 0
        For I = 0 To gscnCurrentScans.MaxScans - 1
            If gscnCurrentScans.ScansIncluded(I) And Len(Trim(gscnCurrentScans.ScanList(I))) > 0 Then
                ' DespikedPoints, DespikedX and DespikedY are indexed by J, which counts only
                ' included, non-blank scans, while ScanList, FringeShift and Offset are indexed by
                ' the raw scan number I. The two counters must advance together in both loops.
                If gscnCurrentScans.DespikedPoints(J) > MaxDespikedPoints Then MaxDespikedPoints = gscnCurrentScans.DespikedPoints(J)
                J = J + 1
            End If
        Next I
        Pesgo1.PeData.Subsets = J
        Pesgo1.PeData.Points = MaxDespikedPoints
        ' The hot-spot limit is set one above the total number of plotted slots.
        Pesgo1.PeSpecial.DataHotSpotLimit = Pesgo1.PeData.Subsets * Pesgo1.PeData.Points + 1
        ReDim Mxtra(MaxDespikedPoints * Pesgo1.PeData.Subsets - 1)
        ReDim Mdata(MaxDespikedPoints * Pesgo1.PeData.Subsets - 1)

        '  transfer data to arrays suitable to serve as data source
        '     for the graph
        J = 0
        For I = 0 To gscnCurrentScans.MaxScans - 1
            If gscnCurrentScans.ScansIncluded(I) And Len(Trim(gscnCurrentScans.ScanList(I))) > 0 Then
                ' Data is laid out one scan after another, each scan owning a block of
                ' MaxDespikedPoints slots. For example, with 500 slots per scan, the third
                ' included scan (J = 2) starts at index 1000.
                K = J * MaxDespikedPoints
                For L = 0 To gscnCurrentScans.DespikedPoints(J) - 1
                    Mxtra(L + K) = gscnCurrentScans.DespikedX(L, J)
                    Mdata(L + K) = gscnCurrentScans.DespikedY(L, J)
                Next L
                Pesgo1.PeString.SubsetLabels(J) = gscnCurrentScans.ScanList(I)
                '  set up the color of the plot for this scan

                If Pesgo1.PeData.Subsets > 40 Then
                    ' Above 40 scans, the hue runs evenly from 280 for the first scan down to 0
                    ' for the last. With 41 scans, J = 0 gives 280, J = 20 gives 140 and J = 40
                    ' gives 0.
                    Pesgo1.PePlot.SubsetColors(J) = ColorFromAhsb(255, (Pesgo1.PeData.Subsets - 1 - J) * 280 / (Pesgo1.PeData.Subsets - 1), 1, 0.5)
                    Pesgo1.PePlot.SubsetLineTypes(J) = LineType.ThinSolid
                Else
                    ' Colours repeat every 14 scans. When cycling is on, the line type advances
                    ' once per 14 scans and repeats after 5 types, so the first 70 scans get
                    ' distinct colour and line-type pairs.
                    Pesgo1.PePlot.SubsetColors(J) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors((J Mod 14)))
                    If gfitCurrentFit.GraphOptions.CycleLineTypes Then
                        Pesgo1.PePlot.SubsetLineTypes(J) = (J \ 14) Mod 5
                    Else
                        Pesgo1.PePlot.SubsetLineTypes(J) = LineType.ThinSolid
                    End If
                End If
                ' Point types repeat every 12 scans, independently of the colour cycle.
                Pesgo1.PePlot.SubsetPointTypes(J) = DefaultPointTypes((J Mod 12))

                '  fill the remaining unused slots in the data array with no
                '     data values, so equal numbers of points are assigned to
                '     all curves; then GraphZoomed needs no revision to work with
                '     this routine

                If gscnCurrentScans.DespikedPoints(J) < MaxDespikedPoints Then
                    For L = gscnCurrentScans.DespikedPoints(J) To MaxDespikedPoints - 1
                        ' Padding slots get this near-minimum Single value as a "no data" marker,
                        ' so every subset has the same length and the flat arrays map evenly onto
                        ' Subsets by Points.
                        Mxtra(L + K) = cMissingValue
                        Mdata(L + K) = cMissingValue
                    Next L
                End If

                '  correct the y values for any fringe shift, if requested
                If ShowCorrected Then
                    ' The shift is subtracted only from real points, so padding slots keep their
                    ' marker value.
                    XBase = gscnCurrentScans.FringeShift(I) + gscnCurrentScans.Offset(I)
                    For L = 0 To gscnCurrentScans.DespikedPoints(J) - 1
                        Mdata(L + K) = Mdata(L + K) - XBase
                    Next L
                End If

                '  increment J
                J = J + 1

            End If

        Next I

        If J >= 20 Then Pesgo1.PeFont.SizeLegendCntl = 0.7
        'Legend won't show at scan numbers (Legend array <> subset array for more than 40 scans)
        If J > 40 Then Pesgo1.PeLegend.Show = False
        Pesgo1.PeUserInterface.Menu.ShowLegend = MenuControl.Show

        If ZoomMeniscus Then
            '  set the x axis range to show just the region extending from the meniscus
            '     to the cell base
            For I = 0 To UBound(gscnCurrentScans.DespikedX, 2)
                ' EndX starts at 0 and becomes the largest last-point radius across all columns of
                ' DespikedX. It is then clipped to the cell base, so the marker never lies beyond
                ' the cell.
                If gscnCurrentScans.DespikedX(gscnCurrentScans.DespikedPoints(I) - 1, I) > EndX Then
                    EndX = gscnCurrentScans.DespikedX(gscnCurrentScans.DespikedPoints(I) - 1, I)
                End If
            Next I
            If gscnCurrentScans.CellBase < EndX Then
                EndX = gscnCurrentScans.CellBase
            End If

            '  show meniscus, meniscus boundary, and cell base location with
            '     vertical lines
            Pesgo1.PeAnnotation.Line.XAxis(0) = EndX
            Pesgo1.PeAnnotation.Line.XAxisColor(0) = System.Drawing.ColorTranslator.FromOle(QBColor(10))
            Pesgo1.PeAnnotation.Line.XAxisType(0) = LineAnnotationType.ThinSolid
            ' Annotation slot 0 marks the end of the data or the cell base, slot 1 the far edge of
            ' the meniscus, and slot 2 the meniscus itself. Slots 3 and 4 are only filled when
            ' matching applies.
            Pesgo1.PeAnnotation.Line.XAxis(1) = gscnCurrentScans.Meniscus + gscnCurrentScans.MeniscusWidth
            Pesgo1.PeAnnotation.Line.XAxisColor(1) = System.Drawing.ColorTranslator.FromOle(QBColor(10))
            Pesgo1.PeAnnotation.Line.XAxisType(1) = LineAnnotationType.ExtraThickSolid
            Pesgo1.PeAnnotation.Line.XAxis(2) = gscnCurrentScans.Meniscus
            Pesgo1.PeAnnotation.Line.XAxisColor(2) = System.Drawing.ColorTranslator.FromOle(QBColor(12))
            Pesgo1.PeAnnotation.Line.XAxisType(2) = LineAnnotationType.ExtraThinSolid

            '  if meniscus matching has been performed, shows the range of x values used
            '    for the matching interpolation with two thin vertical lines
            If gscnCurrentScans.DoMatch Or ReDoFringeShift Then
                Pesgo1.PeAnnotation.Line.XAxis(3) = gscnCurrentScans.MatchLeft
                Pesgo1.PeAnnotation.Line.XAxisColor(3) = System.Drawing.ColorTranslator.FromOle(QBColor(7))
                Pesgo1.PeAnnotation.Line.XAxisType(3) = LineAnnotationType.ThinSolid
                Pesgo1.PeAnnotation.Line.XAxis(4) = gscnCurrentScans.MatchRight
                Pesgo1.PeAnnotation.Line.XAxisColor(4) = System.Drawing.ColorTranslator.FromOle(QBColor(7))
                Pesgo1.PeAnnotation.Line.XAxisType(4) = LineAnnotationType.ThinSolid
            End If
            Pesgo1.PeAnnotation.Show = True
            Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = True
        End If

        '  send values to the graph
        Gigasoft.ProEssentials.Api.PEvset(Pesgo1.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faXDATA, Mxtra, J * MaxDespikedPoints)
        ' The count passed here equals the full padded array length, matching Subsets times
        ' Points.
        Gigasoft.ProEssentials.Api.PEvset(Pesgo1.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, Mdata, J * MaxDespikedPoints)

        '  we want to reinitialize this graph object and reset the zero point
        '     of the magnification window outline
        Pesgo1.PeFunction.Reinitialize()

        '  check state of autoscaling if computation in process
        If gscnCurrentScans.IsClaverie Then
            'complute maxY using the highest sample concentration measured
            Pesgo1.PeGrid.Zoom.MaxY = 1.05 * gfrmCurrentfrmMain.TotalClaverieConcentration
            'No reason to change this
            Pesgo1.PeGrid.Zoom.MinY = 0
            ' For Claverie runs the X zoom range is pinned to the manual configured range, so only
            ' the Y axis is autoscaled, from 0 up to 5% above the total concentration.
            Pesgo1.PeGrid.Zoom.MaxX = Pesgo1.PeGrid.Configure.ManualMaxX
            Pesgo1.PeGrid.Zoom.MinX = Pesgo1.PeGrid.Configure.ManualMinX
            Pesgo1.PeGrid.Zoom.MaxTX = Pesgo1.PeGrid.Configure.ManualMaxX
            Pesgo1.PeGrid.Zoom.MinTX = Pesgo1.PeGrid.Configure.ManualMinX
            'start the full fit Y-value scale at zero
            Pesgo1.PeGrid.Zoom.Mode = True
            'autoscale Y based on maxY above
            AutoscaleZoomedYAxis((Pesgo1))
        Else
            AutoscaleAxes(Pesgo1)
        End If

        Pesgo1.PeUserInterface.Menu.AnnotationControl = True

        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
        Array.Clear(Mxtra, 0, Mxtra.Length)
        Array.Clear(Mdata, 0, Mdata.Length)
    End Sub

    '  98-720.DCD
    Public Sub GraphBigG(ByRef flag As Boolean, ByRef Pesgo1 As MyControls.MyPesgo)
        '  plots g*(s) or HatG*(s) (flag indicates which)

        '  setgraphdefaults also clears the graph
        SetGraphDefaults(Pesgo1)

        If flag Then
            Pesgo1.PeString.YAxisLabel = "G^(s*)"
        Else
            Pesgo1.PeString.YAxisLabel = "G(s*)"
        End If

        If gdcCurrentDCDT.IsS20w Then
            Pesgo1.PeString.XAxisLabel = "s*(20,w) [Svedbergs]"
        Else
            Pesgo1.PeString.XAxisLabel = "s* [Svedbergs]"
        End If
        ' The row count comes from GofS. The GHatofS branch reads the same number of rows, so both
        ' arrays must have at least NoPoints rows.
        Dim NoPoints As Integer = UBound(gdcCurrentDCDT.GofS, 1) + 1
        Pesgo1.PeData.Points = NoPoints
        Pesgo1.PeData.Subsets = 1
        Dim Mxdata(NoPoints - 1) As Single
        Dim Mydata(NoPoints - 1) As Single
        Dim I As Integer
        Dim Area As Single
        For I = 0 To NoPoints - 1
            Mxdata(I) = gdcCurrentDCDT.GofS(I, 0)
        Next I
        ' Column 0 holds s*. It is stretched by SRatio when s(20,w) units are shown, and the Y
        ' values below are divided by the same ratio.
        If gdcCurrentDCDT.IsS20w Then
            For I = 0 To NoPoints - 1
                Mxdata(I) = Mxdata(I) * gdcCurrentDCDT.SRatio
            Next I
        End If
        Dim TrapArea As Single
        If flag Then
            '  compute total area
            Area = (gdcCurrentDCDT.GHatofS(0, 1) + gdcCurrentDCDT.GHatofS(NoPoints - 1, 1)) / 2
            ' Area is a trapezoid sum with unit spacing, with the end points at half weight. With
            ' a single point, the loop does not run and Area equals that value. A zero Area makes
            ' the Single division return Infinity or NaN rather than throw.
            For I = 1 To NoPoints - 2
                Area = Area + gdcCurrentDCDT.GHatofS(I, 1)
            Next I
            'compute integrated G(S*) as a function of S* (Cantor & Schimmel II-395, bottome)
            For I = 0 To NoPoints - 1
                TrapArea = TrapArea + gdcCurrentDCDT.GHatofS(I, 1)
                Mydata(I) = TrapArea / Area
                If gdcCurrentDCDT.IsS20w Then
                    Mydata(I) = Mydata(I) / gdcCurrentDCDT.SRatio
                End If
            Next I
        Else
            '  compute total area
            Area = (gdcCurrentDCDT.GofS(0, 1) + gdcCurrentDCDT.GofS(NoPoints - 1, 1)) / 2
            For I = 1 To NoPoints - 2
                Area = Area + gdcCurrentDCDT.GofS(I, 1)
            Next I
            'compute integrated G(S*) as a function of S* (Cantor & Schimmel II-395, middle)
            For I = 0 To NoPoints - 1
                TrapArea = TrapArea + gdcCurrentDCDT.GofS(I, 1)
                Mydata(I) = TrapArea / Area
                If gdcCurrentDCDT.IsS20w Then
                    Mydata(I) = Mydata(I) / gdcCurrentDCDT.SRatio
                End If
            Next I
        End If

        Pesgo1.PeString.SubTitle = gfitCurrentFit.SetLabels(0)
        Pesgo1.PePlot.SubsetColors(0) = System.Drawing.ColorTranslator.FromOle(QBColor(9))
        Pesgo1.PePlot.SubsetLineTypes(0) = (LineType.MediumSolid)

        ' The first element is passed as the start of the buffer, so an empty GofS throws here.
        Gigasoft.ProEssentials.Api.PEvset(Pesgo1.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faXDATA, Mxdata(0), NoPoints)
        Gigasoft.ProEssentials.Api.PEvset(Pesgo1.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, Mydata(0), NoPoints)

        Pesgo1.PeFunction.Reinitialize()

        AutoscaleAxes(Pesgo1)

        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
    End Sub

    Public Sub GraphTemperature(ByRef Pesgo1 As MyControls.MyPesgo)
        '  plots temperature as a function of time

        '  setgraphdefaults also purges the graph
        SetGraphDefaults(Pesgo1)

        Pesgo1.PeString.YAxisLabel = "Temperature [" & ChrW(&HB0) & "C]"
        Pesgo1.PeString.XAxisLabel = "Elapsed time [min]"

        Dim NoPoints As Integer = 0

        Dim I As Integer
        ' This counts every non-blank ScanList entry without consulting ScansIncluded. Indices 0
        ' to NoPoints-1 are then read, so the non-blank entries are taken to be the leading ones.
        For I = 0 To gscnCurrentScans.MaxScans - 1
            If Len(Trim(gscnCurrentScans.ScanList(I))) > 0 Then NoPoints = NoPoints + 1
        Next I
        Pesgo1.PeData.Points = NoPoints
        Pesgo1.PeData.Subsets = 1
        Dim Mxdata(NoPoints - 1) As Single
        Dim Mydata(NoPoints - 1) As Single
        For I = 0 To NoPoints - 1
            ' Dividing by 60 turns ElapsedTime into minutes to match the axis label, which implies
            ' it is stored in seconds.
            Mxdata(I) = gscnCurrentScans.ElapsedTime(I) / 60
            Mydata(I) = gscnCurrentScans.Temperature(I)
        Next I

        '  compute mean temperature over interval from temperature(0) to
        '     temperature(max-1)
        Dim Denominator, Total, Temp As Single
        ' This is a time-weighted trapezoid mean, so unevenly spaced scans are weighted by their
        ' intervals. For example, times 0, 10 and 30 min with temperatures 20, 22 and 20 give
        ' Total = 10*42 + 20*42 = 1260 and Denominator = 30, so Temp = 1260 / 60 = 21.00.
        For I = 1 To NoPoints - 1
            Denominator = Denominator + Mxdata(I) - Mxdata(I - 1)
            Total = Total + (Mxdata(I) - Mxdata(I - 1)) * (Mydata(I) + Mydata(I - 1))
        Next I
        ' With fewer than two points Denominator stays 0 and Temp becomes NaN.
        Temp = Total / (2 * Denominator)
        Pesgo1.PeString.SubTitle = "mean temperature over this time interval = " & Format(Temp, "#00.00") & " " & ChrW(&HB0) & "C"
        Pesgo1.PeFont.SizeTitleCntl = 1.3

        Pesgo1.PePlot.SubsetColors(0) = System.Drawing.ColorTranslator.FromOle(QBColor(9))
        ' The temperature curve is drawn as a line with large square markers, so each individual
        ' scan reading stays visible.
        Pesgo1.PePlot.Methods(0) = SGraphPlottingMethods.Line
        Pesgo1.PePlot.SubsetLineTypes(0) = (LineType.MediumSolid)
        Pesgo1.PePlot.SubsetPointTypes(0) = (PointType.Square)
        Pesgo1.PePlot.PointSize = (PointSize.Large)
        Pesgo1.PePlot.Allow.Line = True
        Pesgo1.PePlot.Allow.Point = True
        Pesgo1.PePlot.Allow.PointsPlusLine = True

        '  send values to the graph
        Gigasoft.ProEssentials.Api.PEvset(Pesgo1.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faXDATA, Mxdata(0), NoPoints)
        Gigasoft.ProEssentials.Api.PEvset(Pesgo1.PeSpecial.HObject, Gigasoft.ProEssentials.Api.PEP_faYDATA, Mydata(0), NoPoints)

        '  we want to reinitialize this graph object
        Pesgo1.PeFunction.Reinitialize()

        AutoscaleAxes(Pesgo1)

        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
    End Sub

End Module
