''' <summary>
''' Unattended runs: MirrorMe.exe started with a command line copies, then closes by itself with
''' its exit code.
''' </summary>
Public Class AutomationTests

    ''' <summary>
    ''' Runs both methods from the command line, W for Windows Copy and X for X-Copy, as the third
    ''' argument.
    ''' </summary>
    <Theory>
    <InlineData("W")>
    <InlineData("X")>
    Public Sub CommandLineCopyClosesByItselfWithExitCodeZero(sMethod As String)
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/a.txt", "a")
        Dim sLog As String = Nothing

        ' Typed gives the paths the backslash form the program takes; sLog receives the log the
        ' child process wrote in its own data folder.
        Dim iExitCode As Integer = RunMirrorMe({Typed(sBase & "/src"), Typed(sBase & "/dst"), sMethod}, sLog)

        Assert.Equal(0, iExitCode)
        ' X-Copy puts the source folder under the target by its own name, so a.txt sits one level
        ' deeper than with Windows Copy.
        Dim sCopy As String = If(sMethod = "W", "/dst/a.txt", "/dst/src/a.txt")
        Assert.Equal("a", IO.File.ReadAllText(sBase & sCopy))
    End Sub

    <Theory>
    <InlineData("W")>
    <InlineData("X")>
    Public Sub NetworkTargetThatCannotBeMappedEndsWithExitCodeSix(sMethod As String)
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/a.txt", "a")
        Dim sLog As String = Nothing

        ' Mapping the UNC target \\host\share\target fails, so the run must end with
        ' FailedToMapNetworkResource (6) and log that.
        Dim iExitCode As Integer = RunMirrorMe({Typed(sBase & "/src"), "\\host\share\target", sMethod}, sLog)

        Assert.Equal(6, iExitCode)
        Assert.Contains("Failed to Map Network Resource", sLog)
    End Sub

End Class
