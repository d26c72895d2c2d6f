''' <summary>
''' What the Main window does without a database.
''' </summary>
Public Class MainTests

    <Fact>
    Public Sub StartFillsTheListsAndRestoresTheLastChoicesAndScript()
        ' Only the two TYPE|text lines are expected in the list, so the blank line, the line
        ' starting with # and the indented "# aside" line must all be skipped.
        WriteLists("# TYPE|connection string" & vbLf & vbLf & "ORACLE|Data Source=a.db" & vbLf & "  # aside" & vbLf & "SQLSERVER|Data Source=b" & vbLf,
                   "SELECT * FROM ^;" & vbLf & "DROP VIEW ^;" & vbLf)
        Dim strScript As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(strScript, "select 1;")
        ' These settings are set before Main opens, so Main reads them at start. Each saved choice
        ' equals the second list entry, which gives index 1.
        Frog.My.MySettings.Default.SelectedConnection = "SQLSERVER|Data Source=b"
        Frog.My.MySettings.Default.SelectedTemplate = "DROP VIEW ^;"
        Frog.My.MySettings.Default.SQLFile = strScript
        WithMain(Sub(main)
                     Assert.Equal({"ORACLE|Data Source=a.db", "SQLSERVER|Data Source=b"}, main.cboConnections.Items.Cast(Of String)())
                     Assert.Equal(1, main.cboConnections.SelectedIndex)
                     Assert.Equal(1, main.cboTemplates.SelectedIndex)
                     Assert.Equal(strScript, main.txtSQLFile.Text)
                     ' The editor holds the contents of the saved script file, not just its path.
                     Assert.Equal("select 1;", main.rtbSQL.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub StartWithAnUnreadableScriptStillConnects()
        Dim strDatabase As String = IO.Path.GetTempFileName()
        WriteLists("ORACLE|Data Source=" & strDatabase, "COMMIT;")
        Dim strScript As String = IO.Path.GetTempFileName()
        ' The saved script path points at the file that the Using below locks.
        Frog.My.MySettings.Default.SQLFile = strScript
        ' Held open with no sharing, so loading it at start throws.
        Using lock As New IO.FileStream(strScript, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            WithMain(Sub(main)
                         main.btnTest.PerformClick()
                         ' Last is used because other boxes, such as one about the failed load,
                         ' may come before the test's result.
                         Assert.Equal("Connection succeeded", Boxes.Last())
                     End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub StartWarnsOfMissingListFiles()
        ' With both files gone, Main must show two boxes at start, the connections one first;
        ' Driver's timer closes each.
        IO.File.Delete(AppFile("connections.txt"))
        IO.File.Delete(AppFile("templates.txt"))
        WithMain(Sub(main) Assert.Equal({"Connection file (connections.txt) does not exist in the application directory",
                                         "Template file (templates.txt) does not exist in the application directory"}, Boxes))
    End Sub

    <Fact>
    Public Sub CancelledPasswordRunsNothing()
        ' This path does not exist yet, and opening a SQLite file creates it, so the check after
        ' WithMain shows that nothing was opened.
        Dim strDatabase As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        WriteLists("ORACLE|Data Source=" & strDatabase & ";Password=*****", "COMMIT;")
        ' Nothing makes Driver press Cancel on PasswordForm.
        Password = Nothing
        WithMain(Sub(main)
                     main.rtbSQL.Text = "create table cancelled (a)"
                     main.btnRun.PerformClick()
                     Assert.Equal({"Data Source=" & strDatabase & ";Password=*****"}, Prompts)
                     ' After the cancel, the output holds only an empty line and the cancellation
                     ' message.
                     Assert.Equal({"", "SQL operation cancelled"}, Lines(main.rtbOutput))
                 End Sub)
        Assert.False(IO.File.Exists(strDatabase))
    End Sub

    <Fact>
    Public Sub RefreshReadsTheListsAgain()
        WriteLists("ORACLE|Data Source=a.db", "COMMIT;")
        WithMain(Sub(main)
                     ' The files change while Main is open, so the new counts can only come from
                     ' the refresh buttons reading the files again.
                     WriteLists("ORACLE|Data Source=a.db" & vbLf & "ORACLE|Data Source=b.db", "COMMIT;" & vbLf & "ROLLBACK;")
                     main.btnRefreshConnections.PerformClick()
                     main.btnRefreshTemplates.PerformClick()
                     Assert.Equal(2, main.cboConnections.Items.Count)
                     Assert.Equal(2, main.cboTemplates.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub UseAppliesTheTemplate()
        WriteLists("ORACLE|Data Source=a.db", "COMMIT;" & vbLf & "DROP VIEW ^;")
        WithMain(Sub(main)
                     ' Without ^: appended on a line of its own.
                     main.cboTemplates.SelectedIndex = 0
                     ' On an empty editor the template still goes after a line break, which is why
                     ' the expected text starts with an empty line.
                     main.rtbSQL.Clear()
                     main.btnApplyTemplate.PerformClick()
                     Assert.Equal({"", "COMMIT;"}, Lines(main.rtbSQL))
                     ' With ^ and selected lines: one copy a line.
                     main.cboTemplates.SelectedIndex = 1
                     main.rtbSQL.Text = "a" & vbLf & "b"
                     ' Both lines are selected, so "a" and "b" each replace ^ in a copy of their
                     ' own, added after the existing text.
                     main.rtbSQL.SelectAll()
                     main.btnApplyTemplate.PerformClick()
                     Assert.Equal({"a", "b", "DROP VIEW a;", "DROP VIEW b;"}, Lines(main.rtbSQL))
                     ' With ^ and no selection: the ^ is removed.
                     main.rtbSQL.Clear()
                     main.btnApplyTemplate.PerformClick()
                     ' Unlike the template without ^, this result has no leading line break.
                     Assert.Equal("DROP VIEW ;", main.rtbSQL.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesTheEditorAndTheOutput()
        ' The lists are written only so that Main starts without the missing-file boxes.
        WriteLists("ORACLE|Data Source=a.db", "COMMIT;")
        Dim strSQLFile As String = IO.Path.GetTempFileName()
        Dim strOutputFile As String = IO.Path.GetTempFileName()
        WithMain(Sub(main)
                     main.rtbSQL.Text = "select 1;"
                     main.txtSQLFile.Text = strSQLFile
                     main.btnSaveSQL.PerformClick()
                     main.rtbOutput.Text = "1 of 1 statements processed"
                     main.txtOutputFile.Text = strOutputFile
                     main.btnSaveOutput.PerformClick()
                 End Sub)
        ' This is checked after Main has closed. TrimEnd allows a trailing line break after the
        ' saved text.
        Assert.Equal("select 1;", IO.File.ReadAllText(strSQLFile).TrimEnd())
        Assert.Equal("1 of 1 statements processed", IO.File.ReadAllText(strOutputFile).TrimEnd())
    End Sub

    <Fact>
    Public Sub ClearAndSelect()
        WriteLists("ORACLE|Data Source=a.db", "COMMIT;")
        WithMain(Sub(main)
                     main.rtbSQL.Text = "select 1;"
                     main.btnSelectAll.PerformClick()
                     Assert.Equal("select 1;", main.rtbSQL.SelectedText)
                     main.btnUnSelectAll.PerformClick()
                     Assert.Equal("", main.rtbSQL.SelectedText)
                     main.rtbOutput.Text = "1 of 1 statements processed"
                     ' Both clear buttons are pressed before either check, so each must empty only
                     ' its own box.
                     main.btnClearSQL.PerformClick()
                     main.btnClearOutput.PerformClick()
                     Assert.Equal("", main.rtbSQL.Text)
                     Assert.Equal("", main.rtbOutput.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ChoicesAndPathsComeBackAtTheNextStart()
        ' Each list has two entries, so choosing index 1 differs from the first entry.
        WriteLists("ORACLE|Data Source=a.db" & vbLf & "ORACLE|Data Source=b.db", "COMMIT;" & vbLf & "ROLLBACK;")
        ' These files need not exist, because only their paths should be remembered.
        Dim strSQLFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "frog-next.sql")
        Dim strOutputFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "frog-next.txt")
        WithMain(Sub(main)
                     main.cboConnections.SelectedIndex = 1
                     main.cboTemplates.SelectedIndex = 1
                     main.txtSQLFile.Text = strSQLFile
                     main.txtOutputFile.Text = strOutputFile
                 End Sub)
        ' Reload throws away the values in memory and reads the stored settings again, so the
        ' second start sees only what closing Main saved.
        Frog.My.MySettings.Default.Reload()
        WithMain(Sub(main)
                     Assert.Equal("ORACLE|Data Source=b.db", main.cboConnections.SelectedItem)
                     Assert.Equal("ROLLBACK;", main.cboTemplates.SelectedItem)
                     Assert.Equal(strSQLFile, main.txtSQLFile.Text)
                     Assert.Equal(strOutputFile, main.txtOutputFile.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub HoverShowsTheWholeConnection()
        WriteLists("ORACLE|Data Source=a.db;User Id=frog;Password=*****", "COMMIT;")
        WithMain(Sub(main)
                     ' OnMouseHover is protected, so reflection calls it to raise MouseHover as a
                     ' resting pointer would.
                     GetType(Control).GetMethod("OnMouseHover", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.cboConnections, {EventArgs.Empty})
                     ' The tooltip must show the whole entry, including its ORACLE| prefix, even
                     ' when the box is too narrow for it.
                     Assert.Equal("ORACLE|Data Source=a.db;User Id=frog;Password=*****", main.ToolTip1.GetToolTip(main.cboConnections))
                 End Sub)
    End Sub

End Class
