Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Math
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Partial Module DCDTModule
    ''''''''''''''''''''''''''''''''''''''''''''
    'Global constant and variable declarations
    ''''''''''''''''''''''''''''''''''''''''''''

    Public Const DCDTPanels As Integer = 5
    Public Const FitPanels As Integer = 6

    'Global declarations of variables stored in workspace
    Public gfrmMainForm As frmAnalMenu
    Public gfrmCurrentfrmMain As frmMain
    Public gblnCurrentWindowIsWB As Boolean
    Public gfitCurrentFit As GofSFit
    Public gscnCurrentScans As ScanClass
    Public gdcCurrentDCDT As DCDTclass
    Public gclvCurrentClavParms As ClaverieSet


    Friend LastSample As SampleConditions

    'Variables that modify behavior according to user wishes 
    Friend gfrmOverlay As Comp_graph
    Friend StartNovice As Boolean
    Friend StartPreselect As Boolean
    Friend RememberScanLocation As Boolean
    Friend StoreFitWithScans As Boolean
    Friend gstrDefaultScanFolder As String
    Friend gintWindowSize As Integer
    Friend gfntTreeBoldFont As Font
    Friend DoingMonte As Boolean   'Flag used by the graphs module to determine
    'whether to call the monte carlo noise proc.

    'Monte Carlo noise simulation variable(s)
    Public MaxPtsPerScan As Integer

    'Variables used by the CalcGofS procedure and to save processing parameters between runs
    Public MaxModels As Short
    Public ModelNames() As String
    Public NameConvention As Short
    Public LastStopAt As Short
    Public StopAtFlag As Short
    Public MatchAirAir As Short

    'Variables passed by the CalcGofS & CalcDCDT_RefScan to CalcGofS_Diff    
    Private BaseX(,) As Single
    Private BaseY(,) As Single
    Private R() As Single
    Private AU() As Single                 ' Area correction factors (mu delta log r)
    Private FitEnds(,) As Short            'range of g(s*) scatter included in claverie fit
    Private HoldDER() As Single
    Private InBoxX As Short    'Dialog box check flag for SampleCheck routine
    Private InBoxY As Short    'Dialog box check flag for SampleCheck routine
    Private IsDeriv As Integer
    Private sigma(4, 2) As Single          'Sigma values determined by CalcRandE procedure
    Private HoldGhat() As Single
    Private sum2() As Single

    'Mathematical and physical constants used
    Private Const Pi As Double = 3.14159265358979 'Circa 1650
    Private Const TwoOverSqrPi As Double = 1.12837916709551 '2/Sqrt(Pi)
    Private Const SqrTwoOverPi As Double = 0.797884560802866 'Sqrt(2/Pi)
    Private Const None As String = "(none)"

    '************************************************************
    'BLOCK: Functions that define the various g(s*) models
    '   Includes: CalcSpeciesMFM, ErrFcc2, CalcSpecies2
    '   Each has common calling syntax & returns:
    '       CalcSpeciesX: value of g(s*) @ tau & epsilon, or
    '           doMonte'd version
    '       ErrFcc2 value of erfc(x), not doMonte'd
    '**************************************************************

    'Molar mass function model presented in Eqn 27 of Schuck et al.,
    'Biophysical Journal 82, 1096-111 (2002)
    'NOT converted into s20w
    Public Function CalcSpeciesMFM(ByVal tau As Double, ByVal epsilon As Double, ByVal R As Single, ByVal Meniscus As Single) As Double

        Dim Result As Double, ErfPart As Double, Denom As Double, BackPart As Double, ExpPart As Double
        ' RatioSq is (r/meniscus)^2. For example, r = 6.2 and meniscus 6.0 give about 1.0678, so
        ' LogRatioSq is about 0.0656.
        Dim RatioSq As Double = CDbl(R) / gscnCurrentScans.Meniscus
        RatioSq *= RatioSq
        Dim Arg As Double
        Dim LogRatioSq As Double = Log(RatioSq)

        ' tau and epsilon must both be positive. Zero makes Denom zero, and a negative value makes
        ' Sqrt return NaN; Double math raises no error in either case.
        Denom = 2 * Sqrt(tau * epsilon)
        Arg = (tau - LogRatioSq) / Denom
        ErfPart = ErrFcc2(Arg * (1 + 0.2487 * tau))
        ExpPart = Exp(-Arg * Arg * (1 + 2 * tau * epsilon)) * TwoOverSqrPi * Sqrt(tau / epsilon)
        BackPart = (tau + LogRatioSq) / Denom
        ' For large x, erfc(x) underflows while Exp(LogRatioSq / epsilon) can grow. The asymptotic
        ' form erfc(x) ≈ exp(-x²)/(x·√π) (1.7724538509084 is √π) merges both exponents into a
        ' single Exp, which avoids a 0·∞ product.
        If BackPart > 25 Then
            BackPart = (1 + (tau + LogRatioSq) / epsilon) * Exp(-BackPart * BackPart + LogRatioSq / epsilon) / (BackPart * 1.7724538509084)
        Else
            BackPart = (1 + (tau + LogRatioSq) / epsilon) * ErrFcc2(BackPart) * Exp(LogRatioSq / epsilon)
        End If
        Result = 0.5 * (ErfPart - ExpPart + BackPart) * Exp(-tau)
        ' Gaussian noise is added only during Monte Carlo runs. ErrFcc2 values are never noised.
        If DoingMonte Then
            Result = Result + gfitCurrentFit.MonteNoise * RANDOM.GaussNoise(1)
        End If
        CalcSpeciesMFM = Result

    End Function

    'From equations (36) and (37), Schuck, Biophysical Journal 82: 1096-111 (2002)
    Public Function CalcSpecies2(ByVal tau As Double, ByVal epsilon As Double, ByVal R As Single, ByVal Meniscus As Single) As Double

        Dim Result As Double, ErfPart As Double, Scale As Double, UpperPart As Double, GFactor As Double, LowerPart As Double
        Dim Ratio As Double = CDbl(R) / Meniscus
        Dim TwoRatioM1 As Double = 2 * (Ratio - 1)
        ' OneMinusG equals epsilon/2, and both parts divide by it. epsilon = 0 therefore gives
        ' Infinity or NaN (Double), not an exception.
        GFactor = 1 - epsilon / 2
        Dim TwoExpHalfM1 As Double, ExpTau As Double, ExpHalfTau As Double
        Dim OneMinusG As Double = 1 - GFactor

        ExpTau = Exp(tau)
        ExpHalfTau = Exp(tau / 2)
        TwoExpHalfM1 = 2 * (ExpHalfTau - 1)
        ' Requires tau > 0 and epsilon > 0. At tau = 0, ExpTau - 1 is zero and Scale becomes
        ' Infinity.
        Scale = 1 / Sqrt(epsilon * (ExpTau - 1))
        ErfPart = ErrFcc2((ExpHalfTau - Ratio + 0.25 * epsilon * (Exp(-tau / 2) - ExpHalfTau)) * Scale)
        Scale = 0.5 / Sqrt(epsilon * TwoExpHalfM1)
        Dim LowerArg As Double = (TwoRatioM1 + GFactor * TwoExpHalfM1) * Scale
        Dim UpperArg As Double = (TwoRatioM1 + (2 - GFactor) * TwoExpHalfM1) * Scale
        ' Same asymptotic erfc switch as in CalcSpeciesMFM. If either argument passes 20, both
        ' parts use the merged-exponent form, so the two terms stay on one footing.
        If LowerArg > 20 Or UpperArg > 20 Then
            LowerPart = Exp(GFactor * TwoRatioM1 / epsilon - LowerArg * LowerArg) / (LowerArg * 1.7724538509084 * OneMinusG)
            UpperPart = (2 - GFactor) * Exp((TwoRatioM1 + TwoExpHalfM1 * OneMinusG) / epsilon - UpperArg * UpperArg) / (OneMinusG * UpperArg * 1.7724538509084)
        Else
            LowerPart = Exp(GFactor * TwoRatioM1 / epsilon) / OneMinusG * ErrFcc2(LowerArg)
            UpperPart = (2 - GFactor) * Exp((TwoRatioM1 + TwoExpHalfM1 * OneMinusG) / epsilon) / OneMinusG * ErrFcc2(UpperArg)
        End If
        Result = 0.5 * (ErfPart + (UpperPart - LowerPart)) / ExpTau
        If DoingMonte Then
            Result = Result + gfitCurrentFit.MonteNoise * RANDOM.GaussNoise(1)
        End If
        CalcSpecies2 = Result

    End Function

    '**************************************************************************
    '* BLOCK: MISCELLANEOUS Procedures used in various places in the program 
    '*  CheckConstraints, ConvertFromS20w, ConvertToS20w, & CopyDataClip
    '**************************************************************************

    'Called from: OpenFitFile, fitSpeciesAll_Change, MdlPickerDialog_End, & SpeciesMenu_Click
    'to make sure species models & nu-s constraints are consistent with # of species fit
    Public Sub CheckConstraints()

        'Used to save/rewrite any remaining constraints

        Dim CPtr As Short
        Dim SPtr As Short

        ' Holds MaxSpecies-1 entries (0 to MaxSpecies-2) and is reused for the s and then the M
        ' constraints.
        Dim TempConstraint(gfitCurrentFit.MaxSpecies - 2) As GofSFit.SConstraint

        'Save all logicall nu-s constraints to the array TempConstraint, then resave them
        'back into gfitCurrentFit.SConstraints if any exist. This technique copes with the
        'situation where someone fit 4 speciesAll, placed constraints among all the nu(s*)
        'values, then reduces the # of species to less than 3. All nu(s*) constraints
        'involving any missing species at the end of the g(s*) model fit are lost.

        If gfitCurrentFit.NumSConstraints <> 0 Then 'logical s constraints were applied at some point
            For CPtr = 0 To gfitCurrentFit.NumSConstraints - 1
                'Save only logically linking constraints
                If gfitCurrentFit.SConstraints(CPtr).Linked <= gfitCurrentFit.NumSpecies And _
                    gfitCurrentFit.SConstraints(CPtr).LinkedTo <= gfitCurrentFit.NumSpecies Then
                    TempConstraint(SPtr) = gfitCurrentFit.SConstraints(CPtr)
                    SPtr += 1
                End If
            Next CPtr
            ' The array is rebuilt even when nothing survived, so stale entries past SPtr never
            ' remain.
            gfitCurrentFit.SConstraints = New GofSFit.SConstraint(gfitCurrentFit.MaxSpecies - 2) {}    'reset constraint array size
            'Now resave any applicable constraints 
            If SPtr <> 0 Then
                For CPtr = 0 To SPtr - 1
                    gfitCurrentFit.SConstraints(CPtr) = TempConstraint(CPtr)
                Next CPtr
            End If        'Completely disable nu(s*) constraints
            gfitCurrentFit.NumSConstraints = SPtr
            If gfitCurrentFit.NumSConstraints = 0 Then
                ' &HFFFES is the Short -2, so the And clears only bit 0 (the nu(s*) flag) and
                ' keeps the other DoConstraints bits.
                gfitCurrentFit.DoConstraints = (gfitCurrentFit.DoConstraints And &HFFFES)
            End If
        End If        'Save all logicall nu-m constraints to the array TempConstraint, then resave them
        'back into gfitCurrentFit.SConstraints if any exist. This technique copes with the
        'situation where someone fit 4 speciesAll, placed constraints among all the nu(m)
        'values, then reduces the # of species to less than 3. All nu(s*) constraints
        'involving any missing species at the end of the g(s*) model fit are lost.

        SPtr = 0
        ' SPtr is reset above, so M constraints fill TempConstraint from index 0 and overwrite the
        ' s entries already copied back.
        If gfitCurrentFit.NumMConstraints <> 0 Then 'logical M constraints were applied/may be applied at a later point
            For CPtr = 0 To gfitCurrentFit.NumMConstraints - 1
                'Save only logically linking constraints
                If gfitCurrentFit.MConstraints(CPtr).Linked <= gfitCurrentFit.NumSpecies And _
                    gfitCurrentFit.MConstraints(CPtr).LinkedTo <= gfitCurrentFit.NumSpecies Then
                    TempConstraint(SPtr) = gfitCurrentFit.MConstraints(CPtr)
                    SPtr = SPtr + 1
                End If
            Next CPtr
            gfitCurrentFit.MConstraints = New GofSFit.SConstraint(gfitCurrentFit.MaxSpecies - 2) {}    'reset constraint array size
            'Now resave any applicable constraints 
            If SPtr <> 0 Then
                For CPtr = 0 To SPtr - 1
                    gfitCurrentFit.MConstraints(CPtr) = TempConstraint(CPtr)
                Next CPtr
            End If        'Completely disable nu(m) constraints
            gfitCurrentFit.NumMConstraints = SPtr
            If gfitCurrentFit.NumMConstraints = 0 Then
                ' &HFFFDS is -3, so only bit 1 (the nu(m) flag) is cleared.
                gfitCurrentFit.DoConstraints = (gfitCurrentFit.DoConstraints And &HFFFDS)
            End If
        End If

    End Sub

    'Called by Hook_SConstraintClick, MonteConstraintClick, & SpeciesMenu_Click
    'to convert the various graph X-axis labels & dataset scaling factors from
    '4S20w to s20w whenever the fit or display setup gets changed    'convert label to 4S
    Public Sub ConvertFromS20w()

        EstablishLabels()
        SetScaleTable()
        gfitCurrentFit.TheXLabel = "s* [Svedbergs]"
        gfitCurrentFit.XScaleFactor = 1.0!
        ' GsNormFactor must be nonzero; Single division by zero gives Infinity rather than an
        ' error.
        gfitCurrentFit.YScaleFactor = 1.0! / (gdcCurrentDCDT.GsNormFactor)

    End Sub

    'Called by Hook_SConstraintClick, MonteConstraintClick, & SpeciesMenu_Click
    'to convert the various graph X-axis labels & dataset scaling
    'factors from 4S to 4S20w whenever the fit or display setup gets changed
    Public Sub ConvertToS20w()

        EstablishLabels()
        SetScaleTable()
        gfitCurrentFit.TheXLabel = "s*(20,w) [Svedbergs]"
        If gdcCurrentDCDT.IsS20w Then
            gfitCurrentFit.XScaleFactor = gdcCurrentDCDT.SRatio 'Convert back to 4S20w
            If gfitCurrentFit.FitDCDT Then  'No Gs2OW value exists (Yet) if DCDT fit
                ' A dc/dt fit is exported and plotted unnormalized.
                gfitCurrentFit.YScaleFactor = 1.0! 'no Ghat normalization used anyway 
            Else
                ' x is multiplied by SRatio and y divided by it, which keeps the area under g(s*)
                ' unchanged. For example, SRatio 1.05 and GsNormFactor 2 give YScaleFactor 1/2.1 ≈
                ' 0.476.
                gfitCurrentFit.YScaleFactor = 1.0! / (gdcCurrentDCDT.SRatio * gdcCurrentDCDT.GsNormFactor)
            End If
        Else 'convert back to 4S20w
            gfitCurrentFit.XScaleFactor = 1.0!
            gfitCurrentFit.YScaleFactor = 1.0! / (gdcCurrentDCDT.GsNormFactor)
        End If

    End Sub

    'Called by ScreenScansMenu_Click & gscnCurrentScans.MatchScan when
    'something occurs that re-sets the possibility that contpou
    Public Sub CopyDataClip(ByRef flag As Short, ByVal blnWrite As Boolean)

        'copies data in tab-delimited ASCII to the clipboard or a file

        Dim RawData As String = ""
        ' vbNewLine is CR+LF.
        Const LineFeed As String = vbNewLine
        Const TAB As String = vbTab
        ' FMT1 keeps 3 to 6 significant digits, e.g. 1234.5 → "1.2345E+3". FMT2 keeps 3, e.g.
        ' 0.000123 → "1.23E-4".
        Const FMT1 As String = "0.00###E+0"
        Const FMT2 As String = "0.00E+0"
        Dim j As Integer, n As Integer, i As Integer

        Dim ct1 As Integer
        Dim ct2 As Integer
        Dim file As Integer
        Dim ct3 As Integer
        Dim header As String = ""

        Try
            gfrmMainForm.Cursor = Cursors.WaitCursor       'give acknowlegement of user's choice
            ' flag values are 0 g(s*), 1 ghat(s*), 2 average dc/dt, 3 fit data, 4 fit function, 5
            ' residuals, 6 species, 7 all dc/dt pairs, and 8 graph scan data. Any other value
            ' leaves RawData and header empty, and that empty text is still written or copied.
            Select Case flag
                Case 0  'Export DC/DT
                    For ct1 = 0 To UBound(gdcCurrentDCDT.GofS, 1)
                        ' Columns are s*(20,w), g and error. g and error are divided by
                        ' GsNormFactor·SRatio, matching the units ConvertToS20w sets.
                        RawData = RawData & Format(gdcCurrentDCDT.SRatio * gdcCurrentDCDT.GofS(ct1, 0), FMT1) & TAB & _
                            Format(gdcCurrentDCDT.GofS(ct1, 1) / (gdcCurrentDCDT.GsNormFactor * gdcCurrentDCDT.SRatio), FMT1) & TAB & _
                            Format(gdcCurrentDCDT.GofSErrors(ct1) / (gdcCurrentDCDT.GsNormFactor * gdcCurrentDCDT.SRatio), FMT2) & LineFeed
                    Next ct1
                    header = "g_of_s"
                Case 1  'Export DC/DT
                    For ct1 = 0 To UBound(gdcCurrentDCDT.GofS, 1)
                        ' ghat is divided by SRatio only; no GsNormFactor applies to it.
                        RawData = RawData & Format(gdcCurrentDCDT.SRatio * gdcCurrentDCDT.GHatofS(ct1, 0), FMT1) & TAB & _
                             Format(gdcCurrentDCDT.GHatofS(ct1, 1) / gdcCurrentDCDT.SRatio, FMT1) & TAB & _
                             Format(gdcCurrentDCDT.GHatofSErrors(ct1) / gdcCurrentDCDT.SRatio, FMT2) & LineFeed
                    Next ct1
                    header = "ghat_of_s"
                Case 2  'Export average DC/DT
                    For ct1 = 0 To UBound(gdcCurrentDCDT.DCDTAverage, 1)
                        RawData = RawData & Format(gdcCurrentDCDT.SRatio * gdcCurrentDCDT.DCDTAverage(ct1, 0), FMT1) & TAB & _
                            Format(gdcCurrentDCDT.DCDTAverage(ct1, 1), FMT1) & TAB & _
                            Format(gdcCurrentDCDT.DCDTErrors(ct1), FMT2) & LineFeed
                    Next ct1
                    header = "dcdt_average"
                Case 3  ' fit data set
                    For ct1 = 0 To UBound(gfitCurrentFit.X, 1)
                        If gfitCurrentFit.FitDCDT Then
                            RawData = RawData & Format(gdcCurrentDCDT.SRatio * gfitCurrentFit.X(ct1, 0), FMT1) & TAB & _
                                Format(gfitCurrentFit.Y(ct1, 0), FMT1) & LineFeed
                        Else
                            RawData = RawData & Format(gdcCurrentDCDT.SRatio * gfitCurrentFit.X(ct1, 0), FMT1) & TAB & _
                            Format(gfitCurrentFit.Y(ct1, 0) / (gdcCurrentDCDT.GsNormFactor * _
                            gdcCurrentDCDT.SRatio), FMT1) & "" & LineFeed
                        End If
                    Next ct1
                    header = "fit_data"
                Case 4  'fit function
                    For ct1 = 0 To UBound(gfitCurrentFit.X, 1)
                        RawData = RawData & Format(gfitCurrentFit.XScaleFactor * gfitCurrentFit.X(ct1, 0), FMT1) & TAB & _
                            Format(gfitCurrentFit.YFit(ct1, 0) * gfitCurrentFit.YScaleFactor, FMT1) & "" & LineFeed
                    Next ct1
                    header = "fit_function"
                Case 5 'residuals
                    ' Resid is recomputed first so the export matches the current parameters.
                    gfitCurrentFit.CalcResiduals(False)
                    For ct1 = 0 To UBound(gfitCurrentFit.X, 1)
                        RawData = RawData & _
                            Format(gfitCurrentFit.XScaleFactor * gfitCurrentFit.X(ct1, 0), FMT1) & TAB & _
                            Format(gfitCurrentFit.Resid(ct1, 0) * gfitCurrentFit.YScaleFactor, FMT1) & "" & LineFeed
                    Next ct1
                    header = "residuals"
                Case 6 'species
                    For ct1 = 0 To UBound(gfitCurrentFit.X, 1)
                        RawData = RawData & Format(gfitCurrentFit.XScaleFactor * gfitCurrentFit.X(ct1, 0), FMT1) & TAB & Format(gfitCurrentFit.YFit(ct1, 0) * gfitCurrentFit.YScaleFactor, FMT1)
                        For ct2 = 0 To gfitCurrentFit.NumSpecies - 1
                            RawData = RawData & TAB & Format(gdcCurrentDCDT.Species(ct1, ct2) * gfitCurrentFit.YScaleFactor, FMT1)
                        Next ct2
                        RawData = RawData & LineFeed
                    Next ct1
                    header = "species"
                Case 8 ' scan data
                    'changed to have all 3 data sets
                    Dim xarray() As Single
                    Dim yarray() As Single
                    Dim txt2 As String
                    Dim setlen As Integer
                    ' The graph returns Points·Subsets values laid out subset after subset, so
                    ' point i of subset n is at i + n·Points.
                    ReDim xarray((gfrmCurrentfrmMain.graSetMeniscus.PeData.Points * gfrmCurrentfrmMain.graSetMeniscus.PeData.Subsets) - 1)
                    ReDim yarray((gfrmCurrentfrmMain.graSetMeniscus.PeData.Points * gfrmCurrentfrmMain.graSetMeniscus.PeData.Subsets) - 1)
                    'get the x array 
                    Api.PEvget(gfrmCurrentfrmMain.graSetMeniscus.PeSpecial.HObject, Api.PEP_faXDATA, xarray)
                    'get the y array 
                    Api.PEvget(gfrmCurrentfrmMain.graSetMeniscus.PeSpecial.HObject, Api.PEP_faYDATA, yarray)

                    setlen = gfrmCurrentfrmMain.graSetMeniscus.PeData.Points
                    For i = 0 To (gfrmCurrentfrmMain.graSetMeniscus.PeData.Points - 1) 'each row
                        txt2 = ""
                        For n = 0 To (gfrmCurrentfrmMain.graSetMeniscus.PeData.Subsets - 1) 'each column
                            ct3 = (i) + (n * setlen)
                            'tack on tab if needed
                            If n > 0 Then
                                txt2 = txt2 + TAB
                            End If
                            ' -3.4E+38 marks an empty point. A lone tab stands in for "x TAB y".
                            If xarray(ct3) = cMissingValue Then
                                txt2 = txt2 + TAB
                            Else
                                txt2 = txt2 & Format(xarray(ct3), "") & TAB & Format(yarray(ct3), "")
                            End If
                        Next n
                        txt2 = txt2 + LineFeed
                        RawData = RawData & txt2
                    Next i

                    header = "scan_data"

                Case 7
                    Dim arraydata() As String
                    ' Rows are built separately and joined afterwards; each row ends in a line
                    ' break.
                    ReDim arraydata(UBound(gdcCurrentDCDT.DCDTX, 1))
                    For i = 0 To UBound(gdcCurrentDCDT.DCDTX, 1)
                        For j = 0 To gdcCurrentDCDT.NPairs - 1
                            ' -3.4E+38 marks a pair with no point in this row; two tabs are
                            ' written instead of x and y.
                            If gdcCurrentDCDT.DCDTX(i, j) = cMissingValue Then
                                arraydata(i) &= (TAB & TAB)
                            Else
                                If j > 0 Then
                                    arraydata(i) &= TAB
                                End If
                                arraydata(i) &= Format(gdcCurrentDCDT.DCDTX(i, j), "") & TAB & Format(gdcCurrentDCDT.DCDTY(i, j), "")
                            End If
                        Next j
                        arraydata(i) &= LineFeed
                    Next i
                    RawData = ""
                    For i = 0 To UBound(gdcCurrentDCDT.DCDTX, 1)
                        RawData &= arraydata(i)
                    Next i
                    header = "dcdt_all"
            End Select
        Catch errCurrent As Exception
            ' Inside the Catch, Err.Description carries the exception message. Nothing is written
            ' or copied after a conversion error.
            MsgBox("Error - '" & Err.Description & "' during data conversion to text operation. Aborting...", _
            MsgBoxStyle.Exclamation, TheProgram)
            gfrmMainForm.Cursor = Cursors.Default       'return cursor to default
            Exit Sub
        End Try

        ' Open the file for writing.
        If blnWrite Then
            Dim saveFD As New SaveFileDialog()
            saveFD.Title = TheProgram & " - Save Data as ASCII Text"
            saveFD.DefaultExt = ".DAT"

            saveFD.Filter = "DAT files (*.DAT)|*.DAT|text files (*.txt)|*.txt|all files (*.*)|*.*"
            saveFD.FilterIndex = 1
            saveFD.ValidateNames = True
            saveFD.AddExtension = True
            ' header becomes the default file name, and AddExtension appends .DAT when the user
            ' types none.
            saveFD.FileName = header
            saveFD.OverwritePrompt = True
            ' Folder order: the saved fit's folder, then the data folder if StoreFitWithScans is
            ' set, then SaveToDir, and finally the data folder.
            If gfitCurrentFit.WasSaved Then
                saveFD.InitialDirectory = Path.GetDirectoryName(gfitCurrentFit.SavedFileName)
            Else
                If StoreFitWithScans Then
                    saveFD.InitialDirectory = gfitCurrentFit.DataFromDirectory
                Else
                    If SaveToDir <> "" Then
                        saveFD.InitialDirectory = SaveToDir
                    Else
                        saveFD.InitialDirectory = gfitCurrentFit.DataFromDirectory
                    End If
                End If
            End If
            If saveFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                file = FreeFile()
                Try
                    ' OpenMode.Output truncates an existing file. OverwritePrompt has already
                    ' asked before replacing it.
                    FileOpen(file, saveFD.FileName, OpenMode.Output)
                Catch Ex As Exception
                    MsgBox("Cannot open file " & saveFD.FileName & " for writing. Aborting...", MsgBoxStyle.Exclamation, TheProgram)
                    Exit Sub
                End Try
                Try
                    gfrmMainForm.Cursor = Cursors.WaitCursor       'give acknowlegement of user's choice
                    ' Print adds no line break of its own; each row already ends in one.
                    Print(file, RawData)
                Catch errCurrent As Exception
                    MsgBox("Error - '" & Err.Description & "' during text write operation. Aborting...", MsgBoxStyle.Exclamation, TheProgram)
                    gfrmMainForm.Cursor = Cursors.Default       'return cursor to default
                    FileClose(file)
                    Exit Sub
                End Try
                'close the file
                FileClose(file)
            Else
                'User clicked the Cancel button at the dialog.
            End If
        Else

            'copy to the clipboard
            Try
                Dim clipdata As New DataObject
                ' The clipboard receives plain text only.
                clipdata.SetData(DataFormats.Text, RawData)
                System.Windows.Forms.Clipboard.SetDataObject(clipdata)
            Catch Ex As Exception
                MsgBox("Error - '" & Err.Description & "' during text copy to Clipboard. Aborting...", MsgBoxStyle.Exclamation, TheProgram)
            End Try
        End If
        gfrmMainForm.Cursor = Cursors.Default       'return cursor to default

    End Sub

    'Called by LoadDataSet & ScreenScansMenu_Click to determine
    'the # of scans that are still included in the fit
    Public Function CountScans() As Short

        Dim ct As Integer
        Dim count As Integer
        count = 0

        For ct = 0 To gscnCurrentScans.MaxScans - 1
            ' A scan counts only if it is flagged as included and its name is not blank.
            If gscnCurrentScans.ScansIncluded(ct) And Len(Trim(gscnCurrentScans.ScanList(ct))) > 0 Then
                count = count + 1
            End If
        Next ct

        ' CShort throws OverflowException above 32767.
        CountScans = CShort(count)

    End Function

    'Called by CreateModelDataset & OpenFitFile
    'Copy the currently selected g(s*) scatter data (actual or
    'best case interpolated) into the ModelDataSet data structure
    Public Sub CreateDataSet()

        Dim ct As Integer                       'Loop count variable
        Dim ct2 As Integer                             'Index into G(s*) data array 
        Dim sum As Single                     'Scan total counts for weighting
        Dim pavg As Single     'Average counts per point for weighting
        Dim FitSMin As Integer
        Dim FitSMax As Integer

        'Defines new Start & End index into G(s*) data to be saved in the dataset

        If gfitCurrentFit.FitDCDT Then   'FitVariance shouldn't ever be number .LT. 4
            ' The index is rounded((s - first s)/SResolution). For example, FitSMin 2.0, first s
            ' 0.5 and resolution 0.05 give 30. CInt rounds halves to even.
            FitSMin = CInt((gfitCurrentFit.FitSMin - gdcCurrentDCDT.DCDTAverage(0, 0)) / gdcCurrentDCDT.SResolution)
            FitSMax = CInt((gfitCurrentFit.FitSMax - gdcCurrentDCDT.DCDTAverage(0, 0)) / gdcCurrentDCDT.SResolution)
            ' FitSMax is clamped to the last row so the copy loop stays in range.
            If FitSMax > UBound(gdcCurrentDCDT.DCDTAverage, 1) Then FitSMax = UBound(gdcCurrentDCDT.DCDTAverage, 1)
        Else 'g(s) data set      
            FitSMin = CInt((gfitCurrentFit.FitSMin - gdcCurrentDCDT.GofS(0, 0)) / gdcCurrentDCDT.SResolution)
            FitSMax = CInt((gfitCurrentFit.FitSMax - gdcCurrentDCDT.GofS(0, 0)) / gdcCurrentDCDT.SResolution)
            If FitSMax > UBound(gdcCurrentDCDT.GofS, 1) Then FitSMax = UBound(gdcCurrentDCDT.GofS, 1)
        End If

        ' The fit window is also kept in FitEnds, as Short.
        FitEnds(0, 0) = CShort(FitSMin)
        FitEnds(0, 1) = CShort(FitSMax)

        With gfitCurrentFit 'Data from current scan selected from List Box Scan Menu
            ' The count is inclusive of both ends, e.g. indexes 30 to 129 give 100 points.
            .NPts = FitSMax - FitSMin + 1
            ReDim .X(.NPts - 1, 0)        'Size datasets to hold G(s*) scatter
            ReDim .Y(.NPts - 1, 0)
            ReDim .Weights(.NPts - 1, 0)

            If gfitCurrentFit.FitDCDT Then
                For ct = 0 To .NPts - 1 'copy G(s*) scatter into fit subject to weighting
                    ct2 = FitSMin + ct
                    .X(ct, 0) = gdcCurrentDCDT.DCDTAverage(ct2, 0)
                    .Y(ct, 0) = gdcCurrentDCDT.DCDTAverage(ct2, 1)
                    ' For dc/dt, IsWeighted = 1 means unit weights; otherwise each weight is
                    ' 1/error². A zero error gives an infinite weight.
                    If .IsWeighted = 1 Then
                        .Weights(ct, 0) = 1
                    Else
                        .Weights(ct, 0) = CType(1.0 / (gdcCurrentDCDT.DCDTErrors(ct2) ^ 2), Single)
                    End If
                Next ct
            Else
                For ct = 0 To .NPts - 1 'copy G(s*) scatter into fit subject to weighting
                    ct2 = FitSMin + ct
                    .X(ct, 0) = gdcCurrentDCDT.GofS(ct2, 0)
                    .Y(ct, 0) = gdcCurrentDCDT.GofS(ct2, 1)

                    If .IsWeighted = 1 Then
                        ' For g(s*), IsWeighted = 1 weights each point by s². These weights are
                        ' rescaled below.
                        .Weights(ct, 0) = CType(.X(ct, 0) ^ 2, Single)
                    Else
                        .Weights(ct, 0) = CType(1.0 / (gdcCurrentDCDT.GofSErrors(ct2) ^ 2), Single)
                    End If
                    ' sum is accumulated only in the g(s*) branch; the dc/dt branch never uses it.
                    sum += .Weights(ct, 0)
                Next ct
                'Estimate average counts/point for select weighting
                'can be quite large & would otherwise effect xi2 values used to
                'pick fits & routines like debug's yminGofS estimate at minimum
                'signal-to-noise requirements to get reasonable fitpt5

                If .IsWeighted = 1 Then
                    ' Scaling by NPts/sum makes the weights average 1. For example, s = 1, 2, 3
                    ' gives 1, 4, 9 (sum 14), which become about 0.214, 0.857 and 1.93.
                    pavg = .NPts / sum
                    For ct = 0 To .NPts - 1
                        .Weights(ct, 0) = CType(pavg * .Weights(ct, 0), Single)
                    Next ct
                Else
                    pavg = sum / .NPts
                    For ct = 0 To .NPts - 1
                        ' Inverse-variance weights are capped at 20 times their mean, e.g. a mean
                        ' of 5 caps each weight at 100. This stops a few tiny errors from
                        ' dominating chi².
                        If .Weights(ct, 0) > 20 * pavg Then .Weights(ct, 0) = 20 * pavg 'make an upper bound for weights
                    Next ct
                End If
            End If

            ' The fit always holds one dataset containing every point.
            ReDim .SetCounts(0)
            .SetCounts(0) = CType(.NPts, Short)
            .MaxCount = CType(.NPts, Short)
            .NSets = 1
            ' Must follow setting the data, since the Y label depends on IsDeriv.
            SetYLabel()                                           'dependent upon IsDeriv
            ' The label spans from the first set scan to the last reference scan.
            .SetLabels(0) = "Scans " & gscnCurrentScans.ScanList(gscnCurrentScans.SetMap(0)) & " to " & gscnCurrentScans.ScanList(gdcCurrentDCDT.ReferenceMap(gdcCurrentDCDT.NPairs - 1)) & " from " & gscnCurrentScans.DataFromRoot

        End With

        ' Bounds are set only after X and Y are filled.
        SetParmBounds()

        'Activate save workspace menu item in FrmMain:FitMenu   
        gfrmCurrentfrmMain.Fit.DataLoaded = True
        ' Marks the workspace as changed so the save menu item applies.
        gfrmCurrentfrmMain.IsDirty = True

    End Sub

    'Called by default_Click & ParmBound_Click (dialog box)
    'Determines of reasonable Delta s* based on # of sedimenting
    'boundary pair ds
    Public Function DeltaSRecommended() As Single

        Dim lowlim!       'S value for the lowest lying pixel ds
        Dim hilim!        'S value for the highest sedimenting pixel ds
        Dim res!          'Raw delta s resolution of ds array (<gdcCurrentDCDT.sresolution)
        Dim orderl!       'Order of base 10 value for delta s resolution
        Dim mantissa!     'Ratio of of delta s to first significant digit of resolution

        Call gdcCurrentDCDT.FindSMinMax(lowlim, hilim)    'determine limiting S values
        ' res is the s* span divided by the number of dc/dt rows. For example, SRatio 1, span 12
        ' and 400 rows give 0.03.
        res = gdcCurrentDCDT.SRatio * (hilim - lowlim) / (UBound(gdcCurrentDCDT.DCDTX, 1) + 1)

        'assign order & significant digit of the delta s resolution based on
        'an overall raw resolution and display the delta s resolution initial default value
        'Needed to do this to separate monte carlo results.
        'Based on a proportionality between resolution and size of ds in etimated to determine
        'a recommended value for delta s to be displayed initially 

        orderl = CSng(10 ^ (Int(Log(res) / Log(10))))
        mantissa = res / orderl
        ' The mantissa lies in [1, 10) and is snapped to 1, 2, 2.5, 3, 4 or 5. Every value from
        ' 4.5 upward gives 5.
        Select Case mantissa
            Case Is <= 1.5!
                DeltaSRecommended = orderl     '1
            Case Is < 2.25!
                DeltaSRecommended = (2 * orderl)   '2
            Case Is < 2.75!
                DeltaSRecommended = (2.5! * orderl)   '2.5
            Case Is < 3.5!
                DeltaSRecommended = (3 * orderl)   '3
            Case Is < 4.5!
                DeltaSRecommended = (4 * orderl)   '4
            Case Else
                DeltaSRecommended = (5 * orderl)   '5
        End Select
        DeltaSRecommended = LogBase10.Rounded(DeltaSRecommended, 3)
        ' The recommendation is made in s20w units and converted back to s* here.
        DeltaSRecommended = DeltaSRecommended / gdcCurrentDCDT.SRatio

    End Function

End Module
