' Fits several data sets at once with nonlinear least squares, and holds the data arrays, model
' parameters, bounds, status flags, and the sums, residuals and statistics derived from them.
' CalcSSQ fills YFit from the model function fcn and sums SSQ. CalcResiduals and CalcRMS build on
' CalcSSQ, and the plotting and scoring routines (GraphY, ResidualPlot, CalcZ, CalcH) then read
' Resid and YFit. SaveFit1 writes everything to a binary file in one fixed order that RestoreFit1
' reads back, so the two must change together. FunctionComputed decides when YFit is recomputed,
' and WasAborted carries user cancellation and failures from one routine to the next.
Imports System.IO
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.Api

''' <summary>
''' One fit: data for several sets, the model parameters, fit status and results, and their saving,
''' restoring and plotting. Data arrays are indexed (point, set) and sized MaxCount x NSets. Each
''' set uses its first SetCounts(set) rows, and cMissingValue in X marks a point to skip.
''' </summary>
Public Class WNLLSQClass
    ''' <summary>
    ''' Display choices read by GraphY. Because it is a structure, Copy's assignment copies its
    ''' fields, but ExtraData is an array, so both fits end up sharing it.
    ''' </summary>
    Public GraphOptions As GraphOptionsStructure
    ''' <summary>
    ''' FunctionComputed is cleared at the start of CalcSSQ and set only at the end of a full pass;
    ''' InvalidateFitData and InvalidateFitResults also clear it. CalcResiduals and CalcRMS call
    ''' CalcSSQ whenever it is False.
    ''' </summary>
    Public DataLoaded, ModelEstablished, XLogFlag, YLogFlag, IsSimulation, FunctionComputed As Boolean
    Public FitCompleted, ConfidenceIntervalsComputed, DoBound, MatrixIsSingular As Boolean
    ''' <summary>
    ''' WasAborted is raised by AbortOperation, cancelled dialogs, failed restores and math errors
    ''' in CalcSSQ. CalcSSQ tests it before each point, and callers such as Simulate, GetBounds and
    ''' GraphY clear it after reading it, so it must be reset before the next long operation.
    ''' </summary>
    Public ParameterUnbounded, IsNewData, WasAborted, SpreadResiduals, DoingFit, WasSaved As Boolean
    ''' <summary>
    ''' When this is False, SaveFit1 also writes SSQStart and StartParms after the flag.
    ''' </summary>
    Public NoStartParms As Boolean = True
    ''' <summary>
    ''' Filled only by CalcSumOfWeights.
    ''' </summary>
    Private SumOfWeights As Single
    Public DataFromDirectory As String
    Public SetLabels() As String, ParmLabels() As String, ParmUnits() As String
    Public ParmFormats() As String, SavedFileName As String
    Public TheXLabel, TheYLabel, TheFitLabel As String
    ''' <summary>
    ''' MaxCount is the row count of every (point, set) data array. For files in the set-by-set
    ''' layout, RestoreFit1 recomputes it as the largest SetCounts entry among the NSets sets.
    ''' </summary>
    Public MaxParms, ModelNumber, NParms, NSets, MaxFitSets As Short, SetCounts() As Short, MaxCount As Short
    Public ParmsMap() As Short ' Maps parameters in common block to parameters being fit
    ''' <summary>
    ''' SetParmsFitted renumbers the nonnegative entries of ParmsFitted in order and leaves negative
    ''' ones unchanged. InvalidateFitResults does not touch BoundFlags; InitFitVariables and
    ''' RestoreFit1 reallocate it as NParms + 1 zeroed entries.
    ''' </summary>
    Public ParmsFitted() As Short, DoConstraints As Short, BoundFlags() As Short
    ''' <summary>
    ''' A nonzero IsWeighted makes CalcSSQ and CalcResiduals multiply each squared residual by its
    ''' weight and keep the plain sum in SSQUnWeighted. RestoreFit1 sets it to -1 for files that
    ''' store Weights and to 0 otherwise.
    ''' </summary>
    Public ShowIterations, IsWeighted, MaxIterations As Short
    ''' <summary>
    ''' NPts is the total point count. CalcRMS divides by it, and GetNDF, CalcDesiredF and Converged
    ''' use NPts - NParms as the degrees of freedom.
    ''' </summary>
    Public Iterations, NPts As Integer, BootstrapRounds As Integer = 500, MonteCarloRounds As Integer = 500
    Public ResidualFrequencies() As Integer
    Public ExpectedResidualFrequencies() As Integer
    ''' <summary>
    ''' Members without an explicit value count on from the one before, so VectorOnly is 0, FullFit
    ''' is 1, and BootstrapSigma through MonteCarloSearch are 2 to 5.
    ''' </summary>
    Public Enum ConfidenceSearchEnum
        VectorOnly
        VectorAndAxes = -1
        FullFit = 1
        BootstrapSigma
        BootstrapSearch
        MonteCarloSigma
        MonteCarloSearch
    End Enum
    ' Values of ScanClass.DoMatch: no jitter correction, manual alignment, automatic matching.
    Public Enum JitterCorrection
        NONE = 0
        MANUAL = -1
        AUTO = 2
    End Enum
    ''' <summary>
    ''' N is the stride used when DisplayEveryN is set. ExtraData is indexed (row, 0 for X or 1 for
    ''' Y), and GraphY draws it as one extra black line subset labelled ExtraLabel.
    ''' </summary>
    Public Structure GraphOptionsStructure
        Public SpreadResiduals As Boolean
        Public PointStylesVaried As Boolean
        Public ColorsVaried As Boolean
        Public DisplayEveryN As Boolean
        Public N As Integer
        Public ShowSingleScan As Boolean
        Public ScanChoice As Integer
        Public SuppressLegend As Boolean
        Public ShowExtraData As Boolean
        Public ExtraData(,) As Single
        Public ExtraLabel As String
        Public AdjustData As Boolean
        Public ResidualsBitmapped As Boolean
        Public UseRainbowColors As Boolean
        Public CycleLineTypes As Boolean
    End Structure
    Public ConfidenceSearchType As ConfidenceSearchEnum
    ''' <summary>
    ''' CalcSSQ rewrites YFit, and CalcResiduals reallocates Resid each time it runs.
    ''' </summary>
    Public X(,), Y(,), YFit(,), Resid(,), Weights(,) As Single
    ''' <summary>
    ''' CalcRMS sets RMS from SSQ, or from SSQUnWeighted when the fit is weighted, divided by NPts.
    ''' ResidualPlot computes RMS itself only when it is still 0 after CalcResiduals.
    ''' </summary>
    Public RMS As Single
    Public Parms() As Single
    ''' <summary>
    ''' Converged compares OldParms with Parms in its parameter-change test.
    ''' </summary>
    Friend OldParms() As Single
    Public StartParms() As Single, ScaleTable() As Single
    ''' <summary>
    ''' CalcDesiredF and RestoreFit1 set DesiredF to 1 + F * NParms / (NPts - NParms), where F comes
    ''' from CriticalF at probability 1 - ConfidenceLevel.
    ''' </summary>
    Public ConfidenceIntervals(,) As Single, ConvergenceLimit, ConfidenceLevel, DesiredF As Single
    ''' <summary>
    ''' ParmBounds is indexed (parameter, 0 or 1); GetBounds takes a snapshot of it and can restore
    ''' it. XScaleFactor and YScaleFactor multiply values only on their way to the charts, so the
    ''' stored arrays stay unscaled.
    ''' </summary>
    Public ParmBounds(,) As Single, XScaleFactor, YScaleFactor, ParmsAccuracy As Single
    ''' <summary>
    ''' These are absolute-value thresholds used by CheckCorrelations and FillCorrelationGrid;
    ''' GetFitDefaults gives them defaults of 0.97 and 0.99.
    ''' </summary>
    Public HighCorrelation, VeryHighCorrelation As Single, ParameterSets(,) As Single
    ''' <summary>
    ''' CalcZ writes ZScore and CalcH writes HScore.
    ''' </summary>
    Public SigmaPlus() As Single, SigmaMinus() As Single, ZScore As Single, HScore As Single
    ''' <summary>
    ''' CalcH sets this to the largest absolute residual, which is half the width of the histogram.
    ''' </summary>
    Public MonteNoise, ResidualHistogramScale As Single
    ''' <summary>
    ''' PPt is an NParms by NParms matrix restored from file; CheckCorrelations normalises it into
    ''' CC.
    ''' </summary>
    Public PPt(,) As Double, PY() As Double, CC(,) As Double, EP() As Double, DER() As Double
    Public SSQ As Double
    ''' <summary>
    ''' InitFitVariables sets this to 1E+308, so the first relative change tested in Converged is
    ''' far above any limit.
    ''' </summary>
    Friend SSQPrevious As Double
    Public SSQStart, SSQUnWeighted, Alpha As Double
    ''' <summary>
    ''' These buffers hold one set's MaxCount values while RestoreFit1 reads the set-by-set file
    ''' layout.
    ''' </summary>
    Private XTemp() As Single
    Private YTemp() As Single
    Private crlf As String = vbCrLf

    ''' <summary>
    ''' Only raises the flag. CalcSSQ checks it before each point and stops, and other routines test
    ''' it after dialogs or long steps.
    ''' </summary>
    Public Sub AbortOperation()
        WasAborted = True
    End Sub
    Public Sub InvalidateFitData()
        'This routine sets the status flags of a fit when the underlying scan data has changed.
        With Me
            .DataLoaded = False
            .FunctionComputed = False
        End With
        ' Calling InvalidateFitResults as well means that new data always discards the fit results
        ' too.
        InvalidateFitResults()
    End Sub
    Public Sub InvalidateFitResults()
        'This routine sets the status flags of a fit when the underlying scan has changed.
        With Me
            .FitCompleted = False
            .FunctionComputed = False
            .ConfidenceIntervalsComputed = False
            ' Iterations is reset along with the flags so that a later fit counts from zero.
            .Iterations = 0
        End With
    End Sub

    ''' <summary>
    ''' Reads a file written by SaveFit1 back into this fit, or hands the file to another program
    ''' when its first string names a different program. With flag = 0 the user is asked before that
    ''' program is launched; any other value ends this process once the other program starts.
    ''' version receives the running program's version as a number. Every refusal or error goes
    ''' through cleanup, which closes the file and sets WasAborted.
    ''' </summary>
    Public Sub RestoreFit1(ByRef fName As String, ByRef flag As Short, ByRef version As Single)
        'This routine restores the fit
        Dim ChosenProgramFile As String, FileVersionNumber As Single, Tempfilenum As Integer, ErrStr As String, filenum As Integer, ch As Short, NSetsinFile As Short, SwitchNum As Short, foldername As String, foldchar As String, drive As String, drivepath As String, firstcolonposition As Short, i, NPtsinFile As Short
        Dim THEREISAPROBLEM As Boolean = True, ShellResult As Single
        ' Until the On Error Resume Next further down, any runtime error jumps to cleanup1, which
        ' shows the error text and then falls through into cleanup.
        On Error GoTo cleanup1
        gfrmMainForm.Cursor = Cursors.WaitCursor
        gfrmCurrentfrmMain.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the blocking reads start.
        Application.DoEvents()
        Tempfilenum = FreeFile()
        ' Binary mode stores values back to back with no separators or tags, so each read below
        ' must match the type and position of the corresponding write in SaveFit1.
        FileOpen(Tempfilenum, fName, OpenMode.Binary, OpenAccess.Default)

        filenum = Tempfilenum
        ErrStr = TheProgramExeName
        ReadString(ErrStr, filenum)
        ''''check to see that restoring from this version is acceptable
        If ErrStr <> TheProgramExeName Then
            If flag = 0 Then
                If MsgBox("This file is a fit from " & ErrStr & " not " & TheProgramExeName & ". Do you want to load it into " & ErrStr & " instead?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, TheProgram) <> MsgBoxResult.Yes Then GoTo cleanup
            End If
            ChosenProgramFile = "Program Locations"
            Dim TheProgramLocationSection As String = TheProgramExeName
            Dim defaultstring As String = ""
            ' The stored path is looked up with app name TheProgramExeName, section "Program
            ' Locations" and the other program's name as key. It is accepted only if it is longer
            ' than five characters and Dir can find it.
            drive = GetSetting(TheProgramLocationSection, ChosenProgramFile, ErrStr, defaultstring)
            If Len(drive) > 5 And Dir(drive, FileAttribute.Normal) <> "" Then
                ' Both the program path and the fit path are wrapped in quotes, so paths
                ' containing spaces reach the other program as single arguments.
                If Err.Number = 0 Then ShellResult = Shell("""" & drive & """ """ & fName & """", AppWinStyle.NormalFocus)
                If Err.Number = 0 Then
                    ' With a nonzero flag, End stops this whole process once the other program is
                    ' running; with flag 0, control goes to cleanup and this program keeps
                    ' running.
                    If flag <> 0 Then
                        End
                    End If
                    GoTo cleanup
                End If
            End If
            foldername = (InputBox("This file is a fit from " & ErrStr & " not " & TheProgramExeName & ". Please enter the full path to this program, including the program name and '.exe'.", TheProgram))
            If foldername <> "" And Dir(foldername, FileAttribute.Normal) <> "" Then
                If Err.Number = 0 Then ShellResult = Shell("""" & foldername & """ """ & fName & """", AppWinStyle.NormalFocus)
                If Err.Number = 0 Then
                    ' A path that launched successfully is saved, so the lookup above finds it
                    ' next time without asking.
                    SaveSetting(TheProgramLocationSection, ChosenProgramFile, ErrStr, foldername)
                    If flag <> 0 Then
                        End
                    End If
                    GoTo cleanup
                End If
            End If
            MsgBox("Unable to start correct program to read .FIT file.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, TheProgram)
            GoTo cleanup
        End If
        ' The second string holds the writing program's dotted version text.
        ReadString(ErrStr, filenum)
        Dim FileVersionString As String = ErrStr
        ' Keeps the first dot and joins up to two later parts without dots, so "1.2.3" becomes
        ' "1.23" and Val yields 1.23. The running version is converted the same way below, which
        ' makes the two numbers comparable.
        ch = CShort(InStr(ErrStr, "."))
        foldername = Right(ErrStr, Len(ErrStr) - ch)
        ErrStr = Left(ErrStr, ch)
        For i = 0 To 1
            ch = CShort(InStr(foldername, "."))
            If ch = 0 Then
                ErrStr = ErrStr & foldername
                Exit For
            End If
            ErrStr = ErrStr & Left(foldername, ch - 1)
            foldername = Right(foldername, Len(foldername) - ch)
        Next i
        FileVersionNumber = CSng(Val(ErrStr))
        ' The same conversion for the running program, returned through version.
        ErrStr = TheProgramVersion
        ch = CShort(InStr(ErrStr, "."))
        foldername = Right(ErrStr, Len(ErrStr) - ch)
        ErrStr = Left(ErrStr, ch)
        For i = 0 To 1
            ch = CShort(InStr(foldername, "."))
            If ch = 0 Then
                ErrStr = ErrStr & foldername
                Exit For
            End If
            ErrStr = ErrStr & Left(foldername, ch - 1)
            foldername = Right(foldername, Len(foldername) - ch)
        Next i
        version = CSng(Val(ErrStr))
        ' Files below LowestOkVersion are refused outright; files from a newer version are read
        ' only after the user confirms.
        If FileVersionNumber < LowestOkVersion Then
            MsgBox("This file is a fit from version " & FileVersionString & " of this program, which cannot be used with the present version (" & TheProgramVersion & ").  Aborting...", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, TheProgram)
            GoTo cleanup
        End If
        If FileVersionNumber > version Then
            If MsgBox("This file is a fit from a newer version of this program than the version you are running. It may not restore correctly, and attempting to read it could cause a crash. Do you want to proceed anyway?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, TheProgram) <> MsgBoxResult.Yes Then
                GoTo cleanup
            End If
        End If
        'Get rid of previous variables
        gfrmCurrentfrmMain.RestoreNewDataState(True)
        ' The header counts come first. TrueMaxParms sizes the per-parameter arrays, NParms sizes
        ' the matrices, and MaxSets sizes the set labels and counts.
        FileGet(filenum, TrueMaxParms)
        FileGet(filenum, MaxParms)
        FileGet(filenum, NParms)                          'get the parameters
        ' DCDTPLUS files older than 0.78 store the set count in a separate slot; that count sizes
        ' SetLabels below and is also copied into MaxSets.
        If FileVersionNumber < 0.78 And TheProgramExeName = "DCDTPLUS" Then
            FileGet(filenum, NSetsinFile)
            MaxSets = NSetsinFile
        Else
            FileGet(filenum, MaxSets)
        End If
        FileGet(filenum, NSets)
        FileGet(filenum, MaxPtsPerSet)
        ' SaveFit1 always writes -1 here, which means NPts and MaxCount follow and every data
        ' array is stored whole. Any other value marks an older layout, in which this value is
        ' NPts itself and the arrays are stored one set at a time.
        FileGet(filenum, NPtsinFile)
        If NPtsinFile = -1 Then
            FileGet(filenum, NPts)
            FileGet(filenum, MaxCount)
        Else
            NPts = NPtsinFile
        End If
        ' The Short stored here is read only to keep the file position in step; its value is not
        ' used.
        FileGet(filenum, ch)
        FileGet(filenum, DoBound)
        FileGet(filenum, DoConstraints)
        FileGet(filenum, ShowIterations)
        FileGet(filenum, ConvergenceLimit)
        FileGet(filenum, ConfidenceLevel)
        FileGet(filenum, HighCorrelation)
        FileGet(filenum, VeryHighCorrelation)
        FileGet(filenum, FitCompleted)
        FileGet(filenum, FunctionComputed)
        FileGet(filenum, SSQ)
        FileGet(filenum, RMS)
        FileGet(filenum, ConfidenceIntervalsComputed)
        ' XLogFlag and the X array are read into gfitCurrentFit while the other fields go to this
        ' instance, so the two agree only when this object is gfitCurrentFit.
        FileGet(filenum, gfitCurrentFit.XLogFlag)
        FileGet(filenum, ShowDirFlag)
        ' Each array is ReDimmed before FileGet because FileGet fills exactly the elements the
        ' array already has, so these sizes must equal the ones that were written.
        ReDim Parms(TrueMaxParms - 1)
        FileGet(filenum, Parms)
        ReDim ParmBounds(TrueMaxParms - 1, 1)
        FileGet(filenum, ParmBounds)
        ReadStringArray(ParmLabels, filenum, 0, TrueMaxParms - 1)
        ReadStringArray(ParmUnits, filenum, 0, TrueMaxParms - 1)
        ReadStringArray(ParmFormats, filenum, 0, TrueMaxParms - 1)
        If FileVersionNumber < 0.78 And TheProgramExeName = "DCDTPLUS" Then
            ReDim SetLabels(NSetsinFile - 1)
            ReadStringArray(SetLabels, filenum, 0, NSetsinFile - 1)
        Else
            ReDim SetLabels(MaxSets - 1)
            ReadStringArray(SetLabels, filenum, 0, MaxSets - 1)
        End If
        ' SetCounts has MaxSets entries, although only the first NSets are used below.
        ReDim SetCounts(MaxSets - 1)
        FileGet(filenum, SetCounts)
        If NPtsinFile = -1 Then
            ' In the newer layout, X is read whole as a MaxCount by NSets array.
            ReDim gfitCurrentFit.X(MaxCount - 1, NSets - 1)
            FileGet(filenum, gfitCurrentFit.X)
        Else
            ' Older files carry no MaxCount, so it becomes the largest SetCounts entry. For
            ' example, with counts of 120 and 95 it is 120, and the second set is padded from row
            ' 95 onward.
            MaxCount = 0
            For SwitchNum = 0 To NSets - 1
                If SetCounts(SwitchNum) > MaxCount Then
                    MaxCount = SetCounts(SwitchNum)
                End If
            Next
            ReDim gfitCurrentFit.X(MaxCount - 1, NSets - 1)
            'read in data points one set at a time
            ReDim XTemp(MaxCount - 1)
            ' Each set is read as a block of MaxCount values. The slots from SetCounts up are then
            ' overwritten with cMissingValue, the value the plotting and residual loops test to skip a
            ' point.
            For SwitchNum = 0 To NSets - 1
                FileGet(filenum, XTemp)
                For i = 0 To MaxCount - 1
                    gfitCurrentFit.X(i, SwitchNum) = XTemp(i)
                Next i
                If SetCounts(SwitchNum) < MaxCount Then
                    For i = SetCounts(SwitchNum) To MaxCount - 1
                        gfitCurrentFit.X(i, SwitchNum) = cMissingValue
                    Next i
                End If
            Next SwitchNum
        End If
        ' Y follows the same two layouts as X.
        ReDim Y(MaxCount - 1, NSets - 1)
        If NPtsinFile = -1 Then
            FileGet(filenum, Y)
        Else
            'read in data points one set at a time
            ReDim YTemp(MaxCount - 1)
            For SwitchNum = 0 To NSets - 1
                FileGet(filenum, YTemp)
                For i = 0 To MaxCount - 1
                    Y(i, SwitchNum) = YTemp(i)
                Next i
                If SetCounts(SwitchNum) < MaxCount Then
                    For i = SetCounts(SwitchNum) To MaxCount - 1
                        Y(i, SwitchNum) = cMissingValue
                    Next i
                End If
            Next SwitchNum
        End If
        ' Older files hold an NPts-long block of Single values here, which is read and discarded.
        ' Weights is left unset and the fit is treated as unweighted.
        If NPtsinFile <> -1 Then
            Dim TempArray(NPts - 1) As Single
            FileGet(filenum, TempArray)
            Array.Clear(TempArray, 0, TempArray.Length)
            IsWeighted = 0
        Else
            ' Files in the whole-array layout always store Weights, so the fit is marked as
            ' weighted and SSQ uses the weights.
            ReDim Weights(MaxCount - 1, NSets - 1)
            FileGet(filenum, Weights)
            IsWeighted = -1
        End If
        ' YFit is restored as saved, so plots can show it without recomputing when the restored
        ' FunctionComputed is True.
        ReDim YFit(MaxCount - 1, NSets - 1)
        If NPtsinFile = -1 Then
            FileGet(filenum, YFit)
        Else
            'read in data points one set at a time
            ReDim YTemp(MaxCount - 1)
            For SwitchNum = 0 To NSets - 1
                FileGet(filenum, YTemp)
                For i = 0 To MaxCount - 1
                    YFit(i, SwitchNum) = YTemp(i)
                Next i
                If SetCounts(SwitchNum) < MaxCount Then
                    For i = SetCounts(SwitchNum) To MaxCount - 1
                        YFit(i, SwitchNum) = cMissingValue
                    Next i
                End If
            Next SwitchNum
        End If
        ' PPt is sized by NParms, the count of fitted parameters, while ParmsMap and ParmsFitted
        ' are sized by TrueMaxParms.
        ReDim PPt(NParms - 1, NParms - 1)
        FileGet(filenum, PPt)
        ReDim ParmsMap(TrueMaxParms - 1)
        FileGet(filenum, ParmsMap)
        ReDim ParmsFitted(TrueMaxParms - 1)
        FileGet(filenum, ParmsFitted)
        ReadString(TheFitLabel, filenum)
        ReadString(TheXLabel, filenum)
        ReadString(TheYLabel, filenum)
        ReadString(DataFromDirectory, filenum)
        ' ConfidenceIntervals are present in the file only when the flag read above is True,
        ' matching the conditional write in SaveFit1.
        If ConfidenceIntervalsComputed Then
            ReDim ConfidenceIntervals(NParms - 1, 1)
            FileGet(filenum, ConfidenceIntervals)
        End If
        ' BoundFlags is rebuilt as NParms + 1 zeros rather than read from the file.
        ReDim BoundFlags(NParms)
        Dim numhigh, numhigh2 As Integer
        ' Rebuilds CC from the restored PPt; the high-correlation counts are not used here.
        CheckCorrelations(numhigh, numhigh2)
        If ConfidenceIntervalsComputed Then
            ' Uses the same formula as CalcDesiredF. With NParms 3, NPts 53 and a critical F of
            ' 1.2, DesiredF = 1 + 1.2 * 3 / 50 = 1.072.
            Dim ConfidenceLevel1 As Single = 1 - ConfidenceLevel
            Dim firstf As Single = CriticalF(ConfidenceLevel1, NParms, NPts - NParms)
            DesiredF = 1 + firstf * NParms / (NPts - NParms)
        End If
        ' SSQUnWeighted is read only for files in the whole-array layout, where IsWeighted was set
        ' to -1 above.
        If IsWeighted <> 0 Then
            FileGet(filenum, SSQUnWeighted)
        End If
        ' RestoreFitSpecial reads the remaining model-specific section and also receives the file
        ' version.
        RestoreFitSpecial(filenum, FileVersionNumber)
        FileClose(filenum)
        'Within the fit save file, the paths to the data files are saved, but sometimes the data file has been 
        'moved. if the directory with the data in it isn't where it is supposed to be, but the same letter drive
        'exists on the computer, the user has already said OK to finding the data in the new place
        'When on one drive and the file could be on a different drive, the usr is asked for confirmation.
        On Error Resume Next
        Err.Clear()
        ' Dir returns the first file name in the folder, or an empty string when the folder is
        ' missing or empty, and either of those starts the search.
        drivepath = Dir$(DataFromDirectory & "\*.*")
        If Err.Number <> 0 Or drivepath = "" Then
            gfrmCurrentfrmMain.lblUserPrompt.Text = "Trying to locate original scan folder..."
            Dim Drives() As String = System.IO.Directory.GetLogicalDrives
            ' First pass: try the same path on every other drive except A and B. For example,
            ' D:\scans\run1 is tried as E:\scans\run1, and the first folder containing a file
            ' replaces DataFromDirectory.
            For Each drive In Drives
                If Asc(Left(drive, 1)) <> Asc(Left(DataFromDirectory, 1)) Then
                    'don't look on drives A or B
                    If Left(drive, 1) <> "A" And Left(drive, 1) <> "B" Then
                        foldername = DataFromDirectory
                        ' The Mid statement overwrites the first character in place, so only the
                        ' drive letter changes.
                        Mid(foldername, 1, 1) = Left(drive, 1)
                        Err.Clear()
                        foldchar = Dir(foldername & "\*.*")
                        If foldchar <> "" Then
                            If Err.Number = 0 Then
                                DataFromDirectory = foldername
                                THEREISAPROBLEM = False
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
            ' Second pass: drop leading folders one at a time and try the rest under each drive
            ' root. For D:\a\b\scans it tries X:\a\b\scans, then X:\b\scans, then X:\scans for
            ' every drive X.
            If THEREISAPROBLEM Then
                'Similar to above, but if subfolder is different too
                firstcolonposition = 1
                Do Until InStr(firstcolonposition, DataFromDirectory, "\") = 0
                    firstcolonposition = InStr(firstcolonposition, DataFromDirectory, "\")
                    For Each drive In Drives
                        foldername = Right(DataFromDirectory, Len(DataFromDirectory) - firstcolonposition)
                        foldername = Left(drive, 1) & ":\" & foldername
                        Err.Clear()
                        foldchar = Dir(foldername & "\*.*")
                        If foldchar <> "" Then
                            If Err.Number = 0 Then
                                DataFromDirectory = foldername
                                THEREISAPROBLEM = False
                                GoTo betweenloops
                            End If
                        End If
                    Next
                    ' Moves past the backslash just found so InStr finds the next one; the loop
                    ' ends when no backslash is left.
                    firstcolonposition += 1
                Loop
            End If
' Reached either after a match or after both passes fail; in the second case DataFromDirectory
' keeps the value read from the file.
betweenloops:
            gfrmCurrentfrmMain.lblUserPrompt.Text = ""
        End If
        ' Later open and save dialogs start in the folder of the restored file.
        SaveToDir = Path.GetDirectoryName(fName)
        SaveLastScanFolder()
        UpDateFileMenu(fName)
        gfrmMainForm.Cursor = Cursors.Default
        gfrmCurrentfrmMain.txtComment.Text = gscnCurrentScans.Comment(0)
        Application.DoEvents()
        gfrmCurrentfrmMain.AnalysisName = Path.GetFileNameWithoutExtension(fName)
        SavedFileName = fName
        WasSaved = True
        ' The user name goes into the log only when My.User reports an authenticated user with a
        ' non-empty name.
        If My.User.IsAuthenticated And My.User.Name <> "" Then
            gfrmCurrentfrmMain.AddtoLog("Saved fit was restored from file " & fName & " by user " & My.User.Name & " with program version " & TheProgramVersion & "." & crlf)
        Else
            gfrmCurrentfrmMain.AddtoLog("Saved fit was restored from file " & fName & " with program version " & TheProgramVersion & "." & crlf)
        End If
        ' The window has just been loaded from disk, so it starts with no unsaved changes.
        gfrmCurrentfrmMain.IsDirty = False
        gfrmCurrentfrmMain.Cursor = Cursors.Default
        Exit Sub
cleanup1:
        MsgBox("Error '" & ErrorToString() & "' occurred while restoring fit data and parameters. Aborting...", MsgBoxStyle.Exclamation, TheProgram)
cleanup:
        ' filenum is reset to the handle from FreeFile, so the close uses that number whichever
        ' path led here.
        filenum = Tempfilenum
        FileClose(filenum)
        gfrmMainForm.Cursor = Cursors.Default
        gfrmCurrentfrmMain.Cursor = Cursors.Default
        Application.DoEvents()
        ' WasAborted tells the caller that nothing was restored; this includes the case where
        ' another program was started with flag 0 to open the file.
        WasAborted = True         'flag that Restore is being aborted
    End Sub

    ''' <summary>
    ''' Asks for a file name with filetype as the extension and passes it to SaveFit1; a cancelled
    ''' dialog sets WasAborted. A fit that was already saved or restored is offered under its own
    ''' path and name. Otherwise the starting folder is chosen from StoreFitWithScans, SaveToDir and
    ''' DataFromDirectory.
    ''' </summary>
    Public Sub SaveFit(ByVal filetype As String)
        'This subroutine allows the user to save the fit.
        Dim strSaveToDirectory As String, fdlgSaveAs As New SaveFileDialog
        fdlgSaveAs.Title = TheProgram & " - Save Fit Data & Parameters"
        fdlgSaveAs.DefaultExt = filetype
        fdlgSaveAs.Filter = "saved analyses (*." & filetype & ")|*." & filetype & "|all files (*.*)|*.*"
        fdlgSaveAs.FilterIndex = 1
        fdlgSaveAs.ValidateNames = True
        fdlgSaveAs.AddExtension = True
        fdlgSaveAs.FileName = gfrmCurrentfrmMain.AnalysisName
        ' The dialog confirms before an existing file is chosen, which matters because SaveFit1
        ' deletes that file before writing.
        fdlgSaveAs.OverwritePrompt = True
        'if this analysis has already been saved or opened, then just resave it in the same place
        If WasSaved Then
            fdlgSaveAs.InitialDirectory = Path.GetDirectoryName(SavedFileName)
            fdlgSaveAs.FileName = Path.GetFileName(SavedFileName)
        Else
            If StoreFitWithScans Then
                fdlgSaveAs.InitialDirectory = DataFromDirectory
            ElseIf SaveToDir <> "" Then
                fdlgSaveAs.InitialDirectory = SaveToDir
            Else
                fdlgSaveAs.InitialDirectory = DataFromDirectory
            End If
        End If
        If fdlgSaveAs.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strSaveToDirectory = fdlgSaveAs.FileName
            SaveFit1(strSaveToDirectory)
        Else
            WasAborted = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Writes the fit to fname in a fixed binary order: the program name and version strings, the
    ''' header counts, the -1 layout marker with NPts and MaxCount, flags and scalars, parameter
    ''' arrays and labels, the whole data arrays, labels, optional blocks, and finally
    ''' SaveFitSpecial. RestoreFit1 reads in the same order, so any change must be made in both.
    ''' </summary>
    Public Sub SaveFit1(ByVal fname As String)
        'This routine stores the fit
        Dim filenum As Integer
        On Error GoTo cleanup
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        'test for presence of a file with that name and if there is, kill it. This could be dangerous 'ugh!
        If Dir(fname) <> "" Then
            Kill(fname)
        End If
        filenum = FreeFile()
        FileOpen(filenum, fname, OpenMode.Binary, OpenAccess.Default)
        'following allows restore fit command to find right program - might be from DCDT instead of DCDTPLUS, for example
        WriteString(TheProgramExeName, filenum)
        WriteString(TheProgramVersion, filenum)

        ' These six header values, in this order and with these types, come before the layout
        ' marker that RestoreFit1 tests.
        FilePut(filenum, TrueMaxParms)
        FilePut(filenum, MaxParms)
        FilePut(filenum, NParms)
        FilePut(filenum, MaxSets)
        FilePut(filenum, NSets)
        FilePut(filenum, MaxPtsPerSet)
        ' Declared as a Short so the marker takes the same two bytes that RestoreFit1 reads into
        ' NPtsinFile; the value -1 selects the whole-array layout.
        Dim NPtsMinus1 As Short = -1
        FilePut(filenum, NPtsMinus1)
        FilePut(filenum, NPts)
        FilePut(filenum, MaxCount)
        ' RestoreFit1 reads this slot into a scratch Short.
        FilePut(filenum, MaxIterations)
        FilePut(filenum, DoBound)
        FilePut(filenum, DoConstraints)
        FilePut(filenum, ShowIterations)
        FilePut(filenum, ConvergenceLimit)
        FilePut(filenum, ConfidenceLevel)
        FilePut(filenum, HighCorrelation)
        FilePut(filenum, VeryHighCorrelation)
        FilePut(filenum, FitCompleted)
        FilePut(filenum, FunctionComputed)
        FilePut(filenum, SSQ)
        FilePut(filenum, RMS)
        FilePut(filenum, ConfidenceIntervalsComputed)
        ' Written from gfitCurrentFit, because RestoreFit1 reads it back into gfitCurrentFit.
        FilePut(filenum, gfitCurrentFit.XLogFlag)
        FilePut(filenum, ShowDirFlag)
        FilePut(filenum, Parms)
        FilePut(filenum, ParmBounds)
        WriteStringArray(ParmLabels, filenum, 0, TrueMaxParms - 1)
        WriteStringArray(ParmUnits, filenum, 0, TrueMaxParms - 1)
        WriteStringArray(ParmFormats, filenum, 0, TrueMaxParms - 1)
        ' Labels for all MaxSets sets are written even when NSets is smaller.
        WriteStringArray(SetLabels, filenum, 0, MaxSets - 1)
        FilePut(filenum, SetCounts)
        FilePut(filenum, gfitCurrentFit.X)
        FilePut(filenum, Y)
        ' Weights is always written, which is why RestoreFit1 marks every file in this layout as
        ' weighted.
        FilePut(filenum, Weights)
        FilePut(filenum, YFit)
        FilePut(filenum, PPt)
        FilePut(filenum, ParmsMap)
        FilePut(filenum, ParmsFitted)
        WriteString(TheFitLabel, filenum)
        WriteString(TheXLabel, filenum)
        WriteString(TheYLabel, filenum)
        WriteString(DataFromDirectory, filenum)
        ' Written only when computed; RestoreFit1 tests the same flag before reading.
        If ConfidenceIntervalsComputed Then FilePut(filenum, ConfidenceIntervals)
        FilePut(filenum, SSQUnWeighted)
        FilePut(filenum, NoStartParms) 'VB6 version 0.777 and higher
        ' StartParms and SSQStart are written only when NoStartParms is False.
        If Not NoStartParms Then
            FilePut(filenum, SSQStart)
            FilePut(filenum, StartParms)
        End If
        ' Model-specific data goes last, where RestoreFitSpecial reads it.
        SaveFitSpecial(filenum)
        FileClose(filenum)
        UpDateFileMenu(fname)
        ' Recording the name lets SaveFit offer the same path next time.
        SavedFileName = fname
        gfrmCurrentfrmMain.AnalysisName = Path.GetFileNameWithoutExtension(fname)
        WasSaved = True
        gfrmCurrentfrmMain.IsDirty = False
        Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
' On error the file is closed, but SavedFileName, WasSaved and IsDirty keep their previous values.
cleanup:
        MsgBox("Error '" & ErrorToString() & " 'occurred while saving fit data and parameters --- terminating", MsgBoxStyle.Exclamation, TheProgram)
        FileClose(filenum)
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Stores the current fit options as program settings with app name TheProgramExeName and
    ''' section gnllsq, using the same key names that GetFitDefaults reads. MaxIterations is first
    ''' requested through an InputBox, and the entered value is both saved and applied.
    ''' </summary>
    Public Sub SaveFitDefaults()
        'This routine saves user's preferred values for the fit parameters
        Dim sTemp As String, sKey As String, sSubKey As String, TempSingleAsString As String
        On Error GoTo cleanup
        sSubKey = "gnllsq"
        sKey = TheProgramExeName
        sTemp = "SpreadResiduals"
        If SpreadResiduals Then
            TempSingleAsString = "True"
        Else
            TempSingleAsString = "False"
        End If
        SaveSetting(sKey, sSubKey, sTemp, TempSingleAsString)
        sTemp = "ConfidenceLevel"
        ' Str puts a leading space before nonnegative numbers, which Trim removes before saving.
        TempSingleAsString = Trim(Str(ConfidenceLevel))
        SaveSetting(sKey, sSubKey, sTemp, TempSingleAsString)
        sTemp = "ParmsAccuracy"
        TempSingleAsString = Trim(Str(ParmsAccuracy))
        SaveSetting(sKey, sSubKey, sTemp, TempSingleAsString)
        sTemp = "ConvergenceLimit"
        TempSingleAsString = Trim(Str(ConvergenceLimit))
        SaveSetting(sKey, sSubKey, sTemp, TempSingleAsString)
        TempSingleAsString = Format(HighCorrelation, "")
        sTemp = "HighCorrelation"
        ' The correlation thresholds pass through Format, CDbl and Str, and Str always writes a
        ' period as the decimal separator whatever the locale.
        SaveSetting(sKey, sSubKey, sTemp, Str(CDbl(TempSingleAsString)))
        TempSingleAsString = Format(VeryHighCorrelation, "")
        sTemp = "VeryHighCorrelation"
        SaveSetting(sKey, sSubKey, sTemp, Str(CDbl(TempSingleAsString)))
        TempSingleAsString = Trim(Str(MaxIterations))
        ' A cancelled or empty InputBox returns an empty string, which Val turns into 0 for both
        ' the stored setting and MaxIterations.
        TempSingleAsString = InputBox("New maximum number of iterations before failure?", TheProgram, TempSingleAsString, -1, -1)
        sTemp = "MaxIterations"
        SaveSetting(sKey, sSubKey, sTemp, Str(Val(TempSingleAsString)))
        MaxIterations = CShort(Val(TempSingleAsString))
        ' PauseInterval is saved under the key YieldInterval, the name GetFitDefaults reads it
        ' back from.
        TempSingleAsString = Trim(Str(PauseInterval))
        sTemp = "YieldInterval"
        SaveSetting(sKey, sSubKey, sTemp, Str(Val(TempSingleAsString)))
        Exit Sub
cleanup:
        MsgBox("Error occurred while writing defaults to " & TheProgramExeName & ".ini", MsgBoxStyle.Exclamation, TheProgram)
    End Sub

    ''' <summary>
    ''' Fills a new Correlation dialog from CC before showing it modally, so CheckCorrelations must
    ''' already have run; the wait cursor covers only the filling.
    ''' </summary>
    Public Sub ShowCorrelations(ByVal ownerform As System.Windows.Forms.Form)
        ownerform.UseWaitCursor = True
        Application.DoEvents()
        Dim CorrelationForm As New Correlation
        FillCorrelationGrid(CorrelationForm)
        ownerform.UseWaitCursor = False
        CorrelationForm.ShowDialog()
        CorrelationForm.OkButton.Focus()
    End Sub

    ''' <summary>
    ''' The overwrite question is asked before SetModel runs. Yes runs Simulate2 and No runs
    ''' Simulate1; either way WasAborted is cleared afterwards, so a cancelled simulation does not
    ''' stop CalcSSQ or other later checks.
    ''' </summary>
    Public Sub Simulate()
        Dim ans As Integer = MsgBox("Do you want Simulated data to overwrite experimental?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, TheProgram)
        SetModel()
        If ans = MsgBoxResult.Yes Then
            Simulate2()
            If WasAborted Then
                WasAborted = False             'replace user's abort flag
            End If
        Else
            Simulate1()
            If WasAborted Then
                WasAborted = False             'replace user's abort flag
            End If
        End If
    End Sub

    Public Sub InitFitVariables()
        'Each time the fit is started SSQPrevious is set to a very large number and SSQ is set to zero. This ensures that the convergence criterion will not be met before the first iteration.
        'Iterations is set to zero, because this is the first iteration. Alpha is set to 1 to start with no damping (I think). BoundFlags all set to zero at beginning of fit.
        If DoingFit = True Then
            Exit Sub
        End If
        ' 1E+308 is close to the largest Double, so the first real SSQ is always far below it.
        SSQPrevious = 1.0E+308
        SSQ = 0.0#
        SSQStart = 0.0#
        Iterations = 0
        Alpha = 1
        ' ReDim without Preserve gives NParms + 1 zeroed entries.
        ReDim BoundFlags(NParms)
    End Sub

    ''' <summary>
    ''' Adds the weights in rows 0 to NPts - 1 of every set into a Single, then stores the total in
    ''' SumOfWeights.
    ''' </summary>
    Private Sub CalcSumOfWeights()
        Dim i, j As Integer
        SumOfWeights = 0
        Dim SumWeights As Single
        For i = 0 To NPts - 1
            For j = 0 To NSets - 1
                SumWeights += Weights(i, j)
            Next
        Next
        SumOfWeights = SumWeights
    End Sub

    ''' <summary>
    ''' Plots the residuals of all sets against X (xvarflag = 0) or against Y (otherwise). Set j
    ''' fills indices j * MaxCount to j * MaxCount + MaxCount - 1 of the flat arrays. Points whose X
    ''' is cMissingValue, and slots past SetCounts, are passed as cMissingValue.
    ''' </summary>
    Public Sub ResidualPlot(ByRef XLogFlag As Short, ByRef LocFlag As Short, ByRef xvarflag As Short, ByRef XLabel As String, ByRef Title As String, ByRef DirFlag As Short, ByRef Pesgo1 As MyControls.MyPesgo)
        ' mantissa is the baseline spacing for spread residuals. It stays 0 unless that branch
        ' runs, so the per-set offset mantissa * j added below is 0 otherwise.
        Dim i, j As Int32, discrete, mantissa As Single
        Dim AxisLine, xmax, xmin, lowestx, highestx As Single
        Dim pts As Int32, DataPts() As Single, ResidPts() As Single
        'When the residuals are plotted this routine plots them.
        'first calc residuals for all currently existing data sets
        CalcResiduals(False)        'residuals come only from current sets
        If RMS = 0 Then
            'If the fit has not been completed, then the scatter must first be calculated.
            Dim SSQ1 As Single
            pts = 0
            For j = 0 To NSets - 1
                For i = 0 To SetCounts(j) - 1
                    If gfitCurrentFit.X(i, j) <> cMissingValue Then
                        SSQ1 += Resid(i, j) ^ 2
                        pts += 1
                    End If
                Next
            Next
            RMS = CSng(Math.Sqrt(SSQ1 / pts))
        End If
        SetGraphDefaults(Pesgo1)
        'This determines the maximum and minimum X values in the graph.
        lowestx = 1.0E+38F
        If xvarflag = 0 Then
            'the residuals may be displayed against the first independent variable...
            For j = 0 To NSets - 1
                xmin = 1.0E+38F
                xmax = -1.0E+38F
                For i = 0 To SetCounts(j) - 1
                    discrete = gfitCurrentFit.X(i, j)
                    If discrete < xmin Then xmin = discrete
                    If discrete > xmax Then xmax = discrete
                Next i
                ' Scaling is applied after the search, so the range is in the same display units
                ' as the plotted points.
                xmin *= XScaleFactor
                If xmin < lowestx Then lowestx = xmin
                xmax = XScaleFactor * xmax
                If xmax > highestx Then highestx = xmax
            Next j
        Else
            '..or they may be displayed against the dependent variable
            For j = 0 To NSets - 1
                xmin = 1.0E+38F
                xmax = -1.0E+38F
                For i = 0 To SetCounts(j) - 1
                    discrete = Y(i, j)
                    If discrete < xmin Then xmin = discrete
                    If discrete > xmax Then xmax = discrete
                Next i
                xmin *= YScaleFactor
                If xmin < lowestx Then lowestx = xmin
                xmax = YScaleFactor * xmax
                If xmax > highestx Then highestx = xmax
            Next j
        End If

        If XLogFlag <> 0 Then
            If lowestx > 0 Then
                ' Int takes the whole part at or below the LOG10 value, so the axis starts at a
                ' power of ten at or below the lowest X. Nonpositive values fall back to 10^-5 for
                ' the bottom and 10^5 for the top.
                i = CInt(Int(LOG10(lowestx)))
            Else
                i = -5
            End If
            Pesgo1.PeGrid.Configure.ManualScaleControlX = ManualScaleControl.MinMax
            Pesgo1.PeGrid.Configure.ManualMinX = 10 ^ i
            If highestx > 0 Then
                ' Adding 0.4999999 before CShort's rounding lifts any fractional value to the next
                ' whole number, so 2.3 gives 3 while exactly 2 stays 2. The axis therefore ends at
                ' the power of ten at or above highestx.
                j = CShort(LOG10(highestx) + 0.4999999)
            Else
                j = 5
            End If
            Pesgo1.PeGrid.Configure.ManualMaxX = 10 ^ j
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Log
            Pesgo1.PeGrid.Option.LogScaleExpLabels = True
        End If
        Pesgo1.PeString.XAxisLabel = XLabel
        Pesgo1.PeString.MainTitle = Title
        ' AxisLine is one RMS in display units, or 1 when RMS is 0 so the logarithms below stay
        ' finite.
        If RMS = 0 Then
            AxisLine = 1
        Else
            AxisLine = Math.Abs(RMS * YScaleFactor)
        End If
        If SpreadResiduals And NSets > 1 Then
            'set up scale for multiple sets with each plotted on a different baseline
            i = CInt(Int(Math.Log(4 * AxisLine) / Math.Log(10)))
            j = CShort(4 * AxisLine / 10 ^ i)
            mantissa = CSng(j * 10 ^ i)   'make sure that everything is inside the boxes
            Pesgo1.PeGrid.LineControl = GridLineControl.YAxis
            Pesgo1.PeGrid.Style = GridStyle.Dot
            ' The Y label format shows -i decimal places, which is two places for i = -2.
            Pesgo1.PeGrid.Option.AxisFormatY = "0|." & New String("0"c, Math.Max(0, -i)) & "|"
            Pesgo1.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
            Pesgo1.PeGrid.Configure.ManualMaxY = NSets * mantissa
            Pesgo1.PeGrid.Configure.ManualMinY = -mantissa
            Pesgo1.PeGrid.Configure.ManualYAxisLine = mantissa
            Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = True
            i = CInt(Int(Math.Log(mantissa) / Math.Log(10)))
        Else
            ' One RMS rounded to one significant digit sets the range. AxisLine 0.023 gives i = -2
            ' and j = 2, so Y runs from -0.2 to 0.2 with ticks every 0.04.
            i = CInt(Int(Math.Log(AxisLine) / Math.Log(10)))
            j = CShort(AxisLine / 10 ^ i)
            Pesgo1.PeGrid.LineControl = GridLineControl.YAxis
            Pesgo1.PeGrid.Style = GridStyle.Dot
            Pesgo1.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
            Pesgo1.PeGrid.Configure.ManualMaxY = j * 10 ^ (i + 1)
            Pesgo1.PeGrid.Configure.ManualMinY = -Pesgo1.PeGrid.Configure.ManualMaxY
            Pesgo1.PeGrid.Configure.ManualYAxisLine = Pesgo1.PeGrid.Configure.ManualMaxY
            Pesgo1.PeGrid.Configure.ManualYAxisTick = Pesgo1.PeGrid.Configure.ManualMaxY / 5
            Pesgo1.PeGrid.Configure.GridLineMultiples = True
            Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = True
        End If
        Pesgo1.PeString.YAxisLabel = "Y(exp) - Y(fit)"
        ' Every branch is empty; LocFlag affects only the subtitle and the legend size further
        ' down.
        Select Case LocFlag
            Case Is = 1
                'graph against the first independent variable (gfitCurrentFit.X)
            Case Is = 2
                'graph against the dependent variable (Y)
            Case Else
                'For each data set, the first residual is plotted against the first independent variable, 
                'the next residual is plotted against the second dependent variable, and so on (matching wizerd)
        End Select
        Pesgo1.PeData.Points = MaxCount
        Pesgo1.PeData.Subsets = NSets
        ReDim DataPts(MaxCount * NSets - 1), ResidPts(MaxCount * NSets - 1)
        For j = 0 To NSets - 1
            Pesgo1.PeString.SubsetLabels(j) = SetLabels(j)
            ' Colours cycle through 14 entries of DefaultScrColors starting at index 1, so set 13
            ' gets entry 0 and set 14 gets entry 1 again.
            Pesgo1.PePlot.SubsetColors(j) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors((j + 1) Mod 14))
            pts = j * MaxCount
            For i = 0 To SetCounts(j) - 1
                If gfitCurrentFit.X(i, j) <> cMissingValue Then
                    If xvarflag = 0 Then
                        DataPts(i + pts) = XScaleFactor * gfitCurrentFit.X(i, j)
                    Else
                        DataPts(i + pts) = YScaleFactor * Y(i, j)
                    End If
                    If SpreadResiduals Then
                        ResidPts(i + pts) = YScaleFactor * Resid(i, j) + mantissa * j
                    Else
                        ResidPts(i + pts) = YScaleFactor * Resid(i, j)
                    End If
                Else
                    DataPts(i + pts) = cMissingValue
                    ResidPts(i + pts) = cMissingValue
                End If
            Next
            If SetCounts(j) < MaxCount Then
                For i = SetCounts(j) To MaxCount - 1
                    DataPts(i + pts) = cMissingValue
                    ResidPts(i + pts) = cMissingValue
                Next i
            End If
        Next j
        ' The And is bitwise on DirFlag and the folder name's length. A DirFlag of -1 passes any
        ' non-empty name, while a DirFlag of 1 passes only names of odd length.
        If (DirFlag And Len(DataFromDirectory)) <> 0 Then
            If LocFlag <> 2 Then
                Pesgo1.PeString.SubTitle = Trim(Pesgo1.PeString.SubTitle) & "; data from " & DataFromDirectory
            Else
                Pesgo1.PeString.SubTitle = "Data from " & DataFromDirectory
            End If
        End If
        ' The legend text is shrunk only when there are more than 20 sets and LocFlag is 0.
        If NSets > 20 And LocFlag = 0 Then
            Pesgo1.PeFont.SizeLegendCntl = 0.75
        End If
        ' The chart receives X and Y for all MaxCount * NSets slots at once, starting from element
        ' 0 of each buffer.
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faXDATA, DataPts(0), MaxCount * NSets)
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faYDATA, ResidPts(0), MaxCount * NSets)
        Pesgo1.PeFunction.Reinitialize()
        AutoscaleAxes(Pesgo1)
        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
        Array.Clear(DataPts, 0, DataPts.Length)
        Array.Clear(ResidPts, 0, ResidPts.Length)
        'Done!
    End Sub

    ''' <summary>
    ''' Plots the residuals of the single set iset and puts that set's RMS in the subtitle. SSQ and
    ''' RMS here are locals that hide the class fields, so those fields change only through the
    ''' CalcResiduals call.
    ''' </summary>
    Public Sub ResidualPlot1Set(ByRef iset As Integer, ByRef XLogFlag As Short, ByRef LocFlag As Short, ByRef xvarflag As Short, ByRef XLabel As String, ByRef Title As String, ByRef DirFlag As Short, ByRef Pesgo1 As MyControls.MyPesgo)
        Dim i, j As Int32, discrete As Single
        Dim AxisLine, xmax, xmin, SSQ, xpts(), ypts(), RMS As Single
        Dim NResidPts As Integer = 0

        'When the residuals are plotted this routine plots them.
        'first calc residuals for all currently existing data sets

        CalcResiduals(False)        'residuals come only from current sets
        ' Summing stops at the first point whose X is cMissingValue, so residuals after it do not
        ' enter this RMS.
        For i = 0 To SetCounts(iset) - 1
            If gfitCurrentFit.X(i, iset) = cMissingValue Then
                Exit For
            End If
            SSQ += Resid(i, iset) ^ 2
            NResidPts += 1
        Next
        ' This local RMS is in display units. For example, residuals 0.1, -0.2 and 0.2 give SSQ
        ' 0.09, then 0.09 / 3 = 0.03, so RMS is about 0.173 times YScaleFactor.
        RMS = CSng(YScaleFactor * Math.Sqrt(SSQ / NResidPts))
        SetGraphDefaults(Pesgo1)
        'This determines the maximum and minimum X values in the graph.
        If xvarflag = 0 Then
            '..the residuals may be displayed against the first independent variable
            xmin = 1.0E+38F
            xmax = -1.0E+38F
            For j = 0 To SetCounts(iset) - 1
                discrete = gfitCurrentFit.X(j, iset)
                If discrete < xmin Then xmin = discrete
                If discrete > xmax Then xmax = discrete
            Next j
            xmin *= XScaleFactor
            xmax = XScaleFactor * xmax
        Else
            '..or they may be displayed against the dependent variable
            xmin = 1.0E+38F
            xmax = -1.0E+38F
            For j = 0 To SetCounts(iset) - 1
                discrete = Y(j, iset)
                If discrete < xmin Then xmin = discrete
                If discrete > xmax Then xmax = discrete
            Next j
            xmin *= XScaleFactor
            xmax = XScaleFactor * xmax
        End If

        If XLogFlag <> 0 Then
            If xmin > 0 Then
                ' Uses the same decade rounding as ResidualPlot, applied to this set's own range.
                i = CInt(Int(LOG10(xmin)))
            Else
                i = -5
            End If
            Pesgo1.PeGrid.Configure.ManualScaleControlX = ManualScaleControl.MinMax
            Pesgo1.PeGrid.Configure.ManualMinX = 10 ^ i
            If xmax > 0 Then
                j = CShort(LOG10(xmax) + 0.4999999)
            Else
                j = 5
            End If
            Pesgo1.PeGrid.Configure.ManualMaxX = 10 ^ j
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Log
            Pesgo1.PeGrid.Option.LogScaleExpLabels = True
        End If
        Pesgo1.PeString.XAxisLabel = XLabel
        Pesgo1.PeString.MainTitle = Title
        ' Str gives the set index a leading space, so the text reads "set 2" for iset 2.
        Pesgo1.PeString.SubTitle = "RMS deviation for set" & Str(iset) & " = " & Format(RMS, "")
        If RMS = 0 Then
            AxisLine = 1
        Else
            AxisLine = System.Math.Abs(RMS)
        End If
        ' One RMS rounded to one significant digit sets the range. RMS 0.173 gives i = -1 and j =
        ' 2, so Y runs from -2 to 2 with axis lines every 1.
        i = CInt(Int(Math.Log(AxisLine) / Math.Log(10)))
        j = CShort(AxisLine / 10 ^ i)
        Pesgo1.PeGrid.LineControl = GridLineControl.YAxis
        Pesgo1.PeGrid.Style = GridStyle.Dot
        Pesgo1.PeGrid.Option.AxisFormatY = "0|." & New String("0"c, Math.Max(0, -i)) & "|"
        Pesgo1.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
        Pesgo1.PeGrid.Configure.ManualMaxY = j * 10 ^ (i + 1)
        Pesgo1.PeGrid.Configure.ManualMinY = -Pesgo1.PeGrid.Configure.ManualMaxY
        Pesgo1.PeGrid.Configure.ManualYAxisLine = Pesgo1.PeGrid.Configure.ManualMaxY / 2
        Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = True
        Pesgo1.PeString.YAxisLabel = "Y(exp) - Y(fit)"
        Select Case LocFlag
            Case Is = 1
                'graph against the first independent variable (gfitCurrentFit.X)
            Case Is = 2
                'graph against the dependent variable (Y)
            Case Else
                'For each data set, the first residual is plotted against the first independent variable, the next residual is plotted against the second dependent variable, and so on (matching wizerd)
        End Select
        ' Only the set's own SetCounts points are sent, so no padding is needed.
        Pesgo1.PeData.Points = SetCounts(iset)
        Pesgo1.PeData.Subsets = 1
        ReDim xpts(SetCounts(iset) - 1), ypts(SetCounts(iset) - 1)
        Pesgo1.PeString.SubsetLabels(0) = SetLabels(iset)
        For j = 0 To SetCounts(iset) - 1
            If gfitCurrentFit.X(j, iset) = cMissingValue Then
                xpts(j) = cMissingValue
                ypts(j) = cMissingValue
            Else
                If xvarflag = 0 Then
                    xpts(j) = XScaleFactor * gfitCurrentFit.X(j, iset)
                Else
                    xpts(j) = YScaleFactor * Y(j, iset)
                End If
                ypts(j) = YScaleFactor * Resid(j, iset)
            End If
        Next j
        ' Uses the same bitwise test on DirFlag and the folder name's length as ResidualPlot.
        If (DirFlag And Len(DataFromDirectory)) <> 0 Then
            Pesgo1.PeString.SubTitle = RTrim(Pesgo1.PeString.SubTitle) & "; data from " & DataFromDirectory
        End If
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faXDATA, xpts, SetCounts(iset))
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faYDATA, ypts, SetCounts(iset))
        Pesgo1.PeFunction.Reinitialize()
        AutoscaleAxes(Pesgo1)
        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
        Array.Clear(xpts, 0, xpts.Length)
        Array.Clear(ypts, 0, ypts.Length)
        'Done!
    End Sub

    ''' <summary>
    ''' Shows the open dialog for both filetype and .fit files. A file already held by an open
    ''' window is not restored again; the user may clone that window instead, and WasAborted is set
    ''' either way. Otherwise RestoreFit1 runs with flag 0, so a file from another program is handed
    ''' over only after confirmation.
    ''' </summary>
    Public Sub RestoreFit(ByVal filetype As String)
        Dim version As Single, frm As frmMain
        WasAborted = False      'this is a flag that an abort has been called
        'This subroutine allows the user to Restore the fit.
        gfrmMainForm.dlgFileOpen.Title = TheProgram & " - Restore Fit Data & Parameters"
        gfrmMainForm.dlgFileOpen.Filter = "saved analyses (*." & filetype & "; *.fit)|*." & filetype & ";*.fit" & "|newer saved analyses (*." & filetype & ")|*." & filetype & "|older saved analyses (*.fit)|*.fit" & "|all files (*.*)|*.*"
        gfrmMainForm.dlgFileOpen.FilterIndex = 1
        gfrmMainForm.dlgFileOpen.CheckFileExists = True
        gfrmMainForm.dlgFileOpen.CheckPathExists = True
        ' If the stored folder is found, it is used. If Dir finds it but Err is set, SaveToDir or
        ' DataFromDirectory is used instead. If it is not found, the dialog keeps its previous
        ' folder.
        If StoreFitWithScans Then
            'Set the initial directory by fetching from registry.
            Dim defaultvalue As String = " " & Chr(0)
            Dim ch1 As String = GetSetting(TheProgramExeName, "dcdtplus", "LastDataDirectory", defaultvalue)
            ch1 = Trim(ch1)
            Err.Clear()
            If Len(ch1) > 0 And Dir(ch1, FileAttribute.Directory) <> "" Then
                If Err.Number = 0 Then
                    gfrmMainForm.dlgFileOpen.InitialDirectory = ch1
                Else
                    If SaveToDir <> "" Then
                        gfrmMainForm.dlgFileOpen.InitialDirectory = SaveToDir
                    Else
                        gfrmMainForm.dlgFileOpen.InitialDirectory = DataFromDirectory
                    End If
                End If
            End If
        Else
            If SaveToDir <> "" Then
                gfrmMainForm.dlgFileOpen.InitialDirectory = SaveToDir
            Else
                gfrmMainForm.dlgFileOpen.InitialDirectory = DataFromDirectory
            End If
        End If
        WasAborted = False
        If gfrmMainForm.dlgFileOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim i As Integer
            ' Index 0 of frmFormMainArray is skipped; the fit in each other window is compared by
            ' full path.
            For i = 1 To UBound(gfrmMainForm.frmFormMainArray)
                If gfrmMainForm.dlgFileOpen.FileName = gfrmMainForm.frmFormMainArray(i).Fit.SavedFileName Then
                    Dim ans As Boolean = (MsgBox("Analysis " & gfrmMainForm.dlgFileOpen.FileName & " is currently open. Do you want to clone a copy into a new window?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, TheProgram) = MsgBoxResult.Yes)
                    If ans Then
                        ' gfrmCurrentfrmMain is pointed at the matching window so that mnuClone
                        ' copies that one, and the window that was current before is then closed.
                        frm = gfrmCurrentfrmMain
                        gfrmCurrentfrmMain = gfrmMainForm.frmFormMainArray(i)
                        gfrmMainForm.mnuClone.PerformClick()
                        frm.Close()
                        gfrmMainForm.frmFormMainArray(0).Activate()
                    End If
                    WasAborted = True
                    Exit Sub
                End If
            Next
            RestoreFit1(gfrmMainForm.dlgFileOpen.FileName, CShort(0), version)
        Else
            WasAborted = True  'the user has aborted
            Exit Sub
        End If
    End Sub

    'This subroutines adds spaces to strings up to a certain length so that
    'the parms, residuals, etc will write to one long line.
    Public Sub AddSpaces(ByRef T As String, ByRef desiredlength As Single, ByVal cntrl As System.Windows.Forms.Control, ByVal g As System.Drawing.Graphics)
        Dim ThisStringLength As New System.Drawing.SizeF
        Dim format As New System.Drawing.StringFormat
        format.FormatFlags = Drawing.StringFormatFlags.MeasureTrailingSpaces
        ThisStringLength = g.MeasureString(T, cntrl.Font, cntrl.Width, format)
        Do Until desiredlength - ThisStringLength.Width <= 0
            T = T + Chr(32)
            ThisStringLength = g.MeasureString(T, cntrl.Font, cntrl.Width, format)
        Loop
        format.Dispose()
    End Sub

    'This subroutine adds tabs to strings up to a certain length so that
    'the parms, residuals, etc will write to one long line.

    Public Sub AddTabs(ByRef T As String, ByRef desiredlength As Single, ByRef cntrl As System.Windows.Forms.Control)
        Dim tb As String = vbTab
        Dim ThisStringLength As New System.Drawing.SizeF
        Dim g As System.Drawing.Graphics
        g = cntrl.CreateGraphics()
        Dim format As New System.Drawing.StringFormat
        format.FormatFlags = Drawing.StringFormatFlags.MeasureTrailingSpaces
        ThisStringLength = g.MeasureString(T, cntrl.Font, New System.Drawing.PointF(0, 0), format)
        Do Until desiredlength - ThisStringLength.Width <= 0
            T = T + tb
            ThisStringLength = g.MeasureString(T, cntrl.Font, New System.Drawing.PointF(0, 0), format)
        Loop
        format.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Resid = Y - YFit for points up to SetCounts of each set; YFit is first rebuilt through
    ''' CalcSSQ when FunctionComputed is False. Resid is reallocated each time, so rows past SetCounts are 0, not cMissingValue.
    ''' With flag True, SSQ is reset and summed from these residuals.
    ''' </summary>
    Public Sub CalcResiduals(ByVal flag As Boolean)
        Dim i, j As Int32
        'This subroutine calculates std dev of the data
        'and must be called each time the data set or model changes.
        If Not FunctionComputed Then CalcSSQ()
        Resid = Nothing
        ReDim Resid(MaxCount - 1, NSets - 1)
        ' With flag False, SSQ and SSQUnWeighted keep the values from the last CalcSSQ, and
        ' CalcRMS at the end uses those.
        If flag Then
            SSQ = 0.0
            SSQUnWeighted = 0.0
        End If
        For j = 0 To NSets - 1
            For i = 0 To SetCounts(j) - 1
                Resid(i, j) = Y(i, j) - YFit(i, j)
                If flag Then
                    If IsWeighted <> 0 Then
                        SSQ += (Resid(i, j) * Resid(i, j) * Weights(i, j))
                        SSQUnWeighted += Resid(i, j) * Resid(i, j)
                    Else
                        SSQ += (Resid(i, j) * Resid(i, j))
                    End If
                End If
            Next i
        Next j
        CalcRMS()
    End Sub

    ''' <summary>
    ''' Evaluates the model fcn at every point up to SetCounts in every set, stores each value in
    ''' YFit, and sums the squared residuals as Doubles. It sets FunctionComputed on success; an
    ''' abort returns early with partial sums and the flag still False.
    ''' </summary>
    Public Sub CalcSSQ()
        'This subroutine calculates the sum of squares of variations
        'DoConstraints are only considered during fitting, not when this routine is called.
        'The weight term, if applied, is included in calculating SSQ, thereby modifying the value of the actual SSQ.
        'The weights are used later in the "UnWeighted" version of the SSQ to present the restored data.
        Dim Residual As Double, FunctionValue As Double, IntPtsCalculated As Integer
        Dim IPt As Integer, ISet As Integer
        On Error GoTo cleanup
        SSQ = 0.0
        SSQUnWeighted = 0.0
        ' Cleared first so that an abort or error partway through leaves FunctionComputed False
        ' and the next caller recomputes from scratch.
        FunctionComputed = False
        'sums the square of the residuals
        For ISet = 0 To NSets - 1
            For IPt = 0 To SetCounts(ISet) - 1
                If WasAborted Then Exit Sub
                IntPtsCalculated += 1
                ' Calling DoEvents every PauseInterval points keeps the window responsive and lets
                ' an abort request set WasAborted. With the default of 200, it runs at points 200,
                ' 400 and so on, counted across all sets.
                If IntPtsCalculated Mod PauseInterval = 0 Then Windows.Forms.Application.DoEvents()
                FunctionValue = fcn(IPt, ISet)
                ' YFit stores the value as a Single while the residual uses the Double, so SSQ is
                ' summed at full precision.
                YFit(IPt, ISet) = CSng(FunctionValue)
                Residual = Y(IPt, ISet) - FunctionValue
                If IsWeighted <> 0 Then
                    SSQ += (Residual * Residual * Weights(IPt, ISet))
                    ' SSQUnWeighted is summed only for weighted fits and stays 0 otherwise.
                    SSQUnWeighted += Residual * Residual
                Else
                    SSQ += (Residual * Residual)
                End If
            Next
        Next
        FunctionComputed = True        'indicates fcn has been successfully computed
        Exit Sub
cleanup:
        ' Any runtime error, including one raised inside fcn, ends here with WasAborted set and
        ' FunctionComputed still False.
        MsgBox("Math Error during sums over data points, aborting fit", MsgBoxStyle.Critical, TheProgram)
        WasAborted = True
    End Sub

    ''' <summary>
    ''' Fills CC with PPt(J, K) / sqrt(PPt(J, J) * PPt(K, K)), or with 0 where that product is not
    ''' positive. For example, PPt(0, 0) = 4, PPt(1, 1) = 9 and PPt(0, 1) = 5.88 give 5.88 / 6 =
    ''' 0.98.
    ''' </summary>
    Public Sub CheckCorrelations(ByRef numhigh As Integer, ByRef numhigh2 As Integer)
        'This routine calculates the correlation coefficients.
        Dim corr As Single, denom As Double, J, K As Integer
        ReDim CC(NParms - 1, NParms - 1)
        For J = 0 To NParms - 1
            For K = 0 To NParms - 1
                denom = PPt(J, J) * PPt(K, K)
                If denom > 0.0 Then
                    CC(J, K) = PPt(J, K) / Math.Sqrt(denom)
                Else
                    CC(J, K) = 0.0
                End If
            Next
        Next
        ' Only the lower triangle is scanned, so each pair counts once and the diagonal is
        ' skipped. With the default thresholds, 0.98 counts in numhigh, while values above
        ' VeryHighCorrelation count in numhigh2. Both counts are added to the caller's values
        ' rather than reset.
        For J = 0 To NParms - 1
            For K = 0 To J
                corr = CSng(CC(J, K))
                If J <> K And Math.Abs(corr) > HighCorrelation And Math.Abs(corr) <= VeryHighCorrelation Then numhigh += 1
                If J <> K And Math.Abs(corr) > VeryHighCorrelation Then numhigh2 += 1
            Next
        Next
    End Sub

    Public Function Converged() As Boolean
        'This function calculates the convergence criterion and the change in the convergence criterion
        If SSQ > 0.0 Then
            ' Relative SSQ change test: with ConvergenceLimit 0.01, NPts 53 and NParms 3, the
            ' limit is 0.01 / 50 = 0.0002. SSQ going from 10.001 to 10.0 (a relative change of
            ' 0.0001) therefore converges, provided more than one iteration has run, no parameter
            ' is flagged unbounded and SSQ did not rise. An SSQ that is not positive never
            ' converges.
            If Math.Abs((SSQPrevious - SSQ) / SSQ) < ConvergenceLimit / (NPts - NParms) And Iterations > 1 And ParameterUnbounded = False And SSQ <= SSQPrevious Then
                Return True
            Else
                Dim ParamChange, OldParamChange As Single
                Converged = True
                ' Otherwise every fitted parameter, found through ParmsMap, must change by no more
                ' than ParmsAccuracy. The change is measured between IntToExt values and divided
                ' by the Parms entry itself, and any single larger change returns False.
                For j As Integer = 0 To NParms - 1
                    ParamChange = IntToExt(Parms(ParmsMap(j)), CInt(ParmsMap(j)))
                    OldParamChange = IntToExt(OldParms(ParmsMap(j)), CInt(ParmsMap(j)))
                    If Math.Abs((ParamChange - OldParamChange) / Parms(ParmsMap(j))) > ParmsAccuracy Then
                        Return False
                    End If
                Next
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Takes a snapshot of ParmBounds and shows BoundsForm modally. If the dialog leaves WasAborted
    ''' set, the snapshot is restored and the flag cleared; otherwise any changed bound marks the
    ''' window dirty. Exit For leaves only the inner loop, which is enough once UnsavedEdits is
    ''' True.
    ''' </summary>
    Public Sub GetBounds()
        Dim OldBounds(MaxParms - 1, 1) As Single, i, j As Int32, UnsavedEdits As Boolean
        For i = 0 To MaxParms - 1
            For j = 0 To 1
                OldBounds(i, j) = ParmBounds(i, j)
            Next
        Next
        Dim obounds As New BoundsForm
        obounds.ShowDialog()
        obounds.Close()
        If WasAborted Then          'For aborting
            For i = 0 To MaxParms - 1
                For j = 0 To 1
                    ParmBounds(i, j) = OldBounds(i, j)
                Next
            Next
            WasAborted = False
        Else
            For i = 0 To MaxParms - 1
                For j = 0 To 1
                    If ParmBounds(i, j) <> OldBounds(i, j) Then
                        UnsavedEdits = True
                        Exit For
                    End If
                Next
            Next
            If UnsavedEdits Then
                gfrmCurrentfrmMain.IsDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the settings that SaveFitDefaults writes, using each default when a key is absent.
    ''' MaxIterations and PauseInterval go through CShort, which raises an error on non-numeric
    ''' text, while Val turns such text into 0 for the other settings.
    ''' </summary>
    Public Sub GetFitDefaults()
        Dim sDefaultValue As String, sTemp As String, sSubKey As String, sKey As String
        sKey = TheProgramExeName
        sSubKey = "gnllsq"
        sTemp = "ConfidenceLevel"
        sDefaultValue = "0.683"
        sDefaultValue = GetSetting(sKey, sSubKey, sTemp, sDefaultValue)
        ConfidenceLevel = CSng(Val(sDefaultValue))
        sTemp = "ConvergenceLimit"
        sDefaultValue = "0.01"
        sDefaultValue = GetSetting(sKey, sSubKey, sTemp, sDefaultValue)
        ConvergenceLimit = CSng(Val(sDefaultValue))
        sTemp = "ParmsAccuracy"
        sDefaultValue = "0.0005"
        sDefaultValue = GetSetting(sKey, sSubKey, sTemp, sDefaultValue)
        ParmsAccuracy = CSng(Val(sDefaultValue))
        sTemp = "HighCorrelation"
        sDefaultValue = "0.97"
        sDefaultValue = GetSetting(sKey, sSubKey, sTemp, sDefaultValue)
        HighCorrelation = CSng(Val(sDefaultValue))
        sTemp = "VeryHighCorrelation"
        sDefaultValue = "0.99"
        sDefaultValue = GetSetting(sKey, sSubKey, sTemp, sDefaultValue)
        VeryHighCorrelation = CSng(Val(sDefaultValue))
        sTemp = "MaxIterations"
        sDefaultValue = "40"
        sDefaultValue = GetSetting(sKey, sSubKey, sTemp, sDefaultValue)
        MaxIterations = CShort(sDefaultValue)
        sTemp = "YieldInterval"
        sDefaultValue = "200"
        sDefaultValue = GetSetting(sKey, sSubKey, sTemp, sDefaultValue)
        PauseInterval = CShort(sDefaultValue)
        sTemp = "SpreadResiduals"
        sDefaultValue = "False"
        sDefaultValue = GetSetting(sKey, sSubKey, sTemp, sDefaultValue)
        ' The comparison ignores case and surrounding spaces; any text other than TRUE gives
        ' False.
        If Trim(UCase$(sDefaultValue)) = "TRUE" Then
            SpreadResiduals = True
        Else
            SpreadResiduals = False
        End If
    End Sub

    ''' <summary>
    ''' Plots data and fit for all sets, or for every N-th set. graphtype 0 shows only fitted
    ''' curves, 1 shows data points with their fits, 2 shows only data points, and 3 adds a residual
    ''' pane below the data and fit. Zero xmin and xmax, or zero ymin and ymax, leave that axis to
    ''' autoscaling.
    ''' </summary>
    Public Sub GraphY(ByRef graphtype As Short, ByRef xlog As Boolean, ByRef ylog As Boolean, ByRef xmin As Single, ByRef xmax As Single, ByRef ymin As Single, ByRef ymax As Single, ByRef xdecimals As Short, ByRef ydecimals As Short, ByRef DirFlag As Short, ByRef Pesgo1 As MyControls.MyPesgo)
        'This routine plots the experimental or Y-calculated data.
        On Error GoTo cleanup
        ' YFit is rebuilt only when it is stale and the graph shows fitted values; an aborted
        ' recomputation leaves the chart untouched.
        If graphtype <> 2 Then
            If FunctionComputed = False Then
                WasAborted = False
                ReDim YFit(MaxCount - 1, NSets - 1)
                CalcSSQ()             'sets YFit(i,j)
                If WasAborted Then
                    WasAborted = False
                    Exit Sub
                End If
            End If
        End If
        ' A request for extra data with no ExtraData array is switched off, so the sizing below
        ' does not read the array.
        If GraphOptions.ShowExtraData = True And GraphOptions.ExtraData Is Nothing Then
            GraphOptions.ShowExtraData = False
        End If
        SetGraphDefaults(Pesgo1)
        If graphtype <> 2 Then Pesgo1.PeString.MainTitle = TheFitLabel
        Pesgo1.PeLegend.Style = LegendStyle.TwoLine
        If xmin = 0 And xmax = 0 Then
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Normal
            Pesgo1.PeData.AutoScaleData = True
        Else
            Pesgo1.PeGrid.Configure.ManualMinX = CDbl(xmin)
            Pesgo1.PeGrid.Configure.ManualMaxX = CDbl(xmax)
            Pesgo1.PeGrid.Configure.ManualXAxisLine = CDbl((xmax - xmin) / 10)
            Pesgo1.PeGrid.Configure.ManualXAxisTicknLine = True
        End If
        If xlog Then
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Log
            Pesgo1.PeGrid.Option.LogScaleExpLabels = True
        End If
        Pesgo1.PeString.XAxisLabel = TheXLabel
        If ymin = 0 And ymax = 0 Then
            Pesgo1.PeGrid.Configure.YAxisScaleControl = ScaleControl.Normal
            Pesgo1.PeData.AutoScaleData = True
        Else
            Pesgo1.PeGrid.Configure.ManualMinY = CDbl(ymin)
            Pesgo1.PeGrid.Configure.ManualMaxY = CDbl(ymax)
            Pesgo1.PeGrid.Configure.ManualYAxisLine = CDbl((ymax - ymin) / 10)
            Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = True
        End If
        If ylog Then
            Pesgo1.PeGrid.Configure.YAxisScaleControl = ScaleControl.Log
            Pesgo1.PeGrid.Option.LogScaleExpLabels = True
        End If
        ' Each subset gets TotalPtsInFile slots, which must cover both MaxCount and the number of
        ' extra data rows.
        Dim TotalPtsInFile As Integer = MaxCount
        If GraphOptions.ShowExtraData Then
            If UBound(GraphOptions.ExtraData) + 1 > TotalPtsInFile Then TotalPtsInFile = UBound(GraphOptions.ExtraData) + 1
        End If
        Dim reducefactor, startindex, numsubsetsactual, numsubsetsused As Integer, j, i, k As Integer
        Dim indexactual, indexused As Integer
        Dim DataSetX(), DataSetY(), ResidsY() As Single
        If graphtype = 1 Then        'Simultaneous option
            If GraphOptions.DisplayEveryN Then
                reducefactor = GraphOptions.N
                ' Every reducefactor-th set is shown, starting from set 0. NSets 10 with N 3 shows
                ' sets 0, 3, 6 and 9, so numsubsetsused is 1 + Int(9 / 3) = 4.
                numsubsetsused = 1 + CInt(Int((NSets - 1) / reducefactor))
                ' Data and fit each take a subset, so the chart has twice as many subsets as sets
                ' shown.
                numsubsetsactual = 2 * numsubsetsused
            Else
                numsubsetsused = NSets
                numsubsetsactual = 2 * numsubsetsused
                reducefactor = 1
            End If
        ElseIf graphtype = 3 Then        'Residuals option 
            ' More than 80 sets in the residual view forces every-N display. For example, 200 sets
            ' give N = 200 \ 80 + 1 = 3, and 67 sets are shown.
            If NSets > 80 And Not GraphOptions.DisplayEveryN Then
                GraphOptions.DisplayEveryN = True
                GraphOptions.N = NSets \ 80 + 1
            End If
            If GraphOptions.DisplayEveryN Then
                reducefactor = GraphOptions.N
                numsubsetsused = 1 + CInt(Int((NSets - 1) / reducefactor))
                ' In the residual view, each set shown has a data and fit pair plus one residual
                ' subset.
                numsubsetsactual = 3 * numsubsetsused
            Else
                numsubsetsused = NSets
                numsubsetsactual = 3 * numsubsetsused
                reducefactor = 1
            End If
        Else
            If GraphOptions.DisplayEveryN Then
                reducefactor = GraphOptions.N
                numsubsetsused = 1 + CInt(Int((NSets - 1) / reducefactor))
                numsubsetsactual = numsubsetsused
            Else
                numsubsetsused = NSets
                numsubsetsactual = numsubsetsused
                reducefactor = 1
            End If
        End If
        If GraphOptions.ShowExtraData Then numsubsetsactual += 1
        ' Flat buffers: subset s fills indices s * TotalPtsInFile to s * TotalPtsInFile +
        ' TotalPtsInFile - 1. Slots past SetCounts are sent as cMissingValue.
        ReDim DataSetX(TotalPtsInFile * numsubsetsactual - 1), DataSetY(TotalPtsInFile * numsubsetsactual - 1), ResidsY(TotalPtsInFile * numsubsetsactual - 1)

        Pesgo1.PeData.Subsets = numsubsetsactual
        Pesgo1.PeData.Points = TotalPtsInFile
        If graphtype = 1 Or graphtype = 3 Then
            Pesgo1.PePlot.Method = SGraphPlottingMethod.Point
            For i = 0 To numsubsetsused - 1
                ' For the i-th set shown, subset 2 * i holds the data points and subset 2 * i + 1
                ' holds its fit.
                indexused = i * reducefactor
                indexactual = 2 * i + 1
                ' Labels of 20 or more characters are replaced by a 1-based "data set n".
                If Len(SetLabels(indexused)) < 20 Then
                    Pesgo1.PeString.SubsetLabels(indexactual) = SetLabels(indexused) & " (fit)"
                    Pesgo1.PeString.SubsetLabels(2 * i) = SetLabels(indexused)
                Else
                    Pesgo1.PeString.SubsetLabels(2 * i) = "data set" & Str(indexused + 1)
                    Pesgo1.PeString.SubsetLabels(indexactual) = Pesgo1.PeString.SubsetLabels(2 * i) & " (fit)"
                End If
                Pesgo1.PePlot.SubsetLineTypes(indexactual) = LineType.ThinSolid
                ' Varied point styles are used only when there are fewer than 1000 points per
                ' subset.
                If GraphOptions.PointStylesVaried And TotalPtsInFile < 1000 Then
                    Pesgo1.PePlot.SubsetPointTypes(2 * i) = CType((i + 2) Mod 12, PointType)
                Else
                    Pesgo1.PePlot.SubsetPointTypes(2 * i) = PointType.Plus
                End If
                If GraphOptions.ColorsVaried Then
                    If gfitCurrentFit.GraphOptions.UseRainbowColors And numsubsetsactual > 7 Then
                        ' Rainbow colours take values falling from 280 in equal steps; with 4 sets
                        ' shown, the first gets 280 and the last 70.
                        Pesgo1.PePlot.SubsetColors(2 * i) = ConvertColors.ColorFromAhsb(255, CDbl(((numsubsetsused - i) * 280) / numsubsetsused), 1, 0.5)
                        Pesgo1.PePlot.SubsetColors(indexactual) = Pesgo1.PePlot.SubsetColors(2 * i)
                    Else
                        Pesgo1.PePlot.SubsetColors(2 * i) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors((indexused + 1) Mod 14))
                        Pesgo1.PePlot.SubsetColors(indexactual) = Pesgo1.PePlot.SubsetColors(2 * i)
                    End If
                Else
                    Pesgo1.PePlot.SubsetColors(2 * i) = Drawing.Color.Black
                    Pesgo1.PePlot.SubsetColors(indexactual) = Drawing.Color.Black
                End If
                Pesgo1.PePlot.Methods(2 * i) = CType(2, SGraphPlottingMethods)
                Pesgo1.PePlot.Methods(indexactual) = CType(0, SGraphPlottingMethods)
                ' A single set gets the plain labels "data" and "fit" with fixed colours.
                If NSets = 1 Then
                    Pesgo1.PeString.SubsetLabels(indexactual) = "fit"
                    Pesgo1.PeString.SubsetLabels(2 * i) = "data"
                    Pesgo1.PePlot.SubsetColors(2 * i) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors(1))
                    Pesgo1.PePlot.SubsetColors(indexactual) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors(4))
                End If
                ' indexactual is reused here as the buffer offset of the fit subset.
                startindex = 2 * i * TotalPtsInFile  'skip 2*iset data sets of data
                indexactual = (2 * i + 1) * TotalPtsInFile
                For j = 0 To SetCounts(indexused) - 1
                    If gfitCurrentFit.X(j, indexused) = cMissingValue Then
                        DataSetY(j + indexactual) = cMissingValue
                        DataSetY(j + startindex) = cMissingValue
                    Else
                        DataSetX(j + startindex) = gfitCurrentFit.X(j, indexused) * XScaleFactor
                        DataSetX(j + indexactual) = gfitCurrentFit.X(j, indexused) * XScaleFactor
                        DataSetY(j + indexactual) = YFit(j, indexused) * YScaleFactor
                        DataSetY(j + startindex) = Y(j, indexused) * YScaleFactor
                    End If
                Next
                If SetCounts(indexused) < TotalPtsInFile Then
                    For j = SetCounts(indexused) To TotalPtsInFile - 1
                        DataSetX(j + startindex) = cMissingValue
                        DataSetX(j + indexactual) = cMissingValue
                        DataSetY(j + startindex) = cMissingValue
                        DataSetY(j + indexactual) = cMissingValue
                    Next j
                End If
            Next i
        ElseIf graphtype = 2 Then
            Pesgo1.PePlot.Method = SGraphPlottingMethod.Point
        Else
            Pesgo1.PePlot.Method = SGraphPlottingMethod.Line
        End If
        If graphtype <> 1 And graphtype <> 3 Then
            ' The loop runs (NSets - 1) \ reducefactor + 1 times, the same count as
            ' numsubsetsused.
            For i = 0 To (NSets - 1) \ reducefactor
                indexused = i * reducefactor
                If Len(SetLabels(indexused)) < 20 Then
                    Pesgo1.PeString.SubsetLabels(i) = SetLabels(indexused)
                Else
                    Pesgo1.PeString.SubsetLabels(i) = "data set" & Str(indexused + 1)
                End If
                If graphtype = 0 Then Pesgo1.PeString.SubsetLabels(i) &= " (fit)"
                If graphtype = 2 Then
                    Pesgo1.PePlot.Methods(i) = CType(2, SGraphPlottingMethods)
                Else
                    Pesgo1.PePlot.Methods(i) = CType(0, SGraphPlottingMethods)
                End If
                If GraphOptions.PointStylesVaried And TotalPtsInFile < 1000 Then
                    Pesgo1.PePlot.SubsetPointTypes(i) = CType((indexused + 2) Mod 12, PointType)
                Else
                    Pesgo1.PePlot.SubsetPointTypes(i) = PointType.Plus
                End If
                If GraphOptions.ColorsVaried Then
                    If gfitCurrentFit.GraphOptions.UseRainbowColors Then
                        ' Values fall from 280 to 0 across the sets shown; for example, NSets 10
                        ' with N 3 gives 280, about 187, about 93, and 0.
                        Pesgo1.PePlot.SubsetColors(i) = ConvertColors.ColorFromAhsb(255, CDbl(((NSets - 1) \ reducefactor - i) * 280 / ((NSets - 1) / reducefactor)), 1, 0.5)
                    Else
                        Pesgo1.PePlot.SubsetColors(i) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors((indexused + 1) Mod 14))
                    End If
                Else
                    Pesgo1.PePlot.SubsetColors(i) = Drawing.Color.Black
                End If
                Pesgo1.PePlot.SubsetLineTypes(i) = LineType.ThinSolid
                startindex = i * TotalPtsInFile
                For j = 0 To SetCounts(indexused) - 1
                    If gfitCurrentFit.X(j, indexused) = cMissingValue Then
                        DataSetY(j + startindex) = cMissingValue
                    Else
                        DataSetX(j + startindex) = gfitCurrentFit.X(j, indexused) * XScaleFactor
                        If graphtype = 0 Then
                            DataSetY(j + startindex) = YFit(j, indexused) * YScaleFactor
                        Else
                            DataSetY(j + startindex) = Y(j, indexused) * YScaleFactor
                        End If
                    End If
                Next
                If SetCounts(indexused) < TotalPtsInFile Then
                    For j = SetCounts(indexused) To TotalPtsInFile - 1
                        DataSetX(j + startindex) = cMissingValue
                        DataSetY(j + startindex) = cMissingValue
                    Next j
                End If
            Next i
        End If
        Pesgo1.PeString.YAxisLabel = TheYLabel
        If (DirFlag And Len(DataFromDirectory)) <> 0 Then
            Pesgo1.PeString.SubTitle = "Data from: " & DataFromDirectory
        End If
        ' Small points are used when there are more than 10 subsets or more than 1000 points per
        ' subset, and the legend shrinks when there are more than 10 subsets.
        If numsubsetsactual > 10 Or TotalPtsInFile > 1000 Then
            Pesgo1.PePlot.PointSize = PointSize.Small
        Else
            Pesgo1.PePlot.PointSize = PointSize.Medium
        End If
        If numsubsetsactual > 10 Then
            Pesgo1.PeFont.SizeLegendCntl = 0.7
        End If
        If GraphOptions.ShowExtraData Then
            If graphtype = 3 Then
                ' For residual graphs the extra subset sits just before the residual subsets;
                ' otherwise it is the last subset.
                i = numsubsetsactual - numsubsetsused - 1
            Else
                i = numsubsetsactual - 1
            End If
            indexactual = i * TotalPtsInFile
            Pesgo1.PeString.SubsetLabels(i) = GraphOptions.ExtraLabel
            Pesgo1.PePlot.Methods(i) = CType(0, SGraphPlottingMethods)
            Pesgo1.PePlot.SubsetLineTypes(i) = LineType.ThinSolid
            Pesgo1.PePlot.SubsetColors(i) = Drawing.Color.Black
            For j = 0 To UBound(GraphOptions.ExtraData)
                DataSetX(indexactual + j) = GraphOptions.ExtraData(j, 0)
                DataSetY(indexactual + j) = GraphOptions.ExtraData(j, 1)
            Next
            If UBound(GraphOptions.ExtraData) < TotalPtsInFile - 1 Then
                ' Rows past the end of the extra data are padded with cMissingValue.
                For j = UBound(GraphOptions.ExtraData) + 1 To TotalPtsInFile - 1
                    DataSetX(indexactual + j) = cMissingValue
                    DataSetY(indexactual + j) = cMissingValue
                Next j
            End If
        End If
        If graphtype = 3 Then
            CalcResiduals(False)        'residuals come only from current sets
            ' The upper axis takes every subset except the last numsubsetsused, which are the
            ' residuals, and gets 80 percent of the height.
            Pesgo1.PeGrid.MultiAxesSubsets(0) = numsubsetsactual - numsubsetsused
            Pesgo1.PeGrid.MultiAxesSubsets(1) = numsubsetsused
            Pesgo1.PeGrid.MultiAxesProportions(0) = 0.8
            Pesgo1.PeGrid.MultiAxesProportions(1) = 1 - Pesgo1.PeGrid.MultiAxesProportions(0)
            Pesgo1.PeGrid.Option.MultiAxisStyle = CType(1, MultiAxisStyle)
            Pesgo1.PeGrid.Option.MultiAxisSeparatorSize = 100
            Pesgo1.PeUserInterface.Allow.MultiAxesSizing = True
            ' Bitmapped view: each set shown becomes one horizontal strip at Y = -(position + 1),
            ' with its residuals as Z values coloured by contour.
            If GraphOptions.ResidualsBitmapped Then
                Pesgo1.PeGrid.WorkingAxis = 1
                Pesgo1.PeLegend.ContourStyle = True
                Pesgo1.PeGrid.Configure.AutoMinMaxPadding = 0
                Pesgo1.PeColor.BitmapGradientMode = True
                j = numsubsetsactual - NSets    'j is first index of plotting subsets
                SetContoursForResiduals(numsubsetsactual - numsubsetsused, Pesgo1)
                Pesgo1.PeGrid.Configure.ManualScaleControlZ = ManualScaleControl.MinMax
                Pesgo1.PeGrid.Configure.ManualMaxZ = 0.048
                Pesgo1.PeGrid.Configure.ManualMinZ = -0.048
                Pesgo1.PeGrid.Configure.ManualZAxisLine = 0.006
                Pesgo1.PeGrid.Configure.GridLineMultiples = False   'can get many 0's in prev statement
                Pesgo1.PeGrid.Option.InvertedYAxis = True
                Pesgo1.PeGrid.Configure.YAxisWholeNumbers = True
                Pesgo1.PeGrid.Option.ShowRYAxis = CType(5, ShowAxis)
                Pesgo1.PeGrid.Configure.ManualMaxY = -1
                Pesgo1.PeGrid.Configure.ManualMinY = CType(-numsubsetsused, Double)
                Pesgo1.PeGrid.Configure.ManualYAxisLine = CInt(numsubsetsused / 10)
                Pesgo1.PeGrid.Configure.ManualYAxisTick = 1.0
                Pesgo1.PeColor.YAxis = Pesgo1.PeColor.GraphBackground
                Pesgo1.PeGrid.Option.ShowYAxis = CType(5, ShowAxis)
                Pesgo1.PeString.YAxisLabel = ""
                If GraphOptions.ColorsVaried Then
                    Pesgo1.PeColor.ViewingStyle = ViewingStyle.Color
                Else
                    Pesgo1.PeColor.ViewingStyle = ViewingStyle.Monochrome
                End If
                Pesgo1.PeLegend.Location = LegendLocation.Right
                For i = 0 To NSets - 1 Step reducefactor
                    j = numsubsetsactual - numsubsetsused + i \ reducefactor    'first index of plotting subsets
                    startindex = j * TotalPtsInFile
                    Pesgo1.PePlot.Methods(j) = CType(15, SGraphPlottingMethods)
                    For k = 0 To SetCounts(i) - 1
                        DataSetX(k + startindex) = CSng(XScaleFactor * gfitCurrentFit.X(k, i))   'x coordinates only
                        DataSetY(k + startindex) = CSng(-(i \ reducefactor + 1))
                        Dim tempRes As Single = Resid(k, i)
                        ' Residuals are clipped to 0.0001 inside ManualMinZ and ManualMaxZ, so
                        ' every value falls within the contour range.
                        If tempRes > Pesgo1.PeGrid.Configure.ManualMaxZ - 0.0001 Then tempRes = CSng(Pesgo1.PeGrid.Configure.ManualMaxZ - 0.0001)
                        If tempRes < Pesgo1.PeGrid.Configure.ManualMinZ + 0.0001 Then tempRes = CSng(Pesgo1.PeGrid.Configure.ManualMinZ + 0.0001)
                        ResidsY(k + startindex) = tempRes
                    Next k
                    ' Rows past SetCounts repeat the last X with a residual of 0, so the strip
                    ' does not end in missing values.
                    If SetCounts(i) < TotalPtsInFile Then
                        For k = SetCounts(i) To TotalPtsInFile - 1
                            DataSetX(k + startindex) = CSng(DataSetX(SetCounts(i) - 1 + startindex))
                            DataSetY(k + startindex) = CSng(-(i \ reducefactor + 1))
                            ResidsY(k + startindex) = 0.0
                        Next k
                    End If
                Next i
            Else
                ' Line view: residuals are drawn on axis 1 against a right Y axis that mirrors the
                ' left axis's scale, with a horizontal annotation line at 0.
                Pesgo1.PeGrid.WorkingAxis = 1
                Pesgo1.PeString.YAxisLabel = "Y(exp) - Y(fit)"
                Pesgo1.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
                Pesgo1.PeGrid.Option.ForceRightYAxis = True
                Pesgo1.PeGrid.Option.ShowRYAxis = CType(5, ShowAxis)
                Pesgo1.PeGrid.Configure.ManualRYAxisTicknLine = True
                Pesgo1.PePlot.SubsetLineTypes(i - 1) = LineType.MediumSolid
                SetResidualYScale(Pesgo1)
                Pesgo1.PeGrid.Configure.ManualMaxRY = Pesgo1.PeGrid.Configure.ManualMaxY
                Pesgo1.PeGrid.Configure.ManualMinRY = Pesgo1.PeGrid.Configure.ManualMinY
                Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
                Pesgo1.PeGrid.Configure.ManualRYAxisLine = Pesgo1.PeGrid.Configure.ManualYAxisLine
                Pesgo1.PeGrid.Configure.GridLineMultiples = True
                Pesgo1.PeGrid.Option.ShowXAxis = CType(0, ShowAxis)
                Pesgo1.PeAnnotation.Line.YAxis(0) = 0.0
                Pesgo1.PeAnnotation.Line.YAxisAxis(0) = 1
                Pesgo1.PeAnnotation.Line.YAxisType(0) = CType(2, LineAnnotationType)
                Pesgo1.PeAnnotation.Line.YAxisShow = True
                Pesgo1.PeGrid.WorkingAxis = 0
                Pesgo1.PeGrid.LineControl = GridLineControl.None
                For i = 0 To NSets - 1 Step reducefactor
                    j = numsubsetsactual - numsubsetsused + i \ reducefactor
                    Pesgo1.PePlot.SubsetLineTypes(j) = LineType.ThinSolid
                    If GraphOptions.ColorsVaried And numsubsetsactual > 7 Then
                        If gfitCurrentFit.GraphOptions.UseRainbowColors Then
                            Pesgo1.PePlot.SubsetColors(j) = ConvertColors.ColorFromAhsb(255, CDbl(((NSets - 1 - i) * 280) / (NSets - 1)), 1, 0.5)
                        Else
                            Pesgo1.PePlot.SubsetColors(j) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors((i + 1) Mod 14))
                        End If
                    Else
                        Pesgo1.PePlot.SubsetColors(j) = Drawing.Color.Black
                    End If
                    ' Residual labels use the 1-based set number.
                    Pesgo1.PeString.SubsetLabels(j) = "residual" & Str(i + 1)
                    startindex = j * TotalPtsInFile
                    For k = 0 To SetCounts(i) - 1
                        DataSetX(k + startindex) = X(k, i) * XScaleFactor
                        DataSetY(k + startindex) = Resid(k, i) * YScaleFactor
                    Next
                    If SetCounts(i) < TotalPtsInFile Then
                        For k = SetCounts(i) To TotalPtsInFile - 1
                            DataSetX(k + startindex) = cMissingValue
                            DataSetY(k + startindex) = cMissingValue
                        Next k
                    End If
                Next i
            End If
        End If
        If graphtype = 3 And GraphOptions.ResidualsBitmapped Then
            ' ResidsY is given to the chart only in the bitmapped residual view.
            PEvset(Pesgo1.PeSpecial.HObject, 2900, ResidsY(0), TotalPtsInFile * numsubsetsactual)
        End If
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faXDATA, DataSetX, TotalPtsInFile * numsubsetsactual)
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faYDATA, DataSetY, TotalPtsInFile * numsubsetsactual)
        If GraphOptions.SuppressLegend Then
            Pesgo1.PeLegend.Show = False
        Else
            Pesgo1.PeLegend.Show = True
        End If
        If GraphOptions.AdjustData Then
            AdjustGraphY(graphtype, Pesgo1)
        End If
        Pesgo1.PeFunction.Reinitialize()
        AutoscaleAxes(Pesgo1)
        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
        Exit Sub
cleanup:
        ' On error only a message is shown, and the chart keeps whatever settings were made before
        ' the failure.
        MsgBox("Error during GraphY routine: " & Err.Description, MsgBoxStyle.Exclamation, TheProgram)
    End Sub

    ''' <summary>
    ''' An earlier plotting routine that shows every set. For graphtype 1, subsets 0 to NSets - 1
    ''' hold the data and NSets to 2 * NSets - 1 the matching fits, with ComparisonSubsets set to
    ''' NSets. Other types plot YFit (type 0) or Y (type 2) for each set. Unlike GraphY, it does not
    ''' refresh YFit first.
    ''' </summary>
    Public Sub GraphYOld(ByRef graphtype As Short, ByRef xlog As Short, ByRef ylog As Short, ByRef xmin As Single, ByRef xmax As Single, ByRef ymin As Single, ByRef ymax As Single, ByRef xdecimals As Short, ByRef ydecimals As Short, ByRef DirFlag As Short, ByRef Pesgo1 As MyControls.MyPesgo)
        'This routine plots the experimental or Y-calculated data.
        SetGraphDefaults(Pesgo1)
        If graphtype <> 2 Then
            Pesgo1.PeString.MainTitle = TheFitLabel
        End If
        Pesgo1.PeLegend.Style = LegendStyle.TwoLine
        If xmin = 0 And xmax = 0 Then
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Normal
            Pesgo1.PeData.AutoScaleData = True
        Else
            Pesgo1.PeGrid.Configure.ManualMinX = CDbl(xmin)
            Pesgo1.PeGrid.Configure.ManualMaxX = CDbl(xmax)
            Pesgo1.PeGrid.Configure.ManualXAxisLine = CDbl((xmax - xmin) / 10)
            Pesgo1.PeGrid.Configure.ManualXAxisTicknLine = True
        End If
        If xlog Then
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Log
            Pesgo1.PeGrid.Option.LogScaleExpLabels = True
        End If
        Pesgo1.PeString.XAxisLabel = TheXLabel
        If ymin = 0 And ymax = 0 Then
            Pesgo1.PeGrid.Configure.YAxisScaleControl = ScaleControl.Normal
            Pesgo1.PeData.AutoScaleData = True
        Else
            Pesgo1.PeGrid.Configure.ManualMinY = CDbl(ymin)
            Pesgo1.PeGrid.Configure.ManualMaxY = CDbl(ymax)
            Pesgo1.PeGrid.Configure.ManualYAxisLine = CDbl((ymax - ymin) / 10)
            Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = True
        End If
        If ylog Then
            Pesgo1.PeGrid.Configure.YAxisScaleControl = ScaleControl.Log
            Pesgo1.PeGrid.Option.LogScaleExpLabels = True
        End If
        Pesgo1.PePlot.SubsetLineTypes(0) = LineType.ExtraThickSolid
        Dim i, j, Pts3, k As Integer, ypts(), xpts() As Single
        If graphtype = 1 Then
            ReDim xpts(MaxCount * 2 * NSets - 1), ypts(MaxCount * 2 * NSets - 1)
            Pesgo1.PeData.Subsets = 2 * NSets
            Pesgo1.PePlot.ComparisonSubsets = NSets
            Pesgo1.PePlot.MethodII = CType(0, SGraphPlottingMethodII)
            Pesgo1.PePlot.Method = SGraphPlottingMethod.Point
            Pesgo1.PeData.Points = MaxCount
            For k = 0 To NSets - 1
                Pts3 = k + NSets
                j = k * MaxCount
                ' Labels of 48 or more characters are replaced by "data set k".
                If Len(SetLabels(k)) < 48 Then
                    Pesgo1.PeString.SubsetLabels(Pts3) = SetLabels(k) & " (fit)"
                    Pesgo1.PeString.SubsetLabels(k) = SetLabels(k)
                Else
                    Pesgo1.PeString.SubsetLabels(k) = "data set" & Str(k)
                    Pesgo1.PeString.SubsetLabels(Pts3) = Pesgo1.PeString.SubsetLabels(k) & " (fit)"
                End If
                Pesgo1.PePlot.SubsetLineTypes(Pts3) = LineType.ExtraThickSolid
                Pesgo1.PePlot.SubsetPointTypes(k) = CType((k + 2) Mod 12, PointType)
                Pesgo1.PePlot.SubsetColors(k) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors((k + 1) Mod 14))
                Pesgo1.PePlot.SubsetColors(Pts3) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors((k + 1) Mod 14))
                If NSets = 1 Then
                    Pesgo1.PeString.SubsetLabels(Pts3) = "fit"
                    Pesgo1.PeString.SubsetLabels(k) = "data"
                    Pesgo1.PePlot.SubsetColors(k) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors(1))
                    Pesgo1.PePlot.SubsetColors(Pts3) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors(4))
                End If
                ' Pts3 switches here from a subset index to the buffer offset of the fit subset.
                Pts3 = (k + NSets) * MaxCount
                For i = 0 To SetCounts(k) - 1
                    If gfitCurrentFit.X(i, k) = cMissingValue Then
                        ypts(i + Pts3) = cMissingValue
                        ypts(i + j) = cMissingValue
                    Else
                        xpts(i + j) = gfitCurrentFit.X(i, k) * XScaleFactor
                        xpts(i + Pts3) = gfitCurrentFit.X(i, k) * XScaleFactor
                        ypts(i + Pts3) = YFit(i, k) * YScaleFactor
                        ypts(i + j) = Y(i, k) * YScaleFactor
                    End If
                Next
                If SetCounts(k) < MaxCount Then
                    For i = SetCounts(k) To MaxCount - 1
                        xpts(i + j) = cMissingValue
                        xpts(i + Pts3) = cMissingValue
                        ypts(i + j) = cMissingValue
                        ypts(i + Pts3) = cMissingValue
                    Next i
                End If
            Next k
        Else
            If graphtype = 2 Then
                Pesgo1.PePlot.Method = SGraphPlottingMethod.Point
            Else
                Pesgo1.PePlot.Method = SGraphPlottingMethod.Line
            End If
            ReDim xpts(MaxCount * NSets - 1), ypts(MaxCount * NSets - 1)
            Pesgo1.PeData.Subsets = NSets
            Pesgo1.PeData.Points = MaxCount
            For k = 0 To NSets - 1
                Pesgo1.PeString.SubsetLabels(k) = "data set" & Str(k + 1)
                Pesgo1.PePlot.SubsetPointTypes(k) = CType((k + 2) Mod 12, PointType)
                Pesgo1.PePlot.SubsetColors(k) = System.Drawing.ColorTranslator.FromOle(DefaultScrColors((k + 1) Mod 14))
                j = k * MaxCount
                For i = 0 To SetCounts(k) - 1
                    If gfitCurrentFit.X(i, k) = cMissingValue Then
                        ypts(i + j) = cMissingValue
                    Else
                        xpts(i + j) = gfitCurrentFit.X(i, k) * XScaleFactor
                        If graphtype = 0 Then
                            ypts(i + j) = YFit(i, k) * YScaleFactor
                        Else
                            ypts(i + j) = Y(i, k) * YScaleFactor
                        End If
                    End If
                Next
                If SetCounts(k) < MaxCount Then
                    For i = SetCounts(k) To MaxCount - 1
                        xpts(i + j) = cMissingValue
                        ypts(i + j) = cMissingValue
                    Next i
                End If
            Next k
        End If
        Pesgo1.PeString.YAxisLabel = TheYLabel
        If (DirFlag And Len(DataFromDirectory)) <> 0 Then
            Pesgo1.PeString.SubTitle = "Data from: " & DataFromDirectory
        End If
        If Pesgo1.PeData.Subsets > 20 Then
            Pesgo1.PeFont.SizeLegendCntl = 0.75
        End If
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faXDATA, xpts, UBound(xpts) + 1)
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faYDATA, ypts, UBound(xpts) + 1)
        Pesgo1.PeFunction.Reinitialize()
        Pesgo1.PeFunction.Reinitialize()
        AutoscaleAxes(Pesgo1)
        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
    End Sub
    ''' <summary>
    ''' Plots set iset alone. graphtype 1 gives a data subset and a fit subset of MaxCount slots
    ''' each; other types plot only YFit for the set's SetCounts points. YFit is used as it stands.
    ''' </summary>
    Public Sub GraphYSet(ByRef iset As Integer, ByRef graphtype As Short, ByRef xlog As Short, ByRef ylog As Short, ByRef xmin As Single, ByRef xmax As Single, ByRef ymin As Single, ByRef ymax As Single, ByRef xdecimals As Short, ByRef ydecimals As Short, ByRef DirFlag As Short, ByRef Pesgo1 As MyControls.MyPesgo)
        'This routine plots the experimental or Y-calculated data.
        SetGraphDefaults(Pesgo1)
        Pesgo1.PeString.MainTitle = TheFitLabel
        If xmin = 0 And xmax = 0 Then
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Normal
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Normal
        Else
            Pesgo1.PeGrid.Configure.ManualMinX = CDbl(xmin)
            Pesgo1.PeGrid.Configure.ManualMaxX = CDbl(xmax)
            Pesgo1.PeGrid.Configure.ManualXAxisLine = CDbl((xmax - xmin) / 10)
            Pesgo1.PeGrid.Configure.ManualXAxisTicknLine = True
        End If
        If xlog Then
            Pesgo1.PeGrid.Configure.XAxisScaleControl = ScaleControl.Log
            Pesgo1.PeGrid.Option.LogScaleExpLabels = True
        End If
        Pesgo1.PeString.XAxisLabel = TheXLabel
        If ymin = 0 And ymax = 0 Then
            Pesgo1.PeGrid.Configure.YAxisScaleControl = ScaleControl.Normal
        Else
            Pesgo1.PeGrid.Configure.ManualMinY = CDbl(ymin)
            Pesgo1.PeGrid.Configure.ManualMaxY = CDbl(ymax)
            Pesgo1.PeGrid.Configure.ManualYAxisLine = CDbl((ymax - ymin) / 10)
            Pesgo1.PeGrid.Configure.ManualYAxisTicknLine = True
        End If
        If ylog Then
            Pesgo1.PeGrid.Configure.YAxisScaleControl = ScaleControl.Log
            Pesgo1.PeGrid.Option.LogScaleExpLabels = True
        End If
        Pesgo1.PePlot.SubsetLineTypes(0) = LineType.ExtraThickSolid
        Dim i As Integer, ypts() As Single, xpts() As Single
        If graphtype = 1 Then
            ReDim xpts(2 * MaxCount - 1), ypts(2 * MaxCount - 1)
            Pesgo1.PeData.Subsets = 2
            Pesgo1.PeData.Points = MaxCount
            Pesgo1.PeString.SubsetLabels(0) = SetLabels(iset)
            For i = 0 To SetCounts(iset) - 1
                If gfitCurrentFit.X(i, iset) = cMissingValue Then
                    ypts(i) = cMissingValue
                    ypts(i + MaxCount) = cMissingValue
                Else
                    xpts(i) = gfitCurrentFit.X(i, iset) * XScaleFactor
                    xpts(i + MaxCount) = gfitCurrentFit.X(i, iset) * XScaleFactor
                    ypts(i + MaxCount) = YFit(i, iset) * YScaleFactor
                    ypts(i) = Y(i, iset) * YScaleFactor
                End If
            Next
        Else
            Pesgo1.PePlot.Method = SGraphPlottingMethod.Point
            Pesgo1.PeData.Subsets = 1
            Pesgo1.PeData.Points = SetCounts(iset)
            ReDim xpts(SetCounts(iset) - 1), ypts(SetCounts(iset) - 1)
            Pesgo1.PeString.SubsetLabels(0) = SetLabels(iset)
            For i = 0 To SetCounts(iset) - 1
                If gfitCurrentFit.X(i, iset) = cMissingValue Then
                    ypts(i) = cMissingValue
                Else
                    xpts(i) = gfitCurrentFit.X(i, iset) * XScaleFactor
                    ypts(i) = YFit(i, iset) * YScaleFactor
                End If
            Next i
        End If
        Pesgo1.PeString.YAxisLabel = TheYLabel
        If (DirFlag And Len(DataFromDirectory)) <> 0 Then
            Pesgo1.PeString.SubTitle = "Data from: " & DataFromDirectory
        End If
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faXDATA, xpts, UBound(xpts) + 1)
        PEvset(Pesgo1.PeSpecial.HObject, PEP_faYDATA, ypts(0), UBound(ypts) + 1)
        Pesgo1.PeFunction.Reinitialize()
        AutoscaleAxes(Pesgo1)
        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
        'Done!
    End Sub

    ''' <summary>
    ''' Copies this fit's settings, data and results into NewFit. Arrays go through ArrayClone with
    ''' NewFit's current array as the target and are then cast back. BoundFlags is assigned
    ''' directly, so both fits then share one array. Fields not set here, such as SavedFileName,
    ''' WasSaved, HScore and the histogram arrays, keep NewFit's own values.
    ''' </summary>
    Public Sub Copy(ByRef NewFit As WNLLSQClass)
        'This routine copies the settings, data and results of this fit into NewFit.
        Dim temp1 As System.Array
        With NewFit
            ' The structure assignment copies GraphOptions' fields, but its ExtraData array is
            ' shared.
            .GraphOptions = GraphOptions
            .DataLoaded = DataLoaded
            .ModelEstablished = ModelEstablished
            .XLogFlag = XLogFlag
            .YLogFlag = YLogFlag
            .IsSimulation = IsSimulation
            .FunctionComputed = FunctionComputed
            .FitCompleted = FitCompleted
            .ConfidenceIntervalsComputed = ConfidenceIntervalsComputed
            .DoBound = DoBound
            .MatrixIsSingular = MatrixIsSingular
            .ParameterUnbounded = ParameterUnbounded
            .IsNewData = IsNewData
            .WasAborted = WasAborted
            .SpreadResiduals = SpreadResiduals
            .DoingFit = DoingFit
            .NoStartParms = NoStartParms
            .DataFromDirectory = DataFromDirectory
            temp1 = .SetLabels
            ArrayClone(CType(SetLabels, System.Array), temp1)
            .SetLabels = DirectCast(temp1, String())
            temp1 = .ParmLabels
            ArrayClone(CType(Me.ParmLabels, System.Array), temp1)
            .ParmLabels = DirectCast(temp1, String())
            temp1 = .ParmUnits
            ArrayClone(CType(ParmUnits, System.Array), temp1)
            .ParmUnits = DirectCast(temp1, String())
            temp1 = .ParmFormats
            ArrayClone(CType(ParmFormats, System.Array), temp1)
            .ParmFormats = DirectCast(temp1, String())
            temp1 = .ParmLabels
            ArrayClone(CType(ParmLabels, System.Array), temp1)
            .ParmLabels = DirectCast(temp1, String())
            .TheXLabel = Me.TheXLabel
            .TheYLabel = Me.TheYLabel
            .TheFitLabel = Me.TheFitLabel
            .MaxParms = Me.MaxParms
            .ModelNumber = Me.ModelNumber
            .NParms = Me.NParms
            .NSets = Me.NSets
            .MaxFitSets = Me.MaxFitSets
            temp1 = .SetCounts
            ArrayClone(CType(SetCounts, System.Array), temp1)
            .SetCounts = DirectCast(temp1, Int16())
            .MaxCount = Me.MaxCount
            temp1 = .ParmsMap
            ArrayClone(CType(ParmsMap, System.Array), temp1)
            .ParmsMap = DirectCast(temp1, Int16())
            temp1 = .ParmsFitted
            ArrayClone(CType(ParmsFitted, System.Array), temp1)
            .ParmsFitted = DirectCast(temp1, Int16())
            .DoConstraints = Me.DoConstraints
            .BoundFlags = Me.BoundFlags
            .ShowIterations = Me.ShowIterations
            .IsWeighted = Me.IsWeighted
            .MaxIterations = Me.MaxIterations
            .Iterations = Me.Iterations
            .NPts = Me.NPts
            .BootstrapRounds = Me.BootstrapRounds
            .MonteCarloRounds = Me.MonteCarloRounds
            .ConfidenceSearchType = Me.ConfidenceSearchType
            temp1 = .X
            ArrayClone(CType(X, System.Array), temp1)
            .X = CType(temp1, System.Single(,))
            temp1 = .Y
            ArrayClone(CType(Y, System.Array), temp1)
            .Y = CType(temp1, System.Single(,))
            temp1 = .YFit
            ArrayClone(CType(YFit, System.Array), temp1)
            .YFit = CType(temp1, System.Single(,))
            temp1 = .Resid
            ArrayClone(CType(Resid, System.Array), temp1)
            .Resid = CType(temp1, System.Single(,))
            temp1 = .Weights
            ArrayClone(CType(Weights, System.Array), temp1)
            .Weights = CType(temp1, System.Single(,))
            .RMS = Me.RMS
            temp1 = .Parms
            ArrayClone(CType(Parms, System.Array), temp1)
            .Parms = CType(temp1, System.Single())
            temp1 = .OldParms
            ArrayClone(CType(OldParms, System.Array), temp1)
            .OldParms = CType(temp1, System.Single())
            temp1 = .StartParms
            ArrayClone(CType(StartParms, System.Array), temp1)
            .StartParms = CType(temp1, System.Single())
            temp1 = .ScaleTable
            ArrayClone(CType(ScaleTable, System.Array), temp1)
            .ScaleTable = CType(temp1, System.Single())
            temp1 = .ConfidenceIntervals
            ArrayClone(CType(ConfidenceIntervals, System.Array), temp1)
            .ConfidenceIntervals = CType(temp1, System.Single(,))
            .ConvergenceLimit = Me.ConvergenceLimit
            .ConfidenceLevel = Me.ConfidenceLevel
            .DesiredF = Me.DesiredF
            temp1 = .ParmBounds
            ArrayClone(CType(ParmBounds, System.Array), temp1)
            .ParmBounds = CType(temp1, System.Single(,))
            .XScaleFactor = Me.XScaleFactor
            .YScaleFactor = Me.YScaleFactor
            .ParmsAccuracy = Me.ParmsAccuracy
            .HighCorrelation = Me.HighCorrelation
            .VeryHighCorrelation = Me.VeryHighCorrelation
            temp1 = .ParameterSets
            ArrayClone(CType(ParameterSets, System.Array), temp1)
            .ParameterSets = CType(temp1, System.Single(,))
            temp1 = .SigmaPlus
            ArrayClone(CType(SigmaPlus, System.Array), temp1)
            .SigmaPlus = CType(temp1, System.Single())
            temp1 = .SigmaMinus
            ArrayClone(CType(SigmaMinus, System.Array), temp1)
            .SigmaMinus = CType(temp1, System.Single())
            .ZScore = Me.ZScore
            .MonteNoise = Me.MonteNoise
            temp1 = .PPt
            ArrayClone(CType(PPt, System.Array), temp1)
            .PPt = CType(temp1, System.Double(,))
            temp1 = .PY
            ArrayClone(CType(PY, System.Array), temp1)
            .PY = CType(temp1, System.Double())
            temp1 = .CC
            ArrayClone(CType(CC, System.Array), temp1)
            .CC = CType(temp1, System.Double(,))
            temp1 = .EP
            ArrayClone(CType(EP, System.Array), temp1)
            .EP = CType(temp1, System.Double())
            temp1 = .DER
            ArrayClone(CType(DER, System.Array), temp1)
            .DER = CType(temp1, System.Double())
            .SSQ = Me.SSQ
            .SSQPrevious = Me.SSQPrevious
            .SSQStart = Me.SSQStart
            .SSQUnWeighted = Me.SSQUnWeighted
            .Alpha = Me.Alpha
        End With
    End Sub

    ''' <summary>
    ''' Fills an NParms by NParms grid from CC, naming the columns and row headers through ParmsMap
    ''' and ParmLabels. Off-diagonal cells above VeryHighCorrelation are shaded salmon, and those
    ''' above HighCorrelation are shaded yellow.
    ''' </summary>
    Friend Sub FillCorrelationGrid(ByVal Correlation As Correlation)
        Dim i, j As Integer, Grid As System.Windows.Forms.DataGridView = Correlation.Grid1
        Grid.TopLeftHeaderCell.Value = "Parameter"
        Grid.DefaultCellStyle.Font = Correlation.Font
        Grid.RowHeadersDefaultCellStyle.Font = Correlation.Font
        Grid.ColumnHeadersDefaultCellStyle.Font = Correlation.Font
        Grid.ColumnHeadersDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Dim fontstyle As New System.Windows.Forms.DataGridViewCellStyle
        fontstyle = Grid.ColumnHeadersDefaultCellStyle.Clone
        fontstyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Grid.ColumnCount = NParms
        Grid.RowCount = NParms
        For j = 0 To NParms - 1
            Grid.Columns(j).Name = ParmLabels(ParmsMap(j))
            Grid.Columns(j).HeaderCell.Style = fontstyle
        Next
        For j = 0 To NParms - 1
            For i = 0 To NParms - 1
                ' Row j, column i shows CC(i, j). The format always shows a sign and four
                ' decimals, so 0.98 appears as +0.9800.
                Grid.Rows(j).Cells(i).Value = Format(CC(i, j), "+0.0000;-0.0000")
            Next
            Grid.Rows(j).HeaderCell.Value = "correlation with " & ParmLabels(ParmsMap(j))
        Next
        Dim monitorstyle As New System.Windows.Forms.DataGridViewCellStyle
        monitorstyle = Grid.DefaultCellStyle.Clone
        monitorstyle.BackColor = Drawing.Color.Yellow
        Dim datastyle As New System.Windows.Forms.DataGridViewCellStyle
        datastyle = Grid.DefaultCellStyle.Clone
        datastyle.BackColor = Drawing.Color.Salmon
        For j = 0 To NParms - 1
            For i = 0 To NParms - 1
                If i <> j Then
                    If Math.Abs(CC(i, j)) > VeryHighCorrelation Then
                        Grid.Rows(j).Cells(i).Style = datastyle
                    ElseIf Math.Abs(CC(i, j)) > HighCorrelation Then
                        Grid.Rows(j).Cells(i).Style = monitorstyle
                    End If
                End If
            Next
        Next
        Grid.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Grid = Nothing
    End Sub

    ''' <summary>
    ''' Renumbers nonnegative entries in order and leaves negative ones unchanged, so {0, -1, 5, 2}
    ''' becomes {0, -1, 1, 2}.
    ''' </summary>
    Public Sub SetParmsFitted()
        'This subroutine stores which parameters are to be fit in variable ParmsFitted.
        Dim i, j As Int16
        For i = 0 To MaxParms - 1
            If ParmsFitted(i) >= 0 Then
                ParmsFitted(i) = j
                j += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Degrees of freedom: 53 points and 3 parameters give 50. The result is zero or negative when
    ''' there are at least as many parameters as points.
    ''' </summary>
    Public Function GetNDF() As Integer
        Return CInt(NPts - NParms)
    End Function

    ''' <summary>
    ''' Uses the same formula that RestoreFit1 applies. With NParms 2, 20 degrees of freedom and a
    ''' critical F of 3.5, DesiredF = 1 + 3.5 * 2 / 20 = 1.35.
    ''' </summary>
    Public Sub CalcDesiredF()
        Dim PForF, firstf As Single
        PForF = 1 - ConfidenceLevel
        firstf = CriticalF(PForF, NParms, GetNDF()) 'ConfidenceLevel is NOT changed in this subroutine
        DesiredF = 1 + firstf * NParms / GetNDF()
    End Sub


    ''' <summary>
    ''' Root mean square over NPts points, using the unweighted sum when weights apply. For example,
    ''' an SSQ of 0.5 over 50 points gives sqrt(0.01) = 0.1.
    ''' </summary>
    Public Sub CalcRMS()
        If Not FunctionComputed Then            'if user has changed a parameter but not called fcn 
            CalcSSQ()                           'since then, then SSQ must be recalculated
        End If
        If IsWeighted <> 0 Then
            RMS = CSng(Math.Sqrt(SSQUnWeighted / NPts))
        Else
            RMS = CSng(Math.Sqrt(SSQ / NPts))
        End If
    End Sub

    ''' <summary>
    ''' Runs test on the residual signs of all sets together. From the second point of each set, n1
    ''' counts nonnegative residuals, n2 counts negative ones, and ip counts sign changes between
    ''' neighbours. rtm is the expected runs count, 2 * n1 * n2 / (n1 + n2) + 1, and rtsd is the
    ''' variance. With n1 = n2 = 10 these are 11 and about 4.74, so ip = 5 gives ZScore = |5 - 11| /
    ''' 2.18, about 2.76.
    ''' </summary>
    Public Sub CalcZ() 'calculates runs-test Z score in WNLLSQClass
        Dim ip, n1, n2 As Long
        Dim i, j As Integer, rtm, rtsd As Single
        ' Resid is built only if it does not exist yet, so an existing Resid is used as it stands.
        If Resid Is Nothing Then CalcResiduals(False)
        For i = 0 To NSets - 1
            'for each set, calculate runs for that set and add it to the overall count
            'first point in each set:
            For j = 1 To SetCounts(i) - 1
                If j = 0 Then
                    If Math.Sign(Resid(j - 1, i)) <> -1 Then
                        'Second point has to happen, so don't change runs
                        n1 = n1 + 1  'First point is positive (n = 1)
                    Else
                        n2 = n2 + 1  'First point is negative (n = 2)
                    End If
                ElseIf Math.Sign(Resid(j, i)) <> -1 And Math.Sign(Resid(j - 1, i)) <> -1 Then
                    'If PRESENT AND PREVIOUS POINTS BOTH POSITIVE
                    n1 = n1 + 1
                ElseIf Math.Sign(Resid(j, i)) <> -1 And Math.Sign(Resid(j - 1, i)) = -1 Then
                    'PRESENT POINT POSITIVE, PREVIOUS POINT NEGATIVE"
                    n1 = n1 + 1
                    ip = ip + 1
                ElseIf Math.Sign(Resid(j, i)) = -1 And Math.Sign(Resid(j - 1, i)) <> -1 Then
                    'PRESENT POINT NEGATIVE, PREVIOUS POINT POSITIVE
                    ip = ip + 1
                    n2 = n2 + 1
                Else
                    'Both negative - count stays same
                    n2 = n2 + 1
                End If
            Next j
        Next i
        rtm = 2.0F * n1 * n2 / (n1 + n2) + 1.0F
        rtsd = CSng(2.0F * n1 * n2 * (2.0F * n1 * n2 - n1 - n2) / ((n1 + n2) ^ 2 * (n1 + n2 - 1)))
        ZScore = CSng(Math.Abs((ip - rtm) / Math.Sqrt(rtsd))) 'should be positive, but to make sure...
    End Sub

    ''' <summary>
    ''' Splits the number into its whole part, tenths digit and hundredths digit. For example, 1.23
    ''' gives 1, then 12 - 10 = 2, then 123 - (100 + 20) = 3, producing "1.2.3".
    ''' </summary>
    Public Function VersionToString(ByVal version As Single) As String
        'converts numeric version to string with at least 3 digits and no trailing zeros, e.g. "0.775" "10.99.33" "3.0.23"
        Dim v1, v2, v3 As Integer
        v1 = CInt(version - (version Mod 1))
        v2 = CInt((Fix(10 * version) - Fix(10 * v1)))
        v3 = CInt((CInt(100 * version) - (Fix(100 * v1) + Fix(10 * v2))))
        Return Format(v1, "") & "." & Format(v2, "") & "." & Format(v3, "")
    End Function

    ''' <summary>
    ''' Runs CalcH, which may change Bars, then draws the actual and expected residual counts as two
    ''' subsets, with the H score in the title. Bar centres span -ResidualHistogramScale to
    ''' +ResidualHistogramScale: a scale of 0.5 with 10 bars gives width 0.1 and centres from -0.45
    ''' to 0.45, multiplied by YScaleFactor.
    ''' </summary>
    Public Sub ResidualPlotHistogram(ByRef Bars As Integer, ByVal Pesgo1 As Gigasoft.ProEssentials.Pesgo)
        'This routine shows a histogram, ResidualHistogramScale is the rightmost value on the plot 
        'in terms of standard deviations.
        Dim bar As Integer
        Dim barwidth As Single
        CalcH(Bars)
        SetGraphDefaults(Pesgo1)
        Pesgo1.PeLegend.Show = True
        Pesgo1.PeLegend.Style = LegendStyle.TwoLine
        Pesgo1.PeLegend.Location = LegendLocation.Bottom
        Pesgo1.PeUserInterface.Menu.ShowLegend = 0
        Pesgo1.PeConfigure.ImageAdjustRight = 140 'allows text in legend to fit
        Pesgo1.PeUserInterface.Menu.CustomMenuState(0, 0) = CType(0, CustomMenuState)
        Pesgo1.PeUserInterface.Menu.CustomMenu(0, 0) = CType(1, CustomMenu)
        barwidth = 2 * ResidualHistogramScale / CSng(Bars)
        Pesgo1.PePlot.Option.BarWidth = CDbl(barwidth)
        Pesgo1.PePlot.Option.GradientBars = 8
        Pesgo1.PePlot.RYAxisComparisonSubsets = 1
        Pesgo1.PeData.Points = Bars
        Pesgo1.PeData.Subsets = 2   '1st set is percentage occurrence of residuals, 2nd set is expected histogram shape for random residuals
        Pesgo1.PePlot.Method = SGraphPlottingMethod.Bar
        Pesgo1.PePlot.MethodII = CType(1, SGraphPlottingMethodII)
        Pesgo1.PeString.SubsetLabels(0) = "Actual Frequency"
        Pesgo1.PeString.SubsetLabels(1) = "Predicted Frequency (for random residuals)"
        Pesgo1.PePlot.SubsetColors(0) = Drawing.Color.DarkGray
        Pesgo1.PePlot.SubsetColors(1) = Drawing.Color.Red
        Pesgo1.PeString.XAxisLabel = "Residual (" & ParmUnits(0) & ")"
        Pesgo1.PeString.YAxisLabel = "Frequency"
        Pesgo1.PeString.RYAxisLabel = ""
        Pesgo1.PeGrid.Option.ShowRYAxis = CType(3, ShowAxis)
        Pesgo1.PePlot.SubsetLineTypes(1) = LineType.ExtraThickSolid
        'one subset is the actual frequency and the other is the expected frequency
        For bar = 0 To Bars - 1
            Pesgo1.PeData.X(0, bar) = CSng(YScaleFactor * ((bar + 0.5) * barwidth - ResidualHistogramScale)) 'graph is divided into Bars-1 equal parts; -XAxis to +XAxis in two parts (negative and positive)
            Pesgo1.PeData.Y(0, bar) = CSng(ResidualFrequencies(bar))
            Pesgo1.PeData.X(1, bar) = CSng(YScaleFactor * ((bar + 0.5) * barwidth - ResidualHistogramScale))
            Pesgo1.PeData.Y(1, bar) = CSng(ExpectedResidualFrequencies(bar))
        Next
        Pesgo1.PeFunction.Reinitialize()
        AutoscaleYAxis(Pesgo1)
        AutoscaleXAxis(Pesgo1)
        ' The right axis copies the left axis's range and ticks, so both subsets read against the
        ' same scale.
        Pesgo1.PeGrid.Configure.ManualMaxRY = Pesgo1.PeGrid.Configure.ManualMaxY
        Pesgo1.PeGrid.Configure.ManualMinRY = Pesgo1.PeGrid.Configure.ManualMinY
        Pesgo1.PeGrid.Configure.ManualRYAxisTick = Pesgo1.PeGrid.Configure.ManualYAxisTick
        Pesgo1.PeGrid.Configure.ManualRYAxisLine = Pesgo1.PeGrid.Configure.ManualYAxisLine
        Pesgo1.PeGrid.Option.ShowTickMarkRY = Pesgo1.PeGrid.Option.ShowTickMarkY
        Pesgo1.PePlot.MarkDataPoints = False
        Pesgo1.PeUserInterface.Cursor.PromptTracking = False
        Pesgo1.PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.None
        Pesgo1.PeUserInterface.HotSpot.Data = True
        ' HScore is shown as a percentage, so 0.0123 appears as 1.23%.
        Pesgo1.PeString.MainTitle = "H score = " & Format(100 * HScore, "0.00") & "%"
        Pesgo1.PeGrid.Configure.ManualMinY = 0
        Pesgo1.PeGrid.Configure.ManualMinRY = 0
        Pesgo1.PeFunction.ReinitializeResetImage()
        Pesgo1.Refresh()
    End Sub

    ''' <summary>
    ''' Sorts every residual into numBars equal bins over -R to R, where R is the largest absolute
    ''' residual, then compares the counts with those expected for normal residuals of the current
    ''' RMS. HScore is the sum of (actual - expected)^2 divided by the sum of expected^2, and Bars
    ''' returns the number of bins used.
    ''' </summary>
    Public Sub CalcH(ByRef Bars As Integer)
        Dim i, j, numBars, binIndex As Integer, ReqResid, BarWidth As Single
        Dim ResidualTotalSquare, ExpectedSquareTotal As Double, found As Boolean = True
        If Bars > 9 Then
            ' Above 9, the requested count is used unchanged, since 2 * Bars / 2 equals Bars.
            numBars = CInt(2 * Bars / 2)
            found = False
        Else
            numBars = 200 'if Bars <= 9 then the number of bars is chosen automatically, starting from 200
        End If
        If Resid Is Nothing Then CalcResiduals(False)
        'then calculate the max and the min
        For i = 0 To NSets - 1
            For j = 0 To SetCounts(i) - 1
                If Math.Abs(Resid(j, i)) > ReqResid Then
                    ReqResid = Math.Abs(Resid(j, i))
                End If
            Next
        Next
        ResidualHistogramScale = ReqResid
        Do
            ReDim ResidualFrequencies(numBars - 1)
            BarWidth = 2 * ReqResid / numBars
            For i = 0 To NSets - 1
                For j = 0 To SetCounts(i) - 1
                    ' With R 0.5 and 10 bins of width 0.1, residual -0.5 goes to bin 0 and 0.12 to
                    ' bin 6. A residual of 0.5 would land in bin 10, so it is clamped to bin 9.
                    binIndex = CInt(Fix((Resid(j, i) + ReqResid) / BarWidth))
                    If binIndex > numBars - 1 Then
                        binIndex = numBars - 1
                    ElseIf binIndex < 0 Then
                        binIndex = 0
                    End If
                    ResidualFrequencies(binIndex) += 1
                Next
            Next
            If found Then
                'only adjust the number of bars when it is chosen automatically
                j = 0  'find the highest frequency
                For i = 0 To numBars - 1
                    If ResidualFrequencies(i) > j Then j = ResidualFrequencies(i)
                Next
                ' In automatic mode, the count shrinks to two thirds while the tallest bin has
                ' fewer than 400 points (200, 133, 89, 59 and so on) and doubles when it has more
                ' than 1200. It stops in between, or once shrinking no longer changes the count.
                If j < 400 Then
                    If CInt(2 * (numBars / 3)) = numBars Then Exit Do
                    numBars = CInt(2 * (numBars / 3))
                ElseIf j > 1200 Then
                    numBars = 2 * numBars
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        Bars = numBars
        ReDim ExpectedResidualFrequencies(numBars - 1)
        ' Expected counts fill outward from the middle. Bin i above the centre covers i to i + 1
        ' bar widths in units of RMS, and its mirror bin below gets the same count. With NPts 1000
        ' and a bar width equal to RMS, the two central bins each get about 1000 * 0.341 = 341.
        For i = 0 To CInt((numBars / 2) - 1)
            'calculate the expected residual differences
            ExpectedResidualFrequencies(CInt((i + numBars / 2))) = CInt((CDbl(NPts * NormalProbability(i * BarWidth / RMS, (i + 1) * BarWidth / RMS)))) 'number of randomly distributed points with magnitude of i*barwidth
            ExpectedResidualFrequencies(CInt((numBars / 2) - i - 1)) = ExpectedResidualFrequencies(CInt((i + numBars / 2))) 'Since it is sign independent, they are the same on the negative side
        Next
        For i = 0 To numBars - 1

            ResidualTotalSquare += (ResidualFrequencies(i) - ExpectedResidualFrequencies(i)) ^ 2
            ExpectedSquareTotal += ExpectedResidualFrequencies(i) ^ 2
        Next
        ' A perfect match gives 0; the score grows with the squared misfit relative to the
        ' expected counts.
        HScore = CSng(ResidualTotalSquare / ExpectedSquareTotal)
    End Sub

    ''' <summary>
    ''' Applies the trapezoid rule with 20 intervals over 21 points, halving the end points, then
    ''' multiplies by the step and divides by sqrt(2 * pi). From 0 to 1 this gives about 0.341.
    ''' Equal limits give 0, and reversed limits give a negative area.
    ''' </summary>
    Public Function NormalProbability(ByVal sigma1 As Single, ByVal sigma2 As Single) As Single
        'calculate value of area under Gaussian between two points in terms of sigma (area under whole curve=1)
        'The next step is to integrate from x1 to x2 with 20 trapezoids. Mathematical aside: If there are n trapezoids, then there are n-1 full areas and 2 half areas. By the trapezoid rule, you get exp(-x0^2/2+ exp(-x1^2-...+exp(-xn^2/2
        Dim points As Integer = 20 'number of trapezoids, must be even number (>2), but return seems to be the same for all number of trapezoids
        Dim TrapSum As Single, ii As Integer, currentx As Single, increment As Single, C As Double = Math.Sqrt(2 * Math.PI) 'constant to get area right
        increment = CSng((sigma2 - sigma1) / (points))
        For ii = 0 To points 'numerically integrate
            currentx = CSng(sigma1 + ii * increment) 'ii*increment represents length along x axis, curretx represents value on x axis
            If ii = 0 Or ii = points Then
                TrapSum += CSng(0.5 * Math.Exp((-currentx * currentx) / 2))
            Else
                TrapSum += CSng(Math.Exp((-currentx * currentx) / 2))
            End If
        Next
        Return CSng(TrapSum * increment / C) 'integral between points * (distance) / constant
    End Function

End Class
