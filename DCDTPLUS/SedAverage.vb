' Shows a dialog with the integrated area, four average sedimentation coefficients and the
' percentage of total signal inside a chosen s range. It computes these twice, once from the
' GHatofS profile and once from the GofS profile of the shared gdcCurrentDCDT object, each with
' propagated one-sigma uncertainties. The Load handler binds the designer controls into the Label1
' and Text1 arrays and fills in a default range. CalcAverages then reads IntegrateSMin and
' IntegrateSMax from the shared object and writes every result box. The start box, the end box and
' the full-range check box write those limits back to the shared object and rerun CalcAverages,
' while Redo just reruns it. Limits are stored in internal s units and shown multiplied by SRatio.
Option Strict Off
Option Explicit On
Imports System.Math
Friend Class SedAverage
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number format for the start and end boxes, built in Load from SResolution; the Leave
    ''' handlers and the full-range handler format with it, so they rely on Load having run first.
    ''' </summary>
    Dim strSFormat As String

    Dim IsInitializing As Boolean

    ''' <summary>
    ''' Indexed views over the designer controls _Label1_0.._Label1_11 and _Text1_0.._Text1_11,
    ''' filled in Load. Indices 0–3, 8 and 10 hold the GHatofS results, and 4–7, 9 and 11 hold the
    ''' GofS results.
    ''' </summary>
    Dim Label1() As System.Windows.Forms.Label
    Dim Text1() As System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()
        ' A new form becomes the shared default only if none exists yet and either DefInstance is
        ' creating it or this form type declares the program entry point. EntryPoint is Nothing
        ' for an assembly without one, and the exception that follows is swallowed by the empty
        ' Catch.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        ' IsInitializing is True only while InitializeComponent runs.
        IsInitializing = True
        InitializeComponent()
        IsInitializing = False
    End Sub

	'UPGRADE_NOTE: DefInstance was upgraded to a property which is shared among all instances of the class. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Shared m_vb6FormDefInstance As SedAverage
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Lazily creates the shared form, and creates a fresh one once the previous form has been
	''' disposed; the m_InitializingDefInstance flag tells the constructor to register the new
	''' object itself.
	''' </summary>
	Public Shared Property DefInstance() As SedAverage
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New SedAverage()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As SedAverage)
            ' Setting Nothing makes the next Get build a new form.
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Integrates both distributions over one index range and fills every result box. The range is
    ''' computed from the s values of GHatofS only and is then reused for GofS, so both arrays are
    ''' indexed as if they share their first s and their spacing.
    ''' </summary>
    Sub CalcAverages()
        ' Any runtime error, such as an index beyond the array bounds, jumps to L0. Boxes already
        ' written keep their new text and later ones keep their old text. Single division by zero
        ' raises no error; it gives infinity or NaN, which is then formatted.
        On Error GoTo L0

        Dim nStartPoint, nEndPoint, N As Integer
        Dim z As Integer

        ' N is the row count; column 0 of each row is s and column 1 is the concentration value.
        N = UBound(gdcCurrentDCDT.GHatofS) + 1

        Dim Hi, TempS, TempSMinusOne, SumOfConcentration, SumOfConcSed, SumOfConcSedSquared As Single
        Dim SumOfConcSedCubed, SumOfConcOverSed, TotalConcentration As Single
        Dim VarianceConTotal, VarianceConSed, VarianceConSedSquared, VarianceConSedCubed, VarianceConOverSed As Single
        Dim VarianceTotal, TempVariance, ConcError As Single
        Dim dcTemp, WeightAverage, dcTemp2, dcTemp3, NumberAverage, TotalArea As Single
        Dim MaxRange As Object
        Dim ErrorText As String

        ' Converts the lower limit to a row index; assigning a Single to an Integer rounds to
        ' nearest, with ties going to even. Example: first s 0.1, step 0.05 and limit 0.5 give
        ' (0.5 − 0.1) / 0.05 = 8. A limit below the first s gives a negative index, which is
        ' clamped to 0.
        nStartPoint = (gdcCurrentDCDT.IntegrateSMin - gdcCurrentDCDT.GHatofS(0, 0)) / gdcCurrentDCDT.SResolution
        If nStartPoint < 0 Then nStartPoint = 0

        nEndPoint = (gdcCurrentDCDT.IntegrateSMax - gdcCurrentDCDT.GHatofS(0, 0)) / gdcCurrentDCDT.SResolution
        ' The range is widened to at least one step before being clipped to the last row. Because
        ' the clip runs second, a start on the last row leaves start and end equal.
        If nEndPoint <= nStartPoint Then nEndPoint = nStartPoint + 1 'GHatofS seems to include entry with s=0
        If nEndPoint > UBound(gdcCurrentDCDT.GHatofS) Then nEndPoint = UBound(gdcCurrentDCDT.GHatofS)

        ' this is a composite midpoint/trapezoidal calculation for the integration
        ' the mid point is used for the primary calculated values, the trapezoidal for
        ' the various error estimates

        SumOfConcentration = (gdcCurrentDCDT.GHatofS(nStartPoint, 1) + gdcCurrentDCDT.GHatofS(nEndPoint, 1)) / 2
        ' Each sum starts with its two end rows at half weight, and the loop below adds the
        ' interior rows at full weight. The five sums are of c, s·c, s²·c, s³·c and c/s, with c
        ' from column 1 and s from column 0.
        SumOfConcSed = (gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 1) + gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 1)) / 2
        SumOfConcSedSquared = (gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 1) + gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 1)) / 2
        SumOfConcSedCubed = (gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 1) + gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 1)) / 2
        SumOfConcOverSed = (gdcCurrentDCDT.GHatofS(nStartPoint, 1) / gdcCurrentDCDT.GHatofS(nStartPoint, 0) + gdcCurrentDCDT.GHatofS(nEndPoint, 1) / gdcCurrentDCDT.GHatofS(nEndPoint, 0)) / 2
        ' TotalConcentration spans the whole profile rather than the range. It takes half of rows
        ' 0 and N−1, then rows 2..nStartPoint, the interior rows and rows nEndPoint..N−1.
        TotalConcentration = (gdcCurrentDCDT.GHatofS(0, 1) + gdcCurrentDCDT.GHatofS(N - 1, 1)) / 2
        ' Add trapezoidal portion
        If nStartPoint > 1 Then
            For z = 2 To nStartPoint
                TotalConcentration = TotalConcentration + gdcCurrentDCDT.GHatofS(z, 1)
            Next
        End If

        For z = nStartPoint + 1 To nEndPoint - 1
            Hi = gdcCurrentDCDT.GHatofS(z, 1)
            SumOfConcentration = SumOfConcentration + Hi
            TotalConcentration = TotalConcentration + Hi

            TempS = gdcCurrentDCDT.GHatofS(z, 0)
            SumOfConcSed = SumOfConcSed + TempS * Hi
            ' TempSMinusOne holds s squared and is reused for both the s² and the s³ sums.
            TempSMinusOne = TempS * TempS

            SumOfConcSedSquared = SumOfConcSedSquared + TempSMinusOne * Hi

            SumOfConcSedCubed = SumOfConcSedCubed + TempS * Hi * TempSMinusOne
            ' A row with s = 0 makes this term infinite instead of raising an error, and that
            ' carries into the number average.
            SumOfConcOverSed = SumOfConcOverSed + Hi / TempS

        Next z
        ' Add trapezoidal portion
        If nEndPoint < N - 1 Then
            For z = nEndPoint To N - 1
                TotalConcentration = TotalConcentration + gdcCurrentDCDT.GHatofS(z, 1)
            Next
        End If
        ' trapezoidal weighted variances
        VarianceConTotal = (gdcCurrentDCDT.GHatofSErrors(nStartPoint) ^ 2 + gdcCurrentDCDT.GHatofSErrors(nEndPoint) ^ 2) / 2
        ' The variance seeds mirror the half-weighted end rows. Each error σ is scaled by the same
        ' power of s as its sum and then squared, so the s·c sum gets (s·σ)². VarianceTotal
        ' instead seeds from rows 1 and N−1 of the whole profile.
        VarianceConSed = ((gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofSErrors(nStartPoint)) ^ 2 + (gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofSErrors(nEndPoint)) ^ 2) / 2
        VarianceConSedSquared = ((gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofSErrors(nStartPoint)) ^ 2 + (gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofSErrors(nEndPoint)) ^ 2) / 2
        VarianceConSedCubed = ((gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofS(nStartPoint, 0) * gdcCurrentDCDT.GHatofSErrors(nStartPoint)) ^ 2 + (gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofS(nEndPoint, 0) * gdcCurrentDCDT.GHatofSErrors(nEndPoint)) ^ 2) / 2
        VarianceTotal = (gdcCurrentDCDT.GHatofSErrors(1) ^ 2 + gdcCurrentDCDT.GHatofSErrors(N - 1) ^ 2) / 2
        VarianceConOverSed = ((gdcCurrentDCDT.GHatofSErrors(nStartPoint) / gdcCurrentDCDT.GHatofS(nStartPoint, 0)) ^ 2 + (gdcCurrentDCDT.GHatofSErrors(nEndPoint) / gdcCurrentDCDT.GHatofS(nEndPoint, 0)) ^ 2) / 2

        ' dcTemp is the area inside the range, the sum times the step. The four ratios are
        ' Σs·c/Σc, Σs²·c/Σs·c, Σs³·c/Σs²·c and Σc/Σ(c/s); the step cancels in each, so raw sums
        ' are used. Example: c = 1, 2, 1 at s = 1, 2, 3 with half-weighted ends gives Σc = 3 and
        ' Σs·c = 6, so the weight average is 2.
        dcTemp = SumOfConcentration * gdcCurrentDCDT.SResolution
        WeightAverage = SumOfConcSed / SumOfConcentration
        dcTemp2 = SumOfConcSedSquared / SumOfConcSed
        dcTemp3 = SumOfConcSedCubed / SumOfConcSedSquared
        NumberAverage = SumOfConcentration / SumOfConcOverSed
        TotalArea = TotalConcentration * gdcCurrentDCDT.SResolution

        ' perform the summations
        If nStartPoint > 1 Then
            ' VarianceTotal gathers the squared errors of rows outside the range for the
            ' percentage uncertainty. When nStartPoint is 0 or 1 the seed is dropped, and only the
            ' rows from nEndPoint upward are added.
            For z = 2 To nStartPoint
                VarianceTotal = VarianceTotal + gdcCurrentDCDT.GHatofSErrors(z) ^ 2
            Next
        Else
            VarianceTotal = 0
        End If
        ' These error sums run over rows 2..N−1 of the whole profile on top of the end-row seeds,
        ' not only over the interior of the range as the value sums do.
        For z = 2 To N - 1
            ConcError = gdcCurrentDCDT.GHatofSErrors(z)
            VarianceConTotal = VarianceConTotal + ConcError ^ 2
            TempS = gdcCurrentDCDT.GHatofS(z, 0)

            VarianceConSed = VarianceConSed + (TempS * ConcError) ^ 2
            VarianceConSedSquared = VarianceConSedSquared + (TempS * TempS * ConcError) ^ 2
            VarianceConSedCubed = VarianceConSedCubed + (TempS * TempS * TempS * ConcError) ^ 2
            VarianceConOverSed = VarianceConOverSed + (ConcError / TempS) ^ 2
        Next z
        If nEndPoint < N - 1 Then
            For z = nEndPoint To N - 1
                VarianceTotal = VarianceTotal + gdcCurrentDCDT.GHatofSErrors(z) ^ 2
            Next
        End If

        ' These are the standard deviations of the in-range area and of the part outside it,
        ' scaled by the step just as the area is. MaxRange is declared As Object, so the
        ' comparison below is late-bound.
        MaxRange = Sqrt(Abs(VarianceConTotal)) * gdcCurrentDCDT.SResolution
        TempVariance = Sqrt(Abs(VarianceTotal)) * gdcCurrentDCDT.SResolution

        ' Small uncertainties get a fourth decimal so they keep a visible digit: 0.0004 prints as
        ' 0.0004 instead of 0.000.
        If MaxRange > 0.01 Then
            ErrorText = Format(dcTemp, "##0.000") & " +/- " & Format(MaxRange, "##0.000")
        Else
            ErrorText = Format(dcTemp, "##0.0000") & " +/- " & Format(MaxRange, "##0.0000")
        End If

        ' A normalized profile dims the area row and shows dashes. Otherwise the unit suffix
        ' follows the Interference flag of the current scans.
        If gdcCurrentDCDT.IsNormalized Then
            Label1(0).Enabled = False
            Text1(0).Text = "---"
        Else
            Label1(0).Enabled = True
            If gscnCurrentScans.Interference = True Then
                Text1(0).Text = ErrorText & " fringes"
            Else
                Text1(0).Text = ErrorText & " OD"
            End If
        End If

        ' Each uncertainty is first-order propagation for a quotient A/B with A and B independent:
        ' σ² = σA²/B² + (ratio/B)²·σB². Both the value and its uncertainty are multiplied by
        ' SRatio for display.
        Text1(1).Text = Format(WeightAverage * gdcCurrentDCDT.SRatio, "##0.000") + " +/- " + Format(Sqrt(Abs(VarianceConSed / SumOfConcentration ^ 2 + (WeightAverage / SumOfConcentration) ^ 2 * VarianceConTotal)) * gdcCurrentDCDT.SRatio, "##0.000") & " S"
        Text1(2).Text = Format(dcTemp2 * gdcCurrentDCDT.SRatio, "##0.000") + " +/- " + Format(Sqrt(Abs(VarianceConSedSquared / SumOfConcSed ^ 2 + (dcTemp2 / SumOfConcSed) ^ 2 * VarianceConSed)) * gdcCurrentDCDT.SRatio, "##0.000") & " S"
        Text1(3).Text = Format(dcTemp3 * gdcCurrentDCDT.SRatio, "##0.000") + " +/- " + Format(Sqrt(Abs(VarianceConSedCubed / SumOfConcSedSquared ^ 2 + (dcTemp3 / SumOfConcSedSquared) ^ 2 * VarianceConSedSquared)) * gdcCurrentDCDT.SRatio, "##0.000") & " S"
        Text1(10).Text = Format(NumberAverage * gdcCurrentDCDT.SRatio, "##0.000") + " +/- " + Format(Sqrt(Abs(VarianceConTotal / SumOfConcOverSed ^ 2 + (NumberAverage / SumOfConcOverSed) ^ 2 * VarianceConOverSed)) * gdcCurrentDCDT.SRatio, "##0.000") & " S"

        ' Percentage of the whole-profile total that falls inside the range.
        Text1(8).Text = Format(100 * SumOfConcentration / TotalConcentration, "##0.00")
        ' Uncertainty of a/T with T = a + r, where a is the in-range area with σ MaxRange and r is
        ' the outside part with σ TempVariance: σ² = (((T−a)·σa)² + (a·σr)²) / T⁴.
        Text1(8).Text = Text1(8).Text & " +/- " & Format(100 * Sqrt((1 / TotalArea) ^ 4 * ((MaxRange * (TotalArea - dcTemp)) ^ 2 + (dcTemp * TempVariance) ^ 2)), "0.00") & "%"

        '
        ' This next section of code recalculates the values without the intrinsic sedimentation
        ' coefficients and intrinsic concentrations
        '
        ' From initialization the midpoint/trapezoidal part of the integration is repeated for
        ' modified concentration g(s)

        SumOfConcentration = (gdcCurrentDCDT.GofS(nStartPoint, 1) + gdcCurrentDCDT.GofS(nEndPoint, 1)) / 2
        ' The second pass repeats the same steps on GofS and GofSErrors. It reuses nStartPoint,
        ' nEndPoint and N taken from GHatofS and writes rows 4–7, 9 and 11.
        SumOfConcSed = (gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 1) + gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 1)) / 2
        SumOfConcSedSquared = (gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 1) + gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 1)) / 2
        SumOfConcSedCubed = (gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 1) + gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 1)) / 2
        SumOfConcOverSed = (gdcCurrentDCDT.GofS(nStartPoint, 1) / gdcCurrentDCDT.GofS(nStartPoint, 0) + gdcCurrentDCDT.GofS(nEndPoint, 1) / gdcCurrentDCDT.GofS(nEndPoint, 0)) / 2
        TotalConcentration = (gdcCurrentDCDT.GofS(0, 1) + gdcCurrentDCDT.GofS(N - 1, 1)) / 2

        If nStartPoint > 1 Then
            For z = 2 To nStartPoint
                TotalConcentration = TotalConcentration + gdcCurrentDCDT.GofS(z, 1)
            Next
        End If

        For z = nStartPoint + 1 To nEndPoint - 1
            Hi = gdcCurrentDCDT.GofS(z, 1)
            SumOfConcentration = SumOfConcentration + Hi
            TotalConcentration = TotalConcentration + Hi

            TempS = gdcCurrentDCDT.GofS(z, 0)
            SumOfConcSed = SumOfConcSed + TempS * Hi

            TempSMinusOne = TempS * TempS

            SumOfConcSedSquared = SumOfConcSedSquared + TempSMinusOne * Hi

            SumOfConcSedCubed = SumOfConcSedCubed + TempS * Hi * TempSMinusOne

            SumOfConcOverSed = SumOfConcOverSed + Hi / TempS

        Next z

        If nEndPoint < N - 1 Then
            For z = nEndPoint To N - 1
                TotalConcentration = TotalConcentration + gdcCurrentDCDT.GofS(z, 1)
            Next z
        End If
        VarianceConTotal = (gdcCurrentDCDT.GofSErrors(nStartPoint) ^ 2 + gdcCurrentDCDT.GofSErrors(nEndPoint) ^ 2) / 2
        VarianceConSed = ((gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofSErrors(nStartPoint)) ^ 2 + (gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofSErrors(nEndPoint)) ^ 2) / 2
        VarianceConSedSquared = ((gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofSErrors(nStartPoint)) ^ 2 + (gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofSErrors(nEndPoint)) ^ 2) / 2
        VarianceConSedCubed = ((gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofS(nStartPoint, 0) * gdcCurrentDCDT.GofSErrors(nStartPoint)) ^ 2 + (gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofS(nEndPoint, 0) * gdcCurrentDCDT.GofSErrors(nEndPoint)) ^ 2) / 2
        VarianceTotal = (gdcCurrentDCDT.GofSErrors(1) ^ 2 + gdcCurrentDCDT.GofSErrors(N - 1) ^ 2) / 2

        VarianceConOverSed = ((gdcCurrentDCDT.GofSErrors(nStartPoint) / gdcCurrentDCDT.GofS(nStartPoint, 0)) ^ 2 + (gdcCurrentDCDT.GofSErrors(nEndPoint) / gdcCurrentDCDT.GofS(nEndPoint, 0)) ^ 2) / 2

        dcTemp = SumOfConcentration * gdcCurrentDCDT.SResolution
        WeightAverage = SumOfConcSed / SumOfConcentration
        dcTemp2 = SumOfConcSedSquared / SumOfConcSed
        dcTemp3 = SumOfConcSedCubed / SumOfConcSedSquared
        NumberAverage = SumOfConcentration / SumOfConcOverSed
        TotalArea = TotalConcentration * gdcCurrentDCDT.SResolution

        If nStartPoint > 1 Then
            For z = 2 To nStartPoint
                VarianceTotal = VarianceTotal + gdcCurrentDCDT.GofSErrors(z) ^ 2
            Next z
        Else
            VarianceTotal = 0
        End If
        For z = 2 To N - 1
            ConcError = gdcCurrentDCDT.GofSErrors(z)
            VarianceConTotal = VarianceConTotal + ConcError ^ 2
            TempS = gdcCurrentDCDT.GofS(z, 0)

            VarianceConSed = VarianceConSed + (TempS * ConcError) ^ 2
            VarianceConSedSquared = VarianceConSedSquared + (TempS * TempS * ConcError) ^ 2
            VarianceConSedCubed = VarianceConSedCubed + (TempS * TempS * TempS * ConcError) ^ 2
            VarianceConOverSed = VarianceConOverSed + (ConcError / TempS) ^ 2
        Next z
        If nEndPoint < N - 1 Then
            For z = nEndPoint To N - 1
                VarianceTotal = VarianceTotal + gdcCurrentDCDT.GofSErrors(z) ^ 2
            Next z
        End If

        dcTemp = SumOfConcentration * gdcCurrentDCDT.SResolution
        WeightAverage = SumOfConcSed / SumOfConcentration
        dcTemp2 = SumOfConcSedSquared / SumOfConcSed
        dcTemp3 = SumOfConcSedCubed / SumOfConcSedSquared
        NumberAverage = SumOfConcentration / SumOfConcOverSed

        ErrorText = Format(dcTemp, "##0.000") & " +/- "
        MaxRange = Sqrt(Abs(VarianceConTotal)) * gdcCurrentDCDT.SResolution
        TempVariance = Sqrt(Abs(VarianceTotal)) * gdcCurrentDCDT.SResolution
        If MaxRange > 0.01 Then
            ErrorText = Format(dcTemp, "##0.000") & " +/- " & Format(MaxRange, "##0.000")
        Else
            ErrorText = Format(dcTemp, "##0.0000") & " +/- " & Format(MaxRange, "##0.0000")
        End If
        If gdcCurrentDCDT.IsNormalized Then
            Label1(4).Enabled = False
            Text1(4).Text = "---"
        Else
            Label1(4).Enabled = True
            If gscnCurrentScans.Interference = True Then
                Text1(4).Text = ErrorText & " fringes"
            Else
                Text1(4).Text = ErrorText & " OD"
            End If
        End If


        Text1(5).Text = Format(WeightAverage * gdcCurrentDCDT.SRatio, "##0.000") + " +/- " + Format(Sqrt(Abs(VarianceConSed / SumOfConcentration ^ 2 + (WeightAverage / SumOfConcentration) ^ 2 * VarianceConTotal)) * gdcCurrentDCDT.SRatio, "##0.000") & " S"
        Text1(6).Text = Format(dcTemp2 * gdcCurrentDCDT.SRatio, "##0.000") + " +/- " + Format(Sqrt(Abs(VarianceConSedSquared / SumOfConcSed ^ 2 + (dcTemp2 / SumOfConcSed) ^ 2 * VarianceConSed)) * gdcCurrentDCDT.SRatio, "##0.000") & " S"
        Text1(7).Text = Format(dcTemp3 * gdcCurrentDCDT.SRatio, "##0.000") + " +/- " + Format(Sqrt(Abs(VarianceConSedCubed / SumOfConcSedSquared ^ 2 + (dcTemp3 / SumOfConcSedSquared) ^ 2 * VarianceConSedSquared)) * gdcCurrentDCDT.SRatio, "##0.000") & " S"
        Text1(11).Text = Format(NumberAverage * gdcCurrentDCDT.SRatio, "##0.000") + " +/- " + Format(Sqrt(Abs(VarianceConTotal / SumOfConcOverSed ^ 2 + (NumberAverage / SumOfConcOverSed) ^ 2 * VarianceConOverSed)) * gdcCurrentDCDT.SRatio, "##0.000") & " S"
        Text1(9).Text = Format(100 * SumOfConcentration / TotalConcentration, "##0.00")
        Text1(9).Text = Text1(9).Text & " +/- " & Format(100 * Sqrt((1 / TotalArea) ^ 4 * ((MaxRange * (TotalArea - dcTemp)) ^ 2 + (dcTemp * TempVariance) ^ 2)), "0.00") & "%"

        Exit Sub
L0:
        ' The message carries the program title, and no result box is reset.
        MsgBox("Error " & Err.Description & " during g(s*) integration", MsgBoxStyle.Critical, TheProgram)
    End Sub

	''' <summary>
	''' Only checking the box does anything: the limits become the first and last s of GofS and the
	''' averages are recomputed. Unchecking leaves the limits as they are. The lower limit here is
	''' GofS(0,0), whereas Load's default is GofS(1,0).
	''' </summary>
	Private Sub chkFullRange_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFullRange.CheckStateChanged
		If chkFullRange.CheckState = 1 Then
			gdcCurrentDCDT.IntegrateSMin = gdcCurrentDCDT.GofS(0, 0)
			gdcCurrentDCDT.IntegrateSMax = gdcCurrentDCDT.GofS(UBound(gdcCurrentDCDT.GofS), 0)
            txtStart.Text = Format(gdcCurrentDCDT.IntegrateSMin * gdcCurrentDCDT.SRatio, strSFormat)
            txtEnd.Text = Format(gdcCurrentDCDT.IntegrateSMax * gdcCurrentDCDT.SRatio, strSFormat)
			CalcAverages()
		End If
	End Sub

	''' <summary>
	''' Builds tab-separated text with the GHatofS block (rows 0–3 and 8) and the GofS block (rows
	''' 4–7 and 9) under their frame titles and puts it on the clipboard. Rows 10 and 11 are not
	''' included in the text.
	''' </summary>
	Private Sub cmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopy.Click

        Dim nRow As Object
        Dim strText As String
        Dim strEnd As String = ControlChars.CrLf

        strText = Frame1.Text & ":" & strEnd

        For nRow = 0 To 3
            strText = strText & Label1(nRow).Text & ControlChars.Tab & Text1(nRow).Text & strEnd
        Next
        strText = strText & Label1(8).Text & ControlChars.Tab & Text1(8).Text & strEnd
        strText = strText & strEnd
        strText = strText & Frame2.Text & ":" & strEnd
        For nRow = 4 To 7
            strText = strText & Label1(nRow).Text & ControlChars.Tab & Text1(nRow).Text & strEnd
        Next
        strText = strText & Label1(9).Text & ControlChars.Tab & Text1(9).Text & strEnd

        Dim x As DataObject
        x = New DataObject

        x.SetData(DataFormats.Text, strText)
        Clipboard.SetDataObject(x)

    End Sub

	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub

	Private Sub cmdRedo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRedo.Click
		CalcAverages()
	End Sub
	Private Sub SedAverage_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The array order fixes the row numbers that CalcAverages and cmdCopy_Click index by.
        Label1 = New System.Windows.Forms.Label() {_Label1_0, _Label1_1, _Label1_2, _Label1_3, _Label1_4, _Label1_5, _Label1_6, _Label1_7, _Label1_8, _Label1_9, _Label1_10, _Label1_11}
        Text1 = New System.Windows.Forms.TextBox() {_Text1_0, _Text1_1, _Text1_2, _Text1_3, _Text1_4, _Text1_5, _Text1_6, _Text1_7, _Text1_8, _Text1_9, _Text1_10, _Text1_11}
        If gdcCurrentDCDT.IsS20w Then
            Label2.Text = "Note: stated uncertainties are +/- 1 sigma and sedimentation coefficients are s(20,w) values"

        Else
            Label2.Text = "Note: stated uncertainties are +/- 1 sigma and sedimentation coefficients are uncorrected (raw) values"
        End If

        ' A zero limit counts as unset, and the defaults are the s of row 1 and of the last row of
        ' GofS. Limits set earlier survive reopening the dialog because they are stored on the
        ' shared object.
        If gdcCurrentDCDT.IntegrateSMin = 0 Then gdcCurrentDCDT.IntegrateSMin = gdcCurrentDCDT.GofS(1, 0)
        If gdcCurrentDCDT.IntegrateSMax = 0 Then gdcCurrentDCDT.IntegrateSMax = gdcCurrentDCDT.GofS(UBound(gdcCurrentDCDT.GofS), 0)

        ' Display precision for s follows the step. Steps above 1 show whole numbers; otherwise
        ' the decimal count is the negated Int of LOG10(SResolution), and Int rounds toward
        ' negative infinity.
        If gdcCurrentDCDT.SResolution > 1 Then
            strSFormat = "####0"
        Else
            Dim ExtraDigits As Short
            ExtraDigits = -Int(LOG10(gdcCurrentDCDT.SResolution))
            strSFormat = "0." & New String("0"c, ExtraDigits)
        End If

        txtStart.Text = Format(gdcCurrentDCDT.IntegrateSMin * gdcCurrentDCDT.SRatio, strSFormat)
        txtEnd.Text = Format(gdcCurrentDCDT.IntegrateSMax * gdcCurrentDCDT.SRatio, strSFormat)


        'Help setup
        HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "dcdt+.chm"

        'Set window size and position
        'Move form to last known position and resize it to last known size
        Call SetFormSize(Me, ReSize1)


    End Sub

    Private Sub txtEnd_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEnd.Enter
        HighLightBox(eventSender)
    End Sub

    Private Sub txtEnd_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEnd.KeyPress
        ' The Tab, Return and Escape key codes equal their character codes. These keys end editing
        ' by moving focus to Redo, which fires this box's Leave handler. A KeyAscii of 0 marks the
        ' key handled so it is not typed.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtEnd)
        Select Case KeyAscii
            Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Escape
                KeyAscii = 0
                cmdRedo.Focus()
        End Select
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtEnd_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEnd.Leave
        Dim tmpEnd As Single
        Unhighlight(txtEnd)
        Const ROUNDING_VALUE As Short = 5
        tmpEnd = CvSng(txtEnd.Text)
        ' The end must be above the start as the two boxes show it. Otherwise the box is reset to
        ' one step above the stored lower limit and gets focus back, while IntegrateSMax and the
        ' results stay unchanged.
        If tmpEnd <= CvSng(txtStart.Text) Then
            Beep()
            txtEnd.Text = Format((gdcCurrentDCDT.IntegrateSMin + gdcCurrentDCDT.SResolution) * gdcCurrentDCDT.SRatio, strSFormat)
            txtEnd.Focus()
        Else
            ' Shown values are SRatio times internal ones, so the input is divided back before
            ' snapping.
            tmpEnd = tmpEnd / gdcCurrentDCDT.SRatio
            'round to nearest point value
            Dim BigNumber As Single
            ' This snaps the value to a multiple of SResolution counted from zero, e.g. 2.37 /
            ' 0.05 = 47.4 → 47 → 2.35. The quotient must fit in an Integer, because CInt throws
            ' beyond its range and this handler has no error trap.
            BigNumber = CInt(tmpEnd / gdcCurrentDCDT.SResolution) * gdcCurrentDCDT.SResolution

            tmpEnd = Rounded(BigNumber, ROUNDING_VALUE)


            ' bound it to the actual range of the profile
            If tmpEnd < gdcCurrentDCDT.GofS(2, 0) Then tmpEnd = gdcCurrentDCDT.GofS(2, 0)
            ' The end is kept between the s of row 2 and the s of the last row of GofS.
            If tmpEnd > gdcCurrentDCDT.GofS(UBound(gdcCurrentDCDT.GofS), 0) Then tmpEnd = gdcCurrentDCDT.GofS(UBound(gdcCurrentDCDT.GofS), 0)
            ' Results are recomputed only on a relative change above 1e-5. For example, 2.35
            ' against a stored 2.35001 differs by about 4.3e-6 and is ignored.
            If Abs((tmpEnd - gdcCurrentDCDT.IntegrateSMax) / tmpEnd) > 0.00001 Then
                gdcCurrentDCDT.IntegrateSMax = tmpEnd
                CalcAverages()
            End If
            txtEnd.Text = Format(tmpEnd * gdcCurrentDCDT.SRatio, strSFormat)
            ' The full-range box stays checked only if the end sits on the last row's s. Any other
            ' end unchecks it, and that triggers no recalculation because the handler acts only on
            ' checking.
            If tmpEnd = gdcCurrentDCDT.GofS(UBound(gdcCurrentDCDT.GofS), 0) Then
            Else
                chkFullRange.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End If
    End Sub

    Private Sub txtStart_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStart.Enter
        HighLightBox(eventSender)
    End Sub

    Private Sub txtStart_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtStart.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Floatin(KeyAscii, txtStart)
        Select Case KeyAscii
            Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Escape
                KeyAscii = 0
                ' Keys that end editing move focus on to the end box, so this box's Leave check
                ' runs before the end is edited.
                txtEnd.Focus()
        End Select
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtStart_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStart.Leave

        Dim tmpStart As Single

        Unhighlight(txtStart)
        Const ROUNDING_VALUE As Short = 5
        tmpStart = CvSng(txtStart.Text)
        ' The start must be below the end as the boxes show it. Otherwise the box is reset to one
        ' step below the stored upper limit and gets focus back.
        If tmpStart >= CvSng(txtEnd.Text) Then
            Beep()
            txtStart.Text = Format((gdcCurrentDCDT.IntegrateSMax - gdcCurrentDCDT.SResolution) * gdcCurrentDCDT.SRatio, strSFormat)
            txtStart.Focus()
        Else
            tmpStart = tmpStart / gdcCurrentDCDT.SRatio
            'round to nearest point value
            Dim BigNumber As Single
            ' This snaps to a multiple of SResolution in the same way as the end. CInt rounds half
            ' to even, so 47.5 steps becomes 48 and 46.5 becomes 46.
            BigNumber = CInt(tmpStart / gdcCurrentDCDT.SResolution) * gdcCurrentDCDT.SResolution
            tmpStart = Rounded(BigNumber, ROUNDING_VALUE)

            ' bound it to the actual range of the profile
            If tmpStart < gdcCurrentDCDT.GofS(0, 0) Then tmpStart = gdcCurrentDCDT.GofS(0, 0)
            ' The start is kept between the first s and the second-to-last s of GofS.
            If tmpStart > gdcCurrentDCDT.GofS(UBound(gdcCurrentDCDT.GofS) - 1, 0) Then tmpStart = gdcCurrentDCDT.GofS(UBound(gdcCurrentDCDT.GofS) - 1, 0)
            ' If tmpStart is 0, the Single division gives infinity, which recomputes, or NaN when
            ' the stored limit is also 0. NaN compares false, so in that case nothing is
            ' recomputed.
            If Abs((tmpStart - gdcCurrentDCDT.IntegrateSMin) / tmpStart) > 0.00001 Then
                gdcCurrentDCDT.IntegrateSMin = tmpStart
                CalcAverages()
            End If

            txtStart.Text = Format(tmpStart * gdcCurrentDCDT.SRatio, strSFormat)
            ' Unchecks full range unless the start is back on the first s; this handler never
            ' checks the box.
            If tmpStart = gdcCurrentDCDT.GofS(0, 0) Then
            Else
                chkFullRange.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End If

    End Sub
End Class
