<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Folders the tests make, the main form as a user meets it, and MirrorMe.exe run as a process.
''' </summary>
Friend Module TestSupport

    ''' <summary>Makes a new empty folder under the temp folder and returns its path.</summary>
    Function NewFolder() As String
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetTempPath, "mirrorme-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        IO.Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>Writes a file, making its folders, with the given last-write time.</summary>
    Sub MakeFile(sPath As String, sText As String, Optional dWritten As Date = #1/2/2020 3:04:05 AM#)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sPath))
        IO.File.WriteAllText(sPath, sText)
        IO.File.SetLastWriteTime(sPath, dWritten)
    End Sub

    ''' <summary>A path as it is typed into MirrorMe: "\" after the root, as the program takes names after the last "\".</summary>
    Function Typed(sPath As String) As String
        Return IO.Path.GetPathRoot(sPath) & sPath.Substring(IO.Path.GetPathRoot(sPath).Length).Replace(IO.Path.DirectorySeparatorChar, "\"c)
    End Function

    ''' <summary>
    ''' Shows the main form with the given folders typed in. The test host's own command line has
    ''' three or more arguments, so the form's countdown to an unattended copy is stopped and the
    ''' form's own choice, Windows Copy, is made again.
    ''' </summary>
    Function OpenMainForm(Optional sSource As String = "", Optional sTarget As String = "") As frmMain
        Dim oForm As New frmMain
        oForm.Show()
        oForm.Timer1.Enabled = False
        oForm.RadioUseWindowsCopy.Checked = True
        oForm.txtSource.Text = If(sSource = "", "", Typed(sSource))
        oForm.txtTarget.Text = If(sTarget = "", "", Typed(sTarget))
        oForm.txtUserName.Text = ""
        oForm.txtPassword.Text = ""
        Application.DoEvents()
        Return oForm
    End Function

    Sub CloseMainForm(oForm As frmMain)
        oForm.Close()
        Environment.ExitCode = 0
    End Sub

    ''' <summary>The Action column of each row, keyed by relative path and file name, written with "\".</summary>
    Function Actions(oList As ListView) As Dictionary(Of String, String)
        Dim oActions As New Dictionary(Of String, String)
        For Each oItem As ListViewItem In oList.Items
            oActions(oItem.SubItems(5).Text.Replace(IO.Path.DirectorySeparatorChar, "\"c) & "\" & oItem.Text) = oItem.SubItems(6).Text
        Next
        Return oActions
    End Function

    ''' <summary>The log's text written since the given length.</summary>
    Function LogSince(lLength As Long) As String
        If Not IO.File.Exists(sLogFile) Then Return ""
        Return IO.File.ReadAllText(sLogFile).Substring(CInt(lLength))
    End Function

    Function LogLength() As Long
        Return If(IO.File.Exists(sLogFile), IO.File.ReadAllText(sLogFile).Length, 0)
    End Function

    ''' <summary>
    ''' Runs MirrorMe.exe with the arguments and waits for it to close by itself. Its log goes to
    ''' a folder of its own that is not made yet, returned in sLog. Mono splits the command line
    ''' as a shell does, so each argument is put in single quotes to keep its "\".
    ''' </summary>
    Function RunMirrorMe(sArguments() As String, ByRef sLog As String) As Integer
        Dim sData As String = IO.Path.Combine(NewFolder(), "data")
        Dim sExe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MirrorMe.exe")
        Dim oStart As New ProcessStartInfo("mono", String.Join(" ", sArguments.Prepend(sExe).Select(Function(s) "'" & s & "'")))
        oStart.UseShellExecute = False
        oStart.EnvironmentVariables("XDG_DATA_HOME") = sData
        Using oProcess As Process = Process.Start(oStart)
            Assert.True(oProcess.WaitForExit(60000), "MirrorMe did not close by itself")
            Dim sLogFile As String = IO.Path.Combine(sData, "MirrorMe.log")
            sLog = If(IO.File.Exists(sLogFile), IO.File.ReadAllText(sLogFile), "")
            Return oProcess.ExitCode
        End Using
    End Function

End Module
