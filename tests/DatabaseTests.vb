''' <summary>
''' Runs the SQL Server stand-in (stubs/TdsServer) on a port of its own, with a new SQLite file.
''' </summary>
Public Class SqlServerStandIn
    Implements IDisposable
    ''' <summary>
    ''' Tests compare what PasswordForm shows with the text after "SQLSERVER|". The port 14331 in
    ''' this string must match the port that New passes to the server.
    ''' </summary>
    Public Const Connection As String = "SQLSERVER|Data Source=127.0.0.1,14331;User ID=frog;Password=*****"
    Private ReadOnly m_server As Process

    Public Sub New()
        ' This starts TdsServer.exe under mono with port 14331 and a fresh temporary file as its
        ' SQLite database. Both paths are quoted, so a space in either path still arrives as one
        ' argument.
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" 14331 ""{1}""", AppFile("TdsServer.exe"), IO.Path.GetTempFileName()))
        start.UseShellExecute = False
        ' With standard output redirected, the ReadLine below blocks until the server prints its
        ' "Listening" line, so no test connects before the listener has started.
        start.RedirectStandardOutput = True
        m_server = Process.Start(start)
        ' It writes its first line once it listens.
        m_server.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit creates one fixture for each class that uses IClassFixture and disposes it after
        ' that class's last test, so the server runs for all the SqlServerTests.
        m_server.Kill()
    End Sub
End Class

''' <summary>
''' Test, Run All and Run Selected on a SQLSERVER connection, through the stand-in.
''' </summary>
Public Class SqlServerTests
    Implements IClassFixture(Of SqlServerStandIn)

    Public Sub New()
        ' xUnit builds a new instance for every test, so each test starts with this single
        ' connection and this password.
        WriteLists(SqlServerStandIn.Connection, "COMMIT;")
        Password = "secret"
    End Sub

    <Fact>
    Public Sub TestConnectsAndAsksForThePasswordOnce()
        WithMain(Sub(main)
                     ' The test clicks Test twice but expects only one prompt, so the second click
                     ' must not ask for the password again.
                     main.btnTest.PerformClick()
                     main.btnTest.PerformClick()
                     Assert.Equal({"Connection succeeded", "Connection succeeded"}, Boxes)
                     ' The prompt shows the connection text without its "SQLSERVER|" prefix.
                     Assert.Equal({"Data Source=127.0.0.1,14331;User ID=frog;Password=*****"}, Prompts)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RunAllRunsEachStatement()
        WithMain(Sub(main)
                     main.rtbSQL.Text = "create table t (a, b);" & vbLf & "insert into t values (1, 'x'), (2, 'y');" & vbLf &
                                        "select * from t;" & vbLf & "select * from missing;" & vbLf & "select count(*) from t"
                     main.btnRun.PerformClick()
                     Dim arrLines() As String = Lines(main.rtbOutput)
                     ' The output starts with an empty line. A select's header and its
                     ' comma-joined rows come before that statement's "n of 5" line.
                     Assert.Equal({"", "1 of 5 statements processed", "2 of 5 statements processed", "a,b", "1,x", "2,y", "3 of 5 statements processed"}, arrLines.Take(7))
                     Assert.Equal({"SQLite error", "no such table: missing"}, arrLines.Skip(7).Take(2))
                     ' This assertion counts from the end, so it holds however many lines the
                     ' error text takes.
                     Assert.Equal({"4 of 5 statements processed", "count(*)", "2", "5 of 5 statements processed"}, arrLines.Skip(arrLines.Length - 4))
                 End Sub)
    End Sub

    <Fact>
    Public Sub RunSelectedRunsOnlyTheSelection()
        WithMain(Sub(main)
                     main.rtbSQL.Text = "select 1 as one;" & vbLf & "select 2 as two;"
                     ' The selection covers the 16 characters of "select 1 as one;", so only that
                     ' statement runs and the count reads 1 of 1.
                     main.rtbSQL.Select(0, 16)
                     main.btnRunSelected.PerformClick()
                     Assert.Equal({"", "one", "1", "1 of 1 statements processed"}, Lines(main.rtbOutput))
                 End Sub)
    End Sub
End Class

''' <summary>
''' Test, Run All and Run Selected on an ORACLE connection, through the stand-in library.
''' </summary>
Public Class OracleTests
    ''' <summary>
    ''' Each test instance gets its own new file, so tests never see each other's tables.
    ''' </summary>
    Private ReadOnly m_strDatabase As String = IO.Path.GetTempFileName()

    Public Sub New()
        ' The connection names its SQLite file through Data Source, the only key that
        ' OracleConnection reads.
        WriteLists("ORACLE|Data Source=" & m_strDatabase & ";User Id=frog;Password=*****", "COMMIT;")
        Password = "secret"
    End Sub

    <Fact>
    Public Sub TestConnects()
        WithMain(Sub(main)
                     main.btnTest.PerformClick()
                     Assert.Equal({"Connection succeeded"}, Boxes)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TestReportsAFailedConnection()
        ' No file can be opened under this directory, so exactly one box appears, and it carries
        ' the failure text.
        WriteLists("ORACLE|Data Source=/nonexistent/frog.db", "COMMIT;")
        WithMain(Sub(main)
                     main.btnTest.PerformClick()
                     Assert.StartsWith("Connection Failed: ", Boxes.Single())
                 End Sub)
    End Sub

    <Fact>
    Public Sub RunAllRunsEachStatement()
        WithMain(Sub(main)
                     ' All five statements sit on one line, so they are told apart by their
                     ' semicolons alone.
                     main.rtbSQL.Text = "create table t (a, b); insert into t values (1, 'x'); insert into t values (2, 'y');" &
                                        " select * from t; select * from missing"
                     main.btnRun.PerformClick()
                     ' Here the whole output is compared, and the fifth progress line still
                     ' follows the error.
                     Assert.Equal({"", "1 of 5 statements processed", "2 of 5 statements processed", "3 of 5 statements processed",
                                   "a,b", "1,x", "2,y", "4 of 5 statements processed",
                                   "SQLite error", "no such table: missing", "5 of 5 statements processed"}, Lines(main.rtbOutput))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SelectShowsAtMost501Rows()
        WithMain(Sub(main)
                     ' One insert fills the table with the numbers 1 to 502 through a recursive
                     ' query, and the last statement selects them all.
                     main.rtbSQL.Text = "create table big (n); insert into big with recursive c(x) as (select 1 union all select x + 1 from c where x < 502) select x from c; select n from big"
                     main.btnRun.PerformClick()
                     Dim arrLines() As String = Lines(main.rtbOutput)
                     ' Skipping three lines passes the leading empty line and the progress lines
                     ' of the first two statements, which leaves the header "n".
                     Assert.Equal({"n", "1"}, arrLines.Skip(3).Take(2))
                     ' The table holds 502 rows, but the last value shown is 501, followed by the
                     ' notice.
                     Assert.Equal({"501", "<<< FIRST 500 RECORDS DISPLAYED >>>", "3 of 3 statements processed"}, arrLines.Skip(arrLines.Length - 3))
                 End Sub)
    End Sub
End Class
