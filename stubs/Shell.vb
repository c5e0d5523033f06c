' Stand-in for Microsoft.VisualBasic's Shell where there is no Windows: no cmd to run a .bat
' file, no xcopy.exe and no Notepad. It is compiled into MirrorMe.exe only when not building on
' Windows, and as a member of the MirrorMe namespace it takes the place of Interaction.Shell for
' WindowsFile and frmMain. It runs the lines of the batch files that WindowsFile writes (del, rd
' and xcopy.exe) as cmd would, and shows a file given to notepad in a read-only window.
Module ShellStandIn

    Public Function Shell(ByVal PathName As String, Optional ByVal Style As AppWinStyle = AppWinStyle.MinimizedFocus, Optional ByVal Wait As Boolean = False, Optional ByVal Timeout As Integer = -1) As Integer
        'Returns:   0 when it waited and the work finished in time, else the ID of the process it runs in.
        Dim sWords As List(Of String) = SplitCommandLine(PathName)
        If sWords.Count > 1 AndAlso sWords(0).ToLower = "notepad" Then
            ' As Notepad does, the rest of the command line names the file.
            Dim oNotepad As Form = NotepadWindow(LocalPath(PathName.Trim.Substring(8).Trim.Trim(""""c)))
            If Wait Then
                oNotepad.ShowDialog()
                Return 0
            End If
            oNotepad.Show()
        ElseIf sWords.Count = 1 AndAlso sWords(0).ToLower.EndsWith(".bat") AndAlso IO.File.Exists(LocalPath(sWords(0))) Then
            Dim sLines() As String = IO.File.ReadAllLines(LocalPath(sWords(0)))
            Dim oBatch As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() RunBatchLines(sLines))
            If Wait AndAlso oBatch.Wait(Timeout) Then
                Return 0
            End If
        Else
            Throw New IO.FileNotFoundException("File not found: " & PathName)
        End If
        Return Process.GetCurrentProcess.Id
    End Function

    Private Function LocalPath(ByVal sPath As String) As String
        Return sPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    Private Function SplitCommandLine(ByVal sLine As String) As List(Of String)
        'Purpose:   Splits a command line at spaces; a part in double quotes may hold spaces.
        Dim sWords As New List(Of String)
        Dim sWord As String = ""
        Dim bQuoted As Boolean = False
        For Each c As Char In sLine & " "
            If c = """"c Then
                bQuoted = Not bQuoted
            ElseIf c = " "c AndAlso Not bQuoted Then
                If sWord <> "" Then sWords.Add(sWord)
                sWord = ""
            Else
                sWord = sWord & c
            End If
        Next
        Return sWords
    End Function

    Private Sub RunBatchLines(ByVal sLines() As String)
        'Purpose:   Runs del, rd and xcopy.exe lines; as with cmd, a failing line does not stop the rest,
        '           and an "&" outside double quotes ends one command and starts another.
        For Each sLine As String In sLines.SelectMany(Function(s) Text.RegularExpressions.Regex.Split(s, "&(?=(?:[^""]*""[^""]*"")*[^""]*$)"))
            Try
                Dim sWords As List(Of String) = SplitCommandLine(sLine)
                If sWords.Count = 0 Then Continue For
                Dim IsSwitch As Predicate(Of String) = Function(s) s.StartsWith("/") AndAlso s.Length = 2
                Dim sSwitches As String = String.Join(" ", sWords.FindAll(IsSwitch)).ToUpper
                Dim sPaths As List(Of String) = sWords.GetRange(1, sWords.Count - 1).FindAll(Function(s) Not IsSwitch(s)).ConvertAll(AddressOf LocalPath)
                Select Case True
                    Case sWords(0).ToLower = "del"
                        Dim sFolder As String = IO.Path.GetDirectoryName(sPaths(0))
                        For Each sFile As String In IO.Directory.GetFiles(sFolder, IO.Path.GetFileName(sPaths(0)))
                            IO.File.Delete(sFile)
                        Next
                    Case sWords(0).ToLower = "rd"
                        IO.Directory.Delete(sPaths(0), sSwitches.Contains("/S"))
                    Case sWords(0).ToLower.EndsWith("xcopy.exe")
                        ' /I: the destination is a folder.
                        IO.Directory.CreateDirectory(sPaths(1))
                        XCopyFolder(New IO.DirectoryInfo(sPaths(0)), sPaths(1), sSwitches)
                End Select
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try
        Next
    End Sub

    Private Sub XCopyFolder(ByVal oFolder As IO.DirectoryInfo, ByVal sDestination As String, ByVal sSwitches As String)
        'Purpose:   Copies a folder's files as xcopy does with the switches /E /H /K /C /Y.
        For Each oFile As IO.FileInfo In oFolder.GetFiles
            Dim sTarget As String = IO.Path.Combine(sDestination, oFile.Name)
            If (oFile.Attributes And (IO.FileAttributes.Hidden Or IO.FileAttributes.System)) <> 0 AndAlso Not sSwitches.Contains("/H") Then Continue For
            If IO.File.Exists(sTarget) AndAlso Not sSwitches.Contains("/Y") Then Continue For
            Try
                oFile.CopyTo(sTarget, True)
                IO.File.SetLastWriteTime(sTarget, oFile.LastWriteTime)
                If sSwitches.Contains("/K") Then IO.File.SetAttributes(sTarget, oFile.Attributes)
            Catch ex As Exception When sSwitches.Contains("/C")
                Debug.Print(ex.Message)
            End Try
        Next
        If sSwitches.Contains("/E") Then
            For Each oSubFolder As IO.DirectoryInfo In oFolder.GetDirectories
                Dim sSubTarget As String = IO.Path.Combine(sDestination, oSubFolder.Name)
                IO.Directory.CreateDirectory(sSubTarget)
                XCopyFolder(oSubFolder, sSubTarget, sSwitches)
            Next
        End If
    End Sub

    Private Function NotepadWindow(ByVal sFile As String) As Form
        'Purpose:   Notepad's stand-in: a plain window that shows a file's text, read-only.
        Dim oForm As New Form With {.Text = IO.Path.GetFileName(sFile) & " - Notepad", .Size = New Size(640, 480)}
        Dim oText As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill, .Text = IO.File.ReadAllText(sFile)}
        oForm.Controls.Add(oText)
        Return oForm
    End Function

End Module
