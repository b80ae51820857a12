' Writes the current scan, dc/dt and fit state to a binary file that is already open, and prepares
' a fitting model from the loaded data: model names, parameter formats and bounds, axis scale
' factors, and an automatic meniscus position. SaveFitSpecial writes fields one after another with
' FilePut, so the order and width of each write make up the file layout that a reader must follow
' exactly. SetModel runs the model setup in a fixed order and sets ModelEstablished only once
' EstablishLabels, SetParmFormats, SetScaleTable, SetParmBounds and SetYLabel have run. The bound
' and format tables share one layout: three entries per species at 3*i, 3*i+1 and 3*i+2, plus one
' extra entry at 3*MaxSpecies. SetMeniscus works on its own, estimating the meniscus from the
' included raw scans unless MeniscusSet is already true.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Math
Imports DCDTPLUS.WGNLLS1
Imports System.windows.Forms
Imports System.Char
Imports System.runtime.InteropServices

Partial Module DCDTModule

    Private u As Double

    ''' <summary>
    ''' Arrays are written with ArrayIsDynamic set to False, so no dimension descriptor goes into
    ''' the file. The reader must know each array's size from values written earlier, such as
    ''' MaxScans, SetPoints, NPairs or the Short counts written before the optional blocks.
    ''' </summary>
    Public Sub SaveFitSpecial(ByRef hdl As Integer)
        'this routine assumes the file has been opened and header written
        'this routine must be consistent with the LoadFitSpecial in the
        'PostCIR module that reads it!
        Dim fit As GofSFit = gfitCurrentFit
        ' TempInt holds enum values narrowed to two bytes before writing. TempBool holds a Boolean
        ' as CShort, which is -1 for True and 0 for False.
        Dim TempInt As Short, TempBool As Short, TempStr As String
        Dim sngScanX() As Single, sngScanY() As Single
        Dim blnScan() As Boolean
        Dim TempCount As Short
        Dim i As Short
        Dim setCount As Integer

        FilePut(hdl, gscnCurrentScans.MaxScans)
        FilePut(hdl, MaxModels)
        FilePut(hdl, fit.ModelNumber)
        FilePut(hdl, fit.ModelEstablished)
        FilePut(hdl, fit.DataLoaded)
        FilePut(hdl, gfitCurrentFit.NumSpecies)
        FilePut(hdl, gscnCurrentScans.Meniscus)
        FilePut(hdl, gfitCurrentFit.FitSMin)
        FilePut(hdl, gfitCurrentFit.FitSMax)
        FilePut(hdl, gdcCurrentDCDT.GsSMin)
        FilePut(hdl, gdcCurrentDCDT.GsSMax)
        FilePut(hdl, gdcCurrentDCDT.SolventDensity)
        FilePut(hdl, gdcCurrentDCDT.DCDTComputed)
        FilePut(hdl, gdcCurrentDCDT.AverageComputed)
        FilePut(hdl, gdcCurrentDCDT.GofSComputed)
        FilePut(hdl, gfitCurrentFit.FitDCDT)
        ' The enum is converted to Short so that it takes two bytes in the file, whatever the
        ' enum's own width is.
        TempInt = gscnCurrentScans.FringeShiftMethod
        FilePut(hdl, TempInt)
        FilePut(hdl, gscnCurrentScans.DoMatch)
        FilePut(hdl, gscnCurrentScans.HighestIndex)
        FilePut(hdl, gfitCurrentFit.DoMW)
        TempInt = gfitCurrentFit.kDaUnits
        FilePut(hdl, TempInt)
        FilePut(hdl, gscnCurrentScans.Interference)
        FilePut(hdl, NameConvention)
        ' NumSpecies and ModelNumber are written a second time here. Both copies belong to the
        ' layout, so the reader must consume both.
        FilePut(hdl, gfitCurrentFit.NumSpecies)
        FilePut(hdl, fit.ModelNumber)
        FilePut(hdl, StopAtFlag)
        FilePut(hdl, LastStopAt)
        FilePut(hdl, gdcCurrentDCDT.NPairs)
        FilePut(hdl, gscnCurrentScans.SampleTemp)
        FilePut(hdl, gscnCurrentScans.MatchLeft)
        FilePut(hdl, gscnCurrentScans.MatchRight)
        FilePut(hdl, gdcCurrentDCDT.SResolution)
        FilePut(hdl, gdcCurrentDCDT.OmegaSquared)
        FilePut(hdl, gdcCurrentDCDT.MeanT)

        WriteString(gscnCurrentScans.DataFromRoot, hdl)
        ' The names are written for indices 0 to MaxModels - 1, the count that was written near
        ' the top of the file.
        WriteStringArray(ModelNames, hdl, 0, MaxModels - 1)

        FilePut(hdl, gscnCurrentScans.SetMap, , False)
        FilePut(hdl, gdcCurrentDCDT.ReferenceMap, , False)
        FilePut(hdl, fit.ScaleTable, , False)
        FilePut(hdl, gscnCurrentScans.RPM, , False)
        FilePut(hdl, gscnCurrentScans.Temperature, , False)
        FilePut(hdl, gscnCurrentScans.Wavelength, , False)
        FilePut(hdl, gscnCurrentScans.ForceIntegral, , False)
        FilePut(hdl, gscnCurrentScans.NumAverages, , False)
        FilePut(hdl, gscnCurrentScans.ElapsedTime, , False)
        WriteStringArray(gscnCurrentScans.Comment, hdl, 0, gscnCurrentScans.MaxScans - 1)
        FilePut(hdl, gscnCurrentScans.SetPoints, , False)
        ' blnScan marks each scan slot whose name is not blank after trimming. It is written
        ' before the point data, so the reader knows which slots have X/Y blocks.
        ReDim blnScan(gscnCurrentScans.MaxScans - 1)
        For i = 0 To gscnCurrentScans.MaxScans - 1
            TempStr = gscnCurrentScans.ScanList(i)
            WriteString(TempStr, hdl)
            If Trim(gscnCurrentScans.ScanList(i)) <> "" Then blnScan(i) = True Else blnScan(i) = False
        Next i
        FilePut(hdl, blnScan, , False)

        ' An X/Y block is written only for a named slot with a positive point count. For example,
        ' a slot with SetPoints of 3 writes 3 X singles and then 3 Y singles, while an empty slot
        ' writes nothing.
        For i = 0 To gscnCurrentScans.MaxScans - 1
            ReDim sngScanX(gscnCurrentScans.SetPoints(i) - 1)
            ReDim sngScanY(gscnCurrentScans.SetPoints(i) - 1)
            If blnScan(i) And gscnCurrentScans.SetPoints(i) > 0 Then
                ReDim sngScanX(gscnCurrentScans.SetPoints(i) - 1)
                ReDim sngScanY(gscnCurrentScans.SetPoints(i) - 1)
                ' This copies column i of the two-dimensional RawX and RawY arrays into flat
                ' arrays, so each scan's points are stored together in the file.
                For TempInt = 0 To gscnCurrentScans.SetPoints(i) - 1
                    sngScanX(TempInt) = gscnCurrentScans.RawX(TempInt, i)
                    sngScanY(TempInt) = gscnCurrentScans.RawY(TempInt, i)
                Next TempInt
                FilePut(hdl, sngScanX, , False)
                FilePut(hdl, sngScanY, , False)
            End If
        Next i
        ' Each inclusion flag is written as a two-byte Short, -1 for included and 0 otherwise.
        For i = 0 To gscnCurrentScans.MaxScans - 1
            TempBool = CShort(gscnCurrentScans.ScansIncluded(i))
            FilePut(hdl, TempBool)
        Next i

        FilePut(hdl, gdcCurrentDCDT.Vbar, , False)
        FilePut(hdl, gfitCurrentFit.NumSConstraints)
        FilePut(hdl, gfitCurrentFit.SConstraints, , False)
        FilePut(hdl, gfitCurrentFit.NumMConstraints)
        FilePut(hdl, gfitCurrentFit.MConstraints, , False)
        WriteStringArray(gscnCurrentScans.ScanDirectories, hdl, 0, gscnCurrentScans.MaxScans - 1)
        FilePut(hdl, gscnCurrentScans.FringeShift, , False)
        ' Each optional block is written only when its Computed flag, saved earlier, is True. The
        ' element count is written first as UBound + 1, so an upper bound of 499 writes 500.
        ' Arrays that follow the count are read with that same length.
        If gdcCurrentDCDT.DCDTComputed Then
            FilePut(hdl, gdcCurrentDCDT.DCDTSetCounts, , False)
            TempCount = CShort(UBound(gdcCurrentDCDT.DCDTX) + 1)
            FilePut(hdl, TempCount)
            FilePut(hdl, gdcCurrentDCDT.DCDTX, , False)
            FilePut(hdl, gdcCurrentDCDT.DCDTY, , False)
        End If
        If gdcCurrentDCDT.AverageComputed Then
            TempCount = CShort(UBound(gdcCurrentDCDT.DCDTAverage) + 1)
            FilePut(hdl, TempCount)
            FilePut(hdl, gdcCurrentDCDT.DCDTAverage, , False)
            FilePut(hdl, gdcCurrentDCDT.DCDTErrors, , False)
        End If
        If gdcCurrentDCDT.GofSComputed Then
            TempCount = CShort(UBound(gdcCurrentDCDT.GofS) + 1)
            FilePut(hdl, TempCount)

            FilePut(hdl, gdcCurrentDCDT.GofS, , False)
            FilePut(hdl, gdcCurrentDCDT.GHatofS, , False)
            FilePut(hdl, gdcCurrentDCDT.GofSErrors, , False)
            FilePut(hdl, gdcCurrentDCDT.GHatofSErrors, , False)
        End If
        FilePut(hdl, gfitCurrentFit.MaxFitSets)
        FilePut(hdl, gfitCurrentFit.NSets)
        'the following assumes 6 sets beginning and end - 2 scans first, 4 legs per AU
        FilePut(hdl, FitEnds, , False)
        FilePut(hdl, gfitCurrentFit.FitPoints, , False)
        ' ZeroReset is narrowed to Short so that it takes two bytes.
        FilePut(hdl, CType(gdcCurrentDCDT.ZeroReset, Short))
        FilePut(hdl, gdcCurrentDCDT.ZeroShift)
        FilePut(hdl, fit.IsWeighted)
        FilePut(hdl, gdcCurrentDCDT.IsS20w)
        FilePut(hdl, gdcCurrentDCDT.CalcVbar)
        'this flag no longer used so is used as a marker to allow
        'correct vbar20 value to be saved
        TempInt = 0
        FilePut(hdl, TempInt)
        ' The labels are written for NPairs entries, the count that was saved earlier in the file.
        WriteStringArray(gdcCurrentDCDT.PairLabels, hdl, 0, gdcCurrentDCDT.NPairs - 1)
        FilePut(hdl, gdcCurrentDCDT.SRatio)
        FilePut(hdl, gdcCurrentDCDT.Vbar20)
        FilePut(hdl, gdcCurrentDCDT.SolventViscosity)
        FilePut(hdl, gdcCurrentDCDT.BroadAlgorithm)
        FilePut(hdl, gscnCurrentScans.Fluorescence)
        FilePut(hdl, gfitCurrentFit.ImprovedMethod)
        FilePut(hdl, gdcCurrentDCDT.UseTrueMean)
        FilePut(hdl, gdcCurrentDCDT.TrueMeanT)
        FilePut(hdl, gdcCurrentDCDT.IntegrateSMin)
        FilePut(hdl, gdcCurrentDCDT.IntegrateSMax)
        ' The whole parameter structure is written in one call, so its field layout is part of the
        ' file format.
        FilePut(hdl, gclvCurrentClavParms)
        FilePut(hdl, gfrmCurrentfrmMain.IsNovice)
        FilePut(hdl, gscnCurrentScans.CellBase)
        FilePut(hdl, gdcCurrentDCDT.AutoAdjust)
        FilePut(hdl, gdcCurrentDCDT.IsNormalized)
        FilePut(hdl, gdcCurrentDCDT.GsNormFactor)
        FilePut(hdl, gdcCurrentDCDT.GHatNormFactor)
        FilePut(hdl, gscnCurrentScans.PseudoAbsorbance)
        FilePut(hdl, gscnCurrentScans.IntensityChannel)

        FilePut(hdl, fit.ZScore)
        ' The search type is stored as a Short. The test below depends on it, so the reader can
        ' tell from it whether the parameter-set and sigma arrays follow.
        FilePut(hdl, CType(fit.ConfidenceSearchType, Short))
        FilePut(hdl, fit.BootstrapRounds)
        FilePut(hdl, fit.MonteCarloRounds)
        FilePut(hdl, fit.MonteNoise)
        ' The parameter sets and sigma limits are saved only for the bootstrap and Monte Carlo
        ' search types, and only after intervals have been computed. Every other case writes
        ' nothing here.
        If fit.ConfidenceIntervalsComputed And (fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or _
            fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma Or _
            fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch Or _
            fit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma) Then
            FilePut(hdl, fit.ParameterSets, , False)
            FilePut(hdl, fit.SigmaMinus, , False)
            FilePut(hdl, fit.SigmaPlus, , False)
        End If
        FilePut(hdl, gdcCurrentDCDT.DcdtSections)
        System.GC.Collect()

        ' The length of the log's RTF text is written first. When the length is zero, the text
        ' itself is skipped, so the reader must check the count before reading the text.
        setCount = CType(gfrmCurrentfrmMain.rtbLog, RichTextBox).Rtf.Length
        FilePut(hdl, setCount)
        If setCount <> 0 Then
            FilePut(hdl, CType(gfrmCurrentfrmMain.rtbLog, RichTextBox).Rtf, , False)
        End If

    End Sub

    ''' <summary>
    ''' Builds ParmBounds as a TrueMaxParms × 2 table of lower limits (column 0) and upper limits
    ''' (column 1). It fills species 1 and the extra entry at 3*MaxSpecies, then copies species 1 to
    ''' every other species. The limits for the first entry and the extra entry depend on the
    ''' optics: interference, fluorescence or absorbance.
    ''' </summary>
    Public Sub SetParmBounds()
        With gfitCurrentFit
            ReDim .ParmBounds(TrueMaxParms - 1, 1)
            .ParmBounds(0, 0) = 0.00001!
            If gscnCurrentScans.Interference Then
                .ParmBounds(0, 1) = 50
                .ParmBounds(3 * gfitCurrentFit.MaxSpecies, 0) = -10
                .ParmBounds(3 * gfitCurrentFit.MaxSpecies, 1) = 40
            ElseIf gscnCurrentScans.Fluorescence Then
                .ParmBounds(0, 1) = 4096
                .ParmBounds(3 * gfitCurrentFit.MaxSpecies, 0) = -100
                .ParmBounds(3 * gfitCurrentFit.MaxSpecies, 1) = 100
            Else
                .ParmBounds(0, 1) = 5 'old value kept to match other installations, can easily change
                .ParmBounds(3 * gfitCurrentFit.MaxSpecies, 0) = -0.5
                .ParmBounds(3 * gfitCurrentFit.MaxSpecies, 1) = 1
            End If
            ' UBound on the two-dimensional X gives the upper bound of its first dimension. With a
            ' single row, fixed limits of 0.2 and 20 are used. Otherwise the limits follow the
            ' data: X running from 2 to 10 gives 1.6 to 15.
            If UBound(gfitCurrentFit.X) = 0 Then
                gfitCurrentFit.ParmBounds(1, 0) = 0.2
                gfitCurrentFit.ParmBounds(1, 1) = 20
            Else
                gfitCurrentFit.ParmBounds(1, 0) = 0.8 * gfitCurrentFit.X(0, 0)
                gfitCurrentFit.ParmBounds(1, 1) = 1.5 * gfitCurrentFit.X(UBound(gfitCurrentFit.X), 0)
            End If
            ' i is still 0 in the branches below, so ParmBounds(3 * i + 1, 0) means ParmBounds(1,
            ' 0), the lower limit of entry 1. smin holds DfromS of the upper limit of entry 1.
            Dim smin As Single, i As Short
            ' When DoMW is set, entry 2 gets 10 * upper / DfromS(upper) as its upper limit and
            ' lower / (3 * DfromS(lower)) as its lower limit. For the Buoyant and TrueM units
            ' these are then passed through IntToExt.
            If gfitCurrentFit.DoMW Then
                smin = DfromS(gfitCurrentFit.ParmBounds(1, 1))
                gfitCurrentFit.ParmBounds(2, 1) = 10 * gfitCurrentFit.ParmBounds(1, 1) / smin
                gfitCurrentFit.ParmBounds(2, 0) = gfitCurrentFit.ParmBounds(1, 0) / (3 * DfromS(gfitCurrentFit.ParmBounds(3 * i + 1, 0)))
                Select Case gfitCurrentFit.kDaUnits
                    Case GofSFit.MWUnitsEnum.Buoyant, GofSFit.MWUnitsEnum.TrueM
                        .ParmBounds(2, 0) = IntToExt(gfitCurrentFit.ParmBounds(2, 0), 2)
                        .ParmBounds(2, 1) = IntToExt(gfitCurrentFit.ParmBounds(2, 1), 2)
                End Select
            Else
                ' Without DoMW, entry 2 runs from a third of DfromS at the upper limit of entry 1
                ' up to twice DfromS at its lower limit.
                smin = DfromS(gfitCurrentFit.ParmBounds(1, 1))
                gfitCurrentFit.ParmBounds(2, 0) = smin / 3
                gfitCurrentFit.ParmBounds(2, 1) = 2 * DfromS(gfitCurrentFit.ParmBounds(3 * i + 1, 0))
            End If
            ' Every further species gets the same limits as species 1, so this copy must come
            ' after the species-1 values are final. When MaxSpecies is 1, the loop does not run.
            For i = 1 To CShort(gfitCurrentFit.MaxSpecies - 1)
                .ParmBounds(3 * i, 0) = .ParmBounds(0, 0)
                .ParmBounds(3 * i, 1) = .ParmBounds(0, 1)
                .ParmBounds(3 * i + 1, 0) = .ParmBounds(1, 0)
                .ParmBounds(3 * i + 1, 1) = .ParmBounds(1, 1)
                .ParmBounds(3 * i + 2, 0) = .ParmBounds(2, 0)
                .ParmBounds(3 * i + 2, 1) = .ParmBounds(2, 1)
            Next i
        End With
    End Sub

    Public Sub SetMeniscus()
        'This sub is used to set the default meniscus position
        'Most AUC experiments operate on the steep edge of the
        'meniscus just damming the cell. This sub will find this
        'position and leave the meniscus at this location if it
        'has not yet been set up

        'modified 8/29/2000 so that once set, it stays set
        '11/18/2004 to allow determination of meniscus for fluorescence scan data

        Dim i As Integer, k As Integer, l As Integer
        Dim kTemp As Integer, lStart As Integer
        Dim Lowest As Single, Highest As Single
        Dim blnFoundInflection As Boolean
        Dim FirstScan As Integer
        Dim nPoints As Integer

        ' These start values are so extreme that the first point that qualifies replaces them.
        Lowest = 1.00000000410197E+38
        Highest = -9.99999995064081E+37
        Dim RaoValue As Single = 5.82
        On Error GoTo ErrorHandler

        If gscnCurrentScans.MeniscusSet Then Return

        ' A meniscus of zero becomes 6. It stays at 6 if an error occurs before a position is
        ' found.
        If gscnCurrentScans.Meniscus = 0 Then gscnCurrentScans.Meniscus = 6

        ' FirstScan ends up as the included scan with the highest index, found by searching
        ' downward from the last slot.
        For i = gscnCurrentScans.MaxScans - 1 To 0 Step -1
            If gscnCurrentScans.ScansIncluded(i) Then Exit For
        Next
        FirstScan = i

        ' GetRawSet fills R and AU, which the code below reads as radius and signal for that scan.
        gscnCurrentScans.GetRawSet(FirstScan, R, AU)
        k = gscnCurrentScans.SetPoints(FirstScan)
        ' The loop runs at most twice. If the chosen point index is below 3, it repeats once with
        ' the radius limit just past R(0), then exits because blnFoundInflection is set. Only the
        ' first quarter of the points is searched: with k = 400, indices 0 to 100.
        Do
            If gscnCurrentScans.Interference Then
                'In interference data, the meniscus is found as the lowest
                'value in the first 1/4 of the R range data points
                'beyond the lower radius limit RaoValue
                For i = 0 To CInt(k / 4)
                    If R(i) > RaoValue Then
                        If AU(i) < Lowest Then
                            Lowest = AU(i)
                            kTemp = i
                        End If
                    End If
                Next i
            Else
                'In concentration absorbance data, the meniscus is found
                'as the highest absorbance value in the top 1/4 of the 
                'R range data points --- but only for points beyond the
                'lower radius limit RaoValue
                If gscnCurrentScans.Fluorescence Then
                    ' Fluorescence data takes the first point at a radius of 6 or more and does no
                    ' extremum search, so a retry gives the same index.
                    For i = 0 To k - 1
                        If R(i) >= 6 Then kTemp = i : Exit For
                    Next
                Else
                    For i = 0 To CInt(k / 4)
                        If R(i) > RaoValue Then
                            If AU(i) > Highest Then
                                Highest = AU(i)
                                kTemp = i
                            End If
                        End If
                    Next i
                End If
            End If
            If kTemp >= 3 OrElse blnFoundInflection Then Exit Do
            'retry once with the radius limit just beyond the first data point
            RaoValue = CSng(R(0) + 0.02)
            Highest = -1.00000000150132E+38
            Lowest = 1.00000000410197E+38
            blnFoundInflection = True
        Loop

        ' The estimate comes from the scan read into R and AU. Interference and fluorescence data
        ' stop here.
        gscnCurrentScans.Meniscus = gscnCurrentScans.RawX(kTemp, FirstScan)
        If gscnCurrentScans.Interference OrElse gscnCurrentScans.Fluorescence Then Return
        'now find more specific meniscus taking into account possible slopes in baseline
        'above meniscus from optical alignment issues
        Dim MeniscusRms(FirstScan + 1) As Single
        Dim MeniscusY As Single
        Dim iNoiseScans As Integer
        MeniscusY = gscnCurrentScans.Meniscus
        MeniscusRms(0) = MeniscusY
        iNoiseScans = 1
        Dim fLow As Single, fHigh As Single, fMeniscusAverage As Single
        ' The window is 0.02 on each side of the first estimate. A meniscus of 5.9 gives a window
        ' from 5.88 to 5.92.
        fLow = CType(gscnCurrentScans.Meniscus - 0.02, Single)
        fHigh = CType(fLow + 0.04, Single)
        ' lStart starts 20 points before the first scan's peak, but never below 0, and is reused
        ' for every earlier scan.
        lStart = System.Math.Max(kTemp - 20, 0)
        ' For each earlier included scan, the highest signal is found from lStart through k/3,
        ' among points at fLow or above. The search stops at the first point beyond fHigh.
        For i = FirstScan - 1 To 0 Step -1
            If gscnCurrentScans.ScansIncluded(i) Then
                FirstScan = i
                gscnCurrentScans.GetRawSet(i, R, AU)
                k = gscnCurrentScans.SetPoints(FirstScan)
                Highest = -1.00000000150132E+38
                For l = lStart To CType(k / 3, Integer)
                    If R(l) >= fLow Then
                        If AU(l) > Highest Then
                            Highest = AU(l)
                            kTemp = l
                        End If
                        If R(l) > fHigh Then Exit For
                    End If
                Next
                ' A peak is kept only if it stands more than 0.2 above the average of the points
                ' two places on either side. For example, 1.5 against 1.0 and 1.2 differs by 0.4
                ' and is kept. When the peak index is 1 or less, that neighbour test cannot be
                ' made, so the peak is kept without it.
                If kTemp > 1 Then
                    If Abs(AU(kTemp) - (AU(kTemp - 2) + AU(kTemp + 2)) / 2) > 0.2 Then
                        MeniscusRms(iNoiseScans) = R(kTemp)
                        MeniscusY += R(kTemp)
                        iNoiseScans += 1
                    End If
                Else
                    MeniscusRms(iNoiseScans) = R(kTemp)
                    MeniscusY += R(kTemp)
                    iNoiseScans += 1
                End If
            End If
        Next
        ' Averaging takes two passes. First, all estimates are averaged; then only those within
        ' 0.004 of that mean are averaged again. For example, 5.900, 5.901, 5.902, 5.903 and 5.915
        ' have a mean of 5.9042. Only 5.901, 5.902 and 5.903 lie within 0.004 of it, giving 5.902.
        fMeniscusAverage = MeniscusY / iNoiseScans : MeniscusY = 0
        nPoints = 0
        For i = 0 To iNoiseScans - 1
            If Abs(MeniscusRms(i) - fMeniscusAverage) < 0.004 Then
                MeniscusY += MeniscusRms(i)
                nPoints += 1
            End If
        Next
        fMeniscusAverage = MeniscusY / nPoints
        ' When no estimate lies within the tolerance, the meniscus keeps the single-scan value
        ' found earlier. Otherwise the value is passed through Rounded with 5.
        If nPoints > 0 Then
            fMeniscusAverage = MeniscusY / nPoints
            gscnCurrentScans.Meniscus = Rounded(fMeniscusAverage, 5)
        Else
        End If
        Return
' Any runtime error shows a critical message with TheProgram as the title. The meniscus keeps
' whatever value it had when the error occurred.
ErrorHandler:
        MsgBox("Error: " & ErrorToString() & " during meniscus location routine", MsgBoxStyle.Critical, TheProgram)
    End Sub

    ''' <summary>
    ''' ModelEstablished stays False while the model is rebuilt. NumSpecies is raised to at least 1,
    ''' which keeps ModelNumber - 1 from going negative when the label is chosen below.
    ''' </summary>
    Public Sub SetModel()
        gfrmCurrentfrmMain.Fit.ModelEstablished = False
        If gfitCurrentFit.NumSpecies = 0 Then gfitCurrentFit.NumSpecies = 1
        gfrmCurrentfrmMain.Fit.ModelNumber = gfitCurrentFit.NumSpecies
        EstablishLabels()
        SetParmFormats()

        ' For example, with MaxModels of 3 and FitDCDT set, the names run from "1 species fit to
        ' dc/dt data" to "3 species fit to dc/dt data".
        ReDim ModelNames(MaxModels - 1)
        Dim i As Short
        For i = 0 To MaxModels - 1
            ModelNames(i) = Format$(i + 1) & " species fit to "
            If gfitCurrentFit.FitDCDT Then
                ModelNames(i) = ModelNames(i) & "dc/dt data"
            Else
                ModelNames(i) = ModelNames(i) & "g(s*) data"
            End If
        Next i

        gfitCurrentFit.TheFitLabel = ModelNames(gfrmCurrentfrmMain.Fit.ModelNumber - 1)

        ' SetParmBounds reads DoMW, kDaUnits, Interference, Fluorescence and the fit's X values,
        ' so these must be current before SetModel is called.
        SetScaleTable()
        SetParmBounds()
        SetYLabel()
        gfrmCurrentfrmMain.Fit.ModelEstablished = True

        ' For s20,w values, X is scaled by SRatio. Y is left at 1 for dc/dt fits, and otherwise
        ' divided by both SRatio and GsNormFactor. Without s20,w, only the division by
        ' GsNormFactor applies.
        If gdcCurrentDCDT.IsS20w Then
            gfitCurrentFit.XScaleFactor = gdcCurrentDCDT.SRatio
            If gfitCurrentFit.FitDCDT Then
                gfitCurrentFit.YScaleFactor = 1
            Else
                gfitCurrentFit.YScaleFactor = 1 / (gdcCurrentDCDT.SRatio * gdcCurrentDCDT.GsNormFactor)
            End If
        Else
            gfitCurrentFit.XScaleFactor = 1
            gfitCurrentFit.YScaleFactor = 1 / gdcCurrentDCDT.GsNormFactor
        End If
    End Sub

    ''' <summary>
    ''' Fills ParmFormats as .NET custom numeric format strings, using the same index layout as
    ''' ParmBounds. The first entry's precision depends on the optics, and the third depends on DoMW
    ''' and the molecular-weight units.
    ''' </summary>
    Public Sub SetParmFormats()
        Dim i As Short

        With gfitCurrentFit
            ReDim .ParmFormats(TrueMaxParms - 1)
            If gscnCurrentScans.Interference Then
                .ParmFormats(0) = "#0.000"
            ElseIf gscnCurrentScans.Fluorescence Then
                .ParmFormats(0) = "###0.000"
            Else
                .ParmFormats(0) = "0.0000"
            End If
            .ParmFormats(1) = "#0.000"
            If gfitCurrentFit.DoMW Then
                Select Case gfitCurrentFit.kDaUnits
                    Case GofSFit.MWUnitsEnum.Buoyant
                        .ParmFormats(2) = "#0.000"
                    Case GofSFit.MWUnitsEnum.TrueM
                        .ParmFormats(2) = "#0.00"
                    Case Else
                        .ParmFormats(2) = "#0.0000"
                End Select
            Else
                .ParmFormats(2) = "#0.00"
            End If
            ' Every further species copies species 1's three formats.
            For i = 1 To CShort(gfitCurrentFit.MaxSpecies - 1)
                .ParmFormats(3 * i) = .ParmFormats(0)
                .ParmFormats(3 * i + 1) = .ParmFormats(1)
                .ParmFormats(3 * i + 2) = .ParmFormats(2)
            Next i
            ' The extra entry uses scientific notation for dc/dt fits. Otherwise it adds one more
            ' decimal digit to the first entry's format, so "0.0000" becomes "0.00000".
            If gfitCurrentFit.FitDCDT Then
                .ParmFormats(3 * gfitCurrentFit.MaxSpecies) = "0.##E-0"
            Else
                .ParmFormats(3 * gfitCurrentFit.MaxSpecies) = .ParmFormats(0) & "0"
            End If
        End With
    End Sub


End Module
