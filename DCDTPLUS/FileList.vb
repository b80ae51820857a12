Module FILELIST
    ' This module provides routines to deal with the recent files list kept in the
    ' Registry by Visual Basic.
    '
    ' The recent files list is  stored in the registry under the section
    ' (provided during programming with the SaveSetting command):
    ' HKEY_CURRENT_USER\Software\VB and VBA Program Settings\MyApp\File MRU
    ' It consists of the following entries:
    ' RecentFile1
    ' RecentFile2
    ' RecentFile3
    ' RecentFile4
    ' RecentFile5
    ' RecentFile6

    'Sets the maximum number of entries that's being used
    Const ListSize As Short = 6
    ''' <summary>
    ''' GetRecentFiles sets this to the index of the last File menu item at that moment, and shows
    ''' that item as the recent-files label.
    ''' </summary>
    Dim RecentFilesStartIndex As Integer

    Sub ClearFromRecentList(ByRef index As Short)
        Dim i As Short
        ' Slots after index move up by one. The copy stops at the first blank slot, which is
        ' cleared and hidden. Removing slot 2 of four filled slots copies slot 3 to slot 2 and
        ' hides slot 3.
        If index < 5 Then
            For i = index + 1 To 5
                If Trim(gfrmMainForm.mnuRecentFile(i).Text) <> "" Then
                    gfrmMainForm.mnuRecentFile(i - 1).Text = gfrmMainForm.mnuRecentFile(i).Text
                Else
                    gfrmMainForm.mnuRecentFile(i - 1).Text = ""
                    gfrmMainForm.mnuRecentFile(i - 1).Visible = False
                    Exit For
                End If
            Next i
        End If
        ' The last slot is always emptied, because its entry has either moved up or was the one
        ' removed.
        gfrmMainForm.mnuRecentFile(5).Text = ""
        gfrmMainForm.mnuRecentFile(5).Visible = False
        WriteRecentFiles2()
    End Sub

    Sub GetRecentFiles()
        Dim s, SectionX, MyApp, FileSize As String
        Dim i As Integer
        'Contains all the file names to put in the File menu
        Dim strListOfFiles() As String
        Dim FS As String

        SectionX = "File MRU"
        MyApp = TheProgramExeName

        ReDim strListOfFiles(0)
        'Reads all files from Registry and adds in an array
        For i = 1 To ListSize
            s = "RecentFile" & Format(i, "")
            FS = ""
            FileSize = GetSetting(MyApp, SectionX, s, FS)
            If Trim(FileSize) <> "" Then
                ' Element 0 stays unused, so UBound equals the number of files and RecentFileN
                ' lands in menu slot N-1.
                ReDim Preserve strListOfFiles(i)
                strListOfFiles(i) = FileSize
            Else
                ' if the line is empty there are no more lines to be read, so Exit
                Exit For
            End If
        Next i

        ' Calculate the index number of the first item in the list (first member of array)
        RecentFilesStartIndex = (gfrmMainForm.mnuFileMenu.DropDownItems.Count - 1)
        ' If there are files in the array then put them in the menu
        If UBound(strListOfFiles) > 0 Then
            ' make the "Most recently used" label visible
            ' and then add the files and make them visible
            gfrmMainForm.mnuFileMenu.DropDownItems.Item(RecentFilesStartIndex).Visible = True
            For i = 1 To UBound(strListOfFiles)
                gfrmMainForm.mnuRecentFile(i - 1).Text = strListOfFiles(i)
                gfrmMainForm.mnuRecentFile(i - 1).Visible = True
            Next i
            'Hide the entries that have no file
            If UBound(strListOfFiles) < ListSize Then
                For i = UBound(strListOfFiles) + 1 To ListSize
                    gfrmMainForm.mnuRecentFile(i - 1).Visible = False
                Next i
            End If
        Else
            ' if the array is empty then there are no files to put in the File menu

            ' make the "Most recently used" label visible
            gfrmMainForm.mnuFileMenu.DropDownItems.Item(RecentFilesStartIndex).Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the 0-based menu slot whose text matches exactly, or -1.
    ''' </summary>
    Function OnRecentFilesList(ByRef strFilename As String) As Short
        Dim index As Short

        For index = 0 To ListSize - 1
            If (gfrmMainForm.mnuRecentFile(index).Text = strFilename) Then
                OnRecentFilesList = index
                Exit Function
            End If
        Next index

        OnRecentFilesList = -1
    End Function

    Sub UpDateFileMenu(ByRef strFile As String) 'strFile = 'OpenFileName'
        Dim irow As Short
        Dim i As Short

        irow = OnRecentFilesList(strFile)

        If irow = -1 Then
            'New file
            WriteRecentFiles(strFile)
            GetRecentFiles()
        ElseIf irow = 0 Then
            Exit Sub
        Else
            'Existing file--move up the list
            For i = irow - 1 To 0 Step -1
                gfrmMainForm.mnuRecentFile(i + 1).Text = gfrmMainForm.mnuRecentFile(i).Text
            Next i
            'put current item to the top
            gfrmMainForm.mnuRecentFile(0).Text = strFile
            WriteRecentFiles2()
        End If
    End Sub

    Sub WriteRecentFiles(ByRef OpenFileName As String)
        Dim s, SectionX, MyApp, FileSize As String
        Dim i As Integer

        'Shift the list of files in the registry down by one
        SectionX = "File MRU"
        MyApp = TheProgramExeName
        ' Working down from 5 copies each entry before it is overwritten. The old sixth entry is
        ' dropped.
        For i = 5 To 1 Step -1
            s = "RecentFile" & i
            FileSize = ""
            FileSize = GetSetting(MyApp, SectionX, s, FileSize)
            If Trim(FileSize) <> "" Then
                s = "RecentFile" & i + 1
                Call SaveSetting(MyApp, SectionX, s, FileSize)
            Else
                Call SaveSetting(MyApp, SectionX, s, " ")
            End If
        Next i
        s = "RecentFile1"
        Call SaveSetting(MyApp, SectionX, s, OpenFileName)
    End Sub

    Sub WriteRecentFiles2()
        Dim SectionX, s, MyApp As String
        Dim i As Integer
        Dim FileName As String

        'This writes the 1-6 most recently used files to the registry
        SectionX = "File MRU"
        MyApp = TheProgramExeName
        FileName = " "

        ' An empty slot is stored as a single space, which GetRecentFiles reads as the end of the
        ' list.
        For i = 6 To 1 Step -1
            s = "RecentFile" & i
            If Trim(gfrmMainForm.mnuRecentFile(i - 1).Text) <> "" Then
                Call SaveSetting(MyApp, SectionX, s, gfrmMainForm.mnuRecentFile(i - 1).Text)
            Else
                Call SaveSetting(MyApp, SectionX, s, FileName)
            End If
        Next i
    End Sub

    Sub InitRecentFiles()
        ' This procedure creates the array of menu items for the recent files
        ' and adds them to the File menu.
        Dim Item As ToolStripMenuItem
        Dim i As Integer

        ' This creates six slots, 0 to 5. Every other routine here indexes this array, so this
        ' must run first.
        ReDim gfrmMainForm.mnuRecentFile(5)
        For i = 0 To 5
            Item = New ToolStripMenuItem

            ' The Text property is used to store the actual name of the file.
            Item.Visible = False
            ' Dynamically add the items in the top level array
            gfrmMainForm.mnuRecentFile(i) = Item
            ' Tag holds the slot number as text, "0" to "5".
            gfrmMainForm.mnuRecentFile(i).Tag = Format(i, "")
            ' Load the dynamic menus in the Recently Opened Files item
            gfrmMainForm.mnuFileMenu.DropDownItems.Add(gfrmMainForm.mnuRecentFile(i))

            AddHandler gfrmMainForm.mnuRecentFile(i).Click, AddressOf gfrmMainForm.mnuRecentFile_Click
        Next i
    End Sub

End Module
