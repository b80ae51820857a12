' Gives the interface and fit code its shared routines: a popup of one scan's settings, a 3D plot
' of the despiked scans and resets of cached results. It also adds error-bar annotations, prepares
' fit parameters before a fit, and derives initial guesses from markers placed on a graph. All of
' it reads and writes the shared objects gscnCurrentScans, gdcCurrentDCDT and gfitCurrentFit.
' InvalidateDCDT calls InvalidateAverage, which calls InvalidateGofS and then InvalidateFitData,
' so clearing an earlier stage also clears every stage after it. Parameters are grouped three per
' species: slot 3*(s-1) holds the log loading concentration, slot +1 holds the sedimentation
' coefficient, and slot +2 holds the third value; the offset sits at 3*MaxSpecies.
Option Strict Off
Option Explicit On

Imports MyControls

Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials


Partial Module DCDTModule

    ''' <summary>
    ''' Builds a text block of scan index's comment, speed, temperature, time, omega^2*t,
    ''' wavelength, averages and point count, then sizes the label and form to the measured text
    ''' before showing it modally.
    ''' </summary>
    Public Sub ShowInfo(ByVal index As Integer, ByVal topindex As Integer, ByVal leftpos As Integer, ByVal top As Integer, ByVal info As InfoBox)
        Dim Use As String
        Dim i As Short
        Dim NewLine As String
        Dim linesize As Drawing.SizeF
        Dim charheight As Integer
        linesize = New SizeF()
        SetFormSize(info, info.ReSize1)
        Dim g As Drawing.Graphics = info.CreateGraphics
        NewLine = vbCrLf
        i = index
        Use = "Comment= " & Trim(gscnCurrentScans.Comment(i)) & NewLine
        linesize = g.MeasureString(Use, info.Label1.Font)
        ' The height of the first measured line serves as the row height used to place the box
        ' vertically below.
        charheight = CInt(linesize.Height)
        ' A comment wider than the screen is split in two lines at character Len\2-4; e.g. a
        ' 100-character comment gives Left 46 and Right 54, so no characters are lost or repeated.
        If linesize.Width > Screen.PrimaryScreen.Bounds.Width - 8 Then
            Use = "Comment= " & Left(gscnCurrentScans.Comment(i), Len(gscnCurrentScans.Comment(i)) \ 2 - 4) & NewLine
            Use = Use & Right(gscnCurrentScans.Comment(i), Len(gscnCurrentScans.Comment(i)) - (Len(gscnCurrentScans.Comment(i)) \ 2) + 4) & NewLine
        End If
        Use = Use & "RPM=" & Str(gscnCurrentScans.RPM(i)) & "            Temp= " & Format(gscnCurrentScans.Temperature(i), "")
        Use = Use & NewLine & "Time=" & Str(gscnCurrentScans.ElapsedTime(i)) & " s (" & Format(gscnCurrentScans.ElapsedTime(i) / 60, "#0.0") & " min)     omega^2*t= " & Format(gscnCurrentScans.ForceIntegral(i), "0.000#E-00")
        Use = Use & NewLine & "Wavelength=" & Str(gscnCurrentScans.Wavelength(i))
        Use = Use & "      Scans Averaged=" & Str(gscnCurrentScans.NumAverages(i))
        Use = Use & NewLine & "Total data points =" & Str(gscnCurrentScans.SetPoints(i))
        ' The whole multi-line block is measured again so the label size covers every line.
        linesize = g.MeasureString(Use, info.Label1.Font)
        With info
            ' The resize component is switched off while sizes are changed by code and switched
            ' back on afterwards.
            .IsNewText = True
            .ReSize1.Enabled = False
            .Label1.Text = Use
            .Label1.AutoSize = False
            .Label1.Height = CInt(linesize.Height + 4)
            .Label1.Width = CInt(linesize.Width + 4)
            ' Places the box below the clicked row; e.g. top 100, index 12, topindex 10,
            ' charheight 16 gives 100+32+50 = 182.
            .Top = top + (index - topindex) * charheight + 50
            .Height = CInt(.Label1.Height + .Command1.Height + 40)
            .Width = CInt(.Label1.Width + 2 * .Label1.Left + 18)
            ' The box is centred on leftpos, then pulled left if it would run past the right edge
            ' of the working area.
            .Left = leftpos - .Width \ 2
            If .Left + .Width > Screen.PrimaryScreen.WorkingArea.Width Then .Left = Screen.PrimaryScreen.WorkingArea.Width - .Width
            .Command1.Left = (.Width - .Command1.Width) \ 2
            .Command1.Top = .Label1.Height + 16
            .IsNewText = False
            .ReSize1.Enabled = True
        End With
        ' The Graphics object is released before ShowDialog blocks until the box closes.
        g.Dispose()
        info.ShowDialog()
    End Sub


    ''' <summary>
    ''' Draws every included scan as one subset of a 3D scatter graph, holding radius, signal and
    ''' scan order, cut to a common radius window so all subsets share one point count.
    ''' </summary>
    Public Sub GraphRawData3D(ByVal UseCorrected As Boolean, ByRef pe3do1 As Pe3do)
        Dim i, j As Integer
        Dim tcb As Single
        Dim NumAveraged As Single
        Dim MaxSubset As Integer
        Dim k As Integer
        Dim LastSetpt As Integer, j21 As Integer
        Dim TempArr1() As Single, TempArr2() As Single, TempArr3() As Single
        Dim LeftX(gscnCurrentScans.MaxScans) As Integer
        Dim RightX(gscnCurrentScans.MaxScans) As Integer
        Dim MinPoints As Integer
        Dim Currentsubset As Integer
        Dim ff As Single

        SetGraphDefaults(pe3do1)

        pe3do1.PePlot.PolyMode = PolyMode.Scatter
        pe3do1.PePlot.Method = ThreeDGraphPlottingMethod.Three

        pe3do1.PePlot.Allow.SurfaceShading = True
        pe3do1.PePlot.Allow.Surface = True
        pe3do1.PePlot.Allow.WireFrame = True
        pe3do1.PePlot.Allow.SurfacePixel = True
        pe3do1.PeUserInterface.Menu.Contour = MenuControl.Show
        pe3do1.PePlot.DegreeOfRotation = 260
        pe3do1.PePlot.ViewingHeight = 20

        pe3do1.PeLegend.Show = False
        If gscnCurrentScans.Interference Then
            pe3do1.PeString.YAxisLabel = "Fringes"
        ElseIf gscnCurrentScans.Fluorescence Then
            pe3do1.PeString.YAxisLabel = "Fluorescence"
        Else
            pe3do1.PeString.YAxisLabel = "Absorbance"
        End If
        pe3do1.PeString.ZAxisLabel = "radius (cm)"
        pe3do1.PeString.XAxisLabel = "scan number"
        pe3do1.Visible = True
        pe3do1.Enabled = True
        ' Colour 0 is black; each scan's colour is set at index Currentsubset+1 below.
        pe3do1.PePlot.SubsetColors(0) = System.Drawing.ColorTranslator.FromOle(QBColor(0))

        ' Starts high, so the first scan sets it; it ends as the shortest window, since the
        ' control has one Points value for all subsets.
        MinPoints = 10000
        For i = 0 To UBound(gscnCurrentScans.DespikedX, 2)
            'find first point left of radius
            tcb = gscnCurrentScans.Meniscus + gscnCurrentScans.MeniscusWidth
            ' With matching on and the match point further out, the left edge moves just past it
            ' so the match point is kept.
            If (gscnCurrentScans.DoMatch And (gscnCurrentScans.MatchRight > tcb)) Then tcb = gscnCurrentScans.MatchRight + 0.0001 'make it past the match point, so will include it
            LastSetpt = gscnCurrentScans.DespikedPoints(i)
            ' If no point reaches tcb, the loop ends with j = LastSetpt+1.
            For j = 0 To LastSetpt
                If gscnCurrentScans.DespikedX(j, i) >= tcb Then Exit For
            Next
            LeftX(i) = j
            'now find first point right of right side of cell
            For j = LastSetpt - 1 To LeftX(i) + 1 Step -1
                If gscnCurrentScans.DespikedX(j, i) <= gscnCurrentScans.CellBase Then Exit For
            Next j
            RightX(i) = j
            ' E.g. LeftX 5 and RightX 104 give 100 points.
            If RightX(i) - LeftX(i) + 1 < MinPoints Then MinPoints = RightX(i) - LeftX(i) + 1
        Next i

        MaxSubset = UBound(gscnCurrentScans.DespikedX, 2) + 1
        pe3do1.PeData.Subsets = MaxSubset
        pe3do1.PeData.Points = MinPoints
        ReDim TempArr1(MinPoints - 1), TempArr2(MinPoints - 1), TempArr3(MinPoints - 1)
        Currentsubset = 0
        ' j is the data column and moves only when a scan is plotted, so columns are used from
        ' last to first as included scans are met from last to first.
        j = MaxSubset - 1
        For i = gscnCurrentScans.MaxScans - 1 To 0 Step -1
            If gscnCurrentScans.ScansIncluded(i) And Len(Trim(gscnCurrentScans.ScanList(i))) > 0 Then
                ' The scan axis value is j21-1, so with 5 subsets the plotted scans get 4, 3, 2,
                ' 1, 0 in turn.
                j21 = MaxSubset - Currentsubset

                For k = 0 To MinPoints - 1
                    ' Each subset starts at its own LeftX and takes MinPoints points, so longer
                    ' windows are cut on the right.
                    tcb = k + LeftX(j)
                    TempArr1(k) = gscnCurrentScans.DespikedX(tcb, j)
                    TempArr2(k) = gscnCurrentScans.DespikedY(tcb, j)
                    TempArr3(k) = j21 - 1
                Next k
                pe3do1.PeString.SubsetLabels(Currentsubset) = gscnCurrentScans.ScanList(i)
                ' Hue steps evenly from 280 down to 0; with 5 subsets the hues are 280, 210, 140,
                ' 70 and 0.
                pe3do1.PePlot.SubsetColors(Currentsubset + 1) = ConvertColors.ColorFromAhsb(255, (pe3do1.PeData.Subsets - 1 - Currentsubset) * 280.0 / (pe3do1.PeData.Subsets - 1), 1, 0.5)
                If UseCorrected Then
                    ' The corrected view subtracts scan i's fringe shift plus offset from every
                    ' signal value.
                    ff = gscnCurrentScans.FringeShift(i) + gscnCurrentScans.Offset(i)
                    For k = 0 To MinPoints - 1
                        TempArr2(k) = TempArr2(k) - ff
                    Next k
                End If
                ' Each subset fills a block of the flat data arrays starting at
                ' Currentsubset*MinPoints.
                Api.PEvsetEx(pe3do1.PeSpecial.HObject, 2900, Currentsubset * MinPoints, MinPoints, TempArr1, 0)
                Api.PEvsetEx(pe3do1.PeSpecial.HObject, Api.PEP_faYDATA, Currentsubset * MinPoints, MinPoints, TempArr2, 0)
                Api.PEvsetEx(pe3do1.PeSpecial.HObject, Api.PEP_faXDATA, Currentsubset * MinPoints, MinPoints, TempArr3, 0)
                Currentsubset += 1
                j -= 1 'this is the column in the SeriesArray, not i, so don't change the loop variable
            End If
        Next i
        pe3do1.PeGrid.Configure.AutoMinMaxPadding = 0
        ' Reinitialize applies the data; ReinitializeResetImage afterwards applies the style
        ' changes and redraws.
        pe3do1.PeFunction.Reinitialize()
        pe3do1.PeLegend.Location = LegendLocation.Left
        pe3do1.PeColor.BitmapGradientMode = True
        pe3do1.PeColor.QuickStyle = QuickStyle.MediumInset
        pe3do1.PeFunction.ReinitializeResetImage()
        pe3do1.Refresh()
    End Sub

    Public Sub InvalidateDCDT()
        ' Clearing the DCDT result also clears the average, g(s) and fit data through
        ' InvalidateAverage.
        gdcCurrentDCDT.DCDTComputed = False
        InvalidateAverage()
    End Sub

    Public Sub InvalidateAverage()
        gdcCurrentDCDT.AverageComputed = False
        ' Any zero reset is undone here whatever its source, unlike InvalidateGofS.
        gdcCurrentDCDT.ZeroReset = DCDTclass.ZeroResetType.None
        gdcCurrentDCDT.ZeroShift = 0.0#
        InvalidateGofS()
        gfitCurrentFit.InvalidateFitData()
    End Sub

    Public Sub InvalidateGofS()
        gdcCurrentDCDT.GofSComputed = False
        ' Only a zero reset taken from g(s) is undone here; other zero resets are kept.
        If gdcCurrentDCDT.ZeroReset = DCDTclass.ZeroResetType.FromGofS Then
            gdcCurrentDCDT.ZeroReset = DCDTclass.ZeroResetType.None
            gdcCurrentDCDT.ZeroShift = 0.0#
        End If
        ' Fit data is cleared here only when FitDCDT is off.
        If Not gfitCurrentFit.FitDCDT Then gfitCurrentFit.InvalidateFitData()
    End Sub

    ''' <summary>
    ''' Adds two graph annotations per point of subset 0, one at Y-arr(i+1) and one at Y+arr(i+1);
    ''' arr is read from index 1, so point 3 uses arr(4) for annotations 6 and 7.
    ''' </summary>
    Public Sub AddErrorBars(ByRef arr() As Single, ByRef Pesgo1 As MyPesgo)
        Dim i, j As Short
        For i = 0 To Pesgo1.PeData.Points - 1
            j = 2 * i
            Pesgo1.PeAnnotation.Graph.Type(j) = 38
            Pesgo1.PeAnnotation.Graph.X(j) = Pesgo1.PeData.X(0, i)
            Pesgo1.PeAnnotation.Graph.Y(j) = Pesgo1.PeData.Y(0, i) - arr(i + 1)
            ' Only the lower annotation of each pair gets this colour.
            Pesgo1.PeAnnotation.Graph.Color(j) = System.Drawing.ColorTranslator.FromOle(QBColor(8))

            Pesgo1.PeAnnotation.Graph.Type(j + 1) = 45
            Pesgo1.PeAnnotation.Graph.X(j + 1) = Pesgo1.PeData.X(0, i)
            Pesgo1.PeAnnotation.Graph.Y(j + 1) = Pesgo1.PeData.Y(0, i) + arr(i + 1)
        Next i
        Pesgo1.PeUserInterface.Menu.AnnotationControl = True
        Pesgo1.PeAnnotation.Show = True
        Pesgo1.PeAnnotation.InFront = False
    End Sub

    ''' <summary>
    ''' Prepares fit parameters: it can make new concentration guesses for new data, sets the
    ''' ParmsFitted codes for the species count and constraints, then resets the fit state. -2 marks
    ''' an unused species and -3 marks a linked slot.
    ''' </summary>
    Public Sub DoFitSetup()
        Dim i1, i21 As Integer
        Dim BestFitMax As Single
        Dim index As Integer
        Dim MessageStr As String
        Dim RetVal As MsgBoxResult
        Dim ConcEstimate As Single

        EstablishLabels()
        SetScaleTable()

        With gfitCurrentFit
            If .IsNewData Then
                SetParmBounds()
                MessageStr = "Do you want new guesses for the concentrations?"
                If gfitCurrentFit.NumSpecies > 1 Then MessageStr = MessageStr & " (equal parts all species)"
                RetVal = CType(MsgBox(MessageStr, MsgBoxStyle.Information Or MsgBoxStyle.YesNo, WGNLLS1.TheProgram), MsgBoxResult)
                If RetVal = MsgBoxResult.Yes Then
                    ' The offset prompt appears only when the offset is nonzero.
                    If .Parms(3 * gfitCurrentFit.MaxSpecies) <> 0 Then
                        If MsgBox("Do you also want the offset reset to zero?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, WGNLLS1.TheProgram) = MsgBoxResult.Yes Then .Parms(3 * gfitCurrentFit.MaxSpecies) = 0
                    End If
                    If gfitCurrentFit.FitDCDT Then
                        ' Finds the highest Y value, starting from a very low number so any real
                        ' value replaces it.
                        BestFitMax = CSng(-1.0E+38)
                        For i21 = 0 To .NPts - 1
                            If .Y(i21, 0) > BestFitMax Then BestFitMax = .Y(i21, 0)
                        Next i21
                        ' In DCDT mode the peak height is scaled by terms from species 1's
                        ' Parms(1) and Parms(2), the mean time, the meniscus and omega^2 to
                        ' estimate concentration.
                        ConcEstimate = CSng(BestFitMax * 2 * Math.Sqrt(4 * .Parms(2) * 1.0E-7 * gdcCurrentDCDT.MeanT / gscnCurrentScans.Meniscus ^ 2) * Math.Exp(2.0E-13 * .Parms(1) * gdcCurrentDCDT.OmegaSquared * gdcCurrentDCDT.MeanT) / (.Parms(1) * 1.0E-13 * gdcCurrentDCDT.OmegaSquared * TwoOverSqrPi))
                    Else
                        ' Trapezoid area with the offset removed; e.g. Y 2, 4, 6, offset 1 and
                        ' resolution 0.1 give ((2+6)/2+4-1*2)*0.1 = 0.6.
                        ConcEstimate = (.Y(0, 0) + .Y(.NPts - 1, 0)) / 2
                        For index = 1 To .NPts - 2
                            ConcEstimate = ConcEstimate + .Y(index, 0)
                        Next index
                        ConcEstimate = (ConcEstimate - .Parms(3 * gfitCurrentFit.MaxSpecies) * (.NPts - 1)) * gdcCurrentDCDT.SResolution
                    End If
                    ' Only a positive estimate can be logged; otherwise the old guesses are kept.
                    ' The total is split evenly among the fitted species and each unused species
                    ' gets ln(0.01).
                    If ConcEstimate > 0 Then
                        Select Case gfitCurrentFit.NumSpecies
                            Case 1
                                .Parms(0) = CSng(Math.Log(ConcEstimate))
                                .Parms(3) = CSng(Math.Log(0.01))
                                .Parms(6) = CSng(Math.Log(0.01))
                                .Parms(9) = CSng(Math.Log(0.01))
                                If gfitCurrentFit.MaxSpecies = 5 Then .Parms(12) = CSng(Math.Log(0.01))
                            Case 2
                                .Parms(0) = CSng(Math.Log(0.5 * ConcEstimate))
                                .Parms(3) = CSng(Math.Log(0.5 * ConcEstimate))
                                .Parms(6) = CSng(Math.Log(0.01))
                                .Parms(9) = CSng(Math.Log(0.01))
                                If gfitCurrentFit.MaxSpecies = 5 Then .Parms(12) = CSng(Math.Log(0.01))
                            Case 3
                                ' For three species the shares are 0.34, 0.33 and 0.33, so they
                                ' still add to one.
                                .Parms(0) = CSng(Math.Log(0.34 * ConcEstimate))
                                .Parms(3) = CSng(Math.Log(0.33 * ConcEstimate))
                                .Parms(6) = CSng(Math.Log(0.33 * ConcEstimate))
                                .Parms(9) = CSng(Math.Log(0.01))
                                If gfitCurrentFit.MaxSpecies = 5 Then .Parms(12) = CSng(Math.Log(0.01))
                            Case 4
                                .Parms(0) = CSng(Math.Log(0.25 * ConcEstimate))
                                .Parms(3) = CSng(Math.Log(0.25 * ConcEstimate))
                                .Parms(6) = CSng(Math.Log(0.25 * ConcEstimate))
                                .Parms(9) = CSng(Math.Log(0.25 * ConcEstimate))
                                If gfitCurrentFit.MaxSpecies = 5 Then .Parms(12) = CSng(Math.Log(0.01))
                            Case 5
                                .Parms(0) = CSng(Math.Log(0.2 * ConcEstimate))
                                .Parms(3) = CSng(Math.Log(0.2 * ConcEstimate))
                                .Parms(6) = CSng(Math.Log(0.2 * ConcEstimate))
                                .Parms(9) = CSng(Math.Log(0.2 * ConcEstimate))
                                .Parms(12) = CSng(Math.Log(0.2 * ConcEstimate))
                        End Select
                        gfrmCurrentfrmMain.AddtoLog("Made new initial guesses for loading concentration of " & Format(LogBase10.Rounded(ConcEstimate, 3), "") & " " & gfitCurrentFit.ParmUnits(0) & ".")
                    End If
                End If
                .IsNewData = False
            End If
            ' A species count of 0 is treated as 1 so the loop below starts at species 1.
            If gfitCurrentFit.Oldspecies = 0 Then gfitCurrentFit.Oldspecies = 1
            If gfitCurrentFit.NumSpecies <> gfitCurrentFit.Oldspecies Then
                .FunctionComputed = False
                .FitCompleted = False
            End If
            ' Species from Oldspecies to NumSpecies that were switched off (-2) are turned back on
            ' with their own slot numbers. Their concentration is raised to at least ln(0.01). The
            ' loop does not run when the species count has dropped.
            For i1 = gfitCurrentFit.Oldspecies To gfitCurrentFit.NumSpecies
                If .ParmsFitted(3 * (i1 - 1)) = -2 Then .ParmsFitted(3 * (i1 - 1)) = CShort(3 * (i1 - 1))
                If .ParmsFitted(1 + 3 * (i1 - 1)) = -2 Then .ParmsFitted(1 + 3 * (i1 - 1)) = CShort(1 + 3 * (i1 - 1))
                If .ParmsFitted(2 + 3 * (i1 - 1)) = -2 Then .ParmsFitted(2 + 3 * (i1 - 1)) = CShort(2 + 3 * (i1 - 1))
                If .Parms(3 * (i1 - 1)) < Math.Log(0.01) Then .Parms(3 * (i1 - 1)) = CSng(Math.Log(0.01))
            Next i1
            If gfitCurrentFit.NumSpecies < gfitCurrentFit.MaxSpecies Then
                ' Every slot of species above NumSpecies is marked -2.
                For i1 = gfitCurrentFit.MaxSpecies To gfitCurrentFit.NumSpecies + 1 Step -1 'turn off unused species
                    .ParmsFitted(3 * (i1 - 1)) = -2
                    .ParmsFitted(3 * (i1 - 1) + 1) = -2
                    .ParmsFitted(3 * (i1 - 1) + 2) = -2
                Next i1
            End If
            gfitCurrentFit.Oldspecies = gfitCurrentFit.NumSpecies
            ' All link marks are cleared first, then rebuilt from the current constraints.
            For i21 = 0 To gfitCurrentFit.MaxSpecies - 1
                If .ParmsFitted(3 * i21 + 1) = -3 Then .ParmsFitted(3 * i21 + 1) = 0
                If .ParmsFitted(3 * i21 + 2) = -3 Then .ParmsFitted(3 * i21 + 2) = 0
            Next i21
            If (gfitCurrentFit.DoConstraints And 1) Then
                For index = 1 To gfitCurrentFit.NumSConstraints
                    ' Linked and LinkedTo are 1-based species numbers; e.g. Linked 3 and LinkedTo
                    ' 1 set ParmsFitted(7) to -3 and ParmsFitted(1) to 0. Bit 1 links the
                    ' sedimentation slots and bit 2 links the third slots.
                    .ParmsFitted(3 * (gfitCurrentFit.SConstraints(index - 1).Linked - 1) + 1) = -3
                    .ParmsFitted(3 * (gfitCurrentFit.SConstraints(index - 1).LinkedTo - 1) + 1) = 0
                Next index
            End If
            If (gfitCurrentFit.DoConstraints And 2) Then
                For index = 1 To gfitCurrentFit.NumMConstraints
                    .ParmsFitted(3 * (gfitCurrentFit.MConstraints(index - 1).Linked - 1) + 2) = -3
                    .ParmsFitted(3 * (gfitCurrentFit.MConstraints(index - 1).LinkedTo - 1) + 2) = 0
                Next index
            End If
            ' The codes must be final before SetParmsFitted and DoConstraint read them.
            .SetParmsFitted()

            If .DoConstraints Then DoConstraint()
            .DoingFit = False
            .InitFitVariables()
            .FitCompleted = False
        End With
    End Sub


    Public Sub CalcInitialGuesses(ByVal gra As MyPesgo)
        Dim ArrDummy As Single
        Dim index, index2 As Integer
        Dim FirstRadius(gfitCurrentFit.MaxSpecies - 1) As Integer
        Dim z As Integer, SortSpnum As Integer, SortIBMX As Integer
        Dim TopA As Single, FirstPoint As Integer, TempLine As Integer, Space1 As String
        Dim RightCount As Integer, LeftCount As Integer, SpreadS As Single

        With gfitCurrentFit

            For index = 2 To gfitCurrentFit.NumSpecies + 1
                ' Converts a marker's x to a point index; e.g. x 5, SRatio 1, X(0,0) 1 and
                ' resolution 0.1 give 40.
                FirstRadius(index - 2) = CInt((gra.PeAnnotation.Line.XAxis(index) / gdcCurrentDCDT.SRatio - gfitCurrentFit.X(0, 0)) / gdcCurrentDCDT.SResolution)
            Next index

            ' sort the initial guess indexes so that they increase....again
            If gfitCurrentFit.NumSpecies > 1 Then
                ' NumSpecies bubble passes put the indexes in ascending order, so species 1 gets
                ' the lowest radius.
                For z = 1 To gfitCurrentFit.NumSpecies
                    For SortSpnum = 1 To gfitCurrentFit.NumSpecies - 1
                        If FirstRadius(SortSpnum) < FirstRadius(SortSpnum - 1) Then
                            SortIBMX = FirstRadius(SortSpnum)
                            FirstRadius(SortSpnum) = FirstRadius(SortSpnum - 1)
                            FirstRadius(SortSpnum - 1) = SortIBMX
                        End If
                    Next SortSpnum
                Next z
            End If

            Space1 = "Initial guesses for the loading concentration"
            If .NParms > 1 Then Space1 = Space1 & "s"
            Space1 = Space1 & " and "
            If .DoMW Then
                Space1 = Space1 & "molar mass "
                If .NParms > 1 Then Space1 = Space1 & "es"
            Else
                Space1 = Space1 & "diffusion coefficient"
                If .NParms > 1 Then Space1 = Space1 & "s"
            End If
            Space1 = Space1 & " were automatically set to "

            For z = 1 To gfitCurrentFit.NumSpecies
                FirstPoint = FirstRadius(z - 1)
                ' The peak index is clamped to 0 through UBound-1 of X.
                If FirstPoint < 0 Then FirstPoint = 0
                If FirstPoint > UBound(gfitCurrentFit.X, 1) - 1 Then FirstPoint = UBound(gfitCurrentFit.X, 1) - 1
                Dim DoCalculateA As Boolean = False
                Dim DoCalculateB As Boolean = False       'so uinitialized values are not used.
                .Parms(3 * (z - 1) + 1) = gfitCurrentFit.X(FirstPoint, 0)
                ' TopA is half the peak height; the widths below count points from the peak to
                ' where Y first falls to TopA.
                TopA = CSng(.Y(FirstPoint, 0) * 0.5)
                For TempLine = FirstPoint + 1 To .NPts - 1
                    If .Y(TempLine, 0) <= TopA Then Exit For
                    'NOTE: legitimate exit at NPts --> near right side of baseline
                Next TempLine
                RightCount = TempLine - FirstPoint
                ' True only when the right-side crossing is at the last point, NPts-1; if no
                ' crossing is found, RightCount is one larger.
                If RightCount = .NPts - FirstPoint - 1 Then DoCalculateA = True

                For TempLine = FirstPoint To 0 Step -1
                    If .Y(TempLine, 0) <= TopA Then Exit For
                    'NOTE: legitimate exit at 0 --> near left of baseline
                Next TempLine
                LeftCount = FirstPoint - TempLine
                ' True only when the left-side crossing is at point 0; with no crossing, TempLine
                ' ends at -1.
                If LeftCount = FirstPoint Then DoCalculateB = True
                ' A side whose crossing lies on the data edge is not used when the other side's is
                ' not. Otherwise the smaller count wins; e.g. Left 8 and Right 12 give 8.
                If DoCalculateA Then
                    If DoCalculateB Then             'they both work, so use the smaller one
                        If LeftCount < RightCount Then ' smaller one on left side
                            index = LeftCount
                        Else           'smaller one was on right side
                            index = RightCount
                        End If
                    Else
                        index = LeftCount
                    End If
                Else
                    If DoCalculateB Then
                        index = RightCount
                    Else
                        If LeftCount < RightCount Then ' smaller one on left side
                            index = LeftCount
                        Else           'smaller one was on right side
                            index = RightCount
                        End If
                    End If
                End If
                ' E.g. a half-width of 8 points at resolution 0.1 gives SpreadS = 0.8/0.59, about
                ' 1.356.
                SpreadS = CSng(index * gdcCurrentDCDT.SResolution / 0.59)
                If gdcCurrentDCDT.UseTrueMean Then
                    ' The third slot becomes (SpreadS*1e-13*meniscus*omega^2)^2 times the mean
                    ' time times 1e7/8, using the true mean time when that option is on.
                    .Parms(3 * (z - 1) + 2) = CSng(((SpreadS * 1.0E-13 * gscnCurrentScans.Meniscus * gdcCurrentDCDT.OmegaSquared) ^ 2) * gdcCurrentDCDT.TrueMeanT * 1.0E+7 / 8)
                Else
                    .Parms(3 * (z - 1) + 2) = CSng(((SpreadS * 1.0E-13 * gscnCurrentScans.Meniscus * gdcCurrentDCDT.OmegaSquared) ^ 2) * gdcCurrentDCDT.MeanT * 1.0E+7 / 8)
                End If
                If gfitCurrentFit.DoMW Then
                    ' With molar mass fitting, the third slot is replaced by the sedimentation
                    ' guess divided by that value.
                    .Parms(3 * (z - 1) + 2) = .Parms(3 * (z - 1) + 1) / .Parms(3 * (z - 1) + 2)
                End If
                ' 2*TopA is the peak height and 2*sqrt(pi/2) equals sqrt(2*pi), so this is the log
                ' of a Gaussian's area.
                .Parms(3 * (z - 1)) = CSng(Math.Log(2 * TopA * SpreadS * Math.Sqrt(1.570796326794895)))
                If gfitCurrentFit.FitDCDT Then
                    If gdcCurrentDCDT.UseTrueMean Then
                        ' For DCDT data the log concentration is reduced by ln(s/t), using the
                        ' same mean time as above.
                        .Parms(3 * (z - 1)) = CSng(.Parms(3 * (z - 1)) - Math.Log(.Parms(3 * (z - 1) + 1) / gdcCurrentDCDT.TrueMeanT))
                    Else
                        .Parms(3 * (z - 1)) = CSng(.Parms(3 * (z - 1)) - Math.Log(.Parms(3 * (z - 1) + 1) / gdcCurrentDCDT.MeanT))
                    End If
                    ' For later species, each earlier species' s*2e-13*omega^2*exp(lnc -
                    ' s*2e-13*omega^2*MeanT) is subtracted from the peak height. The log of the
                    ' remaining fraction is added. MeanT is used here even when the true mean time
                    ' is selected.
                    If z > 1 Then   ' correct sar for effect of polydispersity
                        TopA = 2 * TopA
                        ArrDummy = TopA
                        For index2 = 1 To z - 1
                            ArrDummy = ArrDummy - .Parms(3 * (index2 - 1) + 1) * 2.0E-13 * gdcCurrentDCDT.OmegaSquared * Math.Exp(.Parms(3 * (index2 - 1)) - .Parms(3 * (index2 - 1) + 1) * 2.0E-13 * gdcCurrentDCDT.OmegaSquared * gdcCurrentDCDT.MeanT)
                        Next index2
                        .Parms(3 * (z - 1)) = CSng(.Parms(3 * (z - 1)) + Math.Log(ArrDummy / TopA))
                    End If
                End If
                ' IntToExt turns each internal value into the value shown for that slot before
                ' formatting.
                Space1 = Space1 & Format(IntToExt(.Parms(3 * (z - 1) + 1), 3 * (z - 1) + 1), .ParmFormats(3 * (z - 1) + 1)) & " S and "
                Space1 = Space1 & Format(IntToExt(.Parms(3 * (z - 1)), 3 * (z - 1)), .ParmFormats(3 * (z - 1))) & " " & .ParmUnits(3 * (z - 1)) & " for species " & Format(z, "")
                If z < .NumSpecies Then Space1 = Space1 & ", "
            Next z
            Space1 = Space1 & "."
            gfrmCurrentfrmMain.AddtoLog(Space1)
            ' Clearing IsNewData keeps DoFitSetup from offering to replace these guesses.
            .IsNewData = False

            .InvalidateFitResults()
        End With
    End Sub
End Module
