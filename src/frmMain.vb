' Mirrors a source folder into a target folder, either by running xcopy over the whole tree or by
' a compare pass that copies new or changed files and deletes target files with no match in the
' source. The compare pass scans both trees into two ListViews. AnalyzeLists then marks every row
' with an action, and the Build methods turn the marked rows into null-separated path lists for
' the WindowsFile helpers. A target starting with a backslash is mapped to a free drive letter so
' its free space can be read. The shared flag mbDriveIsMapped tells the Finally blocks and the
' closing handler whether to release that mapping. With three or more command-line arguments, the
' form fills itself in, counts down on Timer1, runs the copy, counts down on Timer2 and closes,
' leaving the result in the process exit code.
Imports System.IO
Public Class frmMain
    ''' <summary>
    ''' Each value is the position in which SetList adds that column, so it doubles as the SubItems
    ''' index; index 0 is the item text, the file name. Any change to the columns in SetList must
    ''' keep this order.
    ''' </summary>
    Private Enum ListColumns_enum
        FileName
        FileSize
        CreationDate
        ModificationDate
        FullPath
        RelativePath
        Action
        Updated
    End Enum
    Private lTimeOut As Long = 0
    Private msModuleName As String = "frmMain"
    Private sNetworkUser As String = Nothing ' no user
    Dim sNetworkPassword As String = Nothing ' no password
    ''' <summary>
    ''' Set when the target starts with a backslash; UnMapMyDrive only releases the letter while
    ''' this is True.
    ''' </summary>
    Dim WorkingOnMappedDrive As Boolean = False
    ''' <summary>
    ''' One character with no colon, used both for mapping and for the free-space query.
    ''' </summary>
    Dim msTargetDriveLetter As String = ""
    ''' <summary>
    ''' True from a successful MapDrive until the mapping is released; the Finally blocks and
    ''' FormClosing read it to decide whether to unmap.
    ''' </summary>
    Dim mbDriveIsMapped As Boolean = False
    ''' <summary>
    ''' Automation countdown, lowered once per Timer1 tick; the copy starts when it reaches zero.
    ''' </summary>
    Dim iSeconds As Integer = 6
    ''' <summary>
    ''' Set by Timer1 after the automatic copy; Timer2 counts down only while it is True.
    ''' </summary>
    Dim mbClosing As Boolean = False
    Dim iSecondsClose As Integer = 6

    ''' <summary>
    ''' Chooses which rows TotalFileSize adds up: source rows marked Copy, or target rows marked
    ''' Delete.
    ''' </summary>
    Private Enum SizeToGet_enum
        ToCopy
        ToDelete
    End Enum

    ''' <summary>
    ''' Resets a ListView to details view with the eight columns in ListColumns_enum order. Columns
    ''' of width zero (creation date, full path, relative path, updated) are hidden but still carry
    ''' the data that comparing and copying read. Any error is swallowed.
    ''' </summary>
    Private Sub SetList(ByRef MyList As ListView)
        Try
            With MyList
                .Items.Clear()
                .View = View.Details
                .Columns.Clear()
                .FullRowSelect = True
                .Columns.Add("File Name", 157, HorizontalAlignment.Left)
                .Columns.Add("File Size", 57, HorizontalAlignment.Right)
                .Columns.Add("File Creation Date", 0, HorizontalAlignment.Right)
                .Columns.Add("File Modification Date", 115, HorizontalAlignment.Right)
                .Columns.Add("FullPath", 0)
                .Columns.Add("Relative Path", 0)
                .Columns.Add("Action", 54, HorizontalAlignment.Center)
                .Columns.Add("Updated", 0)
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills lstSource from txtSource and lstTarget from txtTarget with every file in the folder
    ''' and its subfolders; FolderToList adds the subfolder files first, then the loop adds the
    ''' top-level files. Each path text is passed as the root, so the relative path column holds
    ''' only the directory part below it. Returns False as soon as a file can't be added or a
    ''' subfolder scan fails. A missing source or target folder is not an error: that list stays
    ''' empty and the result is True.
    ''' </summary>
    Private Function ScanFilesToCopy() As Boolean
        ScanFilesToCopy = False
        Try
            lstSource.Items.Clear()
            lstTarget.Items.Clear()
            'begin with the source list
            Dim oDirInfo As New DirectoryInfo(txtSource.Text)
            If oDirInfo.Exists = True Then
                With oDirInfo
                    If FolderToList(oDirInfo, lstSource, txtSource.Text) Then
                        For Each oFileInfo As FileInfo In oDirInfo.GetFiles
                            If AddFileOrFolderToList(oFileInfo, lstSource, txtSource.Text) Then
                                'ok
                            Else
                                'failed on this one, so we can drop out
                                ScanFilesToCopy = False
                                Exit Function
                            End If
                        Next
                        'Now do the target list
                        oDirInfo = New DirectoryInfo(txtTarget.Text)
                        If oDirInfo.Exists = True Then
                            With oDirInfo
                                If FolderToList(oDirInfo, lstTarget, txtTarget.Text) Then
                                    For Each oFileInfo As FileInfo In oDirInfo.GetFiles
                                        If AddFileOrFolderToList(oFileInfo, lstTarget, txtTarget.Text) Then
                                            'ok
                                        Else
                                            'failed on this one, so we can drop out
                                            ScanFilesToCopy = False
                                            Exit Function
                                        End If
                                    Next
                                Else
                                    Exit Function
                                End If
                            End With
                        End If
                    Else
                        Exit Function
                    End If
                End With
            End If
            ScanFilesToCopy = True
        Catch ex As Exception
            WriteToLog2(msModuleName, "ReadMyVersion", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' Recursive walk. For each subfolder it first recurses into it, then adds that subfolder's own
    ''' files, so deeper files are listed before their parents' files; files directly in oFolder are
    ''' left to the caller. sRelativePath stays the scan root at every level. A failed subfolder
    ''' sets the result to False but the loop still scans the remaining siblings, and a failed file
    ''' add stops only the rest of that subfolder's files.
    ''' </summary>
    Private Function FolderToList(ByVal oFolder As DirectoryInfo, ByRef MyList As ListView, sRelativePath As String) As Boolean
        FolderToList = False
        Try
            ' Starts True, so a folder with no subfolders succeeds.
            FolderToList = True
            'Loop through all sub-folders
            For Each odirInfo As DirectoryInfo In oFolder.GetDirectories
                If FolderToList(odirInfo, MyList, sRelativePath) Then
                    For Each oFileInfo As FileInfo In odirInfo.GetFiles
                        If AddFileOrFolderToList(oFileInfo, MyList, sRelativePath) Then
                            'ok
                        Else
                            'failed on this one, so we can drop out
                            FolderToList = False
                            Exit For
                        End If
                    Next
                Else
                    FolderToList = False
                End If
            Next
        Catch ex As Exception
            FolderToList = False
            WriteToLog2(msModuleName, "FolderToList", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' Adds one row whose subitems follow ListColumns_enum. Size is the byte length as text, and
    ''' dates use "yyyy-MM-dd HH:mm:ss", so the string comparison in MyItemIsTheSameInTheOtherList
    ''' matches to the second. Action starts as "..." until AnalyzeLists runs, and Updated starts
    ''' blank. Both count labels refresh after every add, whichever list was filled. An exception is
    ''' logged and returns False, which stops the scan.
    ''' </summary>
    Private Function AddFileOrFolderToList(oFile As FileInfo, MyList As ListView, sRelativePath As String) As Boolean
        AddFileOrFolderToList = False
        Try
            With MyList.Items.Add(oFile.Name)
                .SubItems.Add(oFile.Length)
                .SubItems.Add(Format(oFile.CreationTime, "yyyy-MM-dd HH:mm:ss"))
                .SubItems.Add(Format(oFile.LastWriteTime, "yyyy-MM-dd HH:mm:ss"))
                .SubItems.Add(oFile.DirectoryName)
                ' Removes as many leading characters as the root has, without checking that they
                ' match. Root "C:\Data" with a file in "C:\Data\Sub" gives "\Sub"; a file directly
                ' in the root gives "".
                .SubItems.Add(oFile.DirectoryName.Substring(sRelativePath.Length))
                .SubItems.Add("...")
                .SubItems.Add("")
            End With
            AddFileOrFolderToList = True
            lblListCountSource.Text = "List Count: " & lstSource.Items.Count
            lblListCountTarget.Text = "List Count: " & lstTarget.Items.Count
        Catch ex As Exception
            WriteToLog2(msModuleName, "AddFileOrFolderToList", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' Both outputs are reset, then every source row marked "Copy" appends one entry to each list,
    ''' each ended by vbNullChar, so the nth source entry pairs with the nth target entry. Example:
    ''' FullPath "C:\Data\Sub", RelativePath "\Sub", name "a.txt", target "E:\Backup" gives
    ''' "C:\Data\Sub\a.txt" and "E:\Backup\Sub\a.txt", each followed by a null. With no Copy rows,
    ''' both strings are empty and the result is still True.
    ''' </summary>
    Private Function BuildCopyStrings(ByRef sSource As String, ByRef sTarget As String) As Boolean
        BuildCopyStrings = False
        Try
            sSource = ""
            sTarget = ""
            For Each MyitemSource As ListViewItem In lstSource.Items
                If MyitemSource.SubItems(ListColumns_enum.Action).Text = "Copy" Then
                    sSource = sSource & MyitemSource.SubItems(ListColumns_enum.FullPath).Text & "\" & MyitemSource.SubItems(ListColumns_enum.FileName).Text & vbNullChar
                    sTarget = sTarget & txtTarget.Text & MyitemSource.SubItems(ListColumns_enum.RelativePath).Text & "\" & MyitemSource.SubItems(ListColumns_enum.FileName).Text & vbNullChar
                End If
            Next
            BuildCopyStrings = True
        Catch ex As Exception
            WriteToLog2(msModuleName, "BuildCopyStrings", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' Same null-separated format, built from the directory and name of each target row marked
    ''' "Delete"; empty when there are none.
    ''' </summary>
    Private Function BuildDeleteString(ByRef sSource As String) As Boolean
        BuildDeleteString = False
        Try
            sSource = ""
            For Each MyitemTarget As ListViewItem In lstTarget.Items
                If MyitemTarget.SubItems(ListColumns_enum.Action).Text = "Delete" Then
                    sSource = sSource & MyitemTarget.SubItems(ListColumns_enum.FullPath).Text & "\" & MyitemTarget.SubItems(ListColumns_enum.FileName).Text & vbNullChar
                End If
            Next
            BuildDeleteString = True
        Catch ex As Exception
            WriteToLog2(msModuleName, "BuildCopyStrings", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' A target row is Keep if an identical row exists in the source, otherwise Delete; a source
    ''' row is Skip if an identical row exists in the target, otherwise Copy. Because the match is
    ''' symmetric, a file that changed in size or date is both deleted from the target and copied
    ''' again. Every row's Updated column becomes "Yes". Each row scans the whole other list, so the
    ''' cost grows with the product of the two list sizes. Any action set by hand from the context
    ''' menu is overwritten.
    ''' </summary>
    Private Function AnalyzeLists() As Boolean
        AnalyzeLists = False
        Try
            'now mark for deletion all Target files with no matching source
            For Each MyitemTarget As ListViewItem In lstTarget.Items
                If MyItemIsTheSameInTheOtherList(MyitemTarget, lstSource) Then
                    MyitemTarget.SubItems(ListColumns_enum.Action).Text = "Keep"
                Else
                    MyitemTarget.SubItems(ListColumns_enum.Action).Text = "Delete"
                End If
                MyitemTarget.SubItems(ListColumns_enum.Updated).Text = "Yes"
            Next
            'now mark for copy all Source files with no matching target
            For Each MyitemSource As ListViewItem In lstSource.Items
                If MyItemIsTheSameInTheOtherList(MyitemSource, lstTarget) Then
                    MyitemSource.SubItems(ListColumns_enum.Action).Text = "Skip"
                Else
                    MyitemSource.SubItems(ListColumns_enum.Action).Text = "Copy"
                End If
                MyitemSource.SubItems(ListColumns_enum.Updated).Text = "Yes"
            Next
            AnalyzeLists = True
        Catch ex As Exception
            WriteToLog2(msModuleName, "AnalyzeLists", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' A match needs the file name, size text, modification date text and relative path all equal,
    ''' ignoring case through ToUpper. Creation date and full path are not compared, which lets rows
    ''' from two different roots match. The loop stops at the first match; an empty other list gives
    ''' False, and an exception is logged and leaves False.
    ''' </summary>
    Private Function MyItemIsTheSameInTheOtherList(ByRef MyListItem As ListViewItem, TheOtherList As ListView) As Boolean
        MyItemIsTheSameInTheOtherList = False
        Try
            For Each TheOtherItem As ListViewItem In TheOtherList.Items
                If MyListItem.SubItems(ListColumns_enum.FileName).Text.ToUpper = TheOtherItem.SubItems(ListColumns_enum.FileName).Text.ToUpper Then
                    If MyListItem.SubItems(ListColumns_enum.FileSize).Text.ToUpper = TheOtherItem.SubItems(ListColumns_enum.FileSize).Text.ToUpper Then
                        If MyListItem.SubItems(ListColumns_enum.ModificationDate).Text.ToUpper = TheOtherItem.SubItems(ListColumns_enum.ModificationDate).Text.ToUpper Then
                            If MyListItem.SubItems(ListColumns_enum.RelativePath).Text.ToUpper = TheOtherItem.SubItems(ListColumns_enum.RelativePath).Text.ToUpper Then
                                MyItemIsTheSameInTheOtherList = True
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            WriteToLog2(msModuleName, "AnalyzeLists", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' The xcopy path, which with False hands over to the Windows copy button instead. Steps run in
    ''' this order: optional clear of the target, size of the source, mapping if the target starts
    ''' with a backslash, free space on the drive letter, comparison, unmapping, then target
    ''' creation and the copy. Each failure logs, writes Environment.ExitCode directly and stops.
    ''' The space check compares the value DirectorySize returns for the whole source, with nothing
    ''' subtracted for files the target already holds.
    ''' </summary>
    Private Sub DoTheCopy(ByVal UsingXCopy As Boolean)
        WorkingOnMappedDrive = False
        msTargetDriveLetter = ""
        Try
            mbDriveIsMapped = False
            If chkClearTarget.Checked Then
                If WindowsFile.ClearMyFolder(txtTarget.Text) Then
                Else
                    WriteToLog("Failed to Clear " & txtTarget.Text)
                    Debug.Print("Failed")
                End If
            End If
            Dim lFileCount As Long
            Dim DirectoryCount As Long
            Dim lFileSize As Long = WindowsFile.DirectorySize(txtSource.Text, lFileCount, DirectoryCount, True)
            Dim lTargetFreeSize As Long = -1
            ' A leading backslash means a network path that needs a temporary drive letter;
            ' otherwise the path's own letter is used, as "E" from "E:\Backup".
            msTargetDriveLetter = txtTarget.Text.Substring(0, 1)
            If msTargetDriveLetter = "\" Then
                WorkingOnMappedDrive = True
                msTargetDriveLetter = FirstAvailableDriveLetter.Substring(0, 1)
                ' The result is compared with the text "True", so any other returned text counts
                ' as a failed mapping.
                If MapDrive(msTargetDriveLetter & ":", txtTarget.Text, txtUserName.Text, txtPassword.Text) = "True" Then
                    mbDriveIsMapped = True
                Else
                    Debug.Print("Failed to Map Network Resource")
                    Environment.ExitCode = ExitCode_Enum.FailedToMapNetworkResource
                    WriteToLog("Failed to Map Network Resource")
                    Exit Sub
                End If
            End If
            ' -1 marks a drive that could not be read; it is tested first so the log reports an
            ' unavailable drive rather than a lack of space.
            lTargetFreeSize = WindowsFile.FreeSpaceOnHD(msTargetDriveLetter)
            If lTargetFreeSize = -1 Then
                Debug.Print("Target Drive is Unavailable")
                Environment.ExitCode = 1
                WriteToLog("Target Drive is Unavailable")
                Exit Sub
            Else
                If lTargetFreeSize < lFileSize Then
                    Debug.Print("Not Enough Space on Target")
                    Environment.ExitCode = ExitCode_Enum.NotEnoughSpaceOnTarget
                    WriteToLog("Not Enough Space on Target")
                    Exit Sub
                End If
            End If
            ' The mapping served only the free-space reading; it is released before the copy,
            ' which receives txtTarget.Text unchanged.
            If WorkingOnMappedDrive Then
                'need to unmap the drive
                If UnmapDrive(msTargetDriveLetter & ":") Then
                    mbDriveIsMapped = False
                Else
                    Debug.Print("Failed to Unmap " & msTargetDriveLetter & " Drive")
                    Environment.ExitCode = ExitCode_Enum.FailedToUnMapDrive
                    WriteToLog("Failed to Unmap " & msTargetDriveLetter & " Drive")
                End If
            End If
            ' The folder is created and the copy run only when chkCreateTarget is checked;
            ' otherwise nothing is copied and exit code 4 is logged.
            If chkCreateTarget.Checked Then
                If CreateMyFolder(txtTarget.Text) Then
                    If UsingXCopy Then
                        DoXCopy()
                    Else
                        DoWindowsCopy()
                    End If
                Else
                    Debug.Print("Failed to Create Target Folder")
                    Environment.ExitCode = 2
                    WriteToLog("Failed to Create Target Folder")
                End If
            Else
                Debug.Print("No Target Folder")
                Environment.ExitCode = 4
                WriteToLog("No Target Folder")
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
            ' Releases the mapping on an exception; the Finally block runs afterwards too and
            ' still sees mbDriveIsMapped.
            If mbDriveIsMapped Then
                UnMapMyDrive(True)
            End If
        Finally
            If mbDriveIsMapped Then
                UnMapMyDrive(False)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Releases msTargetDriveLetter while WorkingOnMappedDrive is set. A failure is recorded in
    ''' goExitCode, which FormClosing passes on, rather than in Environment.ExitCode. It does not
    ''' clear mbDriveIsMapped; the callers do that.
    ''' </summary>
    Private Sub UnMapMyDrive(bReportResult As Boolean)
        Try
            If WorkingOnMappedDrive Then
                'need to unmap the drive
                If UnmapDrive(msTargetDriveLetter & ":") Then
                Else
                    Debug.Print("Failed to Unmap " & msTargetDriveLetter & " Drive")
                    goExitCode = ExitCode_Enum.FailedToUnMapDrive
                    WriteToLog("Failed to Unmap " & msTargetDriveLetter & " Drive")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub cmdSource_Click(sender As Object, e As EventArgs) Handles cmdSource.Click
        Try
            WindowsFile.BrowseMyFolder(txtSource, FolderBrowserDialog1)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdTarget_Click(sender As Object, e As EventArgs) Handles cmdTarget.Click
        Try
            WindowsFile.BrowseMyFolder(txtTarget, FolderBrowserDialog1)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the compare-based copy by calling the button handler directly with Nothing for sender
    ''' and arguments; the handler reads neither.
    ''' </summary>
    Private Sub DoWindowsCopy()
        Try
            'raise the click event for the button
            cmdWindowsCopy_Click(Nothing, Nothing)
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the xcopy switches from the check boxes: /I always, plus /C to continue on errors, /K
    ''' to keep attributes, /H for hidden and system files, /E for subfolders including empty ones,
    ''' and /Y to overwrite without asking. The source folder's own name is appended to the target,
    ''' so the folder is copied into the target rather than merged into it. A failure sets
    ''' CopyFailed.
    ''' </summary>
    Private Sub DoXCopy()
        Try
            Dim sResultString As String = ""
            Dim sCopySwitches As String = " /I"
            If chkContinueOnError.Checked Then
                sCopySwitches = sCopySwitches & " /C"
            End If
            If chkCopyAttributes.Checked Then
                sCopySwitches = sCopySwitches & " /K"
            End If
            If chkCopyHidden.Checked Then
                sCopySwitches = sCopySwitches & " /H"
            End If
            If chkCopySubDir.Checked Then
                sCopySwitches = sCopySwitches & " /E"
            End If
            If chkOverWrite.Checked Then
                sCopySwitches = sCopySwitches & " /Y"
            End If
            'get the extreme end of the source string to append to the target
            Dim sFileName As String = txtSource.Text.Substring(InStrRev(txtSource.Text, "\"))
            If WindowsFile.CopyUsingXCopy(WindowsFile.DoubleQuoteMyPath(txtSource.Text), WindowsFile.DoubleQuoteMyPath(txtTarget.Text) & "\" & sFileName, sCopySwitches, Me, sResultString) Then
                Debug.Print("Successful")
            Else
                Debug.Print("Failed")
                Environment.ExitCode = ExitCode_Enum.CopyFailed
                WriteToLog("Failed to Copy using X-Copy")
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    Private Sub cmdViewLog_Click(sender As Object, e As EventArgs) Handles cmdViewLog.Click
        Try
            Dim sShellCommand As String = "notepad " & sLogFile
            Shell(sShellCommand, vbNormalFocus)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdXCopy_Click(sender As Object, e As EventArgs) Handles cmdXCopy.Click
        DoTheCopy(True)
    End Sub

    ''' <summary>
    ''' Compare-based copy. It maps a network target's parent share, reads free space, optionally
    ''' clears the target, scans both trees and marks actions. It then deletes the Delete rows,
    ''' checks that free space plus freed bytes exceeds the bytes to copy, and copies the Copy rows.
    ''' Finally it rescans and re-analyzes so the lists show the state after the run. The result
    ''' goes into goExitCode, which is passed on at closing.
    ''' </summary>
    Private Sub cmdWindowsCopy_Click(sender As Object, e As EventArgs) Handles cmdWindowsCopy.Click
        WorkingOnMappedDrive = False
        msTargetDriveLetter = ""
        Try
            mbDriveIsMapped = False
            Dim lTargetFreeSize As Long = -1
            msTargetDriveLetter = txtTarget.Text.Substring(0, 1)
            If msTargetDriveLetter = "\" Then
                WorkingOnMappedDrive = True
                msTargetDriveLetter = FirstAvailableDriveLetter.Substring(0, 1)
                ' Maps the target's parent rather than the target itself: "\\server\share\folder"
                ' has its last backslash at 15, leaving "\\server\share". DoTheCopy maps the full
                ' target text instead.
                Dim sRootFolder As String = txtTarget.Text.Substring(0, InStrRev(txtTarget.Text, "\") - 1)
                If MapDrive(msTargetDriveLetter & ":", sRootFolder, txtUserName.Text, txtPassword.Text) = "True" Then
                    mbDriveIsMapped = True
                Else
                    goExitCode = ExitCode_Enum.FailedToMapNetworkResource
                    WriteToLog2(msModuleName, "cmdWindowsCopy_Click", "Failed to Map Network Resource", 0)
                    Exit Sub
                End If
            End If
            ' Read once, before any clearing or deleting; the later space check adds the bytes the
            ' delete step frees instead of reading again.
            lTargetFreeSize = WindowsFile.FreeSpaceOnHD(msTargetDriveLetter)
            'if requested, clear the target folder
            If chkClearTarget.Checked Then
                ' Clearing works on the target itself, as with X-Copy. A target of three
                ' characters, such as the drive root "D:\", is taken as it is.
                Dim sRootFolder As String = txtTarget.Text
                If sRootFolder.Length > 3 Then

                Else
                    sRootFolder = txtTarget.Text.Substring(0, 3)
                End If
                If WindowsFile.DeleteEverythingInFolder(sRootFolder, Me) Then
                    ' The target is created when it was missing; clearing leaves the folder itself.
                    Directory.CreateDirectory(txtTarget.Text)
                Else
                    WriteToLog("Failed to Clear " & txtTarget.Text)
                    Debug.Print("Failed")
                    Exit Sub
                End If
            End If
            Dim sCopyErrorMessages As String = ""
            'get the files to copy
            If ScanFilesToCopy() Then
                'compare the lists and set actions
                If AnalyzeLists() Then
                    'delete the target files marked 'delete'
                    Dim sDeleteList As String = ""
                    If BuildDeleteString(sDeleteList) Then
                        ' An empty list, meaning no Delete rows, skips the helper call; a failed
                        ' delete ends the run before any copying.
                        If sDeleteList.Length > 3 Then
                            If WindowsFile.DeleteMyFiles(sDeleteList, Me, sCopyErrorMessages) Then
                            Else
                                goExitCode = ExitCode_Enum.CopyFailed
                                WriteToLog("Failed to delete using Windows Copy: " & sCopyErrorMessages)
                                Exit Sub
                            End If
                        End If
                    End If
                    'now start copying files
                    Dim sSource As String
                    Dim sTarget As String
                    Dim sCopyError As Object
                    If BuildCopyStrings(sSource, sTarget) Then
                        Dim lDeleteImpact As Long
                        Dim lCopyImpact As Long
                        lCopyImpact = TotalFileSize(lstSource, SizeToGet_enum.ToCopy)
                        lDeleteImpact = TotalFileSize(lstTarget, SizeToGet_enum.ToDelete)
                        ' Example: 100 MB free, 30 MB marked Delete and 120 MB marked Copy give
                        ' 130 > 120, so the copy goes ahead. Equal values refuse, because the test
                        ' is strict.
                        Dim lTargetFreeSize2 As Long = lTargetFreeSize + lDeleteImpact
                        If lTargetFreeSize2 > lCopyImpact Then
                            If WindowsFile.CopyMyFile2(sSource, sTarget, Me, sCopyError) Then
                                goExitCode = ExitCode_Enum.AllIsWell
                            Else
                                goExitCode = ExitCode_Enum.CopyFailed
                                WriteToLog("Failed to copy using Windows Copy: " & sCopyError)
                            End If
                        Else
                            goExitCode = ExitCode_Enum.NotEnoughSpaceOnTarget
                            WriteToLog("Not Enough Space On Target Drive " & txtTarget.Text)
                        End If
                    End If
                    ' Rescans after the copy, whatever its outcome, so copied files now match and
                    ' show Skip and Keep; the results are not used.
                    If ScanFilesToCopy() Then
                        If AnalyzeLists() Then
                        End If
                    End If
                End If
            Else
                ' A scan that could not list every file copies and deletes nothing.
                goExitCode = ExitCode_Enum.CopyFailed
            End If
        Catch ex As Exception
            WriteToLog2(msModuleName, "cmdWindowsCopy_Click", ex.Message, Erl)
        Finally
            ' The drive mapped for a network target is released after each run.
            If mbDriveIsMapped Then
                UnMapMyDrive(False)
                mbDriveIsMapped = False
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds up the FileSize text of rows whose action fits the requested kind, converting each
    ''' value through MakeZeroIfNull with 0 as the default. An empty list or no marked rows gives 0;
    ''' an exception is logged and returns the sum reached so far.
    ''' </summary>
    Private Function TotalFileSize(ByRef MyList As ListView, WhatToCalculate As SizeToGet_enum) As Long
        TotalFileSize = 0
        Try
            For Each MyItem As ListViewItem In MyList.Items
                Select Case WhatToCalculate
                    Case SizeToGet_enum.ToCopy
                        If MyItem.SubItems(ListColumns_enum.Action).Text = "Copy" Then
                            TotalFileSize += MakeZeroIfNull(MyItem.SubItems(ListColumns_enum.FileSize).Text, 0)
                        End If
                    Case SizeToGet_enum.ToDelete
                        If MyItem.SubItems(ListColumns_enum.Action).Text = "Delete" Then
                            TotalFileSize += MakeZeroIfNull(MyItem.SubItems(ListColumns_enum.FileSize).Text, 0)
                        End If
                End Select
            Next
        Catch ex As Exception
            WriteToLog2(msModuleName, "TotalFileSize", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' Releases any mapping still flagged when the form closes, including after the automatic close
    ''' from Timer2.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If mbDriveIsMapped Then
                UnMapMyDrive(False)
            End If
        Catch ex As Exception

        Finally
            ' goExitCode is handed on at close unless all is well, so a code that DoTheCopy wrote
            ' to Environment.ExitCode stays.
            If goExitCode <> ExitCode_Enum.AllIsWell Then Environment.ExitCode = goExitCode
        End Try
    End Sub

    ''' <summary>
    ''' Always resets goExitCode to AllIsWell and prepares both lists. With three or more arguments
    ''' it shows the form, fills the fields and starts Timer1; DoEvents lets pending messages run
    ''' before Load returns. The user and password arguments are read only when at least five are
    ''' given, and "None" after trimming leaves the box untouched. The password passes through
    ''' DecryptMyPassword before it reaches the box. A sixth argument of "C" in any case turns on
    ''' clearing.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        goExitCode = ExitCode_Enum.AllIsWell
        SetList(lstSource)
        SetList(lstTarget)
        If My.Application.CommandLineArgs.Count >= 3 Then
            'we are in Automation mode
            'the arguments are:
            '1 = from folder
            '2 = to folder
            '3 = W for windows copy or X for x-copy
            '4 = username for network drives
            '5 = encrypted password for network drives
            '6 = C to do a clear of the target folder
            Me.Show()
            ' XCopy is checked first as the default; the Windows option is then checked only when
            ' the third argument is "W" in any case.
            RadioUseXCopy.Checked = True
            RadioUseWindowsCopy.Checked = My.Application.CommandLineArgs(2).ToUpper = "W"
            txtSource.Text = My.Application.CommandLineArgs(0)
            txtTarget.Text = My.Application.CommandLineArgs(1)
            If My.Application.CommandLineArgs.Count >= 5 Then
                sNetworkUser = My.Application.CommandLineArgs(3)
                If sNetworkUser.Trim = "None" Then
                Else
                    txtUserName.Text = sNetworkUser
                End If
                sNetworkPassword = My.Application.CommandLineArgs(4)
                If sNetworkPassword.Trim = "None" Then
                Else
                    txtPassword.Text = DecryptMyPassword(sNetworkPassword)
                End If
                If My.Application.CommandLineArgs.Count >= 6 Then
                    chkClearTarget.Checked = My.Application.CommandLineArgs(5).ToUpper = "C"
                End If
            End If
            Timer1.Enabled = True
            My.Application.DoEvents()
        Else
            'we are in manual mode
        End If
    End Sub

    ''' <summary>
    ''' Chooses the copy by radio button; the xcopy route goes through DoTheCopy(True), so clearing,
    ''' the space check and folder creation all apply. Exceptions are ignored, and the outcome shows
    ''' only in the exit code and the log.
    ''' </summary>
    Private Sub RunCopyInAutoMode()
        Try
            If RadioUseWindowsCopy.Checked Then
                cmdWindowsCopy_Click(Nothing, Nothing)
            Else
                DoTheCopy(True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the label toggles the password box between "*" masking and plain text.
    ''' </summary>
    Private Sub lblPassword_DoubleClick(sender As Object, e As EventArgs) Handles lblPassword.DoubleClick
        If txtPassword.PasswordChar = Nothing Then
            txtPassword.PasswordChar = "*"c
        Else
            txtPassword.PasswordChar = Nothing
        End If
    End Sub

    Private Sub RadioUseXCopy_CheckedChanged(sender As Object, e As EventArgs) Handles RadioUseXCopy.CheckedChanged
        EnableTheRightGroup()
    End Sub
    ''' <summary>
    ''' Enables only the option group that matches the checked radio; both radio handlers call this,
    ''' so the groups follow either change.
    ''' </summary>
    Private Sub EnableTheRightGroup()
        GroupBoxWindows.Enabled = RadioUseWindowsCopy.Checked
        GroupBoxXCopy.Enabled = RadioUseXCopy.Checked
    End Sub

    Private Sub RadioUseWindowsCopy_CheckedChanged(sender As Object, e As EventArgs) Handles RadioUseWindowsCopy.CheckedChanged
        EnableTheRightGroup()
    End Sub

    ''' <summary>
    ''' Fills both lists without marking them; actions stay "..." until Analyze is pressed.
    ''' </summary>
    Private Sub cmdScan_Click(sender As Object, e As EventArgs) Handles cmdScan.Click
        ScanFilesToCopy()
    End Sub

    ''' <summary>
    ''' Marks only the first selected source row; with nothing selected the index fails and the
    ''' empty Catch leaves the list unchanged. Manual marks last only until AnalyzeLists runs again,
    ''' which cmdWindowsCopy_Click does before it builds its lists.
    ''' </summary>
    Private Sub MarkAsCopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkAsCopyToolStripMenuItem.Click
        Try
            lstSource.SelectedItems(0).SubItems(ListColumns_enum.Action).Text = "Copy"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstSource_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSource.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Sets the first selected source row to Skip, so BuildCopyStrings and TotalFileSize leave it
    ''' out.
    ''' </summary>
    Private Sub MarkAsSkipToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkAsSkipToolStripMenuItem.Click
        Try
            lstSource.SelectedItems(0).SubItems(ListColumns_enum.Action).Text = "Skip"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MarkAllAsCopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkAllAsCopyToolStripMenuItem.Click
        Try
            For i As Integer = 0 To lstSource.Items.Count - 1
                lstSource.Items(i).SubItems(ListColumns_enum.Action).Text = "Copy"
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MarkAllAsSkipToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkAllAsSkipToolStripMenuItem.Click
        Try
            For i As Integer = 0 To lstSource.Items.Count - 1
                lstSource.Items(i).SubItems(ListColumns_enum.Action).Text = "Skip"
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdAnalyze_Click(sender As Object, e As EventArgs) Handles cmdAnalyze.Click
        AnalyzeLists()
    End Sub

    ''' <summary>
    ''' iSeconds starts at 6, so the first tick shows 5 and the sixth reaches 0. At 0 the timer
    ''' stops, the copy runs to completion, and only then are mbClosing and Timer2 switched on.
    ''' mbClosing is reset on each earlier tick, so Timer2 stays idle during the copy countdown.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            iSeconds -= 1
            mbClosing = False
            Me.Text = My.Application.Info.AssemblyName & " v." & My.Application.Info.Version.ToString & " Auto Copy in " & iSeconds
            If iSeconds <= 0 Then
                Timer1.Enabled = False
                RunCopyInAutoMode()
                mbClosing = True
                Timer2.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Switches both timers together; Timer2 still waits for mbClosing, so turning both on only
    ''' resumes the copy countdown.
    ''' </summary>
    Private Sub chkTimer_CheckedChanged(sender As Object, e As EventArgs) Handles chkTimer.CheckedChanged
        Timer1.Enabled = chkTimer.Checked
        Timer2.Enabled = chkTimer.Checked
    End Sub

    ''' <summary>
    ''' Once mbClosing is set, counts iSecondsClose down from 6, one per tick, and then closes the
    ''' form, which runs FormClosing and its exit code hand-off.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Try
            If mbClosing Then
                iSecondsClose -= 1
                Me.Text = My.Application.Info.AssemblyName & " v." & My.Application.Info.Version.ToString & " Auto Closing in " & iSecondsClose
                If iSecondsClose <= 0 Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the help form modally, blocking this form until it closes.
    ''' </summary>
    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        frmHelp.ShowDialog()
    End Sub
End Class
