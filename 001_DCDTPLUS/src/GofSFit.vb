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
        ' These arrays are assigned by reference, so both fits share them afterwards. FitPoints,
        ' by contrast, goes through MatInv.ArrayClone.
        nfit.SConstraints = Me.SConstraints
        nfit.MConstraints = Me.MConstraints
        nfit.FitSMin = Me.FitSMin
        nfit.FitSMax = Me.FitSMax
    End Sub
    ' Writes the fit report into rtb: the issue "Pages 9 and 10 ..." fills it.
    Public Sub PrintReport(ByVal PrintFlag As Boolean, ByVal HeaderFlag As Boolean, ByVal rtb As MyControls.MyRichTextBox)
    End Sub

End Class
