''' <summary>
''' The copy jobs by hand: Windows Copy, X-Copy, each with Clear Target First, and the check that
''' X-Copy makes of its result.
''' </summary>
Public Class CopyTests

    <Fact>
    Public Sub WindowsCopyCopiesMissingFilesWithTheirTimeAndDeletesStrayOnes()
        ' Mono hands the shell's stand-in only the first entry of a list: one file each way.
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/sub/new.txt", "new file")
        MakeFile(sBase & "/dst/stray.txt", "x")
        Dim oForm As frmMain = OpenMainForm(sBase & "/src", sBase & "/dst")
        Try
            oForm.cmdWindowsCopy.PerformClick()

            Assert.Equal("new file", IO.File.ReadAllText(sBase & "/dst/sub/new.txt"))
            Assert.Equal(#1/2/2020 3:04:05 AM#, IO.File.GetLastWriteTime(sBase & "/dst/sub/new.txt"))
            Assert.False(IO.File.Exists(sBase & "/dst/stray.txt"))
            Assert.Equal("Skip", Actions(oForm.lstSource)("\sub\new.txt"))
            Assert.Equal(0, oForm.lstTarget.Items.Cast(Of ListViewItem).Count(Function(i) i.SubItems(6).Text = "Delete"))
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub WindowsCopyStopsWhenTheSourceIsNotListedWhole()
        ' A "\" after the source's name leaves its own files out of the list.
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/a.txt", "a")
        MakeFile(sBase & "/dst/sub/b.txt", "b")
        Dim oForm As frmMain = OpenMainForm(sBase & "/src/", sBase & "/dst")
        Try
            oForm.cmdWindowsCopy.PerformClick()

            Assert.Equal(ExitCode_Enum.CopyFailed, goExitCode)
            Assert.True(IO.File.Exists(sBase & "/dst/sub/b.txt"))
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub XCopyCopiesTheTreeWithHiddenFilesIntoTargetUnderTheSourceName()
        Dim sBase As String = NewFolder()
        ' The "&" in the source's name is no command separator in the batch that runs xcopy.
        MakeFile(sBase & "/R&D/a.txt", "a")
        MakeFile(sBase & "/R&D/sub/b.txt", "bb")
        MakeFile(sBase & "/R&D/.hidden", "h")
        IO.Directory.CreateDirectory(sBase & "/R&D/empty")
        Dim oForm As frmMain = OpenMainForm(sBase & "/R&D", sBase & "/dst")
        Dim lLog As Long = LogLength()
        Try
            oForm.RadioUseXCopy.PerformClick()
            oForm.cmdXCopy.PerformClick()

            Assert.Equal("bb", IO.File.ReadAllText(sBase & "/dst/R&D/sub/b.txt"))
            Assert.Equal(#1/2/2020 3:04:05 AM#, IO.File.GetLastWriteTime(sBase & "/dst/R&D/sub/b.txt"))
            Assert.True(IO.File.Exists(sBase & "/dst/R&D/.hidden"))
            Assert.True(IO.Directory.Exists(sBase & "/dst/R&D/empty"))
            Assert.DoesNotContain("Failed", LogSince(lLog))
            Assert.Equal(0, Environment.ExitCode)
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub XCopyRefusesADestinationThatAlreadyHoldsMore()
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/a.txt", "a")
        MakeFile(sBase & "/dst/src/extra.txt", "extra")
        Dim oForm As frmMain = OpenMainForm(sBase & "/src", sBase & "/dst")
        Dim lLog As Long = LogLength()
        Try
            oForm.RadioUseXCopy.PerformClick()
            oForm.cmdXCopy.PerformClick()

            Assert.True(IO.File.Exists(sBase & "/dst/src/a.txt"))
            Assert.Contains("Failed to Copy using X-Copy", LogSince(lLog))
            Assert.Equal(5, Environment.ExitCode)
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub ClearTargetFirstEmptiesTheTargetBeforeEitherCopy()
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/a.txt", "a")
        ' Windows Copy clears the target itself, a subfolder with "&" in its name too, and leaves
        ' what stands beside it.
        MakeFile(sBase & "/out/dst/R&D/stale.txt", "stale")
        MakeFile(sBase & "/out/keep.txt", "kept")
        Dim oForm As frmMain = OpenMainForm(sBase & "/src", sBase & "/out/dst")
        Try
            oForm.chkClearTarget.Checked = True
            oForm.cmdWindowsCopy.PerformClick()
            Assert.Equal({"a.txt"}, IO.Directory.GetFileSystemEntries(sBase & "/out/dst").Select(AddressOf IO.Path.GetFileName).ToArray)
            Assert.Equal("kept", IO.File.ReadAllText(sBase & "/out/keep.txt"))

            ' X-Copy clears the target itself, so what it held no longer counts against the copy.
            MakeFile(sBase & "/out/dst/src/stale.txt", "stale")
            oForm.RadioUseXCopy.PerformClick()
            oForm.cmdXCopy.PerformClick()
            Assert.Equal({"src"}, IO.Directory.GetFileSystemEntries(sBase & "/out/dst").Select(AddressOf IO.Path.GetFileName).ToArray)
            Assert.Equal({"a.txt"}, IO.Directory.GetFileSystemEntries(sBase & "/out/dst/src").Select(AddressOf IO.Path.GetFileName).ToArray)
            Assert.Equal(0, Environment.ExitCode)
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

End Class
