' Builds two ProEssentials graphs from the current dc/dt analysis: the averaged -dc/dt curve and
' the g(s*) or g^(s*) distribution. Both routines read the global gdcCurrentDCDT, gscnCurrentScans
' and gfitCurrentFit objects, reset the graph with SetGraphDefaults, fill flat x and y Single
' arrays, pass them to the chart with Api.PEvset, then reinitialize, call AutoscaleAxes and
' repaint. When error bars are requested, the arrays hold two subsets one after the other: first a
' block of three-slot bar segments, then the data block. The data must therefore be written before
' the bars are built from it. GraphGofS also writes the weight-average s and, for unnormalized
' data, the total concentration into the main title.
Option Strict Off
Option Explicit On

Imports System.io
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials
Imports MyControls

Partial Module DCDTModule

    'these variables can be inherited by any form to avoid using parameter lists.


    Public Sub GraphDCDTAverage(ByRef flag As Short, ByRef Pesgo1 As MyPesgo)
        'plots the average dc/dt
        Dim i, j, k As Integer '    counters
        Dim n, NDCDT As Integer '    number of points for each variable
        Dim Size As Integer '    Size of the plot
        Dim xValues As Single()
        Dim yValues As Single()

        Call SetGraphDefaults(Pesgo1)

        'set up labels and parse into the text area of the graph
        If gscnCurrentScans.Interference Then
            Pesgo1.PeString.YAxisLabel = "-dc/dt [fringes/sec]"
        ElseIf gscnCurrentScans.Fluorescence Then
            Pesgo1.PeString.YAxisLabel = "-dc/dt [FI/sec]"
        Else
            Pesgo1.PeString.YAxisLabel = "-dc/dt [OD/sec]"
        End If
        If gdcCurrentDCDT.IsS20w Then
            Pesgo1.PeString.XAxisLabel = "s*(20,w) [Svedbergs]"
        Else
            Pesgo1.PeString.XAxisLabel = "s* [Svedbergs]"
        End If

        ' NDCDT counts the rows of the two-column DCDTAverage array, where column 0 is s* and
        ' column 1 is -dc/dt. DCDTErrors is read with the same count, so it needs at least NDCDT
        ' entries.
        NDCDT = UBound(gdcCurrentDCDT.DCDTAverage) + 1
        ' A nonzero flag adds error bars. Subset 0 gets three slots per point (low end, high end,
        ' gap), and subset 1 shares the same 3*NDCDT point count, so each array holds 6*NDCDT
        ' values. Subset 1 fills only its first NDCDT slots with data, and the x values of its
        ' remaining slots are set to -3.4E+38. Example: NDCDT = 2 gives 6 points per subset and 12
        ' values, with data at 6 and 7 and padding at 8 to 11.
        If flag Then
            pesgo1.PeData.Points = 3 * NDCDT
            Pesgo1.PeData.Subsets = 2
            ReDim xValues(6 * NDCDT - 1)
            ReDim yValues(6 * NDCDT - 1)
            For i = 4 * NDCDT To 6 * NDCDT - 1
                xValues(i) = -3.4E+38
            Next i
        Else
            pesgo1.PeData.Points = NDCDT
            Pesgo1.PeData.Subsets = 1
            ReDim xValues(NDCDT - 1)
            ReDim yValues(NDCDT - 1)
        End If

        ' Size is the offset of the data block: the start of subset 1 in error-bar mode, and 0
        ' otherwise.
        If flag Then
            Size = 3 * NDCDT
        Else
            Size = 0
        End If
        For i = 0 To NDCDT - 1
            xValues(i + Size) = gdcCurrentDCDT.DCDTAverage(i, 0)
            yValues(i + Size) = gdcCurrentDCDT.DCDTAverage(i, 1)
        Next i
        ' Only the data block is converted to s*(20,w) here. The bar x values below are copied
        ' from it, so they pick up the conversion, while the -dc/dt values and their errors stay
        ' unscaled.
        If gdcCurrentDCDT.IsS20w Then
            For i = Size To Size + NDCDT - 1
                xValues(i) = xValues(i) * gdcCurrentDCDT.SRatio
            Next i
        End If
        If flag Then
            k = 3 * NDCDT
            ' For point i the bar occupies slots 3i, 3i+1 and 3i+2. The highest of these,
            ' 3*NDCDT-1, lies below the data block at 3*NDCDT, so reading from i+k never sees a
            ' value this loop has already overwritten.
            For i = 0 To NDCDT - 1
                Size = 3 * i
                j = Size + 1
                n = j + 1
                xValues(Size) = xValues(i + k)
                xValues(j) = xValues(Size)
                xValues(n) = -3.4E+38
                ' The bar spans the average minus and plus its error at one x. The third slot
                ' holds -3.4E+38 in both x and y as the gap value between consecutive bars, which
                ' NullDataGaps relies on.
                yValues(Size) = yValues(i + k) - gdcCurrentDCDT.DCDTErrors(i)
                yValues(j) = yValues(i + k) + gdcCurrentDCDT.DCDTErrors(i)
                yValues(n) = -3.4E+38
            Next i
        End If


        Pesgo1.PeString.SubTitle = gfitCurrentFit.SetLabels(0)
        Pesgo1.PePlot.SubsetColors(0) = ColorTranslator.FromOle(QBColor(9))
        Pesgo1.PePlot.SubsetLineTypes(0) = LineType.MediumSolid
        Pesgo1.PePlot.Method() = SGraphPlottingMethod.Line
        ' With ComparisonSubsets = 1, the last subset (the data) is drawn as dots through
        ' MethodII, and subset 0 is drawn as thin grey lines that form the bars. The single-curve
        ' case stays a medium light-blue line.
        If flag Then 'multiple boundaries
            'set up line for average and error bands
            Pesgo1.PePlot.Option.NullDataGaps = True
            Pesgo1.PePlot.Method() = SGraphPlottingMethod.Line
            Pesgo1.PePlot.SubsetLineTypes(0) = LineType.ThinSolid
            Pesgo1.PePlot.SubsetPointTypes(1) = PointType.DotSolid
            Pesgo1.PePlot.ComparisonSubsets = 1
            Pesgo1.PePlot.MethodII() = SGraphPlottingMethodII.Point
            Pesgo1.PePlot.SubsetColors(0) = ColorTranslator.FromOle(QBColor(8))
            Pesgo1.PePlot.SubsetColors(1) = ColorTranslator.FromOle(QBColor(9))
        Else 'single boundary
            Pesgo1.PePlot.ComparisonSubsets = 0
        End If
        Pesgo1.PeLegend.Show = False

        'send xValues and yValues to graph
        Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faXDATA, xValues(0), UBound(xValues) + 1)
        ' Each array's length equals Points times Subsets as set above: 6*NDCDT with bars, NDCDT
        ' without.
        Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faYDATA, yValues(0), UBound(yValues) + 1)

        'draw a line at y=0
        Pesgo1.PeAnnotation.Line.YAxis(0) = 0.0#
        Pesgo1.PeAnnotation.Line.YAxisColor(0) = ColorTranslator.FromOle(0)
        Pesgo1.PeAnnotation.Line.YAxisType(0) = LineAnnotationType.ThinSolid
        Pesgo1.PeAnnotation.Line.YAxisShow = True

        'draw the graph
        Pesgo1.PeFunction.Reinitialize()

        'autoscale
        Call AutoscaleAxes(Pesgo1)

        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
    End Sub

    ''' <summary>
    ''' Plots g(s*) when flag is 0 or g^(s*) when flag is nonzero, with error bars when flag2 is
    ''' nonzero, using the same two-subset layout as GraphDCDTAverage. Plotted y values are divided
    ''' by GsNormFactor or GHatNormFactor. The title's weight-average s and total c are computed
    ''' from the undivided arrays.
    ''' </summary>
    Public Sub GraphGofS(ByRef flag As Short, ByRef flag2 As Short, ByRef Pesgo1 As MyPesgo)
        'plots g(s)
        Dim V As Single
        Dim i, Size, j, k, n As Integer
        Dim points As Integer
        Dim average1, average2, error2, erravg As Single
        Dim AvgS As Single
        Dim ErrAvgS As Single
        Dim AvgC As Single
        Dim ErrAvgC As Single

        Call SetGraphDefaults(Pesgo1)

        ' Normalized data carries no signal unit, so in that case the optical system does not
        ' affect the label.
        If flag Then
            If gdcCurrentDCDT.IsNormalized Then
                Pesgo1.PeString.YAxisLabel = "normalized g^(s*) [per Svedberg]"
            Else
                If gscnCurrentScans.Interference Then 'interference
                    Pesgo1.PeString.YAxisLabel = "g^(s*) [fringes/Svedberg]"
                ElseIf gscnCurrentScans.Fluorescence Then 'fluorescence
                    Pesgo1.PeString.YAxisLabel = "g^(s*) [FI/Svedberg]"
                Else 'absorbance
                    Pesgo1.PeString.YAxisLabel = "g^(s*) [OD/Svedberg]"
                End If
            End If
        Else
            If gdcCurrentDCDT.IsNormalized Then
                Pesgo1.PeString.YAxisLabel = "normalized g(s*) [per Svedberg]"
            Else
                If gscnCurrentScans.Interference Then 'interference
                    Pesgo1.PeString.YAxisLabel = "g(s*) [fringes/Svedberg]"
                ElseIf gscnCurrentScans.Fluorescence Then 'fluorescence
                    Pesgo1.PeString.YAxisLabel = "g(s*) [FI/Svedberg]"
                Else 'absorbance
                    Pesgo1.PeString.YAxisLabel = "g(s*) [OD/Svedberg]"
                End If
            End If
        End If

        If gdcCurrentDCDT.IsS20w Then
            Pesgo1.PeString.XAxisLabel = "s*(20,w) [Svedbergs]"
        Else
            Pesgo1.PeString.XAxisLabel = "s* [Svedbergs]"
        End If

        Dim xValues() As Single
        Dim yValues() As Single

        ' points comes from GofS even when GHatofS is plotted, so GHatofS and both error arrays
        ' are read with this count and need at least that many rows.
        points = UBound(gdcCurrentDCDT.GofS) + 1
        Pesgo1.PeData.Points = points

        If flag2 Then
            Pesgo1.PeData.Points = 3 * points
            Pesgo1.PeData.Subsets = 2

            ReDim xValues(6 * points - 1)
            ReDim yValues(6 * points - 1)

            For i = 4 * points To 6 * points - 1
                xValues(i) = -3.4E+38
            Next i
        Else
            Pesgo1.PeData.Points = points
            Pesgo1.PeData.Subsets = 1
            ReDim xValues(points - 1)
            ReDim yValues(points - 1)
        End If

        If flag2 Then
            Size = 3 * points
        Else
            Size = 0
        End If
        For i = 0 To points - 1
            If flag Then
                xValues(i + Size) = gdcCurrentDCDT.GHatofS(i, 0)
                ' Only the plotted copy is normalized; the averages further down read the arrays
                ' directly.
                yValues(i + Size) = gdcCurrentDCDT.GHatofS(i, 1) / gdcCurrentDCDT.GHatNormFactor
            Else
                xValues(i + Size) = gdcCurrentDCDT.GofS(i, 0)
                yValues(i + Size) = gdcCurrentDCDT.GofS(i, 1) / gdcCurrentDCDT.GsNormFactor
            End If
        Next i

        ' Multiplying s by SRatio stretches the axis, so the density per Svedberg is divided by
        ' SRatio to keep the area under the curve the same. Example: with SRatio = 1.25, the point
        ' (4, 0.8) becomes (5, 0.64). The sweep covers the whole array, including the bar block,
        ' and skips slots equal to cMissingValue.
        If gdcCurrentDCDT.IsS20w Then
            For Size = 0 To UBound(xValues) Step 1
                If xValues(Size) <> cMissingValue Then
                    xValues(Size) *= gdcCurrentDCDT.SRatio
                End If
                If yValues(Size) <> cMissingValue Then
                    yValues(Size) /= gdcCurrentDCDT.SRatio
                End If
            Next Size
        End If
        If flag2 Then
            k = 3 * points
            ' Error offsets take the same y scaling as the data block.
            V = 1
            If gdcCurrentDCDT.IsS20w Then V = gdcCurrentDCDT.SRatio
            ' This uses the same triple layout as GraphDCDTAverage. Dividing each error by the
            ' norm factor and by V keeps the bar aligned with its point after both normalization
            ' and the s*(20,w) conversion.
            For i = 0 To points - 1
                Size = 3 * i
                j = Size + 1
                n = j + 1
                xValues(Size) = xValues(i + k)
                xValues(j) = xValues(Size)
                xValues(n) = -3.4E+38
                If flag Then
                    yValues(Size) = yValues(i + k) - gdcCurrentDCDT.GHatofSErrors(i) / gdcCurrentDCDT.GHatNormFactor / V
                    yValues(j) = yValues(i + k) + gdcCurrentDCDT.GHatofSErrors(i) / gdcCurrentDCDT.GHatNormFactor / V
                Else
                    yValues(Size) = yValues(i + k) - gdcCurrentDCDT.GofSErrors(i) / gdcCurrentDCDT.GsNormFactor / V
                    yValues(j) = yValues(i + k) + gdcCurrentDCDT.GofSErrors(i) / gdcCurrentDCDT.GsNormFactor / V
                End If

                yValues(n) = -3.4E+38
            Next i
        End If

        Pesgo1.PeString.SubTitle = gfitCurrentFit.SetLabels(0)
        Pesgo1.PePlot.SubsetColors(0) = ColorTranslator.FromOle(QBColor(9))
        Pesgo1.PePlot.SubsetLineTypes(0) = LineType.MediumSolid
        Pesgo1.PePlot.Method() = SGraphPlottingMethod.Line
        If flag2 Then 'multiple boundaries
            'set up line for average and error bands
            Pesgo1.PePlot.Option.NullDataGaps = True
            Pesgo1.PePlot.Method() = SGraphPlottingMethod.Line
            Pesgo1.PePlot.SubsetLineTypes(0) = LineType.ThinSolid
            Pesgo1.PePlot.SubsetPointTypes(1) = PointType.DotSolid
            Pesgo1.PePlot.ComparisonSubsets = 1
            Pesgo1.PePlot.MethodII() = SGraphPlottingMethodII.Point
            Pesgo1.PePlot.SubsetColors(0) = ColorTranslator.FromOle(QBColor(8))
            Pesgo1.PePlot.SubsetColors(1) = ColorTranslator.FromOle(QBColor(9))
        Else 'single boundary
            Pesgo1.PePlot.ComparisonSubsets = 0
        End If
        Pesgo1.PeLegend.Show = False

        'draw a line at y=0
        Pesgo1.PeAnnotation.Line.YAxis(0) = 0.0#
        Pesgo1.PeAnnotation.Line.YAxisColor(0) = ColorTranslator.FromOle(0)
        Pesgo1.PeAnnotation.Line.YAxisType(0) = LineAnnotationType.ThinSolid
        Pesgo1.PeAnnotation.Line.YAxisShow = True

        'decide on average rather than weighted average
        If flag Then
            ' average1 and average2 are trapezoid sums with the end points weighted 1/2: the areas
            ' under g and under s*g, in units of one grid step. Example: s = 1,2,3 and g = 2,4,2
            ' give average1 = 2 + 4 = 6 and average2 = (2 + 6)/2 + 8 = 12. With points = 1, both
            ' ends are row 0 and average1 equals g of that row.
            average1 = (gdcCurrentDCDT.GHatofS(0, 1) + gdcCurrentDCDT.GHatofS(points - 1, 1)) / 2
            average2 = (gdcCurrentDCDT.GHatofS(0, 1) * gdcCurrentDCDT.GHatofS(0, 0) + _
                         gdcCurrentDCDT.GHatofS(points - 1, 1) * gdcCurrentDCDT.GHatofS(points - 1, 0)) / 2
            For i = 1 To points - 2
                average1 += gdcCurrentDCDT.GHatofS(i, 1)
                average2 += gdcCurrentDCDT.GHatofS(i, 1) * gdcCurrentDCDT.GHatofS(i, 0)
            Next i
        Else
            average1 = (gdcCurrentDCDT.GofS(0, 1) + gdcCurrentDCDT.GofS(points - 1, 1)) / 2
            average2 = (gdcCurrentDCDT.GofS(0, 1) * gdcCurrentDCDT.GofS(0, 0) + _
                         gdcCurrentDCDT.GofS(points - 1, 1) * gdcCurrentDCDT.GofS(points - 1, 0)) / 2
            For i = 1 To points - 2
                average1 += gdcCurrentDCDT.GofS(i, 1)
                average2 += gdcCurrentDCDT.GofS(i, 1) * gdcCurrentDCDT.GofS(i, 0)
            Next i
        End If
        ' The grid step cancels in the ratio, so AvgS is the weight-average of raw s* scaled by
        ' SRatio; the example above gives 2 times SRatio. AvgC turns the step-unit area into total
        ' concentration by multiplying by SResolution.
        AvgS = gdcCurrentDCDT.SRatio * average2 / average1
        AvgC = average1 * gdcCurrentDCDT.SResolution

        If flag Then
            ' These are the squared errors of the two sums, with the 1/2 end weights squared to
            ' 1/4. error2 belongs to average2, with each error times its s, and erravg belongs to
            ' average1. Terms are added as independent, with no covariance.
            error2 = (gdcCurrentDCDT.GHatofSErrors(0) * gdcCurrentDCDT.GHatofS(0, 0) / 2) ^ 2
            error2 = error2 + (gdcCurrentDCDT.GHatofSErrors(points - 1) * gdcCurrentDCDT.GHatofS(points - 1, 0) / 2) ^ 2
            erravg = (gdcCurrentDCDT.GHatofSErrors(0) ^ 2 + gdcCurrentDCDT.GHatofSErrors(points - 1) ^ 2) / 4
            For i = 1 To points - 2
                error2 += (gdcCurrentDCDT.GHatofSErrors(i) * gdcCurrentDCDT.GHatofS(i, 0)) ^ 2
                erravg += (gdcCurrentDCDT.GHatofSErrors(i)) ^ 2
            Next i
        Else
            error2 = (gdcCurrentDCDT.GofSErrors(0) * gdcCurrentDCDT.GofS(0, 0) / 2) ^ 2
            error2 = error2 + (gdcCurrentDCDT.GofSErrors(points - 1) * gdcCurrentDCDT.GofS(points - 1, 0) / 2) ^ 2
            erravg = (gdcCurrentDCDT.GofSErrors(0) ^ 2 + gdcCurrentDCDT.GofSErrors(points - 1) ^ 2) / 4
            For i = 1 To points - 2
                error2 += (gdcCurrentDCDT.GofSErrors(i) * gdcCurrentDCDT.GofS(i, 0)) ^ 2
                erravg += (gdcCurrentDCDT.GofSErrors(i)) ^ 2
            Next i
        End If
        ' First-order propagation for the ratio average2/average1 gives variance =
        ' var(average2)/average1^2 + (average2/average1^2)^2 * var(average1). The result is then
        ' scaled by SRatio like AvgS, and Math.Abs keeps the square-root argument non-negative.
        ErrAvgS = gdcCurrentDCDT.SRatio * System.Math.Sqrt(Math.Abs(error2 / average1 ^ 2 + (average2 / average1 / average1) ^ 2 * erravg))
        ' The error of the total concentration is the root of var(average1), scaled by SResolution
        ' in the same way as AvgC.
        ErrAvgC = System.Math.Sqrt(erravg) * gdcCurrentDCDT.SResolution
        Pesgo1.PeString.MainTitle = "weight average s = " & Format$(AvgS, "##0.000") & " +/- " & Format$(ErrAvgS, "0.000")
        ' Total c is appended only for unnormalized data, where the area is in signal units.
        If Not gdcCurrentDCDT.IsNormalized Then
            Pesgo1.PeString.MainTitle = Pesgo1.PeString.MainTitle & _
                                        "; total c = " & Format$(AvgC, "#0.000") & " +/- " & Format$(ErrAvgC, "0.000")
        End If

        'send xValues and yValues to graph
        Pesgo1.PeString.SubTitle = gfitCurrentFit.SetLabels(0)
        ' The arrays are passed after the titles are set; each length equals Points times Subsets
        ' from the ReDim above.
        Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faXDATA, xValues, UBound(xValues) + 1)
        Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faYDATA, yValues, UBound(yValues) + 1)

        'draw the graph
        Pesgo1.PeFunction.Reinitialize()

        'autoscale
        Call AutoscaleAxes(Pesgo1)

        ' The order is: data and annotations first, then Reinitialize, then AutoscaleAxes, and
        ' finally ReinitializeResetImage and Refresh to paint the result.
        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
    End Sub

End Module
