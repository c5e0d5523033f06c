''' <summary>
''' The hand-driven jobs of the main form: start, Scan, Analyze, the source list's menu, the
''' copy method, the password mask, Help and View Log.
''' </summary>
Public Class MainFormTests

    ''' <summary>
    ''' Right after start both lists show Details view with eight columns; Actions reads column 5
    ''' (Relative Path) and column 6 (Action) by index, so moving columns breaks the other tests.
    ''' </summary>
    <Fact>
    Public Sub StartShowsBothListsWithTheirColumns()
        Dim oForm As frmMain = OpenMainForm()
        Try
            Assert.True(oForm.Visible)
            For Each oList As ListView In {oForm.lstSource, oForm.lstTarget}
                Assert.Equal(View.Details, oList.View)
                Assert.Equal({"File Name", "File Size", "File Creation Date", "File Modification Date", "FullPath", "Relative Path", "Action", "Updated"},
                             oList.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray)
            Next
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub ScanListsFilesOfSubfoldersWithRelativePaths()
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/a.txt", "a")
        MakeFile(sBase & "/src/sub/deeper/b.txt", "b")
        MakeFile(sBase & "/dst/c.txt", "c")
        Dim oForm As frmMain = OpenMainForm(sBase & "/src", sBase & "/dst")
        Try
            ' Scan alone fills both lists, without Analyze.
            oForm.cmdScan.PerformClick()

            ' Keys are relative path plus file name; the expected order has a subfolder's file
            ' listed before the folder's own file.
            Assert.Equal({"\sub\deeper\b.txt", "\a.txt"}, Actions(oForm.lstSource).Keys.ToArray)
            Assert.Equal({"\c.txt"}, Actions(oForm.lstTarget).Keys.ToArray)
            ' The labels count rows: two source files across folders, one target file.
            Assert.Equal("List Count: 2", oForm.lblListCountSource.Text)
            Assert.Equal("List Count: 1", oForm.lblListCountTarget.Text)
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    ''' <summary>
    ''' After Scan and Analyze, a source file matched in the target is Skip and its twin there Keep;
    ''' an unmatched source file is Copy and an unmatched target file Delete.
    ''' </summary>
    <Fact>
    Public Sub AnalyzeMarksCopySkipDeleteAndKeep()
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/same.txt", "same")
        MakeFile(sBase & "/src/new.txt", "new")
        MakeFile(sBase & "/dst/same.txt", "same")
        MakeFile(sBase & "/dst/old.txt", "old")
        Dim oForm As frmMain = OpenMainForm(sBase & "/src", sBase & "/dst")
        Try
            oForm.cmdScan.PerformClick()
            oForm.cmdAnalyze.PerformClick()

            Dim oSource As Dictionary(Of String, String) = Actions(oForm.lstSource)
            Dim oTarget As Dictionary(Of String, String) = Actions(oForm.lstTarget)
            Assert.Equal("Skip", oSource("\same.txt"))
            Assert.Equal("Copy", oSource("\new.txt"))
            Assert.Equal("Keep", oTarget("\same.txt"))
            Assert.Equal("Delete", oTarget("\old.txt"))
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub AnalyzeTakesOnlyTheSameNameSizeTimeAndRelativePathAsTheSameFile()
        ' MakeFile gives every file the same default time unless one is passed, so each pair
        ' differs in one property only.
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/case.txt", "1")
        MakeFile(sBase & "/dst/CASE.TXT", "1")
        MakeFile(sBase & "/src/size.txt", "1")
        MakeFile(sBase & "/dst/size.txt", "22")
        MakeFile(sBase & "/src/time.txt", "1")
        MakeFile(sBase & "/dst/time.txt", "1", #1/2/2020 3:04:06 AM#)
        MakeFile(sBase & "/src/one/place.txt", "1")
        MakeFile(sBase & "/dst/two/place.txt", "1")
        Dim oForm As frmMain = OpenMainForm(sBase & "/src", sBase & "/dst")
        Try
            oForm.cmdScan.PerformClick()
            oForm.cmdAnalyze.PerformClick()

            Dim oSource As Dictionary(Of String, String) = Actions(oForm.lstSource)
            ' Names match regardless of case, so case.txt meets CASE.TXT.
            Assert.Equal("Skip", oSource("\case.txt"))
            Assert.Equal("Copy", oSource("\size.txt"))
            ' A target file just one second newer already counts as a different file.
            Assert.Equal("Copy", oSource("\time.txt"))
            ' The same name under another relative path is a different file.
            Assert.Equal("Copy", oSource("\one\place.txt"))
            Assert.Equal("Keep", Actions(oForm.lstTarget)("\CASE.TXT"))
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    ''' <summary>
    ''' The Mark All items change every row; the Mark As items change only the selected row.
    ''' </summary>
    <Fact>
    Public Sub SourceListMenuMarksTheSelectedRowOrAllRows()
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/src/a.txt", "a")
        MakeFile(sBase & "/src/b.txt", "b")
        Dim oForm As frmMain = OpenMainForm(sBase & "/src", sBase & "/dst")
        Try
            oForm.cmdScan.PerformClick()
            oForm.MarkAllAsCopyToolStripMenuItem.PerformClick()
            Assert.Equal({"Copy", "Copy"}, Actions(oForm.lstSource).Values.ToArray)

            oForm.lstSource.Items(1).Selected = True
            oForm.MarkAsSkipToolStripMenuItem.PerformClick()
            Assert.Equal({"Copy", "Skip"}, Actions(oForm.lstSource).Values.ToArray)

            oForm.MarkAllAsSkipToolStripMenuItem.PerformClick()
            Assert.Equal({"Skip", "Skip"}, Actions(oForm.lstSource).Values.ToArray)

            ' Row 1 is still selected from before, so only it turns back to Copy.
            oForm.MarkAsCopyToolStripMenuItem.PerformClick()
            Assert.Equal({"Skip", "Copy"}, Actions(oForm.lstSource).Values.ToArray)
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    ''' <summary>
    ''' Each method's radio button enables its own group box and disables the other one.
    ''' </summary>
    <Fact>
    Public Sub CopyMethodEnablesItsOwnGroup()
        Dim oForm As frmMain = OpenMainForm()
        Try
            oForm.RadioUseXCopy.PerformClick()
            Assert.True(oForm.GroupBoxXCopy.Enabled)
            Assert.False(oForm.GroupBoxWindows.Enabled)

            oForm.RadioUseWindowsCopy.PerformClick()
            Assert.False(oForm.GroupBoxXCopy.Enabled)
            Assert.True(oForm.GroupBoxWindows.Enabled)
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickOnPasswordLabelTogglesTheMask()
        Dim oForm As frmMain = OpenMainForm()
        ' No public member raises the label's DoubleClick, so the protected Control.OnDoubleClick
        ' is invoked through reflection.
        Dim DoubleClick = Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oForm.lblPassword, {EventArgs.Empty})
        Try
            ' The mask starts as "*"; one double click sets ChrW(0), which shows the text plainly,
            ' and the next puts "*" back.
            Assert.Equal("*"c, oForm.txtPassword.PasswordChar)
            DoubleClick()
            Assert.Equal(ChrW(0), oForm.txtPassword.PasswordChar)
            DoubleClick()
            Assert.Equal("*"c, oForm.txtPassword.PasswordChar)
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub HelpOpensTheHelpDialogWithTheCommandLine()
        Dim oForm As frmMain = OpenMainForm()
        Dim sHelpText As String = Nothing
        ' The asserts after PerformClick expect the text already read, so the dialog has to be
        ' closed while Help waits on it; a Timer polling every 200 ms finds the visible frmHelp,
        ' copies its text and clicks OK.
        Dim oCloser As New Timer With {.Interval = 200}
        AddHandler oCloser.Tick, Sub()
                                     For Each oOpen As Form In Application.OpenForms
                                         If TypeOf oOpen Is frmHelp AndAlso oOpen.Visible Then
                                             ' Stopping first keeps a later tick from acting while
                                             ' OK is processed.
                                             oCloser.Stop()
                                             sHelpText = CType(oOpen, frmHelp).txtHelp.Text
                                             CType(oOpen, frmHelp).cmdOK.PerformClick()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        Try
            oCloser.Start()
            oForm.cmdHelp.PerformClick()

            ' The text must give the three-argument usage and what exit code 6 means, matching
            ' ExitCode_Enum.
            Assert.Contains("<from folder> <to folder> <W|X>", sHelpText)
            Assert.Contains("6 = failed to map network resource", sHelpText)
        Finally
            oCloser.Dispose()
            CloseMainForm(oForm)
        End Try
    End Sub

    <Fact>
    Public Sub ViewLogShowsTheLogsText()
        ' Writing a known line first makes sure the log file exists and holds something to find.
        WriteToLog("A line for View Log")
        Dim oForm As frmMain = OpenMainForm()
        Try
            oForm.cmdViewLog.PerformClick()
            ' In ShellStandIn, View Log's notepad call becomes a form titled "... - Notepad" with
            ' one read-only TextBox, shown without waiting; DoEvents lets it take its place in
            ' OpenForms.
            Application.DoEvents()

            ' Last takes the newest such window if several are open, and Controls(0) is its only
            ' text box.
            Dim oNotepad As Form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Text.EndsWith("Notepad"))
            Assert.Equal(IO.File.ReadAllText(sLogFile), oNotepad.Controls(0).Text)
            Assert.Contains("A line for View Log", oNotepad.Controls(0).Text)
            ' Closed here because CloseMainForm closes only the main form.
            oNotepad.Close()
        Finally
            CloseMainForm(oForm)
        End Try
    End Sub

End Class
