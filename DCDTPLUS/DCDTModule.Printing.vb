' Builds the text of a fit report in a rich text box and estimates the largest mass the data could
' detect. The Print routines read the shared current-fit, dc/dt and scan-set globals and append
' formatted lines. PrintHeading calls PrintMWAssumptions when masses are fitted, and it may run
' the despike and matching steps before listing the scans. Each Print routine that changes the
' indent or hanging indent sets it back to zero before returning, leaving the box unindented for
' the next routine. MaxMW works only from force integrals, rotor speed and solvent density of the
' current data.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing.Printing

Partial Module DCDTModule


#Region "Data Structures and Object Variables"


#End Region

#Region "Utility Subroutines"

  ''' <summary>
  ''' Takes the separation, in force-integral terms, between a reference scan and the earliest scan
  ''' of its span, and turns it into a mass limit. The intermediate value grows as that separation
  ''' shrinks; it is then squared, scaled by 0.375 and divided by the buoyancy term. vbar is only
  ''' read, even though it is passed ByRef.
  ''' </summary>
  Public Function MaxMW(ByRef vbar As Single) As Single

    ' returns the maximum weight average mass that could be detected
    Dim mw, mw0 As Single
    Dim index As Integer

    ' With several sections, the first and last sections are each evaluated and the smaller result
    ' is kept. Each section holds NPairs \ DcdtSections pairs, and the remainder goes to the last
    ' one.
    If gdcCurrentDCDT.DcdtSections > 1 Then
      ' mw0 is the mean of the first section's reference force integral and the first scan's force
      ' integral, divided by 2·OmegaSquared. It stands where the single-section branch uses MeanT.
      mw0 = (gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(CShort(gdcCurrentDCDT.NPairs \ gdcCurrentDCDT.DcdtSections) - 1)) + _
            gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(0))) / (2 * gdcCurrentDCDT.OmegaSquared)
      mw = (160 * gdcCurrentDCDT.OmegaSquared * mw0) / ((gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(CShort(gdcCurrentDCDT.NPairs \ gdcCurrentDCDT.DcdtSections) - 1)) - _
        gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(0))) * gscnCurrentScans.RPM(gscnCurrentScans.SetMap(0)) * 0.001)
      ' index counts the pairs in the last section. Example: NPairs = 10 and DcdtSections = 3 give
      ' 10 \ 3 = 3 pairs per section, so the first reference is ReferenceMap(2), index = 10 - 2·3
      ' = 4, and the last section spans SetMap(6) to ReferenceMap(9).
      index = gdcCurrentDCDT.NPairs - (gdcCurrentDCDT.DcdtSections - 1) * CShort(gdcCurrentDCDT.NPairs \ gdcCurrentDCDT.DcdtSections)
      mw0 = (gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(gdcCurrentDCDT.NPairs - 1)) + _
          gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(gdcCurrentDCDT.NPairs - index))) / (2 * gdcCurrentDCDT.OmegaSquared)
      ' mw0 is reused to hold the last section's value, and the rotor speed still comes from
      ' SetMap(0).
      mw0 = (160 * gdcCurrentDCDT.OmegaSquared * mw0) / ((gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(gdcCurrentDCDT.NPairs - 1)) - _
        gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(gdcCurrentDCDT.NPairs - index))) * gscnCurrentScans.RPM(gscnCurrentScans.SetMap(0)) * 0.001)
      If (mw0 < mw) Then mw = mw0
    Else
      ' A single section spans from the first scan to the last reference scan and uses the stored
      ' mean time directly.
      mw = (160 * gdcCurrentDCDT.OmegaSquared * gdcCurrentDCDT.MeanT) / ((gscnCurrentScans.ForceIntegral(gdcCurrentDCDT.ReferenceMap(gdcCurrentDCDT.NPairs - 1)) - _
        gscnCurrentScans.ForceIntegral(gscnCurrentScans.SetMap(0))) * gscnCurrentScans.RPM(gscnCurrentScans.SetMap(0)) * 0.001)
    End If

    ' The result rises without bound as vbar × SolventDensity approaches 1.
    MaxMW = (mw * mw * 0.375) / (1 - vbar * gdcCurrentDCDT.SolventDensity)

  End Function

  ''' <summary>
  ''' Lists the fit's linked-parameter constraints as indented lines, followed by a blank line.
  ''' </summary>
  Public Sub PrintConstraints(ByRef rtb As MyControls.MyRichTextBox)

    rtb.AppendRTFCodes("\b Parameter constraints:\b0\par\par")

    rtb.SelectionIndent = gintReportIndent
    ' DoConstraints is a bit mask: value 1 enables the s links and value 2 the mass links. With
    ' Option Strict Off, each And result counts as True when nonzero.
    If (gfitCurrentFit.DoConstraints And 1) Then
      For i As Short = 0 To gfitCurrentFit.NumSConstraints - 1
        rtb.AppendTextLine("s(" & Format(gfitCurrentFit.SConstraints(i).Linked, "0") & ") is constrained to be " & _
          Format(gfitCurrentFit.SConstraints(i).Ratio) & " times s(" & Format(gfitCurrentFit.SConstraints(i).LinkedTo, "0") & ")")
      Next i
    End If

    If (gfitCurrentFit.DoConstraints And 2) Then
      For i As Short = 0 To gfitCurrentFit.NumMConstraints - 1
        ' A positive ratio is printed as a fixed multiple. Zero or a negative ratio means the mass
        ' follows the s ratio to the 3/2 power, taken from the current fit values. Species k's s
        ' sits at Parms(3k - 2), so linking species 2 to species 1 uses (Parms(4) / Parms(1)) ^
        ' 1.5; s values 4 and 1 give 8.000.
        If (gfitCurrentFit.MConstraints(i).Ratio > 0.0F) Then
          rtb.AppendTextLine("M(" & Format(gfitCurrentFit.MConstraints(i).Linked, "0") & ") is constrained to be " & _
          Format(gfitCurrentFit.MConstraints(i).Ratio) & " times M(" & Format(gfitCurrentFit.MConstraints(i).LinkedTo, "0") & ")")
        Else
          rtb.AppendTextLine("M(" & Format(gfitCurrentFit.MConstraints(i).Linked, "0") & ") is constrained to equal M(" & _
                             Format(gfitCurrentFit.MConstraints(i).LinkedTo, "0") & ") x [s(" & Format(gfitCurrentFit.MConstraints(i).Linked, "0") & ")/s(" & _
                             Format(gfitCurrentFit.MConstraints(i).LinkedTo, "0") & ")]^^3/2 = " & _
                             Format((gfitCurrentFit.Parms(3 * gfitCurrentFit.MConstraints(i).Linked - 2) / _
                             gfitCurrentFit.Parms(3 * gfitCurrentFit.MConstraints(i).LinkedTo - 2)) ^ 1.5, "##0.000") & " x M(" & _
                             Format(gfitCurrentFit.MConstraints(i).LinkedTo, "0") & ")")
        End If
      Next i
    End If
    ' The indent is cleared so later report text starts at the left margin.
    rtb.SelectionIndent = 0
    rtb.AppendTextLine("")
    
  End Sub

  ''' <summary>
  ''' Writes the report preamble: fit type and s* range, run conditions and scan files. It then adds
  ''' optional notes on pseudoabsorbance, meniscus, zero shift, mass assumptions, normalization and
  ''' fitting method.
  ''' </summary>
  Public Sub PrintHeading(ByRef rtb As MyControls.MyRichTextBox)

    Dim j As Short
    Dim lsFirst, LineString, numformat As String
    Dim numarray As String(,)

    LineString = ""
    lsFirst = ""
    numformat = ""

    numformat = "0.000#"

    rtb.SelectionHangingIndent = gintReportIndent
    rtb.AppendText("Fitting ")
    If (gfitCurrentFit.FitDCDT) Then
      rtb.AppendText("dc/dt")
    Else
      rtb.AppendText("g(s*)")
    End If
    rtb.AppendTextLine(" data to a " & Format(gfitCurrentFit.NumSpecies, "") & " species model")
    rtb.AppendTextLine("")
    rtb.AppendText("Fitting ")
    ' Fit limits are held in internal units and multiplied by SRatio for display, as is the point
    ' spacing further down.
    rtb.AppendText("from s* = " & Format(gfitCurrentFit.FitSMin * gdcCurrentDCDT.SRatio, numformat))
    rtb.AppendTextLine(" to " & Format(gfitCurrentFit.FitSMax * gdcCurrentDCDT.SRatio, numformat) & " Svedbergs")
    rtb.AppendTextLine("")
    LineString = "Comment: " & gscnCurrentScans.Comment(0)
    rtb.AppendTextLine(LineString)
    rtb.AppendTextLine("")

    LineString = "The "
    If (gfitCurrentFit.FitDCDT) Then
      LineString = LineString & "dc/dt"
    Else
      LineString = LineString & "g(s*)"
    End If
    ' Each pair contributes two scans, hence 2 × NPairs. Rpm and wavelength are read from
    ' SetMap(1), and temperature from the last reference scan.
    LineString = LineString & " data were derived from" & Str(2 * gdcCurrentDCDT.NPairs) & " scans at " & _
                 Format(gscnCurrentScans.RPM(gscnCurrentScans.SetMap(1)), "") & " rpm, "
    LineString = LineString & Format(gscnCurrentScans.Temperature(gdcCurrentDCDT.ReferenceMap(gdcCurrentDCDT.NPairs - 1)), "") & " °C, and a "
    ' Interference and fluorescence data are described as having a laser wavelength.
    If (gscnCurrentScans.Interference Or gscnCurrentScans.Fluorescence) Then
      LineString = LineString & "laser "
    End If
    LineString = LineString & "wavelength of " & Format(gscnCurrentScans.Wavelength(gscnCurrentScans.SetMap(1)), "") & " nm,"
    LineString = LineString & " using a point spacing of "
    LineString = LineString & Format(gdcCurrentDCDT.SResolution * gdcCurrentDCDT.SRatio, "") & " S."

    rtb.AppendTextLine(LineString)
    rtb.AppendTextLine("")
    If gdcCurrentDCDT.DcdtSections > 1 Then
      rtb.AppendTextLine("The dc/dt calculation was split into " & Format(gdcCurrentDCDT.DcdtSections, "") & " sections.")
      rtb.AppendTextLine("")
    End If
    If (gscnCurrentScans.DoMatch) Then
      LineString = "The scans were adjusted to match Y values averaged over the region " & Format(gscnCurrentScans.MatchLeft, numformat) & " to " & Format(gscnCurrentScans.MatchRight, numformat) & " cm."
      rtb.AppendTextLine(LineString)
      rtb.AppendTextLine("")
    End If

    If (Len(gscnCurrentScans.DataFromRoot) <> 0) Then
      LineString = "The root directory for the scans was " + Trim(gscnCurrentScans.DataFromRoot)
      ' A backslash is appended unless the root already ends in one or in a drive colon, so the
      ' file names listed below read as relative to it.
      If ((Right(LineString, 1) <> "\") And (Right(LineString, 1) <> ":")) Then
        LineString = LineString & "\"
      End If
      rtb.AppendTextLine(LineString)
    End If
    rtb.AppendTextLine("The scans used were from the following files: ")

    Dim lngMatchIndex, lngInterferenceIndex As Integer
    Dim lngColumns As Short

    rtb.SelectionHangingIndent = 0
    rtb.SelectionIndent = gintReportIndent
    ' A table is used when there is per-scan jitter or fringe shift to show; otherwise the
    ' included files are printed as one comma-separated line. CInt of the Boolean Or gives -1 or
    ' 0, so the test is True whenever either flag is set.
    If CInt(gscnCurrentScans.DoMatch Or gscnCurrentScans.Interference) Then
      ' Column 0 holds the file name, and each enabled extra column takes the next index. With
      ' both flags set, Jitter is column 1, Fringe shift is column 2, and lngColumns ends at 3.
      lngColumns = 1
      If gscnCurrentScans.DoMatch Then
        lngMatchIndex = lngColumns
        lngColumns += 1
      End If
      If gscnCurrentScans.Interference Then
        lngInterferenceIndex = lngColumns
        lngColumns += 1
      End If

      Dim lngRows As Short = 2 * gdcCurrentDCDT.NPairs
      ' Row 0 is the header, so rows run from 0 to 2 × NPairs.
      ReDim numarray(lngRows, lngColumns - 1)
      numarray(0, 0) = "File Name"
      If gscnCurrentScans.DoMatch Then numarray(0, lngMatchIndex) = "Jitter"
      If gscnCurrentScans.Interference Then numarray(0, lngInterferenceIndex) = "Fringe shift"
      ' we may need to adjust the scans, so force a despike operation to return
      ' the jitter values
      If Not gscnCurrentScans.DidDespike Then
        ' Despike, fringe-shift checking and Y matching run in that order, so Offset and
        ' FringeShift are filled before they are read below. All three are skipped when a despike
        ' has already been done.
        gscnCurrentScans.Despike()
        CheckFringeShift()
        If gscnCurrentScans.DoMatch Then
          MatchY()
        End If
      End If

      ' Rows follow SetMap order, so scan i goes to row i + 1.
      For i As Short = 0 To UBound(gscnCurrentScans.DespikedPoints)
        If (Len(gscnCurrentScans.DataFromRoot) <> 0) Then
          lsFirst = gscnCurrentScans.ScanDirectories(gscnCurrentScans.SetMap(i)) & IO.Path.DirectorySeparatorChar & gscnCurrentScans.ScanList(gscnCurrentScans.SetMap(i))
          ' Drops as many leading characters as the root has, leaving the path relative to
          ' DataFromRoot. This relies on each scan directory beginning with that root.
          lsFirst = Right(lsFirst, Len(lsFirst) - Len(gscnCurrentScans.DataFromRoot))
        Else
          lsFirst = gscnCurrentScans.ScanList(gscnCurrentScans.SetMap(i))
        End If
        numarray(i + 1, 0) = lsFirst
        If gscnCurrentScans.DoMatch Then numarray(i + 1, lngMatchIndex) = Format(gscnCurrentScans.Offset(gscnCurrentScans.SetMap(i)), numformat)
        If gscnCurrentScans.Interference Then numarray(i + 1, lngInterferenceIndex) = Format(gscnCurrentScans.FringeShift(gscnCurrentScans.SetMap(i)), "##0")
      Next i
      rtb.AppendTextLine("")
      rtb.AppendTable(numarray, True, True)
    Else
      ' j counts the names already written, so only the first name is printed without a leading
      ' comma.
      j = 1
      For i As Short = 0 To gscnCurrentScans.MaxScans - 1
        If gscnCurrentScans.ScansIncluded(i) Then
          If (Len(gscnCurrentScans.DataFromRoot) <> 0) Then
            lsFirst = gscnCurrentScans.ScanDirectories(i) & IO.Path.DirectorySeparatorChar & gscnCurrentScans.ScanList(i)
            lsFirst = Right(lsFirst, Len(lsFirst) - Len(gscnCurrentScans.DataFromRoot))
          Else
            ' Len returns an Integer that Option Strict Off treats as True when nonzero, so a
            ' directory is prefixed only when one is stored.
            If Len(gscnCurrentScans.ScanDirectories(i)) Then
              lsFirst = gscnCurrentScans.ScanDirectories(i) & IO.Path.DirectorySeparatorChar & gscnCurrentScans.ScanList(i)
            Else
              lsFirst = gscnCurrentScans.ScanList(i)
            End If
          End If
          If (j > 1) Then
            rtb.AppendText(", " & lsFirst)
          Else
            rtb.AppendText(lsFirst)
          End If
          j = j + 1
        End If
      Next i
      rtb.AppendTextLine("")
    End If
    rtb.AppendTextLine("")
    rtb.SelectionIndent = 0

    If (gscnCurrentScans.PseudoAbsorbance) Then
      lsFirst = "This is pseudoabsorbance data from the "
      ' IntensityChannel 1 means the reference channel; any other value is reported as the sample
      ' channel.
      If gscnCurrentScans.IntensityChannel = 1 Then
        lsFirst += "reference channel."
      Else
        lsFirst += "sample channel."
      End If
      rtb.AppendTextLine(lsFirst)
      rtb.AppendTextLine("")
    End If

    rtb.AppendTextLine("The meniscus position is " & Format(gscnCurrentScans.Meniscus, "0.000#") & " cm.")
    rtb.AppendTextLine("")
    If gdcCurrentDCDT.ZeroReset Then
      rtb.AppendTextLine("")
      rtb.AppendTextLine("The zero of the dc/dt data was shifted by " & Format(gdcCurrentDCDT.ZeroShift, ""))
    End If

    If (gfitCurrentFit.DoMW) Then
      PrintMWAssumptions(rtb)
    End If

    ' Not binds tighter than And, so this line prints only for g(s*) fits that were normalized.
    If Not gfitCurrentFit.FitDCDT And gdcCurrentDCDT.IsNormalized Then
      rtb.AppendTextLine("The g(s*) distribution has been normalized.")
      rtb.AppendTextLine("")
    End If

    If gfitCurrentFit.ImprovedMethod Then
      rtb.AppendTextLine("The data were fitted using the improved method.")
      rtb.AppendTextLine("")
    End If


  End Sub

  ''' <summary>
  ''' Describes the temperature, density and vbar behind the reported masses, chosen by kDaUnits.
  ''' S-over-D units print nothing, not even the blank line. A unit not handled below prints an
  ''' empty line followed by a blank one.
  ''' </summary>
  Public Sub PrintMWAssumptions(ByRef rtb As MyControls.MyRichTextBox)
    Dim temp As String = ""
    Dim tempA As String = ""

    If (gfitCurrentFit.kDaUnits = GofSFit.MWUnitsEnum.SoverD) Then
      Return
    ElseIf (gfitCurrentFit.kDaUnits = GofSFit.MWUnitsEnum.TrueM) Then
      ' s(20,w) data use fixed 20 °C water conditions and the single Vbar20, so no per-species
      ' values are listed.
      If (gdcCurrentDCDT.IsS20w) Then
        tempA = "Molecular masses are based on a sample temperature of 20 °C,"
        tempA += " a solvent (water) density of 0.998234 g/ml, and a solute vbar"
        tempA = tempA & " for all species at 20 °C of " & Format(gdcCurrentDCDT.Vbar20, "") & " ml/g."
      Else
        tempA = "Molecular masses are based on a sample temperature of " & Format(gscnCurrentScans.SampleTemp, "") & " °C, "
        tempA = tempA & "a solvent density of " & Format(gdcCurrentDCDT.SolventDensity, "0.000000") & " g/ml"
        tempA = tempA & ", and solute vbar = " & Format(gdcCurrentDCDT.Vbar(0), "") & " ml/g"
        ' Per-species vbar values are listed for at most five species, with "and" before the last
        ' one. Three species read "a ml/g for species 1, b for species 2, and c for species 3.";
        ' two read "a ml/g for species 1, and b for species 2."
        If gfitCurrentFit.NumSpecies > 1 Then
          tempA += " for species 1, "
          If gfitCurrentFit.NumSpecies = 2 Then tempA += "and "
          tempA = tempA & Format(gdcCurrentDCDT.Vbar(1), "") & " for species 2"
        End If
        If gfitCurrentFit.NumSpecies > 2 Then
          tempA += ", "
          If gfitCurrentFit.NumSpecies = 3 Then tempA += "and "
          tempA = tempA & Format(gdcCurrentDCDT.Vbar(2), "") & " for species 3"
        End If
        If gfitCurrentFit.NumSpecies > 3 Then
          tempA += ", "
          If gfitCurrentFit.NumSpecies = 4 Then tempA += "and "
          tempA = tempA & Format(gdcCurrentDCDT.Vbar(3), "") & " for species 4"
        End If
        If gfitCurrentFit.NumSpecies > 4 Then
          tempA += ", "
          tempA = tempA & "and " & Format(gdcCurrentDCDT.Vbar(4), "") & " for species 5"
        End If
        tempA += "."
      End If
    ElseIf (gfitCurrentFit.kDaUnits = GofSFit.MWUnitsEnum.Buoyant) Then
      If (gdcCurrentDCDT.IsS20w) Then
        tempA += "Buoyant masses are based on a sample temperature of 20 °C."
      Else
        tempA = tempA & "Buoyant masses are based on a sample temperature of " & Format(gscnCurrentScans.SampleTemp, "") & " °C."
      End If
    End If

    rtb.SelectionHangingIndent = gintReportIndent
    rtb.AppendTextLine(tempA)
    rtb.SelectionHangingIndent = 0
    rtb.AppendTextLine("")

  End Sub

  ''' <summary>
  ''' Appends the notes that follow the fitted parameters: the r.m.s. residual in raw data units and
  ''' the basis of the sedimentation coefficients. It then gives either diffusion coefficients
  ''' derived from fitted masses or apparent masses derived from fitted diffusion coefficients.
  ''' Inside the With block, .Parms is gfitCurrentFit.Parms, with three values per species starting
  ''' at Parms(3i - 2).
  ''' </summary>
  Public Sub PrintPostFitAdditions(ByRef rtb As MyControls.MyRichTextBox)

    Dim frm As String
    Dim temp1 As String = ""
    Dim dratio As Single
    Dim TempResults As String = ""

    rtb.SelectionHangingIndent = gintReportIndent
    With gfitCurrentFit
      rtb.AppendTextLine("The r.m.s. residual corresponds approximately to " & Format(CalcRawRMS(), "0.0E+0") & " " & RawDataUnits() & ".")
      rtb.AppendTextLine("")
      If (gdcCurrentDCDT.IsS20w) Then
        rtb.AppendTextLine("Sedimentation coefficients are s(20,w) values, based on a vbar of")
        rtb.AppendText(Space(3) & Format(gdcCurrentDCDT.Vbar(0), "") & " ml/g at " & Format(gscnCurrentScans.SampleTemp, "") & " °C")
        ' Vbar20, density and viscosity are spelled out on separate lines only when the sample was
        ' not at 20 °C.
        If gscnCurrentScans.SampleTemp <> 20.0F Then
          rtb.AppendTextLine(" and " & Format(gdcCurrentDCDT.Vbar20, "0.00##") & " at 20 °C, a solvent density of")
          rtb.AppendText(Space(3) & Format(gdcCurrentDCDT.SolventDensity, "") & " g/ml, and a solvent")
          rtb.AppendTextLine(" viscosity of " & Format(gdcCurrentDCDT.SolventViscosity, "") & " cp.")
        Else
          rtb.AppendTextLine(", a solvent density of " & Format(gdcCurrentDCDT.SolventDensity, "") & " g/ml,")
          rtb.AppendTextLine(Space(3) & "and a solvent viscosity of " & Format(gdcCurrentDCDT.SolventViscosity, "") & " cp.")
        End If
      Else
        rtb.AppendTextLine("Sedimentation coefficients are uncorrected (raw) values.")
      End If
      rtb.AppendTextLine("")

      If (gfitCurrentFit.DoMW) Then
        TempResults = "The diffusion coefficient"
        If gfitCurrentFit.NumSpecies > 1 Then TempResults += "s"
        TempResults += " corresponding to the best fit molecular "
        TempResults += "mass"
        If gfitCurrentFit.NumSpecies > 1 Then
          TempResults += "es are "
        Else
          TempResults += " is "
        End If
        ' s(20,w) reports scale each diffusion coefficient by DRatio; raw reports use 1.
        If (gdcCurrentDCDT.IsS20w) Then
          dratio = gdcCurrentDCDT.DRatio
        Else
          dratio = 1
        End If
        ' Species i's value is its first parameter divided by its second, found at Parms(1 + 3(i -
        ' 1)) and Parms(2 + 3(i - 1)). Species 2 therefore uses Parms(4) / Parms(5).
        TempResults += Format(dratio * .Parms(1) / .Parms(2), "#0.00")
        If gfitCurrentFit.NumSpecies > 1 Then
          ' Later species are joined with commas and " and " before the last, without the comma
          ' that the mass list below uses.
          For i As Short = 2 To gfitCurrentFit.NumSpecies
            If i = gfitCurrentFit.NumSpecies Then
              TempResults += " and "
            Else
              TempResults += ", "
            End If
            TempResults += Format(dratio * .Parms(1 + 3 * (i - 1)) / .Parms(2 + 3 * (i - 1)), "#0.00")
          Next i
        End If
        TempResults += " F."
        rtb.AppendTextLine(TempResults)
        rtb.AppendTextLine("")
      Else
        ' Masses are reported only when kDaUnits is above zero. Molecular masses use two decimals
        ' and buoyant masses three.
        If gfitCurrentFit.kDaUnits > 0 Then
          TempResults += "The apparent "
          If (gfitCurrentFit.kDaUnits = GofSFit.MWUnitsEnum.TrueM) Then
            TempResults += "molecular mass"
            frm = "#####.00"
          Else
            TempResults += "buoyant mass"
            frm = "#####.000"
          End If
          If gfitCurrentFit.NumSpecies > 1 Then TempResults += "es"
          TempResults += " corresponding to the best fit diffusion coefficient"
          If gfitCurrentFit.NumSpecies > 1 Then
            TempResults += "s are "
          Else
            TempResults += " is "
          End If
          ' Each mass is the species' first parameter times (temperature in kelvin × 0.0831451) /
          ' (1 - vbar × density), divided by its second parameter; species i uses Vbar(i - 1).
          ' Example: parameters 4 and 2 at 20 °C with vbar × density = 0.75 give 4 × 293.15 ×
          ' 0.0831451 / 0.25 / 2 ≈ 194.99.
          TempResults += Format(.Parms(1) * ((gscnCurrentScans.SampleTemp + 273.15) * 0.0831451 / _
                         (1 - gdcCurrentDCDT.Vbar(0) * gdcCurrentDCDT.SolventDensity)) / _
                         .Parms(2), frm)
          If gfitCurrentFit.NumSpecies > 1 Then
            For i As Short = 2 To gfitCurrentFit.NumSpecies
              If i = gfitCurrentFit.NumSpecies Then
                TempResults += ", and "
              Else
                TempResults += ", "
              End If
              TempResults += Format(.Parms(1 + 3 * (i - 1)) * ((gscnCurrentScans.SampleTemp + 273.15) * 0.0831451 / _
                             (1 - gdcCurrentDCDT.Vbar(i - 1) * gdcCurrentDCDT.SolventDensity)) / _
                             .Parms(2 + 3 * (i - 1)), frm)
            Next i
          End If
          TempResults += " kDa."
          rtb.AppendTextLine(TempResults)
        End If
      End If

    End With
    rtb.SelectionHangingIndent = 0


  End Sub

#End Region

End Module
