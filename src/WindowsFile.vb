Module WindowsFile

    Private msModuleName As String = "WindowsFile"

#Region "File/Folder Delete/Copy"

    ''' <summary>
    ''' The first four values are operation codes for wFunc. The last two are flag bits for fFlags
    ''' and can be added together.
    ''' </summary>
    Private Enum FO_Func As Short
        FO_MOVE = &H1S
        FO_COPY = &H2S
        FO_DELETE = &H3S
        FO_RENAME = &H4S
        FOF_ALLOWUNDO = &H40S
        FOF_NOCONFIRMATION = &H10S
    End Enum

    ''' <summary>
    ''' The structure is passed ByRef so that fAnyOperationsAborted is filled back in after the
    ''' call. The handles are pointer-sized, as in a 64-bit process.
    ''' </summary>
    Structure SHFILEOPSTRUCT
        Dim hwnd As IntPtr
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Boolean
        Dim hNameMaps As IntPtr
        Dim lpszProgressTitle As String
    End Structure

    ''' <summary>
    ''' A Declare without Unicode or Auto marshals strings as ANSI, which matches the "A" entry
    ''' point.
    ''' </summary>
    Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer


    Public Function BrowseMyFolder(ByVal oTextBox As TextBox, ByVal MyFolderBrowser As FolderBrowserDialog) As Boolean
        'Purpose:   Given an folder name and folder prompt this returns a folder.
        'Inputs:    oTextBox - text box control
        '           MyFolderBrowser - folder browser dialog control
        'Outputs:   Returns true if successful.
        Dim bOK As Boolean = False

        Try
            ' An existing folder named in the box becomes the dialog's starting selection.
            If oTextBox.Text <> "" Then
                Dim oDirInfo As New IO.DirectoryInfo(oTextBox.Text)

                If oDirInfo.Exists = True Then
                    MyFolderBrowser.SelectedPath = oDirInfo.ToString
                End If
                oDirInfo = Nothing
            End If

            ' Cancelling leaves the text box unchanged and still returns True. Only an exception
            ' returns False.
            If MyFolderBrowser.ShowDialog = DialogResult.OK Then
                oTextBox.Text = MyFolderBrowser.SelectedPath
            End If
            bOK = True

        Catch ex As Exception
            Debug.Print(ex.Message)
            bOK = False
        End Try
        Return bOK

    End Function


    Public Function DeleteEverythingInFolder(sFolder As String, ByRef MyForm As Form) As Boolean
        Dim bOK As Boolean = True
        Dim sKillFoldersFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\KillFolders.bat"

        Try

            Dim sDeleteFiles As String = ""
            Dim oDirInfo As New IO.DirectoryInfo(sFolder)
            If oDirInfo.Exists Then

                sDeleteFiles = sDeleteFiles & "del /q " & WindowsFile.DoubleQuoteMyPath(sFolder & "\*.*") & " " & vbCrLf

                Dim oSubs() As IO.DirectoryInfo = oDirInfo.GetDirectories

                ' Loop through the SubFolders and add them to the delete list
                Dim oDir As IO.DirectoryInfo
                For Each oDir In oSubs
                    sDeleteFiles = sDeleteFiles & "rd  /s /q " & WindowsFile.DoubleQuoteMyPath(oDir.FullName) & vbCrLf
                Next
                oDir = Nothing
                oSubs = Nothing

                'Perform the delete
                If WindowsFile.WriteTextToFile(sDeleteFiles, sKillFoldersFile) Then
                    ' The caller is blocked for up to one hour while the hidden batch runs. The
                    ' batch removes the folder's contents but leaves the folder itself.
                    Shell(PathName:=sKillFoldersFile, Style:=AppWinStyle.Hide, Wait:=True, Timeout:=60 * 60 * 1000) 'one hour
                End If

            End If
            oDirInfo = Nothing


        Catch ex As Exception
            bOK = False
            WriteToLog2(msModuleName, "DeleteEverythingInFolder", ex.Message, Erl)
        Finally
            ' This runs even when the folder was missing or the batch was never written. The
            ' result of this delete is not checked.
            WindowsFile.DeleteMyFiles(sKillFoldersFile, MyForm)
        End Try

        ' Only an exception gives False. A missing folder or an unwritten batch file still returns
        ' True.
        Return bOK

    End Function

    Public Function DeleteMyFiles(ByVal source As String, ByRef MyForm As Form, Optional ByRef sResult As String = "") As Boolean
        'Purpose:       Delete files from a named source.

        Dim bOK As Boolean = False
        Try
            Dim iResults As Integer
            Dim shFileOp As SHFILEOPSTRUCT

            ' The form's handle becomes the owner of any progress or error dialog the shell shows.
            shFileOp.hwnd = MyForm.Handle
            shFileOp.wFunc = FO_Func.FO_DELETE
            ' The shell reads pFrom as a list of paths that ends in an empty entry, so two nulls
            ' are appended to close the list after this single path.
            shFileOp.pFrom = source & vbNullChar & vbNullChar
            ' &H311 contains &H10 (FOF_NOCONFIRMATION) but not &H40 (FOF_ALLOWUNDO), so nothing is
            ' confirmed and deleted items skip the Recycle Bin.
            shFileOp.fFlags = &H311
            iResults = SHFileOperation(shFileOp)

            bOK = True
            If iResults <> 0 Then
                bOK = False
                sResult = CStr(iResults)
            Else
                If shFileOp.fAnyOperationsAborted <> 0 Then
                    bOK = False
                    sResult = "Delete failed!!!"
                End If
            End If

        Catch ee As Exception
            WriteToLog2(msModuleName, "DeleteMyFiles", ee.Message, Erl)
            bOK = False
        End Try

        Return bOK

    End Function


    Public Function CopyMyFile2(ByVal source As String, ByVal destination As String, ByRef MyForm As Form, Optional ByRef sResult As String = "") As Boolean
        'Purpose:       Copy files from a named source to a named destination.

        Dim bOK As Boolean = False
        Try
            Dim iResults As Integer
            Dim shFileOp As SHFILEOPSTRUCT

            shFileOp.hwnd = MyForm.Handle
            shFileOp.wFunc = FO_Func.FO_COPY
            shFileOp.pFrom = source & vbNullChar & vbNullChar
            shFileOp.pTo = destination & vbNullChar & vbNullChar
            ' As with the delete, &H211 contains &H10 but not &H40, so overwrites are not
            ' confirmed and cannot be undone.
            shFileOp.fFlags = &H211
            iResults = SHFileOperation(shFileOp)

            bOK = True
            If iResults <> 0 Then
                bOK = False
                sResult = CStr(iResults)
            Else
                If shFileOp.fAnyOperationsAborted <> 0 Then
                    bOK = False
                    sResult = "Copy failed!!!"
                End If
            End If

        Catch ee As Exception
            WriteToLog2(msModuleName, "CopyMyFile2", ee.Message, Erl)
            bOK = False
        End Try

        Return bOK

    End Function

    Public Function CopyMyFile(ByVal source As String, ByVal destination As String, ByRef MyForm As Form, Optional ByRef sResult As String = "", Optional ByVal AllowUndo As Boolean = True, Optional ByVal NoConfirm As Boolean = True) As Boolean
        'Purpose:       Copy files from a named source to a named destination.

        '80      FOF_ALLOWUNDO + FOF_NOCONFIRMATION
        '64      FOF_ALLOWUNDO
        '16      FOF_NOCONFIRMATION

        Dim bOK As Boolean = False
        Dim iResults As Integer
        Dim shFileOp As SHFILEOPSTRUCT
        Try
            shFileOp.hwnd = MyForm.Handle
            shFileOp.wFunc = FO_Func.FO_COPY
            shFileOp.pFrom = source & vbNullChar & vbNullChar
            shFileOp.pTo = destination & vbNullChar & vbNullChar
            ' When both options are False the flags stay 0, so the shell shows its normal
            ' confirmations.
            If AllowUndo = True And NoConfirm = True Then
                shFileOp.fFlags = FO_Func.FOF_ALLOWUNDO Or FO_Func.FOF_NOCONFIRMATION

            ElseIf AllowUndo = True And NoConfirm = False Then
                shFileOp.fFlags = FO_Func.FOF_ALLOWUNDO

            ElseIf AllowUndo = False And NoConfirm = True Then
                shFileOp.fFlags = FO_Func.FOF_NOCONFIRMATION

            Else
            End If

            iResults = SHFileOperation(shFileOp)

            bOK = True
            If iResults <> 0 Then
                bOK = False
                sResult = CStr(iResults)
            Else
                If shFileOp.fAnyOperationsAborted <> 0 Then
                    bOK = False
                    sResult = "Copy failed!!!"
                End If
            End If

        Catch ee As Exception
            WriteToLog2(msModuleName, "CopyMyFile", ee.Message, Erl)
            bOK = False
        End Try

        Return bOK

    End Function


    Public Function CopyUsingXCopy(sSource As String, sDestination As String, sParameters As String, ByRef MyForm As Form, ByRef oResult As Object) As Boolean

        Dim bOK As Boolean = False
        Dim sParams As String
        Try

            sParams = " " & WindowsFile.DoubleQuoteMyPath(sSource) & " " & WindowsFile.DoubleQuoteMyPath(sDestination) & " " & sParameters
            ' With AsBatchFile True the command runs through a batch file and always waits, so the
            ' size check below sees the finished copy.
            oResult = RunMyProcess(Environment.ExpandEnvironmentVariables("%windir%\system32") & "\xcopy.exe", sParams, True, True)

            'Verify
            ' check destination regardless of what the RunMyProcess returns .... just compare size and counts
            Dim nFileCountSource As Long
            Dim nFolderCountSource As Long
            Dim lFileSizeSource As Long
            lFileSizeSource = WindowsFile.DirectorySize(sSource, nFileCountSource, nFolderCountSource, True)

            Dim nFileCountDest As Long
            Dim nFolderCountDest As Long
            Dim lFileSizeDest As Long
            lFileSizeDest = WindowsFile.DirectorySize(sDestination, nFileCountDest, nFolderCountDest, True)

            ' Success depends only on these sums matching, not on what xcopy returned. For
            ' example, 10 files, 2 folders and 5,000 bytes give 5,012 on each side. Anything
            ' already in the destination beyond the copy makes the sums differ.
            If nFileCountSource + nFolderCountSource + lFileSizeSource = nFileCountDest + nFolderCountDest + lFileSizeDest Then
                bOK = True
            End If


        Catch ee As Exception
            WriteToLog2(msModuleName, "CopyUsingXCopy", ee.Message, Erl)
            bOK = False
        End Try

        Return bOK

    End Function


    ''' <summary>
    ''' The folder count covers every nested level. A folder holding B, with C inside B, reports 2
    ''' folders. On any error other than FileNotFoundException it returns 0 and leaves both ByRef
    ''' counts unchanged.
    ''' </summary>
    Public Function DirectorySize(ByVal sPath As String, ByRef MyFileCount As Long, ByRef MyFolderCount As Long, Optional bRecursive As Boolean = True) As Long
        'Purpose:   Given a directory path this routine and optional subdirectories.
        'Arguments: sPath
        '           nFileCount = no. files
        '           nFolderCount = no. folders
        'Needs:     System.IO
        'Assumes:   nothing

        Dim oDirInfo As System.IO.DirectoryInfo
        Dim oFileInfo As System.IO.FileInfo
        Dim oSubDirectory As System.IO.DirectoryInfo
        Dim lDirectorySize As Long = 0
        Dim nFileCount As Long = 0
        Dim nFolderCount As Long = 0

        ' Quotes are stripped so that a path already passed through DoubleQuoteMyPath still
        ' resolves.
        oDirInfo = New System.IO.DirectoryInfo(sPath.Replace("""", ""))

        Try
            Dim oFiles() As System.IO.FileInfo = oDirInfo.GetFiles()
            For Each oFileInfo In oFiles
                nFileCount += 1
                lDirectorySize += oFileInfo.Length
            Next

            If bRecursive Then
                Dim oDirs() As System.IO.DirectoryInfo = oDirInfo.GetDirectories()
                For Each oSubDirectory In oDirs
                    Dim nSubFileCount As Long = 0
                    Dim nSubFolderCount As Long = 0
                    nFolderCount += 1
                    lDirectorySize += DirectorySize(oSubDirectory.FullName, nSubFileCount, nSubFolderCount, True)
                    nFileCount += nSubFileCount
                    nFolderCount += nSubFolderCount
                Next
            End If

        Catch oEx As System.IO.FileNotFoundException

        Catch ex As Exception
            Return 0
        End Try

        MyFileCount = nFileCount
        MyFolderCount = nFolderCount

        Return lDirectorySize

    End Function


#End Region


#Region "Reading/Writing Text Files"

    Public Function WriteTextToFile(ByVal sText As String, ByVal sFile As String) As Boolean
        'Purpose:   Writes a string to a Windows file.
        'Arguments: sText, string containing the text to save.
        '           sFile, string containing the file name.
        'Returns:   Returns true if successful.
        'Assumes:   sText <> "".

        Dim bOK As Boolean = False
        Try
            Dim oSw As System.IO.StreamWriter
            Dim oFileInfo As System.IO.FileInfo = New System.IO.FileInfo(sFile)

            ' An existing file is deleted first, so the file ends up holding only sText plus a
            ' trailing CRLF.
            If oFileInfo.Exists Then
                oFileInfo.Delete()
            End If

            oSw = System.IO.File.CreateText(sFile)
            oSw.Write(sText & vbCrLf)
            oSw.Flush()             'clear the buffer 
            oSw.Close()
            oSw = Nothing
            bOK = True

        Catch ex As Exception
            Debug.Print(ex.Message)
            bOK = False
        End Try

        Return bOK

    End Function

#End Region


#Region "Run Processes"


    Public Function RunMyProcess(ByVal sProgram As String, ByVal sParameters As String, ByVal bWait As Boolean, ByVal AsBatchFile As Boolean) As Object
        Dim vResult As Object = Nothing
        Try
            If AsBatchFile Then
                ' The file name is fixed, so each call overwrites the batch left by the previous
                ' one.
                Dim sTempBatFile As String = System.IO.Path.GetTempPath & "\SnapshotMirror.bat"
                Dim sLine As String = sProgram.Trim & " " & sParameters.Trim
                If WindowsFile.WriteTextToFile(sLine, sTempBatFile) Then
                    vResult = Shell(PathName:=sTempBatFile, Style:=AppWinStyle.NormalFocus, Wait:=True)
                End If

            Else
                Dim myProcessInfo As New System.Diagnostics.ProcessStartInfo
                myProcessInfo.UseShellExecute = True
                myProcessInfo.FileName = sProgram
                myProcessInfo.Arguments = sParameters
                myProcessInfo.WindowStyle = ProcessWindowStyle.Normal
                Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(myProcessInfo)
                ' The exit code can only be read once the process has ended.
                If bWait Then
                    myProcess.WaitForExit()
                    vResult = myProcess.ExitCode.ToString
                End If
            End If

        Catch ex As Exception
            WriteToLog2(msModuleName, "RunMyProcess", ex.Message, Erl)
            vResult = ex.Message
        End Try

        Return vResult

    End Function


#End Region


#Region "Backup Specific"

    Public Function ClearMyFolder(ByVal sFolder As String) As Boolean
        'Purpose: Deletes the subdirectories and files in a folder.
        'Arguments:     sFolder - which folder is to be cleared out

        Dim bResult As Boolean = False

        Try
            Dim oDirInfo As New IO.DirectoryInfo(sFolder)

            ' Subfolders are removed first with a recursive delete. Any item that throws stops the
            ' rest of the clearing, and the method returns False.
            If oDirInfo.Exists Then

                'Delete folders to prepare for copy
5:              For Each oSubDir As IO.DirectoryInfo In oDirInfo.GetDirectories
6:                  oSubDir.Delete(True)
7:              Next

                'Delete files to prepare for copy
8:              For Each oFiles As IO.FileInfo In oDirInfo.GetFiles
9:                  oFiles.Delete()
10:             Next
                bResult = True
            Else
                'Folder doesn't exist, so it is already 'cleared'
                'The calling function will take care of creating the empty folder
                bResult = True
            End If

        Catch ex As Exception
            ' The numeric labels 5 to 10 give Erl the last step reached before the failure. The
            ' other methods have no labels, so their Erl is 0.
            WriteToLog2(msModuleName, "ClearMyFolder", ex.Message, Erl)
            bResult = False
        End Try

        Return bResult

    End Function

    Public Function FreeSpaceOnHD(Optional sLetter As String = "C") As Long
        '  Read h/d space on selected drive.
        Dim lFreeSpace As Long = -1
        Try
            ' Drive names take the form "C:\" on Windows, so sLetter is a bare letter there; where
            ' drives are mount points, such as "/", sLetter is the root itself. The method
            ' returns -1 when no drive matches and 0 on an exception.
            For i As Integer = 0 To My.Computer.FileSystem.Drives.Count - 1
                If My.Computer.FileSystem.Drives(i).Name.ToUpper = (sLetter.ToUpper & ":\") Or My.Computer.FileSystem.Drives(i).Name = sLetter Then
                    lFreeSpace = My.Computer.FileSystem.Drives(i).TotalFreeSpace
                End If
            Next
            Return lFreeSpace  'Return free space in bytes

        Catch ex As Exception
            Debug.Print(ex.Message)
            Return 0
        End Try

    End Function

    Public Function DoubleQuoteMyPath(sPath As Object) As String

        Try
            Dim sNewPath As String = ""
            ' Existing quotes are removed first, and the path is quoted only when it holds a
            ' space or a character that cmd reads as more than a name, such as "&". For example,
            ' C:\Data stays bare and C:\My Data becomes "C:\My Data". An exception, such as one
            ' from Nothing, yields "".
            sNewPath = sPath.ToString.Replace("""", "")
            If sNewPath.IndexOfAny(" &|<>^(),;=".ToCharArray) >= 0 Then
                sNewPath = """" & sNewPath & """"
            End If
            Return sNewPath

        Catch ex As Exception
            Debug.Print(ex.Message)
            Return ""
        End Try

    End Function


#End Region

End Module
