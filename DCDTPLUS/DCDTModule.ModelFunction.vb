' Supplies the numeric core of the curve fit: fcn evaluates the model at one data point by summing
' per-species contributions plus an offset and storing each contribution, and Deriv then builds
' the derivative row for that same point by forward differences against those stored values.
' Parameters are laid out in triplets per species (amplitude, s, then D or a molar-mass form),
' with slot 15 as a baseline offset. DoConstraint recomputes linked parameters from their
' partners. The static constraint table and the HoldDER and Species arrays are rebuilt only when
' the point index is zero, so each pass must start at point 0, with fcn run for a point before
' Deriv. Error-function helpers, parameter labels and units, scaling of external values and a
' newest-directory search complete the module.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32

Imports DCDTPLUS.WGNLLS1
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials

Partial Module DCDTModule
#Region " Data "

    'Data relevant to the global module and thus the main form

    'Array declarations

#End Region 'Data
#Region " Curve fitting "

    ''' <summary>
    ''' Fills DER, indexed through ParmsFitted, with the partial derivatives at point pt. The
    ''' amplitude entry is the stored species value itself. The s and D/M entries are forward
    ''' differences with steps of 1% and 2% of the current value. Parameters that are not fitted but
    ''' are constrained have their derivative held in HoldDER, and the constraint passes then carry
    ''' it onto the fitted partners by the chain rule.
    ''' </summary>
    Public Sub Deriv(ByRef pt As Integer, ByRef iset As Integer, ByRef U As Double)
        'Calculates derivatives by finite difference for use in Levenberg's routine and error mapping
        Static U1 As Single, U2 As Single
        ' Kept between calls and built only when pt is 0. True marks a slot that a constraint
        ' derives from another, so its derivative is needed even when it is not fitted.
        Static ConstraintTable() As Boolean
        On Error GoTo GotError
        Dim f As Int16
        With gfitCurrentFit
            'Set up linear U(r,t) derivatives with respect to D(20,w) and S
            If pt = 0 Then
                If gdcCurrentDCDT.UseTrueMean Then
                    U1 = Math.Sqrt(gdcCurrentDCDT.TrueMeanT / 2.0E-07) * 2000000.0 / (gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus * gdcCurrentDCDT.MeanT)
                    U2 = 2.0E-13F * gdcCurrentDCDT.OmegaSquared * gdcCurrentDCDT.TrueMeanT
                Else
                    U1 = Math.Sqrt(gdcCurrentDCDT.MeanT / 2.0E-07) * 2000000.0 / (gdcCurrentDCDT.OmegaSquared * gscnCurrentScans.Meniscus * gdcCurrentDCDT.MeanT)
                    U2 = 2.0E-13F * gdcCurrentDCDT.OmegaSquared * gdcCurrentDCDT.MeanT
                End If

                'Setup constraint table
                ReDim ConstraintTable(.MaxParms - 1)
                ReDim HoldDER(.MaxParms - 1)

                ' Constraint species numbers are 1-based, so species k owns slots 3(k-1) to
                ' 3(k-1)+2. An s constraint marks the linked species' s slot, and an M constraint
                ' marks its D/M slot. A negative M ratio also marks the partner's s slot. Example:
                ' Linked = 2 marks slot 4 for s or slot 5 for D/M.
                If .DoConstraints Then
                    For f = 0 To .NumSConstraints - 1
                        ConstraintTable(3 * (.SConstraints(f).Linked - 1) + 1) = True
                    Next f
                    For f = 0 To .NumMConstraints - 1
                        ConstraintTable(3 * (.MConstraints(f).Linked - 1) + 2) = True
                        If .MConstraints(f).Ratio < 0 Then
                            ConstraintTable(3 * (.MConstraints(f).LinkedTo - 1) + 1) = True
                        End If
                    Next f
                End If
            End If
            Dim Parm1 As Integer, Parm2 As Integer
            Dim WhichSp As Integer
            Dim DTemp As Single
            Dim ix As Single
            For f = 0 To .NumSpecies - 1
                WhichSp = 3 * f
                Parm1 = WhichSp + 1
                Parm2 = WhichSp + 2
                ' ExtToInt stores amplitudes as logarithms, so the derivative of a contribution
                ' with respect to its amplitude equals the contribution itself, taken from what
                ' fcn stored for this point.
                If .ParmsFitted(WhichSp) > -1 Then .DER(.ParmsFitted(WhichSp)) = gdcCurrentDCDT.Species(pt, f)

                ' Forward difference on s: raise it by 1%, re-evaluate this species alone, divide
                ' the change by the step, then restore the value. Example: s = 4 gives a step of
                ' 0.04. IsDeriv is 1 only while the perturbed value is in place.
                If .ParmsFitted(Parm1) > -1 Then
                    ix = .Parms(Parm1)
                    DTemp = 0.01 * ix
                    .Parms(Parm1) += DTemp
                    IsDeriv = 1
                    If .FitDCDT Then
                        .DER(.ParmsFitted(Parm1)) = (Species_dcdt(f, .X(pt, 0)) - gdcCurrentDCDT.Species(pt, f)) / DTemp
                    Else
                        .DER(.ParmsFitted(Parm1)) = (Species_gofs(f, pt) - gdcCurrentDCDT.Species(pt, f)) / DTemp
                    End If
                    IsDeriv = 0
                    .Parms(Parm1) = ix
                Else
                    ' Not fitted but needed by a constraint: the same difference goes to HoldDER,
                    ' keyed by parameter slot rather than fitted position, for the constraint
                    ' passes below.
                    If ConstraintTable(Parm1) Then
                        ix = .Parms(Parm1)
                        DTemp = 0.01 * ix
                        .Parms(Parm1) += DTemp
                        IsDeriv = 1
                        If .FitDCDT Then
                            HoldDER(Parm1) = (Species_dcdt(f, .X(pt, 0)) - gdcCurrentDCDT.Species(pt, f)) / DTemp
                        Else
                            HoldDER(Parm1) = (Species_gofs(f, pt) - gdcCurrentDCDT.Species(pt, f)) / DTemp
                        End If
                        IsDeriv = 0
                        .Parms(Parm1) = ix
                    End If
                End If

                If .ParmsFitted(Parm2) > -1 Then
                    ix = .Parms(Parm2)
                    ' D or M uses a 2% step and IsDeriv 2. For example, a value of 50 is raised by
                    ' 1 before the species is re-evaluated.
                    DTemp = 0.02 * ix
                    .Parms(Parm2) += DTemp
                    IsDeriv = 2
                    If .FitDCDT Then
                        .DER(.ParmsFitted(Parm2)) = (Species_dcdt(f, .X(pt, 0)) - gdcCurrentDCDT.Species(pt, f)) / DTemp
                    Else
                        .DER(.ParmsFitted(Parm2)) = (Species_gofs(f, pt) - gdcCurrentDCDT.Species(pt, f)) / DTemp
                    End If
                    IsDeriv = 0
                    .Parms(Parm2) = ix
                Else
                    If ConstraintTable(Parm2) Then
                        ix = .Parms(Parm2)
                        DTemp = 0.02 * ix
                        .Parms(Parm2) += DTemp
                        IsDeriv = 2
                        If .FitDCDT Then
                            HoldDER(Parm2) = (Species_dcdt(f, .X(pt, 0)) - gdcCurrentDCDT.Species(pt, f)) / DTemp
                        Else
                            HoldDER(Parm2) = (Species_gofs(f, pt) - gdcCurrentDCDT.Species(pt, f)) / DTemp
                        End If
                        IsDeriv = 0
                        .Parms(Parm2) = ix
                    End If
                End If

            Next f

            'Apply constraint partial derivatives 
            If CBool(.DoConstraints And 2) Then
                ' Bit 2 of DoConstraints enables molar-mass constraints. Parm1 is the linked
                ' species' D/M slot and Parm2 the partner's, with Parm1 - 1 and Parm2 - 1 the
                ' matching s slots. For example, Linked = 1 and LinkedTo = 2 give Parm1 = 2 and
                ' Parm2 = 5.
                For f = 0 To gfitCurrentFit.NumMConstraints - 1
                    Parm1 = 3 * gfitCurrentFit.MConstraints(f).Linked - 1
                    Parm2 = 3 * gfitCurrentFit.MConstraints(f).LinkedTo - 1
                    ' With a positive ratio, DoConstraint sets the linked value to Ratio times the
                    ' partner's, so the partner's D/M gains Ratio times the held derivative. The
                    ' partner's s term goes to DER if that slot is fitted, otherwise to HoldDER
                    ' for the s-constraint pass.
                    If .MConstraints(f).Ratio > 0 Then
                        If .ParmsFitted(Parm2 - 1) > -1 Then
                            .DER(.ParmsFitted(Parm2 - 1)) -= HoldDER(Parm1) * .Parms(Parm2) / .Parms(Parm2 - 1)
                        ElseIf ConstraintTable(Parm2 - 1) Then
                            HoldDER(Parm2 - 1) -= HoldDER(Parm1) * .Parms(Parm2) / .Parms(Parm2 - 1)
                        End If
                        If .ParmsFitted(Parm2) > -1 Then .DER(.ParmsFitted(Parm2)) += .MConstraints(f).Ratio * HoldDER(Parm1)
                    Else
                        ' With a non-positive ratio, the linked value follows the partner value
                        ' times (linked s / partner s)^1.5. The held derivative is therefore
                        ' spread over both s slots and the partner D/M through that power law.
                        If .ParmsFitted(Parm2 - 1) > -1 Then
                            .DER(.ParmsFitted(Parm2 - 1)) -= 1.5F * HoldDER(Parm1) * .Parms(Parm2) * (.Parms(Parm1) / .Parms(Parm2)) ^ 1.5 / .Parms(Parm2 - 1)
                        ElseIf ConstraintTable(Parm2 - 1) Then
                            HoldDER(Parm2 - 1) -= 1.5F * HoldDER(Parm1) * .Parms(Parm2) * (.Parms(Parm1) / .Parms(Parm2)) ^ 1.5 / .Parms(Parm2 - 1)
                        End If
                        If .ParmsFitted(Parm1 - 1) > -1 Then
                            .DER(.ParmsFitted(Parm1 - 1)) -= 1.5F * HoldDER(Parm1) * .Parms(Parm2 - 1) * Math.Sqrt(.Parms(Parm1) / .Parms(Parm2))
                        ElseIf ConstraintTable(Parm1 - 1) Then
                            HoldDER(Parm1 - 1) -= 1.5F * HoldDER(Parm1) * .Parms(Parm2 - 1) * Math.Sqrt(.Parms(Parm1) / .Parms(Parm2))
                        End If
                        If .ParmsFitted(Parm2) > -1 Then .DER(.ParmsFitted(Parm2)) -= (.Parms(Parm1) / .Parms(Parm2)) ^ 1.5 * HoldDER(Parm1)
                    End If
                Next f
            End If
            'Apply s constraint partial derivatives 
            If CBool(.DoConstraints And 1) Then
                ' Bit 1 enables s constraints. This pass runs after the molar-mass pass, so any s
                ' derivative added to HoldDER there is carried on as well. Slot 3k - 2 is the s
                ' slot of 1-based species k.
                For f = 0 To gfitCurrentFit.NumSConstraints - 1
                    Parm1 = 3 * gfitCurrentFit.SConstraints(f).Linked - 2
                    Parm2 = 3 * gfitCurrentFit.SConstraints(f).LinkedTo - 2
                    .DER(.ParmsFitted(Parm2)) += gfitCurrentFit.SConstraints(f).Ratio * HoldDER(Parm1)
                Next f
            End If

            ' fcn adds the offset unchanged, so its derivative is 1.
            If .ParmsFitted(15) > -1 Then .DER(.ParmsFitted(15)) = 1
        End With
Leave:

        Exit Sub
' Any runtime error in the differences lands here and marks the fit as aborted instead of raising.
GotError:
        MsgBox("Math error during derivative calculation", MsgBoxStyle.Critical, TheProgram)
        gfitCurrentFit.WasAborted = True
    End Sub

    ''' <summary>
    ''' s constraints are applied first, so M constraints with a non-positive ratio, which read both
    ''' s values, see the updated linked s. Examples: Ratio 2 with partner value 5 gives 10; s
    ''' values 4 and 1 with partner D/M 3 give 3 × 4^1.5 = 24.
    ''' </summary>
    Public Sub DoConstraint()
        'Update all constrained parameters to reflect current parameters
        Dim n As Integer
        With gfitCurrentFit

            For n = 0 To .NumSConstraints - 1
                .Parms(3 * (.SConstraints(n).Linked - 1) + 1) = .SConstraints(n).Ratio * .Parms(3 * (.SConstraints(n).LinkedTo - 1) + 1)
            Next n

            For n = 0 To .NumMConstraints - 1
                If .MConstraints(n).Ratio > 0 Then
                    .Parms(3 * (.MConstraints(n).Linked - 1) + 2) = .MConstraints(n).Ratio * .Parms(3 * (.MConstraints(n).LinkedTo - 1) + 2)
                Else
                    .Parms(3 * (.MConstraints(n).Linked - 1) + 2) = .Parms(3 * (.MConstraints(n).LinkedTo - 1) + 2) * ((.Parms(3 * (.MConstraints(n).Linked - 1) + 1) / .Parms(3 * (.MConstraints(n).LinkedTo - 1) + 1)) ^ 1.5)
                End If
            Next
        End With
    End Sub

#End Region 'Curve Fitting
#Region " Error function "

    ''' <summary>
    ''' Complementary error function. A tiny |X| returns 1, an |X| above 20 uses the leading
    ''' asymptotic term, and any other |X| uses a polynomial in N1 = 2/(2+|X|) inside an
    ''' exponential. Negative X uses 2 minus the value for |X|. Example: X = -1 gives about 2 -
    ''' 0.1573 = 1.8427.
    ''' </summary>
    Public Function ErrFcc2(ByRef X As Double) As Double
        Dim N1 As Double, N2 As Double, Z As Double
        Z = Math.Abs(X)
        If Z < 0.00000003 Then
            N2 = 1
        Else
            If Z > 20 Then
                N2 = Math.Exp(-Z * Z) / (Z * 1.7724538509084)
            Else
                N1 = 2 / (2 + Z)
                N2 = -1.13520398 + N1 * (1.48851587 + N1 * (-0.82215223 + N1 * 0.17087277))
                N2 = 0.09678418 + N1 * (-0.18628806 + N1 * (0.27886807 + N1 * N2))
                N2 = -1.26551223 + N1 * (1.00002368 + N1 * (0.37409196 + N1 * N2))
                N2 = N1 * Math.Exp(-Z * Z + N2)
            End If
        End If

        If X < 0 Then ErrFcc2 = 2 - N2 Else ErrFcc2 = N2
    End Function

    ''' <summary>
    ''' Error function chosen by the range of |X|: 0 below 1e-7, the asymptotic form above 5, the
    ''' series in ErrFuncIter above 1.5, and a fixed polynomial in X squared otherwise. The result
    ''' for |X| takes X's sign, since erf is odd.
    ''' </summary>
    Public Function ErrFunc(ByRef X As Double) As Double
        Dim XSqr As Single, AddedTerm As Double
        Dim X_Pos As Double
        X_Pos = Math.Abs(X)

        If X_Pos < 1.0E-07 Then
            AddedTerm = 0
        Else
            If X_Pos > 5 Then           ' over 5 Used asympotic expansion for X^(-1)
                AddedTerm = 1 - Math.Exp(-X_Pos * X_Pos) / (X_Pos * 1.7724538509084)
            Else
                If X_Pos > 1.5 Then     ' over 1.5 Used series expansion for X^(-1)
                    AddedTerm = ErrFuncIter(X_Pos)
                Else                    ' under and equal to 1.5 used taylor expansion for x^(1)
                    ' Horner evaluation of the truncated series. z = |X|(1 + s) is then scaled by
                    ' TwoOverSqrPi and exp(-X²).
                    XSqr = X * X
                    Dim s As Double
                    s = 0.000000006476214
                    s = s * XSqr + 0.00000007447646
                    s = s * XSqr + 0.0000007820028
                    s = s * XSqr + 0.000007429027
                    s = s * XSqr + 0.00006314673
                    s = s * XSqr + 0.0004736005
                    s = s * XSqr + 0.003078403
                    s = s * XSqr + 0.01693122
                    s = s * XSqr + 0.07619048
                    s = s * XSqr + 0.2666667
                    s = s * XSqr + 0.6666667
                    s = s * XSqr
                    Dim z As Double
                    z = X_Pos + X_Pos * s
                    AddedTerm = TwoOverSqrPi * z * Math.Exp(-XSqr)
                End If
            End If
        End If
        ErrFunc = Math.Sign(X) * AddedTerm

    End Function

    ''' <summary>
    ''' Sums erf(x) as TwoOverSqrPi · exp(-x²) times a series starting at x, where each term is the
    ''' previous one times 2x²/(2N + 1). It stops once a term is at most 1e-14 of the running sum.
    ''' Example: x = 2 gives terms 2, 5.33, 8.53, 9.75, 8.67 and so on, which grow until the factor
    ''' drops below 1 and then shrink.
    ''' </summary>
    Public Function ErrFuncIter(ByRef X As Double) As Double
        Dim N As Int16, ErrorF As Double, Added As Double, Last As Double
        Dim XSqr As Double, z As Double
        XSqr = X * X
        Last = X
        Added = X
        N = 1
        Do Until Added <= 1.0E-14 * Last
            z = Last
            Added = 2 * Added * (XSqr / (1 + 2 * N))
            Last = Added + z
            N += 1
        Loop
        ErrorF = TwoOverSqrPi * Last * Math.Exp(-XSqr)

        ErrFuncIter = ErrorF
    End Function

#End Region 'Error Function
#Region " Formatting "

    ''' <summary>
    ''' Builds labels and units for every slot up to MaxSpecies, not only the active species. Slot
    ''' 3i is the amplitude, 3i+1 is s, 3i+2 is D or a molar-mass form, each numbered from 1, and
    ''' slot 15 is the offset. Example: species index 1 gets Co(2), s(2) and D(2) when not in s20,w
    ''' mode.
    ''' </summary>
    Public Sub EstablishLabels()
        'Establish fitting labels

        With gfitCurrentFit
            ReDim .ParmLabels(TrueMaxParms - 1)
            Dim i As Int16
            For i = 0 To gfitCurrentFit.MaxSpecies - 1
                .ParmLabels(3 * i) = "Co(" & Format(i + 1, "0") & ")"
                If gdcCurrentDCDT.IsS20w Then
                    .ParmLabels(3 * i + 1) = "s20,w(" & Format(i + 1, "0") & ")"
                Else
                    .ParmLabels(3 * i + 1) = "s(" & Format(i + 1, "0") & ")"
                End If
                If gfitCurrentFit.DoMW Then
                    If .kDaUnits = GofSFit.MWUnitsEnum.TrueM Then
                        .ParmLabels(3 * i + 2) = "M("
                    ElseIf .kDaUnits = GofSFit.MWUnitsEnum.Buoyant Then
                        .ParmLabels(3 * i + 2) = "Mb("
                    Else
                        .ParmLabels(3 * i + 2) = "s/D" & "("
                    End If
                Else
                    If gdcCurrentDCDT.IsS20w Then
                        .ParmLabels(3 * i + 2) = "D20,w("
                    Else
                        .ParmLabels(3 * i + 2) = "D" & "("
                    End If
                End If

                .ParmLabels(3 * i + 2) &= Format(i + 1, "0") & ")"
            Next i
            .ParmLabels(15) = "offset"

            ReDim .ParmUnits(TrueMaxParms - 1)

            For i = 0 To gfitCurrentFit.MaxSpecies - 1
                ' Normalized g(s) data has no amplitude unit; otherwise the unit follows the
                ' detection type of the scans.
                If Not .FitDCDT And gdcCurrentDCDT.IsNormalized Then  ' was concentration
                    .ParmUnits(3 * i) = ""
                Else
                    If gscnCurrentScans.Interference Then
                        .ParmUnits(3 * i) = "fringes"
                    ElseIf gscnCurrentScans.Fluorescence Then
                        .ParmUnits(3 * i) = "FI"
                    Else
                        .ParmUnits(3 * i) = "OD"
                    End If
                End If

                .ParmUnits(3 * i + 1) = "S"
                If gfitCurrentFit.DoMW Then
                    ' Only kDaUnits = 0 gets the ratio unit; every other value is shown in kDa.
                    Select Case .kDaUnits
                        Case 0
                            .ParmUnits(3 * i + 2) = "S per F"
                        Case Else
                            .ParmUnits(3 * i + 2) = "kDa"
                    End Select
                Else
                    .ParmUnits(3 * i + 2) = "F"
                End If
            Next i

            ' The offset unit is the first species' amplitude unit per second for dc/dt fits, or
            ' per S otherwise.
            If .FitDCDT Then
                .ParmUnits(15) = .ParmUnits(0) + "/sec"
            Else
                .ParmUnits(15) = .ParmUnits(0) + "/S"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Slots 0, 3, 6, 9 and 12 are the amplitudes, stored as the natural log of the value over its
    ''' ScaleTable entry. A non-positive value maps to a fixed -23 instead of failing in Log. Every
    ''' other slot is only divided by its scale. Example: value 2 with scale 1 gives about 0.693.
    ''' </summary>
    Public Function ExtToInt(ByRef Value As Single, ByRef N As Int32) As Single
        ' Convert "external data" (Concentration, Frequency, MW, and Meniscus) to "Internal Values" (Log Co, Log w2, M, and Rm)
        Select Case N
            Case 0, 3, 6, 9, 12 'Concentration to Log Conc
                If Value > 0 Then
                    ExtToInt = Math.Log(Value / gfitCurrentFit.ScaleTable(N))
                Else
                    ExtToInt = -23
                End If
            Case Else
                ExtToInt = Value / gfitCurrentFit.ScaleTable(N)
        End Select

    End Function

#End Region 'Formating
#Region " Function "

    ''' <summary>
    ''' Stores each species' contribution in Species(pt, i), which Deriv uses as the unperturbed
    ''' baseline for this point, and returns their sum plus the offset in slot 15.
    ''' </summary>
    Public Function fcn(ByRef pt As Integer, ByRef iset As Integer) As Double
        'This subroutine returns the sum of the species U(r,t) vaues for the pt'th radial point of the datascan"

        Dim f, Sum As Double
        On Error GoTo GotError
        Dim i As Integer
        With gfitCurrentFit

            'Set dcdt values
            If pt = 0 And IsDeriv = 0 Then
                ' Reallocation clears Species, so it happens only at the first point of a normal
                ' evaluation and never while IsDeriv marks a perturbed call.
                ReDim gdcCurrentDCDT.Species(.NPts - 1, gfitCurrentFit.MaxSpecies - 1)
            End If
            ' dc/dt fits evaluate at the point's x value; g(s) fits pass the point index.
            If (gfitCurrentFit.FitDCDT) Then
                For i = 0 To gfitCurrentFit.NumSpecies - 1
                    f = Species_dcdt(i, gfitCurrentFit.X(pt, 0))
                    gdcCurrentDCDT.Species(pt, i) = f
                    Sum += f
                Next
            Else
                For i = 0 To gfitCurrentFit.NumSpecies - 1
                    f = Species_gofs(i, pt)
                    gdcCurrentDCDT.Species(pt, i) = f
                    Sum += f
                Next
            End If

            Return Sum + .Parms(15)

        End With


Leave:
        Exit Function

' The message is shown and the fit is flagged as aborted; the function then returns 0.
GotError:

        MsgBox("Error " & ErrorToString(Err.Number) & " during function calculation", MsgBoxStyle.Critical, TheProgram)

        gfitCurrentFit.WasAborted = True

    End Function

    ''' <summary>
    ''' Resolves a path under a directory named with today's six-digit month-day-year stamp. If
    ''' Start contains the stamp but does not end with it, the path is cut back to end at the stamp;
    ''' if Start lacks the stamp, it is returned unchanged. The subdirectory whose last six
    ''' characters form the largest number becomes NewestDir. If none qualifies, NewestDir keeps the
    ''' caller's value, and any error returns Start.
    ''' </summary>
    Public Sub FindNewestDirectory(ByRef Start As String, ByRef NewestDir As String)

        Dim Temp As String = "", Temp2 As String
        Dim LastOne As String, LastNum As Single

        Dim lStart As String

        On Error GoTo GotError

        lStart = Start
        If Right$(lStart, 1) = "\" Then
            lStart = Left$(lStart, Len(lStart) - 1)
        End If

        'Test to see if top level directory is today's date
        Dim MonDay As String
        MonDay = Format(Month(Now), "00") & Format(Microsoft.VisualBasic.Day(Now), "00") & Format(Year(Now) Mod 100, "00")
        MonDay = Format(MonDay, "00")

        If Right$(lStart, 6) <> MonDay Then

            ' the user may have selected a lower level directory... if it has today's date in the path then
            ' create a directory above that date that is not in the path.
            ' if the date is not in the path then make sure the current date is in the path.

            If InStr(lStart, MonDay) > 0 Then
                ' InStr is 1-based, so keeping InStr + 5 characters ends the path exactly at the
                ' six-character stamp.
                lStart = Left$(lStart, InStr(lStart, MonDay) + 5)
            Else
                NewestDir = Start
                Return
            End If

        End If

        ' strip off the trailing \ because ms-dos wants the wildcard after the backslash (the other way doesn't work)
        If Right$(lStart, 1) = "\" Then
            lStart = Left$(lStart, Len(lStart) - 1)
        End If

        ' Dir with vbDirectory also returns plain files, and only names whose last six characters
        ' are numeric are ranked. For example, entries ending 000007 and 000012 select the latter.
        Temp = Dir(lStart & "\*", vbDirectory)
        LastOne = ""
        LastNum = 0
        Do While Temp <> "" ' Start travel
            Temp2 = Right$(Temp, 6)

            If Temp2 <> "." And Temp2 <> ".." Then    'Remove the current directory indicator and the parent directory indicator
                If IsNumeric(Temp2) = True Then       ' its possible that other directories may have randomly ended up in the
                    ' path to a date, we want to be able to find and create new paths even
                    ' if these strange directories have been introduced.
                    If Val(Temp2) > LastNum Then
                        LastNum = Val(Temp2)
                        LastOne = Temp
                    End If
                End If
            End If

            Temp = Dir()
        Loop

        ' Len is nonzero only when some entry qualified.
        If Len(LastOne) Then
            NewestDir = lStart & "\" & LastOne
        End If

Leave:
        Exit Sub
GotError:
        NewestDir = Start

    End Sub

#End Region 'Find Newest Directory
End Module
