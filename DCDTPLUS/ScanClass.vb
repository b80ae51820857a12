Option Explicit On
Imports MyControls
Imports System.Math
Public Class ScanClass


    Public Enum MatchMethods
        matcManual = 0
        matcMeniscus = 1
        matcAirAir = 2
    End Enum
    ''' <summary>
    ''' The stored numbers are not in declaration order (MiddleHalf is 2, OuterEighth is 3), so the
    ''' values must not be renumbered.
    ''' </summary>
    Public Enum FringeShiftMethods
        Whole = 0
        InsideMeniscus = 1
        OuterEighth = 3
        MiddleHalf = 2
    End Enum


    'fundamental computational characteristics of this class
    Public SetPoints() As Short ' Number of points in set
    Public NumAverages() As Short ' Number of different datasets that are averaged
    Public SetEnds(,) As Short '(row 0: start of section of scan that was averaged
    '(row 1: end of section of scan that was averaged
    'length of rows of SetEnds = NumAverages, columns = maxsets
    Public SetMap() As Short 'index of a scan in the original array (as read), used to track scans 4/14/09
    Public SetMapInverse() As Short 'index of a scan in the current array, used to track scans 4/14/09
    ''' <summary>
    ''' The first subscript is the point within the scan and the second is the scan slot.
    ''' </summary>
    Public RawX(,) As Single
    Public RawY(,) As Single
    Public DespikedX(,) As Single
    Public DespikedY(,) As Single
    Public DespikedPoints() As Integer
    Public WriteIntensity As Boolean = True

    'miscellaneous information about this class
    Public MaxScans As Short 'previous CScnN in lsa
    Public CurrentIndex As Short ' index of current scan
    Public HighestIndex As Short
    Public LastLoadInterval As Short
    Public LoadEveryN As Boolean 'true if every nth scan of directory is to be loaded
    Public TrueMaxScans As Short
    Public ScansLoaded As Boolean
    Public DoDespike As Boolean
    Public DidDespike As Boolean
    Public ScanList() As String
    Public ScanDirectories() As String
    Public DataFromRoot As String
    Public DataFromDirectory As String
    Public ScansIncluded() As Boolean
    Public MeniscusSet As Boolean
    Public DoMatch As Short
    Public MatchMethod As MatchMethods
    Public FringeShiftMethod As FringeShiftMethods
    Public UsedScans As Integer
    Public Interference As Boolean
    Public Fluorescence As Boolean
    Public IsClaverie As Boolean
    Public PseudoAbsorbance As Boolean
    Public IntensityChannel As Short
    Public UsedPoints As Integer

    ' all this info as an array of numbers (one for each scan) that should match the other variables
    Public ElapsedTime() As Integer
    Public FringeShift() As Short
    Public Comment() As String
    Public Temperature() As Single
    Public Wavelength() As Single
    Public RPM() As Single
    Public ForceIntegral() As Single
    Public Meniscus As Single
    Public SampleTemp As Single
    Public CellBase As Single
    Public MeniscusWidth As Single
    Public Offset() As Single
    Public FringeShiftPosition As Single
    Public SpikeThreshold As Single

    Public MatchLeft As Single
    Public MatchRight As Single
    Public Sub ReDimSetArrays(ByRef newmax As Short, ByRef flag As Boolean)
        'this routine reallocates the memory in the scan-related arrays to accomodate more scans
        Dim i As Short
        ' This branch discards all loaded data: when shrinking, when MaxScans is below 10, or when
        ' flag is set.
        If newmax < MaxScans Or MaxScans < 10 Or flag Then
            ReDim RawX(MaxPtsPerScan - 1, newmax - 1) 'As Single
            ReDim RawY(MaxPtsPerScan - 1, newmax - 1)   'As Single
            ReDim RPM(newmax - 1)
            ReDim ElapsedTime(newmax - 1)
            ReDim Wavelength(newmax - 1)
            ReDim Temperature(newmax - 1)
            ReDim ForceIntegral(newmax - 1)
            ReDim Comment(newmax - 1)
            ReDim SetPoints(newmax - 1)
            ReDim NumAverages(newmax - 1)
            ReDim ScanList(newmax - 1)
            ReDim ScansIncluded(newmax - 1)
            ReDim ScanDirectories(newmax - 1)
            ReDim SetMap(newmax - 1)
            ' SetMap returns to the identity, so slot i maps to read order i.
            For i = 0 To newmax - 1 'reset the setmap array up top
                SetMap(i) = i
            Next
            ' SetEnds is not reallocated here, so it must already have rows up to newmax - 1.
            For i = 0 To newmax - 1
                SetEnds(i, 0) = 0
                SetEnds(i, 1) = 0
            Next
            ReDim Offset(newmax - 1)
        ElseIf newmax = MaxScans Then
            'Do nothing
        Else 'expanded the array; do other things
            ' ReDim Preserve can only resize the last dimension, which is why the scan index is
            ' the second subscript of RawX and RawY. MaxPtsPerScan must still equal the first
            ' dimension here, or the resize fails.
            ReDim Preserve RawX(MaxPtsPerScan - 1, newmax - 1)
            ReDim Preserve RawY(MaxPtsPerScan - 1, newmax - 1)
            ReDim Preserve RPM(newmax - 1)
            ReDim Preserve ElapsedTime(newmax - 1)
            ReDim Preserve Wavelength(newmax - 1)
            ReDim Preserve Temperature(newmax - 1)
            ReDim Preserve ForceIntegral(newmax - 1)
            ReDim Preserve Comment(newmax - 1)
            ReDim Preserve SetPoints(newmax - 1)
            ReDim Preserve NumAverages(newmax - 1)
            ReDim Preserve ScanList(newmax - 1)
            ReDim Preserve ScansIncluded(newmax - 1)
            ReDim Preserve ScanDirectories(newmax - 1)
            ReDim Preserve SetMap(newmax - 1)
            For i = MaxScans To newmax - 1
                SetEnds(i, 0) = 0
                SetEnds(i, 1) = 0
            Next
            ReDim Preserve Offset(newmax - 1)
        End If
        ' MaxScans is updated last because the Preserve branch clears from the old MaxScans
        ' upward.
        MaxScans = newmax
    End Sub
    Public Sub DeleteScan(ByRef i As Integer)
        Dim k As Integer
        Dim j As Integer
        Dim m As Integer
        If i < HighestIndex - 1 Then
            For k = i + 1 To HighestIndex - 1
                m = k - 1
                For j = 0 To MaxPtsPerScan - 1
                    RawX(j, m) = RawX(j, k)
                    RawY(j, m) = RawY(j, k)
                Next
                SetPoints(m) = SetPoints(k)
                RPM(m) = RPM(k)
                ElapsedTime(m) = ElapsedTime(k)
                Wavelength(m) = Wavelength(k)
                Temperature(m) = Temperature(k)
                ForceIntegral(m) = ForceIntegral(k)
                Comment(m) = Comment(k)
                NumAverages(m) = NumAverages(k)
                Offset(m) = Offset(k)
                ScanList(m) = ScanList(k)
                ScanDirectories(m) = ScanDirectories(k)
                ScansIncluded(m) = ScansIncluded(k)
            Next k
        End If
        ' Clearing the freed last slot keeps CountUsedScans and Despike from counting it, since
        ' both require ScansIncluded and a non-blank ScanList.
        ScansIncluded(HighestIndex - 1) = False
        ScanList(HighestIndex - 1) = ""
        ScanDirectories(HighestIndex - 1) = ""
        SetPoints(HighestIndex - 1) = 0
        HighestIndex -= CShort(1)
        ' CurrentIndex is kept within the reduced count.
        If CurrentIndex > HighestIndex Then
            CurrentIndex = HighestIndex
        End If
    End Sub
    Public Sub SortScans()
        Dim k As Integer
        Dim temp3() As Single
        Dim temp4() As Single
        Dim i As Integer
        Dim temp As Integer
        Dim j2 As Long
        Dim outoforder As Boolean
        Dim spmap() As Integer
        Dim rtempx(,) As Single
        Dim rtempy(,) As Single
        Dim bool() As Boolean
        Dim ctempx() As Short
        Dim stemp() As String
        Dim ftemp() As Integer

        'Temporary arrays
        ReDim temp3(HighestIndex - 1)
        ReDim temp4(HighestIndex - 1)
        ReDim spmap(HighestIndex - 1)
        ' spmap(0) keeps its default of 0, so the map starts as the identity.
        For k = 1 To UBound(spmap)
            spmap(k) = k
        Next k
        Array.Copy(ForceIntegral, temp4, HighestIndex)
        ' Array.Sort reorders spmap alongside the keys, so spmap(k) becomes the old slot of the
        ' scan that now belongs at position k. For example, ForceIntegral {3,1,2} gives spmap
        ' {1,2,0}.
        Array.Sort(temp4, spmap)
        outoforder = False
        For k = 0 To HighestIndex - 1
            If spmap(k) <> k Then
                outoforder = True
                Exit For
            End If
        Next k
        ' Scans already in ForceIntegral order are left untouched.
        If Not outoforder Then Exit Sub
        ' Whole copies are taken first because columns are overwritten in place while other
        ' columns still have to be read from their old slots.
        ReDim rtempx(MaxPtsPerScan - 1, MaxScans - 1)
        ReDim rtempy(MaxPtsPerScan - 1, MaxScans - 1)
        j2 = CLng(MaxPtsPerScan) * MaxScans
        Array.Copy(RawX, rtempx, j2)
        Array.Copy(RawY, rtempy, j2)
        For k = 0 To HighestIndex - 1
            temp = spmap(k)
            For i = 0 To MaxPtsPerScan - 1
                RawX(i, k) = rtempx(i, temp)
                RawY(i, k) = rtempy(i, temp)
            Next i
        Next k
        ' temp4 is refilled before every pass because the previous Array.Sort reordered it.
        ' ForceIntegral itself is sorted last so that it stays the unsorted key for all the
        ' earlier passes.
        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(Temperature, temp3, HighestIndex)
        Array.Sort(temp4, temp3)
        Array.Copy(temp3, Temperature, HighestIndex)

        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(Wavelength, temp3, HighestIndex)
        Array.Sort(temp4, temp3)
        Array.Copy(temp3, Wavelength, HighestIndex)

        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(RPM, temp3, HighestIndex)
        Array.Sort(temp4, temp3)
        Array.Copy(temp3, RPM, HighestIndex)

        ReDim bool(HighestIndex - 1)
        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(ScansIncluded, bool, HighestIndex)
        Array.Sort(temp4, bool)
        Array.Copy(bool, ScansIncluded, HighestIndex)

        ReDim ctempx(HighestIndex - 1)
        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(NumAverages, ctempx, HighestIndex)
        Array.Sort(temp4, ctempx)
        Array.Copy(ctempx, NumAverages, HighestIndex)

        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(SetPoints, ctempx, HighestIndex)
        Array.Sort(temp4, ctempx)
        Array.Copy(ctempx, SetPoints, HighestIndex)

        ReDim stemp(HighestIndex - 1)
        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(ScanList, stemp, HighestIndex)
        Array.Sort(temp4, stemp)
        Array.Copy(stemp, ScanList, HighestIndex)

        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(ScanDirectories, stemp, HighestIndex)
        Array.Sort(temp4, stemp)
        Array.Copy(stemp, ScanDirectories, HighestIndex)

        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Copy(Comment, stemp, HighestIndex)
        Array.Sort(temp4, stemp)
        Array.Copy(stemp, Comment, HighestIndex)

        ReDim ftemp(HighestIndex - 1)
        ' ElapsedTime is ordered by its own values, not by ForceIntegral.
        Array.Copy(ElapsedTime, ftemp, HighestIndex)
        Array.Sort(ftemp)
        Array.Copy(ftemp, ElapsedTime, HighestIndex)

        Array.Copy(ForceIntegral, temp4, HighestIndex)
        Array.Sort(temp4)
        Array.Copy(temp4, ForceIntegral, HighestIndex)

    End Sub

    Public Sub ReadRawData(ByRef FullFileName As String, ByRef iset As Integer, ByRef comnt As String, ByRef runtime As Integer, ByRef w2t As Single, ByRef revs As Integer, ByRef temper As Single, ByRef ReturnCode As Integer, ByVal IsIntensity As Boolean, ByVal IntensityCode As Short, ByVal WriteIntensity As Boolean, ByVal OverridePointCheck As Boolean)
        'ReadRawData takes the data file and puts it into the RawX and RawY arrays for the specified data set.
        'This is the only procedure called for data input.  This module supports the earlier format
        'with REV's in the scan header, as well as the 1983-1985 Beckman Instruments format.  The
        'STARTDISTORT procedure recognizes the "REV" string to select between these two formats.
        'iSet is the name of the current sedimentation velocity set.  runtime is the elapsed time of the run
        'after the rotor was brought to speed (returned as seconds).  w2t is the w2t factor
        'normalized to s*10**15 for the rotor speed (oms values should be stored as w2t*10**15).  'rpm' is the
        'speed of the run to the nearest 100 rpms as an integer (35998 for example).  temper is
        'the temperature of the solution in degrees C.  ReturnCode is a flag that indicates if the
        'scan was read properly - flag = 0 successfully read file, flag = 1 couldn't read file or file doesn't exist,
        'flag = 2 means skipped.  IsIntensity if the data is intensity data and in I0/I format or Abs format, and
        'IntensityCode tells if this is Abs data, is I0/I data and I0 is in ComboBoxCode(2) = 0, I0 is in ComboBox(2) = 1, or I0 is in .015 cm, as below

        Dim i As Short
        Dim [char] As String = ""
        Dim spot As Short
        Dim m As Integer
        Dim lastpoint As String = ""
        Dim filenumb As Short
        Dim temp As String = ""
        Dim x As Single
        Dim y As Single
        Dim itemp2 As Integer
        Dim z As Single
        Dim rawlim1 As Single
        Dim rawlim2 As Single
        Dim filename As String = ""

        ReturnCode = 0
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo ErrHandler1
        'make sure the file exists
        If Dir(FullFileName) = "" Then
            'File doesn't exist!
            MsgBox("File " & FullFileName & " does not exist", MsgBoxStyle.Exclamation, TheProgram)
            ReturnCode = 1
            Exit Sub
        End If

        'initialize and get title for this scan;
        filenumb = CShort(FreeFile()) ' File number for OPEN.
        'this get line works ok
        FileOpen(filenumb, FullFileName, OpenMode.Input, OpenAccess.Default)
        comnt = LineInput(filenumb)
        Comment(iset) = comnt
ReadLine1:  'these words need to be printed
        Input(filenumb, [char])
        lastpoint = [char]
        'Subtract out my little trick for interference runs!!!
        If Interference Then
            ' For interference scans the stored comment drops everything up to the first comma and
            ' the character after it. The returned comnt is not changed.
            If UCase(Left(comnt, 9)) = "CM/PIXEL:" Then
                spot = CShort(InStr(comnt, ","))
                Comment(iset) = Right(comnt, Len(comnt) - spot - 1)
            End If
        End If

        'strip off the very firt two values
        [char] = Right([char], Len([char]) - 3)
        [char] = LTrim([char])
        spot = CShort(InStr([char], " "))
        Temperature(iset) = CSng(Val(Left([char], spot)))
        temper = Temperature(iset)

        [char] = LTrim(Right([char], Len([char]) - spot))
        spot = CShort(InStr([char], " "))
        revs = CInt(Val(Left([char], spot)))
        ' CInt rounds halves to even, so 35998 becomes 36000, 35950 becomes 36000, and 35850
        ' becomes 35800.
        revs = 100 * CInt(revs / 100)
        RPM(iset) = revs

        [char] = LTrim(Right([char], Len([char]) - spot))
        spot = CShort(InStr([char], " "))
        ElapsedTime(iset) = CInt(Val(Left([char], spot)))
        runtime = ElapsedTime(iset)
        [char] = LTrim(Right([char], Len([char]) - spot))
        spot = CShort(InStr([char], " "))
        ForceIntegral(iset) = CSng(Val(Left([char], spot)))
        w2t = ForceIntegral(iset)
        [char] = LTrim(Right([char], Len([char]) - spot))
        spot = CShort(InStr([char], " "))
        Wavelength(iset) = CSng(Val(Left([char], spot)))
        [char] = LTrim(Right([char], Len([char]) - spot))
        NumAverages(iset) = CShort(Val(Left([char], spot)))
        ' An average count of zero or a missing one is treated as 1.
        If NumAverages(iset) = 0 Then NumAverages(iset) = 1

        'repeat for the real data readin
        m = 0
        Do
            Input(filenumb, temp)
            temp = LTrim(temp)
            ' Consecutive separators produce empty entries, so y and z are the first and second
            ' non-empty tokens after x.
            Dim words() As String = temp.Split(New Char() {" "c, ","c, vbTab})
            x = CSng(Val(words(0)))
            itemp2 = 1
            Do
                If Len(words(itemp2)) > 0 Then
                    y = CSng(Val(words(itemp2)))
                    itemp2 += 1
                    Exit Do
                End If
                itemp2 += 1
            Loop Until itemp2 > UBound(words)
            z = 0
            If itemp2 <= UBound(words) Then
                Do
                    If Len(words(itemp2)) > 0 Then
                        z = CSng(Val(words(itemp2)))
                        Exit Do
                    End If
                    itemp2 += 1
                Loop Until itemp2 > UBound(words)
            End If
            ' Rows with a negative third column are not stored at all. A missing third column
            ' counts as 0 and the row is kept.
            If z >= 0 Then
                RawX(m, iset) = x
                If IsIntensity Then ' If this is intensity data and we are in I0 / I format, do the logarithm now
                    If IntensityCode = 0 Then ' code for ComboBox(2) = 0 in DCDT+
                        If z > 0 And y > 0 Then
                            ' Absorbance = log10(y/z). For example, y=1000 and z=100 give 1. A
                            ' non-positive input stores a fixed 4.
                            RawY(m, iset) = CSng(Log(y / z) / Log(10))
                        Else
                            RawY(m, iset) = 4.0!
                        End If
                    ElseIf IntensityCode = 1 Then ' code for ComboBox(2) = 1 in DCDT+
                        If z > 0 Then
                            ' Absorbance = -log10(z/1000). For example, z=100 gives 1.
                            RawY(m, iset) = -CSng(Log(z / 1000) / Log(10))
                        Else
                            RawY(m, iset) = 4.0!
                        End If
                    Else ' We must be in Beckman units, and if so, we want the logarithm of the bottom phase, stored in y!
                        If z > 0 And y > 0 Then
                            ' Here the logarithm is taken of y. For example, y=10 gives 2.
                            RawY(m, iset) = -CSng(Log(y / 1000) / Log(10))
                        Else
                            RawY(m, iset) = 4.0!
                        End If
                    End If
                Else 'Else it's absorbance data, so no log conversion is needed
                    RawY(m, iset) = y
                End If
                m += 1
                If m >= MaxPtsPerScan AndAlso Not EOF(filenumb) AndAlso x <> 0.0F Then  'this comes up a lot when running big scans - thus the new value 3000, up from 2500, 10/5/95.
                    MsgBox("The number of data points per scan exceeds the present limit.  This is probably the result of " & _
                        "restoring a fit from an older program version where the maximum was smaller (current default is 2048 to handle interference scans).  Try exiting " & _
                        "and restarting the program.  If this does not work, increase the MaxPtsPerSet value in the " & TheProgramExeName & _
                        ".ini file, and then try again.", MsgBoxStyle.Exclamation, TheProgram)
                    ' This path leaves SetPoints(iset) unchanged, and ReturnCode 1 marks the scan as not read.
                    ReturnCode = 1
                    GoTo FinishReadData
                End If
            Else
                y = y
            End If
        Loop Until EOF(filenumb) = True Or x = 0.0F 'M - 1 now contains the number of points in this data set
        FileClose(filenumb)
        ' m counted the stored points. A zero-radius terminator row was stored as a point too, so
        ' it is dropped along with turning the count into a last index.
        If x = 0.0F Then
            m = m - 2
        Else
            m -= 1
        End If

        'Let's write the log-ed scan (just in case you want to fit with SEDPHAT, since it doesn't allow I0/I input!), 11/28/09
        If IsIntensity And WriteIntensity Then
            filename = FullFileName
            ' The second-to-last character of the name becomes "A". Code 1 then prefixes "S" and
            ' code 2 prefixes "R". For example, 00012.RI1 becomes 00012.RA1, and R00012.RA1 under
            ' code 2.
            Mid(filename, Len(filename) - 1, 1) = "A"
            Select Case IntensityCode
                Case 0 ' This means the original intensity is in ComboBox(2) = 0 form
                Case 1 ' This means the original intensity is in ComboBox(2) = 1 form
                    filename = System.IO.Path.GetDirectoryName(filename) & System.IO.Path.DirectorySeparatorChar & "S" & System.IO.Path.GetFileName(filename)
                Case 2 ' This means the original intensity is in Beckman units form
                    filename = System.IO.Path.GetDirectoryName(filename) & System.IO.Path.DirectorySeparatorChar & "R" & System.IO.Path.GetFileName(filename)
            End Select
            filenumb = CShort(FreeFile())
            ' From here to the end of the routine, errors jump to ErrHand, not ErrHandler1.
            On Error GoTo ErrHand
            FileOpen(filenumb, filename, OpenMode.Output, OpenAccess.Default)
            PrintLine(filenumb, comnt)
            ' The written header starts with "R" in place of the original first character.
            Mid(lastpoint, 1, 1) = "R"
            PrintLine(filenumb, lastpoint)
            For i = 0 To m
                Print(filenumb, "   " & Format(RawX(i, iset), "0.0000 "))
                y = RawY(i, iset)
                ' Values below 1E-37 in magnitude are written as exact zeros.
                If Abs(y) < 1.0E-37 Then y = 0.0F
                PrintLine(filenumb, "  " & Format(y, " 0.00000E+0000;-0.00000E+0000") & "   0.00000E+0000")
            Next i
            FileClose(filenumb)
            GoTo ErroNext
ErrHand:
            FileClose(filenumb)
            MsgBox("Error " & ErrorToString() & " while writing converted intensity scan " & FullFileName, MsgBoxStyle.Exclamation, TheProgram)
ErroNext:
            ' FullFileName is ByRef, so the caller receives the name of the converted file even
            ' when writing it failed.
            FullFileName = filename
        End If

        ' m is the last index here, so this catches scans with 50 points or fewer.
        If m < 50 And Not OverridePointCheck Then
            If MsgBox("Scan " & FullFileName & " has only " & Format(m + 1) & " data points and thus is " & _
                        "likely a bad scan. Should I load it?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, TheProgram) = MsgBoxResult.No Then
                ReturnCode = 2
                GoTo FinishReadData
            End If
            ' 3 means the scan is short but the user chose to load it. 2 means it was skipped, 1
            ' means it could not be read, and 0 means success.
            ReturnCode = 3
        End If

        ' SetPoints is set only on the normal path, so scans that were skipped or failed keep
        ' their old point count.
        SetPoints(iset) = CShort(m + 1)
        rawlim1 = RawX(0, iset)
        rawlim2 = RawX(m, iset)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrHandler1:
        MsgBox("Invalid data in file " & FullFileName, MsgBoxStyle.Exclamation, TheProgram)
        ReturnCode = 1
FinishReadData:
        FileClose()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

    End Sub

    Public Sub FindDirectoryRoot(ByRef List2() As String, ByRef rootname As String, ByRef istart As Short, ByRef iend As Short)
        'This modifies the elements of List2() to remove the invariant substrings at the beginning
        'of each array element between [istart, iend] and returns this string in rootname
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim List3() As String
        Dim strtemp As Char
        Dim match As Boolean
        ' A single entry gets no root.
        If istart = iend Then
            rootname = ""
            Exit Sub
        End If
        ReDim List3(istart + 2 * (iend - istart) + 1)
        k = istart
        For j = istart To iend
            ' Every entry in [istart, iend] must contain " - ". Both the name part and the
            ' directory part take part in the common-prefix search.
            i = InStr(List2(j), "- ")
            List3(k) = Left(List2(j), i - 2)
            List3(k + 1) = Right(List2(j), Len(List2(j)) - i - 1)
            k += 2
        Next j
        i = 1
        'find the largest string that is invariant at the beginning of all the scan names
        For j = 1 To Len(List3(istart))
            strtemp = CChar(UCase(Mid(List3(istart), i, 1)))
            match = False
            For k = istart + 1 To UBound(List3)
                If UCase(Mid(List3(k), i, 1)) <> CStr(strtemp) Then
                    match = True
                    Exit For
                End If
            Next k
            If match Then Exit For
            i += 1
        Next j
        ' i is now the length of the prefix shared case-insensitively by all parts. The root keeps
        ' the case of the first entry.
        i -= 1
        If i > 0 Then
            'check for a break
            If Mid(List3(istart), i, 1) <> "\" And Mid(List3(istart), i, 1) <> ":" Then
                'Find the pointer to the last "\" or ":" in the rootname
                For j = i - 1 To 1 Step -1
                    strtemp = CChar(Mid(List3(istart), j, 1))
                    If CStr(strtemp) = "\" Or CStr(strtemp) = ":" Then Exit For
                Next j
                i = j
            End If
            rootname = Mid(List3(istart), 1, i)
            'Now, remove the rootname from all the filenames
            For j = istart To UBound(List3)
                List3(j) = Mid(List3(j), i + 1)
            Next j
        Else
            'Else the scannames and directories do NOT have any characters in common at the beginning.
            rootname = ""
        End If
        k = istart
        For j = istart To iend
            ' Each entry is reassembled as "name - directory" with the root removed.
            List2(j) = List3(k) & " - " & List3(k + 1)
            k += 2
        Next j
    End Sub

    Public Sub Despike()
        Dim junk As Integer
        Dim junk2 As Integer
        Dim point1 As Single
        Dim point2 As Single
        Dim point3 As Single
        Dim count As Integer
        Dim k1 As Integer

        CountUsedScans()
        ' Despiked columns are packed: column k1 is the k1-th included scan in slot order, not the
        ' raw slot number. The rows are sized to the longest included scan.
        ReDim DespikedX(UsedPoints - 1, UsedScans - 1)
        ReDim DespikedY(UsedPoints - 1, UsedScans - 1)
        ReDim DespikedPoints(UsedScans - 1)

        ' Interference and fluorescence scans are copied without despiking.
        If Not DoDespike Or Interference Or Fluorescence Then
            k1 = 0
            For junk = 0 To MaxScans - 1
                If ScansIncluded(junk) And Len(Trim(ScanList(junk))) > 0 Then
                    DespikedPoints(k1) = SetPoints(junk)
                    For junk2 = 0 To DespikedPoints(k1) - 1
                        DespikedX(junk2, k1) = RawX(junk2, junk)
                        DespikedY(junk2, k1) = RawY(junk2, junk)
                    Next junk2
                    k1 += 1
                End If
            Next junk
        Else
            On Error GoTo erhand2
            ' A zero threshold falls back to 0.2.
            If SpikeThreshold = 0.0F Then SpikeThreshold = 0.2F
            k1 = 0
            For junk = 0 To MaxScans - 1 'go through the scans along all of the columns of the RawX and RawY arrays
                If ScansIncluded(junk) And Len(Trim(ScanList(junk))) > 0 Then
                    count = 1
                    point1 = RawY(0, junk)
                    point2 = RawY(1, junk)
                    For junk2 = 1 To SetPoints(junk) - 2
                        point3 = RawY(junk2 + 1, junk)
                        ' Points within 0.01 of Meniscus are always kept so that the meniscus
                        ' feature survives despiking.
                        If Abs(Meniscus - RawX(junk2, junk)) < 0.01 Then
                            DespikedY(count, k1) = point2
                            DespikedX(count, k1) = RawX(junk2, junk)
                            count += 1
                            point1 = point2
                            point2 = point3
                        ElseIf Abs(point2 - point1) > SpikeThreshold And _
                            Abs(point3 - point2) > SpikeThreshold And _
                            Sign(point2 - point1) = Sign(point2 - point3) Then
                            ' This is a spike: the point jumps more than the threshold from both
                            ' neighbours, in the same direction (a peak or a dip), so it is
                            ' dropped. point1 stays at the last kept value. For example, 0.5, 1.0,
                            ' 0.5 with threshold 0.2 drops the 1.0.
                            point2 = point3
                        Else
                            DespikedY(count, k1) = point2
                            DespikedX(count, k1) = RawX(junk2, junk)
                            count += 1
                            point1 = point2
                            point2 = point3
                        End If
                    Next junk2
                    ' The first and last raw points are always kept. count started at 1 to reserve
                    ' slot 0.
                    DespikedX(0, k1) = RawX(0, junk)
                    DespikedY(0, k1) = RawY(0, junk)
                    DespikedX(count, k1) = RawX(SetPoints(junk) - 1, junk)
                    DespikedY(count, k1) = RawY(SetPoints(junk) - 1, junk)
                    DespikedPoints(k1) = count + 1
                    k1 += 1
                End If
            Next junk
        End If


        DidDespike = True
        Exit Sub


' The fallback rebuilds every column from k1 = 0 with undespiked copies, overwriting any partial
' output.
erhand2:
        MsgBox("Error " & ErrorToString() & " during despiking routine", MsgBoxStyle.Exclamation, TheProgram)
        k1 = 0
        For junk = 0 To MaxScans - 1
            If ScansIncluded(junk) And Len(Trim(ScanList(junk))) > 0 Then
                DespikedPoints(k1) = SetPoints(junk)
                For junk2 = 0 To DespikedPoints(k1) - 1
                    DespikedX(junk2, k1) = RawX(junk2, junk)
                    DespikedY(junk2, k1) = RawY(junk2, junk)
                Next junk2
                k1 += 1
            End If
        Next junk
        DidDespike = True
    End Sub

    ''' <summary>
    ''' index is a raw slot, not a packed Despiked column. tx and ty are replaced by new arrays.
    ''' </summary>
    Public Sub GetRawSet(ByRef index As Integer, ByRef tx() As Single, ByRef ty() As Single)
        'Copy the scan from the original RawX and RawY array into tx and ty.  This should be
        'used instead of InterpolateData when analyzing with a fixed stagger (because you are not
        'using interpolated points when you do this, you are just summing up the raw ones).
        Dim i As Integer
        Dim sp As Integer
        sp = CInt(SetPoints(index))
        ReDim tx(sp - 1)
        ReDim ty(sp - 1)
        For i = 0 To sp - 1
            tx(i) = RawX(i, index)
            ty(i) = RawY(i, index)
        Next i
    End Sub


    ''' <summary>
    ''' Xval is compared with DespikedX values, not with point indices, and iset selects a packed
    ''' Despiked column. DespikedX must ascend within that column.
    ''' </summary>
    Public Sub InterpolateData(ByRef Xval As Single, ByRef iset As Integer, ByRef Yval As Single)
        'InterpolateData takes the value Xval from 0 to SetPoints-1 and creates a y-value using
        'linear interpolation of the data points in RawX and RawY and puts it into yval.  Note that
        'if Xval is outside the range of the data, the datapoint minimum - maximum limits are used.
        Static LastLeft As Integer
        Static LastIndex As Integer
        Static LastX As Single
        Dim i1 As Single
        Dim x1 As Single
        Dim j As Short 'these are pointers into the RawX() and RawY() arrays
        Dim k As Short

        ' The search resumes from the last bracket while the same scan is asked for with a
        ' non-decreasing Xval, so a sweep of ascending calls stays linear. A new scan or a smaller
        ' Xval restarts the search at 0. These Static values belong to this instance.
        If iset <> LastIndex Or Xval < LastX Then
            LastLeft = 0
            LastIndex = iset
        End If
        'Note that this is a VERY IMPORTANT assignment, 4/22/99
        j = LastLeft

        'runs quite well, but not perfectly, with crazy raw data that increases after fast initial decrease
        For k = j To DespikedPoints(iset) - 1
            If DespikedX(k, iset) >= Xval Then Exit For
        Next k
        ' At or below the first point the first y is returned, and past the last point the last y
        ' is returned, so there is no extrapolation.
        If k = 0 Then
            Yval = DespikedY(0, iset) 'takes care of data generation
        ElseIf k > DespikedPoints(iset) - 1 Then
            k = DespikedPoints(iset) - 1
            Yval = DespikedY(DespikedPoints(iset) - 1, iset)
        Else
            j = k - 1
            i1 = DespikedX(j, iset)
            x1 = DespikedX(k, iset)
            ' Linear interpolation between the bracketing points. For example, (6.0, 0.2) and
            ' (6.1, 0.4) at Xval 6.05 give 0.3.
            Yval = (DespikedY(k, iset) * (Xval - i1) + DespikedY(j, iset) * (x1 - Xval)) / (x1 - i1)
        End If
        LastLeft = k
        LastX = Xval

    End Sub

    Public Sub Copy(ByRef nscan As ScanClass)
        Dim outarr As Object
        nscan.MeniscusSet = Me.MeniscusSet
        Dim sourcearr As Array
        sourcearr = Array.CreateInstance(GetType(Boolean), Me.ScansIncluded.Length)
        Array.Copy(Me.ScansIncluded, sourcearr, Me.ScansIncluded.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.ScansIncluded = CType(outarr, Boolean())
        nscan.LoadEveryN = Me.LoadEveryN
        nscan.DoMatch = Me.DoMatch
        nscan.ScansLoaded = Me.ScansLoaded
        nscan.DoDespike = Me.DoDespike
        nscan.DidDespike = Me.DidDespike
        nscan.Interference = Me.Interference
        nscan.Fluorescence = Me.Fluorescence
        nscan.IsClaverie = Me.IsClaverie
        nscan.PseudoAbsorbance = Me.PseudoAbsorbance
        nscan.WriteIntensity = Me.WriteIntensity

        sourcearr = Array.CreateInstance(GetType(String), Me.ScanList.Length)
        Array.Copy(Me.ScanList, sourcearr, Me.ScanList.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.ScanList = CType(outarr, String())
        sourcearr = Array.CreateInstance(GetType(String), Me.ScanDirectories.Length)
        Array.Copy(Me.ScanDirectories, sourcearr, Me.ScanDirectories.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.ScanDirectories = CType(outarr, String())


        nscan.DataFromRoot = Me.DataFromRoot
        ' Comment and the other arrays are cloned. DataFromDirectory, UsedScans and UsedPoints are
        ' not copied.
        nscan.Comment = CType(Me.Comment.Clone(), String())
        nscan.CurrentIndex = Me.CurrentIndex
        nscan.HighestIndex = Me.HighestIndex
        nscan.LastLoadInterval = Me.LastLoadInterval
        nscan.TrueMaxScans = Me.TrueMaxScans
        MatInv.ArrayClone(Me.NumAverages, nscan.NumAverages)
        MatInv.ArrayClone(Me.FringeShift, nscan.FringeShift)
        sourcearr = Array.CreateInstance(GetType(Short), Me.SetPoints.Length)
        Array.Copy(Me.SetPoints, sourcearr, Me.SetPoints.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.SetPoints = CType(outarr, Short())
        MatInv.ArrayClone(Me.SetEnds, nscan.SetEnds)
        sourcearr = Array.CreateInstance(GetType(Short), Me.SetMap.Length)
        Array.Copy(Me.SetMap, sourcearr, Me.SetMap.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.SetMap = CType(outarr, Short())
        ' SetMapInverse is made only when shifted scans are graphed, so it may still be Nothing.
        MatInv.ArrayClone(Me.SetMapInverse, nscan.SetMapInverse)


        nscan.MaxScans = Me.MaxScans
        nscan.MatchMethod = Me.MatchMethod
        nscan.FringeShiftMethod = Me.FringeShiftMethod

        ' The despiked arrays exist only after despiking, which a restored analysis has not done.
        MatInv.ArrayClone(Me.DespikedPoints, nscan.DespikedPoints)
        sourcearr = Array.CreateInstance(GetType(Integer), Me.ElapsedTime.Length)
        Array.Copy(Me.ElapsedTime, sourcearr, Me.ElapsedTime.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.ElapsedTime = CType(outarr, Integer())

        sourcearr = Array.CreateInstance(GetType(Single), Me.Temperature.Length)
        Array.Copy(Me.Temperature, sourcearr, Me.Temperature.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.Temperature = CType(outarr, Single())
        nscan.Meniscus = Me.Meniscus
        nscan.SampleTemp = Me.SampleTemp

        nscan.MatchLeft = Me.MatchLeft
        nscan.MatchRight = Me.MatchRight
        sourcearr = Array.CreateInstance(GetType(Single), Me.RawX.GetLength(0), Me.RawX.GetLength(1))
        Array.Copy(Me.RawX, sourcearr, Me.RawX.GetLength(0) * Me.RawX.GetLength(1))
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.RawX = CType(outarr, Single(,))
        sourcearr = Array.CreateInstance(GetType(Single), Me.RawY.GetLength(0), Me.RawY.GetLength(1))
        Array.Copy(Me.RawY, sourcearr, Me.RawY.GetLength(0) * Me.RawY.GetLength(1))
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.RawY = CType(outarr, Single(,))
        MatInv.ArrayClone(Me.DespikedX, nscan.DespikedX)
        MatInv.ArrayClone(Me.DespikedY, nscan.DespikedY)

        nscan.CellBase = Me.CellBase
        nscan.MeniscusWidth = Me.MeniscusWidth
        sourcearr = Array.CreateInstance(GetType(Single), Me.Offset.Length)
        Array.Copy(Me.Offset, sourcearr, Me.Offset.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.Offset = CType(outarr, Single())
        nscan.FringeShiftPosition = Me.FringeShiftPosition
        nscan.SpikeThreshold = Me.SpikeThreshold
        sourcearr = Array.CreateInstance(GetType(Single), Me.ForceIntegral.Length)
        Array.Copy(Me.ForceIntegral, sourcearr, Me.ForceIntegral.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.ForceIntegral = CType(outarr, Single())
        sourcearr = Array.CreateInstance(GetType(Single), Me.Wavelength.Length)
        Array.Copy(Me.Wavelength, sourcearr, Me.Wavelength.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.Wavelength = CType(outarr, Single())
        sourcearr = Array.CreateInstance(GetType(Single), Me.RPM.Length)
        Array.Copy(Me.RPM, sourcearr, Me.RPM.Length)
        MatInv.ArrayClone(sourcearr, outarr)
        nscan.RPM = CType(outarr, Single())
    End Sub

    ''' <summary>
    ''' i and j are packed Despiked columns. The integral of scan i minus scan j (interpolated at
    ''' scan i's radii) runs from rstart to rend.
    ''' </summary>
    Friend Function ScanDifference(ByVal i As Integer, ByVal j As Integer, ByVal rstart As Single, ByVal rend As Single) As Single
        Dim ystart As Integer
        Dim yend As Integer
        Dim k As Integer
        Dim difference As Single
        Dim currentx As Single
        Dim nextx As Single
        Dim nexty As Single
        Dim shift As Single

        ' ystart is the first point at or beyond rstart, and yend is the last point at or before
        ' rend, never below ystart.
        For k = 0 To DespikedPoints(i) - 1
            If DespikedX(k, i) >= rstart Then Exit For
        Next k
        ystart = k 'this can possibly give y(0) values for meniscus; fixed with next statement
        For k = DespikedPoints(i) - 1 To ystart Step -1
            If DespikedX(k, i) <= rend Then Exit For
        Next k
        yend = k

        ' this is a piece-wise integration of scan i - scan j from rstart to rend
        currentx = DespikedX(ystart, i)
        nextx = DespikedX(ystart + 1, i)
        InterpolateData(currentx, j, nexty)

        difference = ((DespikedY(ystart, i) - nexty) * (nextx - currentx)) / 2
        For k = ystart + 1 To yend - 1
            currentx = nextx
            nextx = DespikedX(k + 1, i)
            InterpolateData(currentx, j, nexty)
            difference += ((DespikedY(k, i) - nexty) * (nextx - currentx))
        Next

        currentx = DespikedX(Max(yend - 1, ystart), i)
        nextx = DespikedX(yend, i)
        InterpolateData(nextx, j, nexty)
        difference += ((DespikedY(yend, i) - nexty) * (nextx - currentx)) / 2

        ' FringeShift and Offset are read from gscnCurrentScans, not from this instance.
        shift = gscnCurrentScans.FringeShift(i) + gscnCurrentScans.Offset(i) - _
            gscnCurrentScans.FringeShift(j) - gscnCurrentScans.Offset(j)

        ' The shift is removed over the full requested width. For example, a shift of 0.1 over 6.0
        ' to 7.0 subtracts 0.1.
        difference -= shift * (rend - rstart)
        Return difference

    End Function

    Public Function ScanAlreadyLoaded(ByVal filename As String, ByVal directory As String) As Boolean
        Dim i As Integer
        ScanAlreadyLoaded = False
        For i = 0 To HighestIndex - 1
            ' This is an exact, case-sensitive match on both name and directory, searched only in
            ' the first HighestIndex slots.
            If ScanList(i) = filename And ScanDirectories(i) = directory Then
                ScanAlreadyLoaded = True
                Exit For
            End If
        Next i
    End Function

    Public Sub RemoveDuplicatesfromList(ByRef filelist() As String, ByRef NumFiles As Short, ByVal directory As String)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim arrtemp() As String
        ReDim arrtemp(NumFiles - 1)
        Array.Copy(filelist, arrtemp, NumFiles)
        Dim num As Short
        num = NumFiles
        For i = 0 To UBound(filelist)
            If ScanAlreadyLoaded(filelist(i), directory) Then
                If i < UBound(filelist) Then
                    For k = j + 1 To UBound(filelist)
                        arrtemp(k - 1) = arrtemp(k)
                    Next k
                End If
                num -= CShort(1)
            Else
                j += 1
            End If
        Next i
        ' The list and NumFiles are left untouched when no file was already loaded. If every file
        ' was already loaded, the list becomes empty.
        If num < NumFiles Then
            ReDim filelist(num - 1)
            Array.Copy(arrtemp, filelist, num)
            NumFiles = num
        End If
    End Sub
    Public Sub CountUsedScans()
        Dim i As Integer
        UsedScans = 0
        UsedPoints = 0
        For i = 0 To MaxScans - 1
            ' A scan counts only if it is included and its name is non-blank. UsedPoints is the
            ' largest SetPoints among those scans.
            If ScansIncluded(i) And Len(Trim(ScanList(i))) > 0 Then
                UsedScans += 1
                If SetPoints(i) > UsedPoints Then UsedPoints = SetPoints(i)
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Averages the third column, not y, over radii from RMin to Rmax inclusive, then averages
    ''' again keeping only values within 25% of the first mean.
    ''' </summary>
    Public Sub ReadReferenceIntensity(ByRef FullFileName As String, ByVal RMin As Single, ByVal Rmax As Single, ByRef MeanIntensity As Single, ByRef GoodPoints As Integer, ByRef ReturnCode As Integer)
        'ReadReferencerIntensityData takes the data file and averages and returns the intensity.  This is for determining the Claverie
        'factors for intensity data.  This module supports the earlier format with REV's in the scan header,
        'as well as the 1983-1985 Beckman Instruments format.  The RMin and RMax provide the range over
        'which the intensity is averaged
        Dim i As Short
        Dim m As Integer
        Dim resultfile As String = ""
        Dim filenumb As Integer
        Dim j As Integer
        Dim temp As String = ""
        Dim x As Single
        Dim y As Single
        Dim itemp2 As Integer
        Dim z As Single
        Dim sum As Single

        'This is going to hold the various intensities, and it is really big!!!

        Dim storeintensities(WGNLLS1.MaxPtsPerSet) As Single

        ReturnCode = 0
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo ErrHandler1
        'make sure the file exists
        If Dir(FullFileName) = "" Then
            'File doesn't exist!
            MsgBox("File " & FullFileName & " does not exist", MsgBoxStyle.Exclamation, TheProgram)
            ReturnCode = 1
            Exit Sub
        End If

        'initialize and get title for this scan;
        filenumb = CShort(FreeFile()) ' File number for OPEN.
        'this get line works ok
        FileOpen(filenumb, FullFileName, OpenMode.Input, OpenAccess.Default)
        ' Two header lines are skipped before the data.
        resultfile = LineInput(filenumb)
ReadLine1:  'these words need to be printed
        resultfile = LineInput(filenumb)
ReadLine2:  'real data is next

        'repeat for the real data readin
        m = 0
        Do
            Input(filenumb, temp)
            temp = LTrim(temp)
            Dim words() As String = temp.Split(New Char() {" "c, ","c, vbTab})
            x = CSng(Val(words(0)))
            itemp2 = 1
            Do
                If Len(words(itemp2)) > 0 Then
                    y = CSng(Val(words(itemp2)))
                    itemp2 += 1
                    Exit Do
                End If
                itemp2 += 1
            Loop Until itemp2 > UBound(words)
            z = 0
            If itemp2 <= UBound(words) Then
                Do
                    If Len(words(itemp2)) > 0 Then
                        z = CSng(Val(words(itemp2)))
                        Exit Do
                    End If
                    itemp2 += 1
                Loop Until itemp2 > UBound(words)
            End If
            ' Points with a negative third column are ignored, as in ReadRawData.
            If z >= 0 Then
                If x >= RMin And x <= Rmax Then
                    storeintensities(m) = z
                    sum += z
                    m += 1
                End If
            Else
                y = y
            End If
        Loop Until EOF(filenumb) = True Or x = 0.0F
        FileClose(filenumb)
        If m = 0 Then
            MeanIntensity = 0.0F
            GoodPoints = 0
            ReturnCode = 1
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        MeanIntensity = CSng(sum / m)

        'Now let's calculate the measured intensity by throwing out the outliers.  This is now going to use
        'the same criterion as in the GLRS program (which considered the raw data before I0/I), and will check
        'for data points that are more than 25% outside the mean intensity.  4/23/98
        sum = 0.0
        j = 0
        For i = 0 To m - 1
            ' For example, 100, 100, 100 and 200 give a first mean of 125 and bounds of 93.75 to
            ' 156.25. The 200 is dropped, so the mean is 100 and GoodPoints is 3.
            If storeintensities(i) >= 0.75 * MeanIntensity And storeintensities(i) <= 1.25 * MeanIntensity Then
                sum += storeintensities(i)
                j += 1
            End If
        Next i
        MeanIntensity = CSng(sum / j)
        GoodPoints = j
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

ErrHandler1:
        MsgBox("Invalid data in file " & FullFileName, MsgBoxStyle.Exclamation, TheProgram)
        ReturnCode = 1
        FileClose()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

    End Sub
End Class
