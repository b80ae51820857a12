' Plots averaged sedimentation data on a ProEssentials scientific graph control and loads this
' program's stored settings. FitRange first clamps the shared fit's s* limits to the data. It then
' plots either the averaged -dc/dt curve or g(s*) and marks the range ends and one starting peak
' per species with vertical lines. It writes those positions back into FitEnds and the fit
' parameters. GraphAllDCDT packs every scan pair's -dc/dt curve plus their average into flat X/Y
' arrays, one subset each. GetModelDefaults fills the shared scan, DCDT and fit objects with saved
' values or defaults, which the graph routines then read.
Option Strict Off
Option Explicit On
Imports Gigasoft.ProEssentials.Enums
Imports MyControls
Imports System.IO
Imports Gigasoft.ProEssentials

Partial Module DCDTModule


  'the following might possibly be obsolete

  Public Sub FitRange(ByRef Pesgo1 As MyControls.MyPesgo)
    'Purpose: graph the fit range after a FF fit, OR set initial fit range
    Dim fscale As Single
    ' Starts far below any real value so the first point examined in the peak search always
    ' replaces it.
    Dim fymax As Single = -1.0E+38    'Max Fit range
    Dim igmax As Integer          'Max column index
    Dim i As Integer                  'loop indices
    Dim imax As Integer               'index of the current peak
    ' One entry per species, holding the point index finally used for that species' peak marker.
    Dim ipeak(gfitCurrentFit.NumSpecies - 1) As Integer  'indices of max point in each fringe area
    Dim nptsr As Integer              '# points of interest
    Dim nsym As Integer               'symmetric, i.e. smaller fringe index (for FI)
    Dim nasym As Integer              'asymmetric, i.e. larger fringe index (for FI)
    Dim n As Integer                  'loop index
    Dim fsmin As Single               'minimum s* value
    Dim fsmax As Single               'maximum s* value
    Dim kfactor As Single             'kfactor between asym and sym peaks

    'set graph default
    Graphing.SetGraphDefaults(Pesgo1)

    'clean out ability to correct fit range
    If gfitCurrentFit.FitSMin = 0 Then gfitCurrentFit.FitSMin = 0.5F

    'find X values
    With Pesgo1
      ' Each limit is moved inward in two steps, so the result is the narrowest of the stored
      ' limit, the data span and GsSMin/GsSMax; e.g. FitSMin 0.5, first s* 1.2, GsSMin 2.0 gives
      ' 2.0.
      If gfitCurrentFit.FitDCDT Then
        If gfitCurrentFit.FitSMin < gdcCurrentDCDT.DCDTAverage(0, 0) Then gfitCurrentFit.FitSMin = gdcCurrentDCDT.DCDTAverage(0, 0)
        If gdcCurrentDCDT.GsSMin > gfitCurrentFit.FitSMin Then
          gfitCurrentFit.FitSMin = gdcCurrentDCDT.GsSMin
        End If
        ' UBound without a dimension argument gives the upper bound of the first dimension, so
        ' this is the number of rows (data points).
        nptsr = UBound(gdcCurrentDCDT.DCDTAverage) + 1
        ' A FitSMax of 0 counts as unset and becomes the last s*; e.g. last s* 12.3 then GsSMax 10
        ' gives 10, while GsSMax 0 is ignored.
        If gfitCurrentFit.FitSMax > gdcCurrentDCDT.DCDTAverage(nptsr - 1, 0) Or gfitCurrentFit.FitSMax = 0 Then
          gfitCurrentFit.FitSMax = gdcCurrentDCDT.DCDTAverage(nptsr - 1, 0)
        End If
        If gdcCurrentDCDT.GsSMax > 0 And gdcCurrentDCDT.GsSMax < gfitCurrentFit.FitSMax Then
          gfitCurrentFit.FitSMax = gdcCurrentDCDT.GsSMax
        End If
      Else
        ' In g(s*) mode the limits and nptsr come from GHatofS, while the points plotted below
        ' come from GofS, so GofS must have at least nptsr rows.
        If gfitCurrentFit.FitSMin < gdcCurrentDCDT.GHatofS(0, 0) Then gfitCurrentFit.FitSMin = gdcCurrentDCDT.GHatofS(0, 0)
        If gdcCurrentDCDT.GsSMin > gfitCurrentFit.FitSMin Then
          gfitCurrentFit.FitSMin = gdcCurrentDCDT.GsSMin
        End If
        nptsr = UBound(gdcCurrentDCDT.GHatofS) + 1
        If gfitCurrentFit.FitSMax > gdcCurrentDCDT.GHatofS(nptsr - 1, 0) Or gfitCurrentFit.FitSMax = 0 Then
          gfitCurrentFit.FitSMax = gdcCurrentDCDT.GHatofS(nptsr - 1, 0)
        End If
        If gdcCurrentDCDT.GsSMax > 0 And gdcCurrentDCDT.GsSMax < gfitCurrentFit.FitSMax Then
          gfitCurrentFit.FitSMax = gdcCurrentDCDT.GsSMax
        End If
      End If

      'find Y label
      If gfitCurrentFit.FitDCDT Then
        ' The Y unit follows the scan's detection type, with absorbance (OD) as the fallback when
        ' neither interference nor fluorescence is set.
        If gscnCurrentScans.Interference Then
          .PeString.YAxisLabel = "-dc/dt [fringes/sec]"
        ElseIf gscnCurrentScans.Fluorescence Then
          .PeString.YAxisLabel = "-dc/dt [FI/sec]"
        Else
          .PeString.YAxisLabel = "-dc/dt [OD/sec]"
        End If
      Else
        If gdcCurrentDCDT.IsNormalized Then
          .PeString.YAxisLabel = "normalized g(s*) [per Svedberg]"
        Else
          If gscnCurrentScans.Interference Then
            .PeString.YAxisLabel = "g(s*) [fringes/Svedberg]"
          ElseIf gscnCurrentScans.Fluorescence Then
            .PeString.YAxisLabel = "g(s*) [FI/Svedberg]"
          Else
            .PeString.YAxisLabel = "g(s*) [OD/Svedberg]"
          End If
        End If
      End If

      'set X label
      If gdcCurrentDCDT.IsS20w Then
        .PeString.XAxisLabel = "s*(20,w) [Svedbergs]"
      Else
        .PeString.XAxisLabel = "s* [Svedbergs]"
      End If

      .PePlot.SubsetLineTypes(0) = CType(9, Global.Gigasoft.ProEssentials.Enums.LineType)
      ' ReDim without Preserve discards any earlier contents of the shared arrays.
      ReDim R(nptsr - 1)
      ReDim AU(nptsr - 1)

      'now can easily graph a line
      If gfitCurrentFit.FitDCDT Then
        For n = 0 To nptsr - 1
          R(n) = gdcCurrentDCDT.DCDTAverage(n, 0)
          AU(n) = gdcCurrentDCDT.DCDTAverage(n, 1)
          ' The peak search only looks at the middle 70% of points; e.g. with nptsr 200 only n =
          ' 31 to 169 qualify, and igmax stays 0 if none does.
          If n > 0.15 * nptsr And n < 0.85 * nptsr Then
            If AU(n) > fymax Then
              fymax = AU(n)
              igmax = n
            End If
          End If
        Next n
      Else
        For n = 0 To nptsr - 1
          R(n) = gdcCurrentDCDT.GofS(n, 0)
          AU(n) = gdcCurrentDCDT.GofS(n, 1)
          If n > 0.15 * nptsr And n < 0.85 * nptsr Then
            If AU(n) > fymax Then
              fymax = AU(n)
              igmax = n
            End If
          End If
        Next n
      End If

      fsmin = gfitCurrentFit.FitSMin
      fsmax = gfitCurrentFit.FitSMax

      'find s20w
      If gdcCurrentDCDT.IsS20w Then
        ' When s20,w units are shown, every X value is multiplied by SRatio, so R is in display
        ' units from here on.
        For n = 0 To nptsr - 1
          R(n) = R(n) * gdcCurrentDCDT.SRatio
          If fscale And (Not gfitCurrentFit.FitDCDT) Then AU(n) = AU(n) / gdcCurrentDCDT.SRatio
        Next n
      End If

      ' One subset of nptsr points; the control gets the actual values later through PEvset.
      .PeData.Points = nptsr
      .PeData.Subsets = 1

      'graph the fit range
      nsym = CInt((fsmin * gdcCurrentDCDT.SRatio - R(0)) / (R(1) - R(0)))
      ' Both limits are turned into point indices assuming R is evenly spaced: round((s*·SRatio −
      ' R(0)) / (R(1) − R(0))); e.g. R(0) 1.0, step 0.1, limit 2.0, SRatio 1 gives 10. CInt rounds
      ' halves to even.
      nasym = CInt((fsmax * gdcCurrentDCDT.SRatio - R(0)) / (R(1) - R(0)))
      ' CShort raises an overflow error if an index exceeds the Short range.
      FitEnds(0, 0) = CShort(nsym)
      FitEnds(0, 1) = CShort(nasym)
      ' Annotation slots 0 and 1 hold the two range ends; species peak markers use slots starting
      ' at 2.
      .PeAnnotation.Line.XAxis(0) = R(nsym)
      .PeAnnotation.Line.XAxisColor(0) = System.Drawing.ColorTranslator.FromOle(QBColor(10))
      .PeAnnotation.Line.XAxisType(0) = CType(10, Global.Gigasoft.ProEssentials.Enums.LineAnnotationType)
      .PeAnnotation.Line.XAxis(1) = R(nasym)
      .PeAnnotation.Line.XAxisColor(1) = System.Drawing.ColorTranslator.FromOle(QBColor(10))
      .PeAnnotation.Line.XAxisType(1) = CType(10, Global.Gigasoft.ProEssentials.Enums.LineAnnotationType)
      .PeAnnotation.Show = True
      ' Enables hot-spot detection on the x-axis line annotations drawn here.
      .PeUserInterface.HotSpot.XAxisLineAnnotation = True

      'find the peaks
      With gfitCurrentFit
        ' For new data the peak guesses are rebuilt: species 0 gets the tallest middle point,
        ' converted back out of display units; species n's position lives in Parms(3n+1).
        If gfitCurrentFit.IsNewData Then
          .Parms(1) = R(igmax) / gdcCurrentDCDT.SRatio
          If .NumSpecies > 1 Then
            ' Later species are placed at fixed multiples of the first position; beyond n = 4 no
            ' case matches, so kfactor keeps 2.97.
            For n = 1 To .NumSpecies - 1
              Select Case n
                Case 1 : kfactor = 1.45
                Case 2 : kfactor = 1.86
                Case 3 : kfactor = 2.26
                Case 4 : kfactor = 2.97
              End Select
              Dim frng As Single = kfactor * .Parms(1)
              If frng > R(nasym) / gdcCurrentDCDT.SRatio Then
                ' A guess past the upper range end is pulled to the midpoint of the previous
                ' species and that end; e.g. previous 4.0, end 5.0 gives 4.5.
                frng = (.Parms(3 * (n - 1) + 1) + R(nasym) / gdcCurrentDCDT.SRatio) / 2.0!
              End If
              .Parms(3 * (n) + 1) = frng
            Next n
          End If
        End If
        ' Any guess outside the fit range is moved 3(n+1) points inside the nearer end; e.g. nsym
        ' 20, n = 0 puts species 0 at R(23), which requires those indices to exist.
        For n = 0 To gfitCurrentFit.NumSpecies - 1
          i = 3 * n + 1
          If .Parms(i) * gdcCurrentDCDT.SRatio < R(nsym) Then
            .Parms(i) = R(nsym + 3 * (n + 1)) / gdcCurrentDCDT.SRatio
          ElseIf .Parms(i) * gdcCurrentDCDT.SRatio > R(nasym) Then
            .Parms(i) = R(nasym - 3 * (n + 1)) / gdcCurrentDCDT.SRatio
          End If
          ' Converts the position to a point index with the same spacing formula as nsym and
          ' nasym.
          imax = CInt((.Parms(3 * n + 1) * gdcCurrentDCDT.SRatio - R(0)) / (R(1) - R(0)))
          ' Out-of-array indices fall back: species 0 goes to 40% of the fit's NPts, and later
          ' species go 20% of nptsr beyond the previous marker, or to nptsr − 2 near the end.
          If imax < 0 Or imax > nptsr - 1 Then
            If n = 0 Then
              imax = CInt(.NPts * 0.4)
            Else
              If ipeak(n - 1) < nptsr * 0.8 - 2 Then
                imax = CInt(ipeak(n - 1) + nptsr * 0.2)
              Else : imax = nptsr - 2
              End If
            End If
          End If
          ipeak(n) = imax
          ' Peak markers follow the two range lines, so species n uses slot n + 2.
          Pesgo1.PeAnnotation.Line.XAxis(n + 2) = R(imax)
          Pesgo1.PeAnnotation.Line.XAxisColor(n + 2) = System.Drawing.ColorTranslator.FromOle(QBColor(13))
          Pesgo1.PeAnnotation.Line.XAxisType(n + 2) = CType(10, Global.Gigasoft.ProEssentials.Enums.LineAnnotationType)
        Next n
        ' Passes the first element together with the count, so the control reads nptsr consecutive
        ' values starting there.
        Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faXDATA, R(0), nptsr)
        Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faYDATA, AU(0), nptsr)
      End With
      ' Reinitialize is needed after the data and annotations change; autoscaling and the image
      ' reset follow outside the With block.
      .PeFunction.Reinitialize()
    End With

    AutoscaleAxes(Pesgo1)
    Pesgo1.PeFunction.ReinitializeResetImage()
    Pesgo1.Refresh()
  End Sub
#Region "Settings Specific to this Application"
  ''' <summary>
  ''' Each entry is read with GetSetting under the program key and the "dcdtplus" section, falling
  ''' back to its default string. Any runtime error jumps to the handler, so entries after the
  ''' failing one, and the fixed values at the end, are not assigned.
  ''' </summary>
  Public Sub GetModelDefaults()
    'Purpose: Retrieve application settings from the Windows Registry for this application or use defaults
    On Error GoTo RegisterErrorhandler
    Dim i As Integer
    Dim strSetting As String, strEntry As String, strDefault As String, strApp As String
    strApp = "dcdtplus"

    strEntry = "SolventDensity"
    strDefault = "1.005235"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    ' Val reads the leading number and returns 0 for non-numeric text instead of raising an error.
    gdcCurrentDCDT.SolventDensity = CSng(Val(strSetting))

    strEntry = "SoluteVBar"
    strDefault = "0.730"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    ' The Vbar array is sized from MaxSpecies, so MaxSpecies must already be set before this runs;
    ' every species gets the same stored value.
    ReDim gdcCurrentDCDT.Vbar(gfitCurrentFit.MaxSpecies - 1)
    For i = 0 To gfitCurrentFit.MaxSpecies - 1
      gdcCurrentDCDT.Vbar(i) = CSng(Val(strSetting))
    Next i

    strEntry = "MaxPtsPerSet"
    strDefault = "2049"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    ' CType from String to Integer raises an error on non-numeric text, which sends control to the
    ' handler.
    MaxPtsPerScan = CType(strSetting, Integer)

    strEntry = "ReportFontSize"
    strDefault = "10"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    gsngReportFontSize = CSng(Val(strSetting))

    strEntry = "ReportPrinter"
    strDefault = ""
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    gstrReportPrinter = strSetting

    strEntry = "FringeShiftMethod"
    strDefault = "2"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    ' The stored integer is cast to the enum without checking that it names a defined member.
    gscnCurrentScans.FringeShiftMethod = CType(strSetting, ScanClass.FringeShiftMethods)

    strEntry = "MeniscusWidth"
    strDefault = ".015"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    gscnCurrentScans.MeniscusWidth = CSng(Val(strSetting))

    strEntry = "FitMW"
    strDefault = "1"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    ' Flags are stored as integers; only exactly 1 means True, and any other integer means False.
    If CType(strSetting, Integer) = 1 Then
      gfitCurrentFit.DoMW = True
    Else
      gfitCurrentFit.DoMW = False
    End If

    strEntry = "FitDCDT"
    strDefault = "0"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    If CType(strSetting, Integer) = 1 Then
      gfitCurrentFit.FitDCDT = True
    Else
      gfitCurrentFit.FitDCDT = False
    End If

    strEntry = "kDaUnits"
    strDefault = "2"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    gfitCurrentFit.kDaUnits = CType(strSetting, GofSFit.MWUnitsEnum)

    strEntry = "CellBase"
    strDefault = "7.1"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    gscnCurrentScans.CellBase = CSng(Val(strSetting))

    strEntry = "SolventViscosity"
    strDefault = "1.0103"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    gdcCurrentDCDT.SolventViscosity = CSng(Val(strSetting))

    strEntry = "CalcVBar20"
    strDefault = "1"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    If CType(strSetting, Integer) = 1 Then
      gdcCurrentDCDT.CalcVbar = True
    Else
      gdcCurrentDCDT.CalcVbar = False
    End If

    strEntry = "NewAlgorithm"
    strDefault = "0"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    If CType(strSetting, Integer) = 1 Then
      gdcCurrentDCDT.BroadAlgorithm = True
    Else
      gdcCurrentDCDT.BroadAlgorithm = False
    End If

    strEntry = "StartPreselect"
    strDefault = "1"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    If CType(strSetting, Integer) = 1 Then
      StartPreselect = True
    Else
      StartPreselect = False
    End If

    strEntry = "StartNovice"
    strDefault = "1"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    If CType(strSetting, Integer) = 1 Then
      StartNovice = True
    Else
      StartNovice = False
    End If

    strEntry = "RememberScanFolder"
    strDefault = "1"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    If CType(strSetting, Integer) = 1 Then
      RememberScanLocation = True
    Else
      RememberScanLocation = False
    End If

    strEntry = "DataDirectory"
    strDefault = "c:\xlawin\xlidata"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    gstrDefaultScanFolder = strSetting

    strEntry = "StoreFitWithScans"
    strDefault = "1"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    If CType(strSetting, Integer) = 1 Then
      StoreFitWithScans = True
    Else
      StoreFitWithScans = False
    End If

    strEntry = "SaveDirectory"
    strDefault = "c:\My Documents"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    SaveToDir = strSetting

    strEntry = "WindowSize"
    strDefault = "90"
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    gintWindowSize = CType(strSetting, Integer)

    strEntry = "UseRainbow"
    strDefault = "1"       'the default
    strSetting = GetSetting(TheProgramExeName, strApp, strEntry, strDefault)
    If CType(strSetting, Integer) = 1 Then
      gfitCurrentFit.GraphOptions.UseRainbowColors = True
    Else
      gfitCurrentFit.GraphOptions.UseRainbowColors = False
    End If


    'these can be set by def file
    gscnCurrentScans.SampleTemp = 20
    ' These values are fixed on every call rather than read from stored settings, and they are
    ' only reached if no read failed.
    gdcCurrentDCDT.Vbar20 = 0.73
    gdcCurrentDCDT.IsS20w = False   'By default, don't use s20w
    gdcCurrentDCDT.SRatio = 1
    gscnCurrentScans.DoDespike = True
    gfitCurrentFit.ImprovedMethod = True
    gfitCurrentFit.GraphOptions.CycleLineTypes = True
    Exit Sub

RegisterErrorhandler:
    ' Shows the error and returns; settings not yet reached keep whatever values they had before.
    MsgBox("Error " & Err.Description & " occurred while reading defaults from the Windows Registry", MsgBoxStyle.Exclamation, TheProgram)
  End Sub
#End Region

  ''' <summary>
  ''' Builds one subset per scan pair plus a final average subset in flat arrays, where subset k
  ''' occupies indices k·LenArray to k·LenArray + LenArray − 1.
  ''' </summary>
  Public Sub GraphAllDCDT(ByRef Pesgo1 As MyControls.MyPesgo)
    'Purpose: graph -dc/dt vs s* for all scan sets and for average, or modified average
    'Inputs: dcdt class holding the final processed data
    'Outputs: -dc/dt vs s* graph
    Dim i As Integer          'Dummy index
    Dim n As Integer          'Dummy index
    Dim ndc As Integer
    Dim DCDTX() As Single     'X values for DCDT
    Dim DCDTY() As Single     'Y values for DCDT
    Dim SamPtsPerScan As Integer
    Dim LenArray As Integer
    Dim NeedPad As Boolean

    'set the default graph settings for everything
    Graphing.SetGraphDefaults(Pesgo1)
    ' Lets pending window messages run before the graph is rebuilt.
    Application.DoEvents()   'fix problems from displaying two message boxes at once

    'set the graph labels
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

    'set the title
    Pesgo1.PeString.SubTitle = gfitCurrentFit.SetLabels(0)

    ' Above 18 pairs the legend is hidden.
    If gdcCurrentDCDT.NPairs > 18 Then
      Pesgo1.PeLegend.Show = False
    End If

    'compute the average DC/DT if it has not been computed
    If Not gdcCurrentDCDT.AverageComputed Then gdcCurrentDCDT.CalcAverageDCDT()

    ' LenArray starts at the per-pair row count and is widened to the average's length when that
    ' is longer; NeedPad records which side needs filler.
    LenArray = UBound(gdcCurrentDCDT.DCDTX) + 1
    SamPtsPerScan = UBound(gdcCurrentDCDT.DCDTX) + 1
    NeedPad = False

    'get max lengths, cut down to parity if priblem
    If UBound(gdcCurrentDCDT.DCDTAverage) + 1 > LenArray Then
      LenArray = UBound(gdcCurrentDCDT.DCDTAverage) + 1
      NeedPad = True
    End If

    'set up the arrays
    Pesgo1.PeData.Subsets = gdcCurrentDCDT.NPairs + 1
    Pesgo1.PeData.Points = LenArray

    ' Example: 3 pairs and LenArray 100 give 400 elements, with the average at 300–399.
    ReDim DCDTX(LenArray * (gdcCurrentDCDT.NPairs + 1) - 1)
    ReDim DCDTY(LenArray * (gdcCurrentDCDT.NPairs + 1) - 1)

    For n = 0 To gdcCurrentDCDT.NPairs - 1
      ndc = n * LenArray
      ' Every pair is copied with the full row count of DCDTX, so pairs are assumed to share one
      ' row dimension.
      For i = 0 To UBound(gdcCurrentDCDT.DCDTX)
        DCDTX(i + ndc) = gdcCurrentDCDT.DCDTX(i, n)
        DCDTY(i + ndc) = gdcCurrentDCDT.DCDTY(i, n)
      Next i
    Next n

    'we mush put in bogus values for the fill
    If NeedPad Then
      ' When the average is longer, each pair's unused tail is filled with cMissingValue so the
      ' control can treat those points as absent.
      For n = 0 To gdcCurrentDCDT.NPairs - 1
        ndc = n * LenArray
        For i = SamPtsPerScan To LenArray - 1
          DCDTX(i + ndc) = cMissingValue  'NullDataValue
          DCDTY(i + ndc) = cMissingValue  'NullDataValue
        Next i
      Next n
    End If

    'fill the average slot
    ndc = LenArray * gdcCurrentDCDT.NPairs
    For i = 0 To UBound(gdcCurrentDCDT.DCDTAverage)
      DCDTX(i + ndc) = gdcCurrentDCDT.DCDTAverage(i, 0)
      DCDTY(i + ndc) = gdcCurrentDCDT.DCDTAverage(i, 1)
    Next i
    ' Otherwise the average's tail is padded instead; when both lengths are equal this loop runs
    ' zero times.
    If Not NeedPad Then
      For i = UBound(gdcCurrentDCDT.DCDTAverage) + 1 To LenArray - 1
        DCDTX(i + ndc) = cMissingValue  'NullDataValue
        DCDTY(i + ndc) = cMissingValue  'NullDataValue
      Next i
    End If


    'convert to s20w if required
    If gdcCurrentDCDT.IsS20w Then
      For n = 0 To gdcCurrentDCDT.NPairs - 1
        ndc = n * LenArray
        ' Only the first DCDTSetCounts(n) points of each pair are scaled.
        For i = 0 To gdcCurrentDCDT.DCDTSetCounts(n) - 1
          DCDTX(i + ndc) = DCDTX(i + ndc) * gdcCurrentDCDT.SRatio
        Next i
      Next n
      ndc = LenArray * gdcCurrentDCDT.NPairs
      For i = 0 To UBound(gdcCurrentDCDT.DCDTAverage)
        DCDTX(i + ndc) = DCDTX(i + ndc) * gdcCurrentDCDT.SRatio
      Next i
    End If

    'set up the plotting method and the subset labels and styles
    Pesgo1.PePlot.ComparisonSubsets = 1
    Pesgo1.PePlot.MethodII = CType(0, Global.Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII)
    ' The loop runs NPairs + 1 times; the last index is the average subset.
    For i = 0 To gdcCurrentDCDT.NPairs
      If Not (i > gdcCurrentDCDT.NPairs - 1) Then
        ' Each pair is labelled as its scan name followed by its reference scan name.
        Pesgo1.PeString.SubsetLabels(i) = gscnCurrentScans.ScanList(gscnCurrentScans.SetMap(i)) & " - " & _
                                          gscnCurrentScans.ScanList(gdcCurrentDCDT.ReferenceMap(i))
        ' Colours repeat every 14 pairs and point types every 12.
        Pesgo1.PePlot.SubsetColors(i) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors(i Mod 14))
        Pesgo1.PePlot.SubsetLineTypes(i) = CType(2, Global.Gigasoft.ProEssentials.Enums.LineType)
        Pesgo1.PePlot.SubsetPointTypes(i) = CType(DefaultPointTypes(i Mod 12), Gigasoft.ProEssentials.Enums.PointType)
      Else
        Pesgo1.PeString.SubsetLabels(i) = "average"
        Pesgo1.PePlot.SubsetColors(i) = System.Drawing.ColorTranslator.FromOle(QBColor(0))
        Pesgo1.PePlot.SubsetLineTypes(i) = CType(5, Global.Gigasoft.ProEssentials.Enums.LineType)
        Pesgo1.PePlot.SubsetPointTypes(i) = CType(DefaultPointTypes(0), Gigasoft.ProEssentials.Enums.PointType)
      End If
    Next i

    'Graph the points
    Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faXDATA, DCDTX, LenArray * (gdcCurrentDCDT.NPairs + 1))
    ' Both calls pass the whole flat array with its total length, LenArray × (NPairs + 1).
    Api.PEvset(Pesgo1.PeSpecial.HObject, Api.PEP_faYDATA, DCDTY, LenArray * (gdcCurrentDCDT.NPairs + 1))

    'add in legend
    Pesgo1.PeUserInterface.Menu.ShowLegend = CType(1, Global.Gigasoft.ProEssentials.Enums.MenuControl)

    'add a base line
    Pesgo1.PeAnnotation.Line.YAxis(0) = 0
    ' Draws a horizontal line at y = 0 as a visual baseline.
    Pesgo1.PeAnnotation.Line.YAxisColor(0) = System.Drawing.ColorTranslator.FromOle(0)
    Pesgo1.PeAnnotation.Line.YAxisType(0) = CType(0, Global.Gigasoft.ProEssentials.Enums.LineAnnotationType)
    Pesgo1.PeAnnotation.Line.YAxisShow = True
    ' Makes X use the same null marker as Y, so padded X values are also treated as missing.
    Pesgo1.PeData.NullDataValueX = Pesgo1.PeData.NullDataValue

    ' Reinitialize applies the new data before autoscaling; ReinitializeResetImage and Refresh
    ' then redraw the graph with the final axes.
    Pesgo1.PeFunction.Reinitialize()

    AutoscaleAxes(Pesgo1)
    Pesgo1.PeFunction.ReinitializeResetImage()
    Pesgo1.Refresh()

  End Sub




End Module
