Option Strict Off
Option Explicit On
Partial Module DCDTModule
    ''' <summary>
    ''' Throws EndOfStreamException when count is negative or larger than the bytes left in the
    ''' file. LOF gives the file length and Seek the 1-based position of the next byte, so LOF -
    ''' Seek + 1 is the number of unread bytes. Callers pass element counts, so the check rejects
    ''' any count that could not fit even at one byte per element, before a ReDim is sized from it.
    ''' </summary>
    Private Sub RequireRemainingBytes(ByVal hdl As Integer, ByVal count As Long)
        If count < 0 OrElse count > LOF(hdl) - Seek(hdl) + 1 Then
            Throw New System.IO.EndOfStreamException()
        End If
    End Sub

    ''' <summary>
    ''' Reads a saved fit from the open binary file hdl into the global scan, DCDT and fit objects,
    ''' field by field. The order must match the order the file was written in. vnum is the file's
    ''' version, and each version test decides whether a field is in the file or gets a default.
    ''' </summary>
    Public Sub RestoreFitSpecial(ByRef hdl As Integer, ByRef vnum As Single)
        'PURPOSE: Read class-level variables of interest
        Dim theFit As GofSFit = gfitCurrentFit
        ' TempBlank is reused. It first holds the number of model names, then each scan's include
        ' flag, and later a value that is read and dropped.
        Dim TempBlank As Short
        Dim i As Integer
        Dim SectionName As String = ""

        ' Start parameters exist only in files newer than 1.994. Older files are marked as having
        ' none.
        If vnum > 1.994F Then
            FileGet(hdl, theFit.NoStartParms)
            If theFit.NoStartParms = False Then
                FileGet(hdl, theFit.SSQStart)
                ' Sizing the array first matters, because FileGet on an array reads as many
                ' elements as the array holds.
                ReDim theFit.StartParms(TrueMaxParms - 1)
                FileGet(hdl, theFit.StartParms)
            End If
        Else
            theFit.NoStartParms = True
        End If

        ' In version 2.08 files the start-parameter block comes a second time, so it is read
        ' again. The second values are the ones kept.
        If vnum = 2.08F Then
            FileGet(hdl, theFit.NoStartParms)
            If theFit.NoStartParms = False Then
                FileGet(hdl, theFit.SSQStart)
                ReDim theFit.StartParms(TrueMaxParms - 1)
                FileGet(hdl, theFit.StartParms)
            End If
        End If

        ' Files before 0.68 store no scan count. MaxScans keeps its current value and only MaxSets
        ' is set.
        If vnum >= 0.68F Then
            FileGet(hdl, gscnCurrentScans.MaxScans)
        Else
            MaxSets = 1
        End If

        ' The stored scan count is kept here because per-scan records in the file are read
        ' TempMaxScans times. The arrays are sized from MaxScans, which may be rounded up.
        Dim TempMaxScans As Short = gscnCurrentScans.MaxScans

        ' Rounds the set arrays up to the next multiple of ten when the count isn't one already:
        ' 23 scans give 10 * (2 + 1) = 30, while 30 stays 30.
        If gscnCurrentScans.MaxScans Mod 10 <> 0 Then
            gscnCurrentScans.ReDimSetArrays(10 * (gscnCurrentScans.MaxScans \ 10 + 1), True)
        End If

        ' This count sets how many entries ReadStringArray fills in ModelNames further down.
        FileGet(hdl, TempBlank)

        ' ModelNumber is read again at a later position, and that later value is the one that
        ' remains.
        FileGet(hdl, theFit.ModelNumber)

        FileGet(hdl, theFit.ModelEstablished)
        FileGet(hdl, theFit.DataLoaded)
        FileGet(hdl, gfitCurrentFit.NumSpecies)

        FileGet(hdl, gscnCurrentScans.Meniscus)
        FileGet(hdl, gfitCurrentFit.FitSMin)
        FileGet(hdl, gfitCurrentFit.FitSMax)
        FileGet(hdl, gdcCurrentDCDT.GsSMin)
        FileGet(hdl, gdcCurrentDCDT.GsSMax)
        FileGet(hdl, gdcCurrentDCDT.SolventDensity)
        FileGet(hdl, gdcCurrentDCDT.DCDTComputed)
        FileGet(hdl, gdcCurrentDCDT.AverageComputed)
        FileGet(hdl, gdcCurrentDCDT.GofSComputed)
        FileGet(hdl, gfitCurrentFit.FitDCDT)

        Dim TempInt As Short
        ' Enumerations are stored as Shorts, so they are read into a temporary and cast.
        ' TempUnits, ZeroReset and ConfidenceSearchType are handled the same way.
        FileGet(hdl, TempInt)
        gscnCurrentScans.FringeShiftMethod = CType(TempInt, ScanClass.FringeShiftMethods)
        FileGet(hdl, gscnCurrentScans.DoMatch)
        ' Becomes one more than the index of the last scan that has raw data. It stays 0 if no
        ' scan is marked loaded.
        Dim HighestSetLoaded As Short
        ' The HighestIndex read here is replaced once the raw data has been read.
        FileGet(hdl, gscnCurrentScans.HighestIndex)
        FileGet(hdl, gfitCurrentFit.DoMW)
        Dim TempUnits As Short
        FileGet(hdl, TempUnits)
        gfitCurrentFit.kDaUnits = CType(TempUnits, GofSFit.MWUnitsEnum)
        FileGet(hdl, gscnCurrentScans.Interference)
        FileGet(hdl, NameConvention)
        FileGet(hdl, theFit.NumSpecies)
        FileGet(hdl, theFit.ModelNumber)
        FileGet(hdl, StopAtFlag)
        FileGet(hdl, LastStopAt)
        FileGet(hdl, gdcCurrentDCDT.NPairs)
        ' SampleTemp is treated as degrees Celsius by the s20w conversions below, which add 273.15
        ' to it or subtract 20.
        FileGet(hdl, gscnCurrentScans.SampleTemp)
        FileGet(hdl, gscnCurrentScans.MatchLeft)
        FileGet(hdl, gscnCurrentScans.MatchRight)
        FileGet(hdl, gdcCurrentDCDT.SResolution)
        FileGet(hdl, gdcCurrentDCDT.OmegaSquared)
        FileGet(hdl, gdcCurrentDCDT.MeanT)
        ReadString(gscnCurrentScans.DataFromRoot, hdl)

        ' ModelNames gets MaxModels slots, but only the first TempBlank entries are filled from
        ' the file.
        ReDim ModelNames(MaxModels - 1)
        ReadStringArray(ModelNames, hdl, 0, TempBlank - 1)

        'Read in set map
        ReDim gscnCurrentScans.SetMap(gscnCurrentScans.MaxScans - 1)
        ' The file must hold exactly MaxScans SetMap entries, since the array length set just
        ' above decides how many are read.
        FileGet(hdl, gscnCurrentScans.SetMap)

        'Read in pair reference map
        ReDim gdcCurrentDCDT.ReferenceMap(gdcCurrentDCDT.NPairs - 1)
        ' ReferenceMap has one entry per pair, so NPairs must already be read.
        FileGet(hdl, gdcCurrentDCDT.ReferenceMap)

        ReDim theFit.ScaleTable(TrueMaxParms - 1)
        FileGet(hdl, theFit.ScaleTable)

        'Get RPM and temperature
        ReDim gscnCurrentScans.RPM(gscnCurrentScans.MaxScans - 1)
        FileGet(hdl, gscnCurrentScans.RPM)
        ReDim gscnCurrentScans.Temperature(gscnCurrentScans.MaxScans - 1)
        FileGet(hdl, gscnCurrentScans.Temperature)

        ReDim gscnCurrentScans.Wavelength(gscnCurrentScans.MaxScans - 1)
        FileGet(hdl, gscnCurrentScans.Wavelength)

        ReDim gscnCurrentScans.ForceIntegral(gscnCurrentScans.MaxScans - 1)
        FileGet(hdl, gscnCurrentScans.ForceIntegral)

        ReDim gscnCurrentScans.NumAverages(gscnCurrentScans.MaxScans - 1)
        FileGet(hdl, gscnCurrentScans.NumAverages)
        ReDim gscnCurrentScans.ElapsedTime(gscnCurrentScans.MaxScans - 1)
        FileGet(hdl, gscnCurrentScans.ElapsedTime)

        'Now scan data

        ReadStringArray(gscnCurrentScans.Comment, hdl, 0, TempMaxScans - 1)
        ' Comments are read for the stored scan count, and then the array is stretched to MaxScans
        ' while keeping them.
        ReDim Preserve gscnCurrentScans.Comment(gscnCurrentScans.MaxScans - 1)

        'Read in set point array

        ReDim gscnCurrentScans.SetPoints(gscnCurrentScans.MaxScans - 1)
        FileGet(hdl, gscnCurrentScans.SetPoints)
        ReDim gscnCurrentScans.ScanList(gscnCurrentScans.MaxScans - 1)
        ' Only the stored entries are read. Slots above TempMaxScans keep the default that ReDim
        ' gave them.
        For i = 0 To TempMaxScans - 1
            ReadString(SectionName, hdl)
            gscnCurrentScans.ScanList(i) = SectionName
        Next

        Dim IsLoaded As Short()
        ReDim IsLoaded(gscnCurrentScans.MaxScans - 1)
        ' One Short per scan. A nonzero value means that scan's raw X and Y blocks follow in the
        ' file.
        FileGet(hdl, IsLoaded)

        ReDim gscnCurrentScans.RawX(MaxPtsPerScan - 1, gscnCurrentScans.MaxScans - 1)
        ReDim gscnCurrentScans.RawY(MaxPtsPerScan - 1, gscnCurrentScans.MaxScans - 1)

        Dim x() As Single
        Dim Y() As Single
        Dim j As Short

        ReDim gscnCurrentScans.ScansIncluded(gscnCurrentScans.MaxScans - 1)
        ReDim gscnCurrentScans.ScanDirectories(gscnCurrentScans.MaxScans - 1)

        ' For each loaded scan with points, an X block then a Y block of SetPoints(i) Singles are
        ' read. They are copied into column i of RawX and RawY, which hold MaxPtsPerScan rows
        ' each, so SetPoints(i) may not exceed MaxPtsPerScan.
        For i = 0 To TempMaxScans - 1
            If IsLoaded(i) <> 0 Then
                ' For example, if scans 0, 3 and 4 are loaded, this ends at 5.
                HighestSetLoaded = CType(i + 1, Short)
                If gscnCurrentScans.SetPoints(i) > 0 Then
                    ReDim x(gscnCurrentScans.SetPoints(i) - 1)
                    ReDim Y(gscnCurrentScans.SetPoints(i) - 1)

                    FileGet(hdl, x)
                    FileGet(hdl, Y)

                    For j = 0 To gscnCurrentScans.SetPoints(i) - 1
                        gscnCurrentScans.RawX(j, i) = x(j)
                        gscnCurrentScans.RawY(j, i) = Y(j)
                    Next
                End If
            End If
        Next
        gscnCurrentScans.HighestIndex = HighestSetLoaded

        ' One Short per stored scan follows. A nonzero value marks the scan as included for
        ' graphing and analysis.
        For i = 0 To TempMaxScans - 1
            FileGet(hdl, TempBlank)
            If TempBlank <> 0 Then
                gscnCurrentScans.ScansIncluded(i) = True
            Else
                gscnCurrentScans.ScansIncluded(i) = False
            End If
        Next

        'Shift partial specific volume array from storage to real
        FileGet(hdl, gdcCurrentDCDT.Vbar)

        ' Both constraint arrays hold one fewer entry than MaxSpecies.
        ReDim gfitCurrentFit.SConstraints(gfitCurrentFit.MaxSpecies - 2)
        ReDim gfitCurrentFit.MConstraints(gfitCurrentFit.MaxSpecies - 2)

        'Rest was written after version 0.43
        FileGet(hdl, gfitCurrentFit.NumSConstraints)
        FileGet(hdl, gfitCurrentFit.SConstraints)
        FileGet(hdl, gfitCurrentFit.NumMConstraints)
        FileGet(hdl, gfitCurrentFit.MConstraints)

        'Version 0.46
        ReadStringArray(gscnCurrentScans.ScanDirectories, hdl, 0, TempMaxScans - 1)
        ReDim Preserve gscnCurrentScans.ScanDirectories(gscnCurrentScans.MaxScans - 1)

        'Read in Comment2 array
        If vnum < 0.5F Then
            ' These old-format comments are read only to move past them in the file. The local
            ' array is dropped at End If.
            Dim Comment2(TempMaxScans) As String
            ReadStringArray(Comment2, hdl, 0, TempMaxScans - 1)
            ReDim Preserve Comment2(gscnCurrentScans.MaxScans - 1)
        End If

        'Version 0.46
        ReDim gscnCurrentScans.FringeShift(gscnCurrentScans.MaxScans - 1)
        FileGet(hdl, gscnCurrentScans.FringeShift)

        ' DCDT curves are present only if the flag read earlier was set. j is the number of rows
        ' per pair. The byte check guards j * NPairs before both arrays are sized to j rows by
        ' NPairs columns.
        If gdcCurrentDCDT.DCDTComputed Then
            ReDim gdcCurrentDCDT.DCDTSetCounts(gdcCurrentDCDT.NPairs - 1)
            FileGet(hdl, gdcCurrentDCDT.DCDTSetCounts)
            FileGet(hdl, j)
            RequireRemainingBytes(hdl, CLng(j) * CLng(gdcCurrentDCDT.NPairs))
            ReDim gdcCurrentDCDT.DCDTX(j - 1, gdcCurrentDCDT.NPairs - 1)
            FileGet(hdl, gdcCurrentDCDT.DCDTX)
            ReDim gdcCurrentDCDT.DCDTY(j - 1, gdcCurrentDCDT.NPairs - 1)
            FileGet(hdl, gdcCurrentDCDT.DCDTY)
        End If

        If gdcCurrentDCDT.AverageComputed Then
            FileGet(hdl, j)
            ' DCDTAverage has j rows and two columns, and DCDTErrors has j entries.
            RequireRemainingBytes(hdl, CLng(j) * 2)
            ReDim gdcCurrentDCDT.DCDTAverage(j - 1, 1)
            FileGet(hdl, gdcCurrentDCDT.DCDTAverage)
            ReDim gdcCurrentDCDT.DCDTErrors(j - 1)
            FileGet(hdl, gdcCurrentDCDT.DCDTErrors)
        End If

        ' GofS and GHatofS have j rows and two columns each. GraphBigG reads column 0 as s* and
        ' column 1 as the value. Each error array has j entries.
        If gdcCurrentDCDT.GofSComputed Then
            FileGet(hdl, j)
            RequireRemainingBytes(hdl, CLng(j) * 2)
            ReDim gdcCurrentDCDT.GofS(j - 1, 1)
            FileGet(hdl, gdcCurrentDCDT.GofS)
            ReDim gdcCurrentDCDT.GHatofS(j - 1, 1)
            FileGet(hdl, gdcCurrentDCDT.GHatofS)
            ReDim gdcCurrentDCDT.GofSErrors(j - 1)
            FileGet(hdl, gdcCurrentDCDT.GofSErrors)
            ReDim gdcCurrentDCDT.GHatofSErrors(j - 1)
            FileGet(hdl, gdcCurrentDCDT.GHatofSErrors)
        End If

        'Version 0.4
        If vnum > 0.19F Then
            'Read MaxFitSets, NSets and FitEnds
            FileGet(hdl, gfitCurrentFit.MaxFitSets)
            FileGet(hdl, gfitCurrentFit.NSets)
            ' FitEnds has two columns for each of the MaxFitSets fit sets.
            ReDim FitEnds(gfitCurrentFit.MaxFitSets - 1, 1)
            FileGet(hdl, FitEnds)
            ReDim gfitCurrentFit.FitPoints(gfitCurrentFit.MaxFitSets - 1)
            FileGet(hdl, gfitCurrentFit.FitPoints)
        End If
        'This patch seems to be necessary because of some error in the origianl
        'setting of LastStopAt. Solution setting: Found nothing before being
        'stopped at that point.

        If vnum < 0.2F And LastStopAt = 200 Then LastStopAt = 19

        ' Files at or before 0.2 have no zero-reset data, so the reset is None and the shift is 0.
        If vnum > 0.2F Then
            FileGet(hdl, TempInt)
            gdcCurrentDCDT.ZeroReset = CType(TempInt, DCDTclass.ZeroResetType)
            FileGet(hdl, gdcCurrentDCDT.ZeroShift)
        Else
            gdcCurrentDCDT.ZeroReset = DCDTclass.ZeroResetType.None
            gdcCurrentDCDT.ZeroShift = 0
        End If
        If vnum > 0.3F Then
            FileGet(hdl, theFit.IsWeighted)
        Else
            theFit.IsWeighted = 0
        End If

        ' After IsS20w and CalcVbar comes a Short that is read into TempBlank and not used.
        If vnum > 0.65F Then
            FileGet(hdl, gdcCurrentDCDT.IsS20w)
            FileGet(hdl, gdcCurrentDCDT.CalcVbar)
            FileGet(hdl, TempBlank)
            ' Without s(20,w) units both ratios are 1, so scaled values equal raw ones.
            If gdcCurrentDCDT.IsS20w = False Then
                gdcCurrentDCDT.SRatio = 1
                gdcCurrentDCDT.DRatio = 1
            End If
        Else
            gdcCurrentDCDT.IsS20w = False
            gdcCurrentDCDT.SRatio = 1
            gdcCurrentDCDT.DRatio = 1
        End If

        If vnum > 0.67F Then
            ReDim gdcCurrentDCDT.PairLabels(gdcCurrentDCDT.NPairs - 1)
            ReadStringArray(gdcCurrentDCDT.PairLabels, hdl, 0, gdcCurrentDCDT.NPairs - 1)
        Else
            ' Older files store no pair labels. They are copied from the fit's SetLabels, which is
            ' then cut to one summary label naming the first and last scans and DataFromRoot.
            ReDim gdcCurrentDCDT.PairLabels(gdcCurrentDCDT.NPairs - 1)
            For i = 0 To gdcCurrentDCDT.NPairs - 1
                gdcCurrentDCDT.PairLabels(i) = gfitCurrentFit.SetLabels(i)
            Next
            ReDim theFit.SetLabels(0)
            theFit.SetLabels(0) = "Scans " & gscnCurrentScans.ScanList(gscnCurrentScans.SetMap(0)) & " to " _
               & gscnCurrentScans.ScanList(gdcCurrentDCDT.ReferenceMap(gdcCurrentDCDT.NPairs - 1)) & " from " _
               & gscnCurrentScans.DataFromRoot
        End If

        ' SRatio, Vbar20 and SolventViscosity are stored only from versions after 1.03.
        If vnum > 1.03F Then
            FileGet(hdl, gdcCurrentDCDT.SRatio)
            FileGet(hdl, gdcCurrentDCDT.Vbar20)
            FileGet(hdl, gdcCurrentDCDT.SolventViscosity)
        End If

        ' For s20w fits, SRatio depends on the version. Before 1.04 the user is asked for the
        ' values. Exactly 1.04 recomputes it. Versions below 1.12 with CalcVbar derive Vbar20 and
        ' then recompute it. Otherwise the stored value is kept.
        If gdcCurrentDCDT.IsS20w Then
            If vnum < 1.04F Then
                MsgBox("This fit was saved using a program version that did not store the solvent viscosity " _
                & "and vbar at 20 degrees values needed for conversion from raw sedimentation coefficients " _
                & "to s(20,w) units. (Sorry about that!). Therefore please confirm that information in the " _
                & "following dialog box.", MsgBoxStyle.Information, TheProgram)
                ' WasAborted is cleared before the dialog. If it is True afterwards, s(20,w) units
                ' are dropped and SRatio returns to 1; otherwise ConvertToS20w runs.
                theFit.WasAborted = False
                Cursor.Current = Cursors.Default
                Dim s20wDialog As New s20wForm
                s20wDialog.ShowDialog()
                s20wDialog.Dispose()
                If theFit.WasAborted = True Then
                    theFit.WasAborted = False
                    gdcCurrentDCDT.SRatio = 1
                    gdcCurrentDCDT.IsS20w = False
                Else
                    ConvertToS20w()
                End If

            ElseIf vnum = 1.04F Then
                Dim temp1 As Single
                Dim temp2 As Single
                ' SRatio = (1 - Vbar20 * 0.998234) * density / ((1 - Vbar * density) * 1.002).
                ' With Vbar and Vbar20 at 0.73 and density 1.0, this is 0.27129 / 0.27054, about
                ' 1.0028.
                temp1 = 1 - gdcCurrentDCDT.Vbar(0) * gdcCurrentDCDT.SolventDensity
                temp2 = 1 - gdcCurrentDCDT.Vbar20 * 0.998234
                gdcCurrentDCDT.SRatio = temp2 * gdcCurrentDCDT.SolventDensity / (temp1 * 1.002)
            ElseIf gdcCurrentDCDT.CalcVbar And vnum < 1.12 Then
                'This code block sets vbar data for tables
                gdcCurrentDCDT.Vbar20 = gdcCurrentDCDT.Vbar(0) - 0.000425 * (gscnCurrentScans.SampleTemp - 20)
                Dim temp1 As Single
                Dim temp2 As Single
                temp1 = 1 - gdcCurrentDCDT.Vbar(0) * gdcCurrentDCDT.SolventDensity
                temp2 = 1 - gdcCurrentDCDT.Vbar20 * 0.998234
                gdcCurrentDCDT.SRatio = temp2 * gdcCurrentDCDT.SolventDensity / (temp1 * 1.002)
            End If
            ' X is always stretched by SRatio. Y follows it only for the differential methods,
            ' where it is also divided by GsNormFactor.
            theFit.XScaleFactor = gdcCurrentDCDT.SRatio
            If gfitCurrentFit.FitDCDT Then
                'With integral method, don't scale Y
                theFit.YScaleFactor = 1
            Else
                'With differential methods, scale Y by same amount as X
                theFit.YScaleFactor = 1 / (gdcCurrentDCDT.SRatio * gdcCurrentDCDT.GsNormFactor)
            End If
            ' DRatio = viscosity * 293.15 / (1.002 * (T + 273.15)). A viscosity of 1.002 at 20
            ' degrees gives exactly 1.
            gdcCurrentDCDT.DRatio = gdcCurrentDCDT.SolventViscosity * 293.15 / (1.002 * (gscnCurrentScans.SampleTemp + 273.15))
            SetScaleTable()
        Else
            'Scale the averages (but not the individual plots
            theFit.XScaleFactor = 1
            ' Without s20w units, only the normalisation factor scales Y.
            theFit.YScaleFactor = 1 / gdcCurrentDCDT.GsNormFactor
            gdcCurrentDCDT.SRatio = 1
            gdcCurrentDCDT.DRatio = 1
        End If
        ' BroadAlgorithm is read from the file only from version 1.06 on.
        If vnum < 1.06F Then
            'In older files, the BroadAlgorithm failed to save correctly. To find out about
            'about data history, you have to back to 1.06: First release of the code with
            'that boolean saved as a file value
            gdcCurrentDCDT.BroadAlgorithm = False
        Else
            FileGet(hdl, gdcCurrentDCDT.BroadAlgorithm)
        End If
        If vnum > 1.16F Then
            FileGet(hdl, gscnCurrentScans.Fluorescence)
        Else
            gscnCurrentScans.Fluorescence = False
        End If

        ' These fields exist from 1.99 on. IntegrateSMin and IntegrateSMax get no default here,
        ' because the pre-1.99 branch further down copies them from GsSMin and GsSMax.
        If vnum >= 1.99F Then
            FileGet(hdl, gfitCurrentFit.ImprovedMethod)
            FileGet(hdl, gdcCurrentDCDT.UseTrueMean)
            FileGet(hdl, gdcCurrentDCDT.TrueMeanT)
            FileGet(hdl, gdcCurrentDCDT.IntegrateSMin)
            FileGet(hdl, gdcCurrentDCDT.IntegrateSMax)
            ' The Claverie parameters are read as one whole record.
            FileGet(hdl, gclvCurrentClavParms)
            FileGet(hdl, gfrmCurrentfrmMain.IsNovice)
            FileGet(hdl, gscnCurrentScans.CellBase)
            FileGet(hdl, gdcCurrentDCDT.AutoAdjust)
            FileGet(hdl, gdcCurrentDCDT.IsNormalized)
            FileGet(hdl, gdcCurrentDCDT.GsNormFactor)
            FileGet(hdl, gdcCurrentDCDT.GHatNormFactor)
        Else
            gfitCurrentFit.ImprovedMethod = False
            gdcCurrentDCDT.UseTrueMean = False
            gdcCurrentDCDT.AutoAdjust = False
            gdcCurrentDCDT.IsNormalized = False
            gdcCurrentDCDT.GsNormFactor = 1
            gdcCurrentDCDT.GHatNormFactor = 1
        End If

        If vnum >= 2.0F Then
            FileGet(hdl, gscnCurrentScans.PseudoAbsorbance)
            FileGet(hdl, gscnCurrentScans.IntensityChannel)
        Else
            gscnCurrentScans.PseudoAbsorbance = False
            gscnCurrentScans.IntensityChannel = 0
        End If

        ' From here on the field order must match the current save code exactly.
        If vnum > 2.21F Then
            'In this section, and above, it's critical to have everything aligned as
            'it is written in the current Save code. It seems that when I release
            'with the banner saying that this section was to be included, I was
            'writing stuff. Thus adjoint sections need care in aligning.
            FileGet(hdl, theFit.ZScore)
            Dim TempUInt As Short
            FileGet(hdl, TempUInt)
            theFit.ConfidenceSearchType = CType(TempUInt, WNLLSQClass.ConfidenceSearchEnum)
            FileGet(hdl, theFit.BootstrapRounds)
            FileGet(hdl, theFit.MonteCarloRounds)
            FileGet(hdl, theFit.MonteNoise)

            ' Parameter sets exist only when confidence intervals were computed with a bootstrap
            ' or Monte Carlo search. The round count stored for that search family gives the
            ' number of columns, and NParms gives the number of rows.
            If theFit.ConfidenceIntervalsComputed And _
             ((theFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch Or _
             theFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma) Or _
             (theFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch Or _
             theFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma)) Then
                Dim numrounds As Integer
                If theFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch _
                 Or theFit.ConfidenceSearchType = WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma _
                 Then
                    numrounds = theFit.BootstrapRounds
                Else
                    numrounds = theFit.MonteCarloRounds
                End If
                RequireRemainingBytes(hdl, CLng(theFit.NParms) * CLng(numrounds))
                ReDim theFit.ParameterSets(theFit.NParms - 1, numrounds - 1)
                FileGet(hdl, theFit.ParameterSets)

                'Read confidence limits
                ReDim theFit.SigmaPlus(theFit.NParms - 1)
                ReDim theFit.SigmaMinus(theFit.NParms - 1)
                ' SigmaMinus comes before SigmaPlus in the file.
                FileGet(hdl, theFit.SigmaMinus)
                FileGet(hdl, theFit.SigmaPlus)
            End If

            'Test with check to see if EOF

            If Not EOF(hdl) Then
                ' DcdtSections is read only if bytes remain at this point.
                FileGet(hdl, gdcCurrentDCDT.DcdtSections)
            End If
        Else
            ' Files at or before 2.21 store no Z score, so it is recomputed for completed fits.
            If theFit.FitCompleted Then theFit.CalcZ()
        End If

        ' Despiked maps are built only after every scan and pair array has been loaded.
        gdcCurrentDCDT.MakeDespikedMaps()

        theFit.IsNewData = False

        ' A meniscus of 0 means no meniscus has been set.
        If Not gscnCurrentScans.Meniscus = 0 Then gscnCurrentScans.MeniscusSet = True Else gscnCurrentScans.MeniscusSet = False
        If gscnCurrentScans.DoMatch = 0 Then
        Else
            ' With matching on, Offset is recreated as MaxScans zeros. GraphAllRawData subtracts
            ' it from each corrected scan.
            ReDim gscnCurrentScans.Offset(gscnCurrentScans.MaxScans - 1)
        End If
        SetModel()
        ' Files before 1.99 get a rebuilt set map, defaults for the newer settings, and a fresh
        ' despike.
        If vnum < 1.99 Then
            gdcCurrentDCDT.MakeSetMap(False)
            'force statistical weighting for the model 1 surgically ambigous fits.
            If theFit.IsWeighted Then theFit.IsWeighted = -1
            gfitCurrentFit.ImprovedMethod = False

            gdcCurrentDCDT.UseTrueMean = False
            gdcCurrentDCDT.IntegrateSMin = gdcCurrentDCDT.GsSMin
            gdcCurrentDCDT.IntegrateSMax = gdcCurrentDCDT.GsSMax
            gdcCurrentDCDT.AutoAdjust = False
            gdcCurrentDCDT.IsNormalized = False
            gdcCurrentDCDT.GsNormFactor = 1
            gdcCurrentDCDT.GHatNormFactor = 1

            gscnCurrentScans.Despike()
        End If
        ' SSQ is recomputed only when a function was computed, but residuals are always
        ' recomputed.
        If theFit.FunctionComputed Then theFit.CalcSSQ()
        theFit.CalcResiduals(False)
        gscnCurrentScans.ScansLoaded = True
        ' Clearing DidDespike makes GraphAllRawData despike again on its next call, even after the
        ' Despike above.
        gscnCurrentScans.DidDespike = False
        ' MeanDeltaT = (last reference time - first set time) * N / (2N - 1), with N = NPairs. For
        ' example, 600 to 3600 with 10 pairs gives 3000 * 10 / 19, about 1578.9.
        gdcCurrentDCDT.MeanDeltaT = (gscnCurrentScans.ElapsedTime(gdcCurrentDCDT.ReferenceMap(gdcCurrentDCDT.NPairs - 1)) _
        - gscnCurrentScans.ElapsedTime(gscnCurrentScans.SetMap(0))) * gdcCurrentDCDT.NPairs / (2 * gdcCurrentDCDT.NPairs - 1)

        ' Oldspecies is brought up to date only when the species count is positive and differs
        ' from it.
        If Not gfitCurrentFit.Oldspecies = gfitCurrentFit.NumSpecies And gfitCurrentFit.NumSpecies > 0 Then gfitCurrentFit.Oldspecies = gfitCurrentFit.NumSpecies

        'Read in log
        If vnum > 2.34F Then
            'if log is present
            FileGet(hdl, i)
            ' A nonzero i is the byte length of a stored RTF log. The log is checked against the
            ' remaining bytes, read into a buffer pre-filled with i spaces, and inserted at the
            ' log box's current selection.
            If i Then
                RequireRemainingBytes(hdl, i)
                Dim theRTF As String = Space(i)
                FileGet(hdl, theRTF, , False)
                CType(gfrmCurrentfrmMain.rtbLog, RichTextBox).SelectedRtf = theRTF
                theRTF = ""
            End If
        Else
            'if log is not present
            gfrmCurrentfrmMain.rtbLog.AppendTextLine("Log is not present in this analysis stored by program version " _
             & theFit.VersionToString(vnum) & ". A report of the prior analysis will now be added to the log:")
            gfrmCurrentfrmMain.rtbLog.AppendTextLine("")
            gfrmCurrentfrmMain.AddReporttoLog(True)
        End If
        theFit = Nothing

        'correct IsNovice Boolean for error in previous versions
        If vnum < 1.99 Then
            ' Files before 1.99 always restore with novice mode off.
            gfrmCurrentfrmMain.IsNovice = False
        End If

        ' The current file name is the last loaded scan, at HighestIndex - 1. It is joined to
        ' DataFromDirectory and saved as the last sample.
        gstrTheFileName = gscnCurrentScans.ScanList(gscnCurrentScans.HighestIndex - 1)
        gstrFullFileName = gfitCurrentFit.DataFromDirectory & "\" & gstrTheFileName
        SaveLastSample()
    End Sub



End Module
