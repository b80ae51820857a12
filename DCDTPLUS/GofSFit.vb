Public Class GofSFit
    Inherits WNLLSQClass

    Public DoMW As Boolean = True
    Enum MWUnitsEnum
        SoverD = 0
        Buoyant = 1
        TrueM = 2
    End Enum
    ' DoConstraints: 0 none; bit 1 s constraints, bit 2 M constraints.
    Enum ConstraintsEnum
        IS_NONE = 0
    End Enum
    Structure SConstraint
        Dim Linked As Short 'boolean; 0 False is off
        Dim LinkedTo As Short
        Dim Ratio As Single
    End Structure

    Public FitDCDT As Boolean
    Public ImprovedMethod As Boolean
    Public NumSConstraints As Short
    Public NumMConstraints As Short
    Public MaxSpecies As Short
    Public NumSpecies As Short
    Public FitPoints() As Short
    Public Oldspecies As Short
    Public kDaUnits As MWUnitsEnum
    Public SConstraints() As SConstraint
    Public MConstraints() As SConstraint
    Public FitSMin As Single
    Public FitSMax As Single

    ''' <summary>
    ''' Copies this fit's settings into nfit after the base-class fields.
    ''' </summary>
    Public Overloads Sub Copy(ByRef nfit As GofSFit)
        Dim cc As WNLLSQClass = nfit
        MyBase.Copy(cc)
        ' nfit is taken back from cc so the fields below land on whatever object the base Copy
        ' left there.
        nfit = cc
        nfit.FitDCDT = Me.FitDCDT
        nfit.DoMW = Me.DoMW
        nfit.ImprovedMethod = Me.ImprovedMethod
        nfit.NumSConstraints = Me.NumSConstraints
        nfit.NumMConstraints = Me.NumMConstraints
        nfit.MaxSpecies = Me.MaxSpecies
        nfit.NumSpecies = Me.NumSpecies
        MatInv.ArrayClone(Me.FitPoints, nfit.FitPoints)
        nfit.kDaUnits = Me.kDaUnits
        ' These arrays are cloned, so each fit keeps its own constraints afterwards. FitPoints
        ' goes through MatInv.ArrayClone.
        nfit.SConstraints = If(Me.SConstraints Is Nothing, Nothing, DirectCast(Me.SConstraints.Clone(), SConstraint()))
        nfit.MConstraints = If(Me.MConstraints Is Nothing, Nothing, DirectCast(Me.MConstraints.Clone(), SConstraint()))
        nfit.FitSMin = Me.FitSMin
        nfit.FitSMax = Me.FitSMax
    End Sub
    ''' <summary>
    ''' Writes the fit report into rtb. IsReport (the printed or copied report, not the log) adds a
    ''' title line; WithHeading the description of the data and the fitting model (PrintHeading).
    ''' Then the parameter tables, the fit statistics, the constraints and what the fit implies.
    ''' </summary>
    Public Sub PrintReport(ByVal IsReport As Boolean, ByVal WithHeading As Boolean, ByVal rtb As MyControls.MyRichTextBox)
        Dim numhigh, numhigh2 As Integer
        If IsReport Then
            rtb.AppendRTFCodes("\b " & TheProgram & " " & TheProgramVersion & " fit report, " & gfrmCurrentfrmMain.Text & ", " & Format(Now, "g") & "\b0\par\par")
        End If
        If WithHeading Then PrintHeading(rtb)
        rtb.AppendRTFCodes("\b Fitted parameters:\b0\par\par")
        rtb.AppendTable(ParameterTable(True), True, True)
        If UBound(ParameterTable(False), 1) > 0 Then
            rtb.AppendRTFCodes("\par\b Fixed or constrained parameters:\b0\par\par")
            rtb.AppendTable(ParameterTable(False), True, True)
        End If
        rtb.AppendTextLine("")
        rtb.AppendTextLine("Sum of squared residuals = " & Format(SSQ * YScaleFactor * YScaleFactor, "0.0###E-0") & _
            ", r.m.s. residual = " & Format(RMS * YScaleFactor, "0.0###E-0") & ", degrees of freedom = " & Format(GetNDF(), ""))
        If IsWeighted Then rtb.AppendTextLine("Reduced chi squared = " & Format(SSQ / GetNDF(), "0.0###E-0"))
        rtb.AppendTextLine("Runs test Z score = " & Format(ZScore, "0.00"))
        CheckCorrelations(numhigh, numhigh2)
        If numhigh + numhigh2 > 0 Then rtb.AppendTextLine(CorrelationWarning(numhigh, numhigh2))
        rtb.AppendTextLine("")
        If DoConstraints <> ConstraintsEnum.IS_NONE Then PrintConstraints(rtb)
        PrintPostFitAdditions(rtb)
    End Sub

    ''' <summary>
    ''' The fitted parameters (Fitted) or the fixed and constrained ones as rows of text below a
    ''' header row, in external units and the fit's formats. Fitted rows give the confidence limits
    ''' once computed, otherwise the standard error: the fit's sigma times the root of the diagonal
    ''' of the inverted normal matrix, taken to external units.
    ''' </summary>
    Friend Function ParameterTable(ByVal Fitted As Boolean) As String(,)
        Dim table(,) As String
        Dim i, n, p As Integer
        Dim sigma, se As Single
        If Fitted Then
            If ConfidenceIntervalsComputed Then
                ReDim table(NParms, 4)
                table(0, 2) = Format(100 * ConfidenceLevel, "0.#") & "% lower limit"
                table(0, 3) = Format(100 * ConfidenceLevel, "0.#") & "% upper limit"
            Else
                ReDim table(NParms, 3)
                table(0, 2) = "Standard error"
            End If
            table(0, UBound(table, 2)) = "Units"
            If IsWeighted Then sigma = CSng(Math.Sqrt(SSQ / GetNDF())) Else sigma = RMS
            For i = 0 To NParms - 1
                p = ParmsMap(i)
                table(i + 1, 0) = ParmLabels(p)
                table(i + 1, 1) = Format(IntToExt(Parms(p), p), ParmFormats(p))
                If ConfidenceIntervalsComputed Then
                    table(i + 1, 2) = Format(IntToExt(ConfidenceIntervals(i, 0), p), ParmFormats(p))
                    table(i + 1, 3) = Format(IntToExt(ConfidenceIntervals(i, 1), p), ParmFormats(p))
                Else
                    se = CSng(Math.Sqrt(Math.Abs(PPt(i, i)))) * sigma
                    table(i + 1, 2) = Format((IntToExt(Parms(p) + se, p) - IntToExt(Parms(p) - se, p)) / 2, ParmFormats(p))
                End If
                table(i + 1, UBound(table, 2)) = ParmUnits(p)
            Next
        Else
            For p = 0 To MaxParms - 1
                If ParmsFitted(p) = -1 Or ParmsFitted(p) = -3 Then n += 1
            Next
            ReDim table(n, 3)
            table(0, 2) = "Units"
            table(0, 3) = "Status"
            n = 0
            For p = 0 To MaxParms - 1
                If ParmsFitted(p) = -1 Or ParmsFitted(p) = -3 Then
                    n += 1
                    table(n, 0) = ParmLabels(p)
                    table(n, 1) = Format(IntToExt(Parms(p), p), ParmFormats(p))
                    table(n, 2) = ParmUnits(p)
                    If ParmsFitted(p) = -1 Then table(n, 3) = "fixed" Else table(n, 3) = "constrained"
                End If
            Next
        End If
        table(0, 0) = "Parameter"
        table(0, 1) = "Value"
        Return table
    End Function

    ''' <summary>
    ''' The warning for the pairs CheckCorrelations counted above HighCorrelation (numhigh) and
    ''' above VeryHighCorrelation (numhigh2).
    ''' </summary>
    Friend Function CorrelationWarning(ByVal numhigh As Integer, ByVal numhigh2 As Integer) As String
        Return "Warning---there are " & Format(numhigh, "") & " parameters with cross-correlations > " & _
            Format(HighCorrelation, "") & " and " & Format(numhigh2, "") & " parameters above " & Format(VeryHighCorrelation, "")
    End Function

End Class
