' Gives a Windows Forms window for running SQL scripts against SQL Server or Oracle connections
' listed in connections.txt, with text templates from templates.txt for building statements. Each
' connection line is a type and a connection string joined by '|'. A '*****' in the string is
' swapped for a password, which is asked for through PasswordForm and cached in m_hashPasswords
' once a connection opens. RunSQL splits the editor text on semicolons and passes each piece to
' ExecuteSQL, which prints SELECT results as comma-separated lines through Output. btnCustom_Click
' and ConvertFunctions rewrite Oracle view definitions read from a file into SQL Server syntax.
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Public Class Main
    ''' <summary>
    ''' Maps a connection string that still holds the "*****" mask to the password that opened it.
    ''' CheckPassword looks entries up by that masked text.
    ''' </summary>
    Dim m_hashPasswords As Hashtable
    ''' <summary>
    ''' Last password entered. The only setter in this class is the Password property, and
    ''' CheckPassword reads it once the dialog closes.
    ''' </summary>
    Dim m_strPassword As String

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' m_hashPasswords is created first, so a load below that throws leaves it in place for
            ' CheckPassword, btnTest_Click and RunSQL, which all use it.
            m_hashPasswords = New Hashtable()

            ' Load connections and select the last selected
            If (LoadConnections() = False) Then
                Me.Close()
            End If

            ' Load templates
            If (LoadTemplates() = False) Then
                Me.Close()
            End If

            ' Load the last SQL script
            Dim strSQLFile As String = My.Settings.SQLFile
            ' An empty saved path leaves the box empty. A saved path whose file is gone still
            ' fills the box, so saving writes the file back there.
            If strSQLFile.Length > 0 Then
                txtSQLFile.Text = strSQLFile
                If IO.File.Exists(strSQLFile) Then
                    rtbSQL.LoadFile(strSQLFile, RichTextBoxStreamType.PlainText)
                End If
            End If

            ' Restore the last output path
            If My.Settings.OutputFile.Length > 0 Then
                txtOutputFile.Text = My.Settings.OutputFile
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Persists the two path boxes so Main_Load can restore them at the next start. The connection
    ''' and template choices are saved as soon as they change.
    ''' </summary>
    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            My.Settings.OutputFile = txtOutputFile.Text
            My.Settings.SQLFile = txtSQLFile.Text
            My.Settings.Save()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            ' Item text is TYPE|connection string. Index 0 is the type, upper-cased so any case
            ' matches. Index 1 is the string. A line with no '|' makes arrDetails(1) throw, and
            ' the catch reports that as a failed connection.
            Dim strConnection As String = cboConnections.SelectedItem.ToString
            Dim arrDetails() As String = strConnection.Split("|")
            Dim strDBType As String = arrDetails(0).ToUpper
            ' strFriendlyName keeps the text from before CheckPassword rewrites strDBConn, so it
            ' equals the masked key CheckPassword searches for.
            Dim strFriendlyName As String = arrDetails(1)
            Dim strDBConn As String = arrDetails(1)

            ' CheckPassword fills in the password through the ByRef argument. False means no
            ' password was given.
            If CheckPassword(strDBConn) = False Then Exit Sub

            Dim connSQL As SqlConnection = Nothing
            Dim connOracle As OracleConnection = Nothing

            If strDBType = "SQLSERVER" Then
                connSQL = New SqlConnection(strDBConn)
                connSQL.Open()
                connSQL.Close()
            ElseIf strDBType = "ORACLE" Then
                connOracle = New OracleConnection(strDBConn)
                connOracle.Open()
                connOracle.Close()
            End If

            ' The password is cached only after Open has succeeded, so a wrong entry is asked for
            ' again next time. When the password came from the cache, the key already exists and
            ' nothing is added.
            If m_hashPasswords.Contains(strFriendlyName) = False Then
                m_hashPasswords.Add(strFriendlyName, m_strPassword)
            End If

            MessageBox.Show("Connection succeeded", "Test Result", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Connection Failed: " & ex.Message, "Test Result", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every '*****' in strDBConn with a password. The password comes from m_hashPasswords
    ''' when the masked string is already cached, and from PasswordForm otherwise. Returns True when
    ''' there is no mask or a password was found. Returns False when the dialog leaves the password
    ''' empty (after writing an output message) or when an error occurs.
    ''' </summary>
    Private Function CheckPassword(ByRef strDBConn As String) As Boolean
        ' If the connection contains no password then do nothing
        Try
            Dim strPassword As String
            Dim dlgPassword As PasswordForm
            If strDBConn.Contains("*****") Then
                ' Check if have we already seen this password
                If m_hashPasswords.ContainsKey(strDBConn) Then
                    ' Already have
                    strPassword = m_hashPasswords(strDBConn)
                    strDBConn = strDBConn.Replace("*****", strPassword)
                Else
                    ' Not seen it yet
                    ' We should open a dialog to request the password
                    dlgPassword = New PasswordForm
                    dlgPassword.txtConnection.Text = strDBConn
                    ' ShowDialog blocks until PasswordForm closes. The answer is then read from
                    ' m_strPassword rather than from a return value.
                    dlgPassword.ShowDialog()
                    ' Repaints the main form after the dialog closes and before the caller goes on
                    ' to open the connection.
                    Me.Refresh()
                    If m_strPassword.Length > 0 Then
                        ' Insert password
                        strDBConn = strDBConn.Replace("*****", m_strPassword)
                    Else
                        ' No info, send them an error
                        Output("SQL operation cancelled")
                        Return False
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    Private Sub btnRefreshConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshConnections.Click
        Try
            LoadConnections()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboConnections from connections.txt in the application directory and reselects the
    ''' line saved in My.Settings. Returns False when the file is missing or loading fails.
    ''' </summary>
    Private Function LoadConnections() As Boolean
        Try
            ' Load connections from file
            Dim strConnFilePath As String = IO.Path.Combine(Helpers.AppDir(), "connections.txt")
            If IO.File.Exists(strConnFilePath) = False Then
                MessageBox.Show("Connection file (connections.txt) does not exist in the application directory", "No Connection File", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' Load prev connection name from settings
            Dim strPrevConnection As String = My.Settings.SelectedConnection

            ' Start loading the connections
            Dim i, intPrevConnIndex As Integer
            intPrevConnIndex = 0
            cboConnections.Items.Clear()

            Dim fr As New IO.StreamReader(strConnFilePath)
            i = 0
            While fr.Peek <> -1
                Dim strLine As String
                strLine = fr.ReadLine
                ' Blank lines and lines whose first non-blank character is '#' are skipped and not
                ' counted, so i always equals the index the next added item will get.
                If strLine.Trim.Length > 0 Then
                    If strLine.Trim.StartsWith("#") = False Then
                        cboConnections.Items.Add(strLine)
                        ' The match is on the whole untrimmed line, and index 0 is kept if nothing
                        ' matches. Example: lines '#dev', 'ORACLE|a' and 'SQLSERVER|b' with
                        ' 'SQLSERVER|b' saved give index 1.
                        If strLine = strPrevConnection Then
                            intPrevConnIndex = i
                        End If
                        i = i + 1
                    End If
                End If

            End While

            ' Reselect the previous selected connection
            fr.Close()
            ' Setting SelectedIndex raises SelectedIndexChanged, which writes the selection back
            ' to My.Settings, so the saved value had to be read first. With no usable lines, index
            ' 0 is out of range; the catch shows the error and False is returned.
            cboConnections.SelectedIndex = intPrevConnIndex
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    Private Sub cboConnections_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConnections.MouseHover
        ' The list is narrower than a connection line, so the tooltip shows it in full.
        ToolTip1.SetToolTip(cboConnections, cboConnections.Text)
    End Sub

    Private Sub cboConnections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConnections.SelectedIndexChanged
        ' Saving on every change keeps the choice even if the form does not close normally.
        My.Settings.SelectedConnection = cboConnections.SelectedItem.ToString
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Stores a password supplied from outside this form. CheckPassword and the callers that cache
    ''' passwords read the stored value.
    ''' </summary>
    Public WriteOnly Property Password() As String
        Set(ByVal strValue As String)
            m_strPassword = strValue
        End Set
    End Property

    ''' <summary>
    ''' Appends template text after the editor's contents and never replaces it. A template without
    ''' ^ is added unchanged. With ^ and no selection, the ^ marks are removed. With a selection,
    ''' the template is repeated for each selected line, with ^ replaced by that line.
    ''' </summary>
    Private Sub btnApplyTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyTemplate.Click
        Try
            Dim strTemplate As String = cboTemplates.SelectedItem.ToString
            Dim strSQL As String = rtbSQL.Text
            Dim strSelected As String = rtbSQL.SelectedText.Trim

            ' Template without ^ means append it on a new line
            If strTemplate.Contains("^") = False Then
                rtbSQL.AppendText(vbCrLf & strTemplate)
                rtbSQL.SelectionStart = rtbSQL.TextLength
                rtbSQL.Focus()
            Else
                If strSelected.Length = 0 Then
                    If strSQL.Length = 0 Then
                        rtbSQL.AppendText(strTemplate.Replace("^", ""))
                    Else
                        rtbSQL.AppendText(vbCrLf & strTemplate.Replace("^", ""))
                    End If
                    rtbSQL.SelectionStart = rtbSQL.TextLength
                    rtbSQL.Focus()

                Else
                    ' apply template to each line
                    Dim strProcessLine As String
                    Dim arrLines() As String
                    Dim strLine As String

                    strProcessLine = ""
                    ' Splitting on both CR and LF and dropping empty entries handles either line
                    ' ending. Example: template 'SELECT COUNT(*) FROM ^;' with selected lines T1
                    ' and T2 gives 'SELECT COUNT(*) FROM T1;' and 'SELECT COUNT(*) FROM T2;' on
                    ' separate lines.
                    arrLines = strSelected.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                    For Each strLine In arrLines
                        strLine = strTemplate.Replace("^", strLine)
                        If strProcessLine.Length = 0 Then
                            strProcessLine = strLine
                        Else
                            strProcessLine += vbCrLf & strLine
                        End If
                    Next

                    ' A line break goes first only when the editor already has text, so an empty
                    ' editor does not start with a blank line.
                    If strSQL.Length = 0 Then
                        rtbSQL.AppendText(strProcessLine)
                    Else
                        rtbSQL.AppendText(vbCrLf & strProcessLine)
                    End If

                    rtbSQL.SelectionStart = rtbSQL.TextLength
                    rtbSQL.Focus()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnRefreshTemplates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshTemplates.Click
        Try
            LoadTemplates()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as LoadConnections, but reads templates.txt and uses the SelectedTemplate
    ''' setting.
    ''' </summary>
    Private Function LoadTemplates() As Boolean
        Try
            ' Load templates from file
            Dim strTemplateFilePath As String = IO.Path.Combine(Helpers.AppDir(), "templates.txt")
            If IO.File.Exists(strTemplateFilePath) = False Then
                MessageBox.Show("Template file (templates.txt) does not exist in the application directory", "No Template File", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' Load prev template name from settings
            Dim strPrevTemplate As String = My.Settings.SelectedTemplate

            ' Start loading the templates
            Dim i, intPrevTemplateIndex As Integer
            intPrevTemplateIndex = 0
            cboTemplates.Items.Clear()

            Dim fr As New IO.StreamReader(strTemplateFilePath)
            i = 0
            While fr.Peek <> -1
                Dim strLine As String
                strLine = fr.ReadLine
                If strLine.Trim.Length > 0 Then
                    If strLine.Trim.StartsWith("#") = False Then
                        cboTemplates.Items.Add(strLine)
                        If strLine = strPrevTemplate Then
                            intPrevTemplateIndex = i
                        End If
                        i = i + 1
                    End If
                End If

            End While

            ' Reselect the previous selected template
            fr.Close()
            cboTemplates.SelectedIndex = intPrevTemplateIndex
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    Private Sub cboTemplates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTemplates.SelectedIndexChanged
        My.Settings.SelectedTemplate = cboTemplates.SelectedItem.ToString
        My.Settings.Save()
    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        RunSQL(rtbSQL.Text)
    End Sub

    Private Sub btnRunSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunSelected.Click
        ' With nothing selected this passes an empty string. That splits into no statements,
        ' though the connection is still opened and closed.
        RunSQL(rtbSQL.SelectedText)
    End Sub

    ''' <summary>
    ''' Opens one connection for the chosen entry, runs each ';'-separated piece on it in order,
    ''' then closes it. Every semicolon ends a piece, including one inside a quoted literal.
    ''' </summary>
    Private Sub RunSQL(ByVal strAllSQL As String)
        Try
            ' The inner Try reports errors in the output pane. The outer Finally restores the
            ' cursor on every exit, including the Exit Sub after CheckPassword.
            Try
                Me.Cursor = Cursors.WaitCursor

                ' Split and run all SQL
                Dim strConnection As String = cboConnections.SelectedItem.ToString
                Dim arrDetails() As String = strConnection.Split("|")
                Dim strDBType As String = arrDetails(0).ToUpper
                Dim strFriendlyName As String = arrDetails(1)
                Dim strDBConn As String = arrDetails(1)

                If CheckPassword(strDBConn) = False Then Exit Sub

                Dim connSQL As SqlConnection = Nothing
                Dim connOracle As OracleConnection = Nothing

                If strDBType = "SQLSERVER" Then
                    connSQL = New SqlConnection(strDBConn)
                    connSQL.Open()

                ElseIf strDBType = "ORACLE" Then
                    connOracle = New OracleConnection(strDBConn)
                    connOracle.Open()

                End If

                If m_hashPasswords.Contains(strFriendlyName) = False Then
                    m_hashPasswords.Add(strFriendlyName, m_strPassword)
                End If

                Dim strSingleSQLStatements() As String
                ' Example: 'SELECT 1; ; UPDATE T SET A=1;' gives three pieces: 'SELECT 1', ' ' and
                ' ' UPDATE T SET A=1'. The trailing empty entry is dropped. The blank piece is
                ' skipped by ExecuteSQL after Trim but still counted, so the output reads 1 of 3,
                ' 2 of 3, 3 of 3.
                strSingleSQLStatements = strAllSQL.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                Dim max, x As Integer
                max = strSingleSQLStatements.Length
                x = 1

                For Each strSingleSQL As String In strSingleSQLStatements
                    ' ExecuteSQL catches its own errors, so a failing statement is reported and
                    ' the loop continues with the next one.
                    ExecuteSQL(strSingleSQL.Trim, connSQL, connOracle)
                    Output(x.ToString & " of " & max.ToString() & " statements processed")
                    x += 1
                Next

                If strDBType = "SQLSERVER" Then
                    connSQL.Close()
                ElseIf strDBType = "ORACLE" Then
                    connOracle.Close()
                End If
            Catch ex As Exception
                Output(ex.Message)
            End Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs one statement on whichever connection is not Nothing, checking the SQL Server one
    ''' first. cmd and objOutput are typed Object, so their calls bind at run time and one code path
    ''' serves both providers' commands and readers.
    ''' </summary>
    Private Sub ExecuteSQL(ByVal strThisSQL As String, ByVal connSQLServer As SqlConnection, ByVal connOracle As OracleConnection)
        Dim cmd As Object = Nothing
        Dim objOutput As Object = Nothing
        Try
            If strThisSQL.Length = 0 Then
                Exit Sub
            End If

            If connSQLServer IsNot Nothing Then
                cmd = New SqlCommand(strThisSQL, connSQLServer)
            ElseIf connOracle IsNot Nothing Then
                cmd = New OracleCommand(strThisSQL, connOracle)
            End If

            ' Only text starting with 'SELECT' followed by a space, in any case, is read as a
            ' query. Anything else, including 'SELECT' followed by a line break, goes to
            ' ExecuteNonQuery and shows no rows.
            If strThisSQL.ToUpper.StartsWith("SELECT ") Then
                ' Get all the records
                If connSQLServer IsNot Nothing Then
                    objOutput = CType(cmd.ExecuteReader(), SqlDataReader)
                ElseIf connOracle IsNot Nothing Then
                    objOutput = CType(cmd.ExecuteReader(), OracleDataReader)
                End If

                ' Display the column headers
                Dim strHeader As String
                strHeader = ""

                Dim i As Integer
                For i = 0 To objOutput.FieldCount - 1
                    strHeader = strHeader + objOutput.GetName(i) + ","
                Next i
                ' Display the comma delimited data
                If strHeader.EndsWith(",") Then strHeader = strHeader.Remove(strHeader.Length - 1)
                Output(strHeader)

                Dim intCount As Integer
                intCount = 0

                While objOutput.Read()
                    ' At the limit, reading stops with a marker line and the remaining rows are
                    ' not read. The reader is closed in Finally.
                    If intCount > 500 Then
                        Output("<<< FIRST 500 RECORDS DISPLAYED >>>")
                        Exit While
                    End If

                    Dim strOutput As String = ""
                    For i = 0 To objOutput.FieldCount - 1
                        ' Item(i).ToString turns a database null (DBNull) into an empty field.
                        strOutput += objOutput.Item(i).ToString() + ","
                    Next i

                    ' Display the comma delimited data
                    ' Only the last separator goes, so empty trailing values keep their fields: A
                    ' followed by two empty values gives "A,,".
                    If strOutput.EndsWith(",") Then strOutput = strOutput.Remove(strOutput.Length - 1)
                    Output(strOutput)

                    intCount = intCount + 1
                End While
            Else
                ' Not select statement, simply execute
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            ' Errors are written to the output pane rather than shown in a dialog, so RunSQL
            ' carries on to the next statement.
            Output(ex.Message)
        Finally
            ' The reader and command are released even when reading a row throws.
            If objOutput IsNot Nothing Then objOutput.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Each message starts with a line break, so the pane's first line is blank and every message
    ''' sits on its own line. Moving the caret to the end and focusing the box scrolls the newest
    ''' text into view.
    ''' </summary>
    Private Sub Output(ByVal strMessage As String)
        Try
            rtbOutput.AppendText(vbCrLf & strMessage)
            rtbOutput.SelectionStart = rtbOutput.TextLength
            rtbOutput.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnSaveSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSQL.Click
        Try
            ' Writes to the path typed in txtSQLFile. An empty or invalid path raises an error
            ' that is shown in a dialog.
            rtbSQL.SaveFile(txtSQLFile.Text, RichTextBoxStreamType.PlainText)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnSaveOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOutput.Click
        Try
            rtbOutput.SaveFile(txtOutputFile.Text, RichTextBoxStreamType.PlainText)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub btnClearOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearOutput.Click
        Try
            rtbOutput.Clear()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnClearSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSQL.Click
        Try
            rtbSQL.Clear()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            rtbSQL.SelectAll()
            rtbSQL.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnUnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnSelectAll.Click
        Try
            rtbSQL.DeselectAll()
            rtbSQL.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads view definitions, one per line, and converts TO_CHAR, TO_DATE, TRIM and NVL calls to
    ''' SQL Server forms. For each view it puts a DROP VIEW and a reformatted CREATE statement into
    ''' the editor. It then shows how many lines contained an outer join '(+)'.
    ''' </summary>
    Private Sub btnCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustom.Click
        Try
            Dim strSQL As String
            strSQL = ""
            Dim fs As New IO.FileStream("insert input path here", IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(fs)
            Dim intOutterJoinCount As Integer
            intOutterJoinCount = 0

            While sr.Peek() <> -1
                Dim strLine As String
                strLine = sr.ReadLine
                ' Empty lines are skipped. Every other line goes through the four conversions,
                ' which upper-case it. The TRIM conversion uses '))' as its end marker, so it
                ' expects TRIM wrapped around another call, such as TRIM(UPPER(X)).
                If strLine.Length = 0 Then
                    Continue While
                End If

                ' Convert the TO_CHAR function
                strLine = ConvertFunctions(strLine, "TO_CHAR(", ")")
                ' Convert the TO_DATE function
                strLine = ConvertFunctions(strLine, "TO_DATE(", ")")
                ' Convert the TRIM function
                strLine = ConvertFunctions(strLine, "TRIM(", "))")
                ' Convert the NVL function
                strLine = ConvertFunctions(strLine, "NVL(", ")")

                ' Count the number of outer joins used
                If strLine.Contains("(+)") Then
                    ' Counts lines, not occurrences: a line containing three '(+)' adds one.
                    intOutterJoinCount += 1
                End If

                ' Setup the new SQL statement to create the view
                Dim arrSQL() As String
                arrSQL = strLine.Split(" ")
                Dim strViewName As String
                ' The third space-separated word is taken as the view name. A line 'CREATE VIEW V1
                ' AS SELECT A FROM T' gives V1 and so 'DROP VIEW V1;'.
                strViewName = arrSQL(2)
                strSQL = strSQL + "DROP VIEW " + strViewName + ";" + vbCrLf + vbCrLf
                Dim i As Integer
                For i = 0 To arrSQL.Length - 1
                    Dim strThisWord As String
                    strThisWord = arrSQL(i)
                    ' CREATE starts the statement without a leading space. SELECT, FROM and WHERE
                    ' each get their own line. GROUP becomes 'GROUP BY'. Every BY word is dropped.
                    ' ORDER ends the statement, so an ORDER BY clause and anything after it are
                    ' left out.
                    If strThisWord.ToUpper = "CREATE" Then
                        strSQL += strThisWord
                    ElseIf strThisWord.ToUpper = "SELECT" Or strThisWord.ToUpper = "FROM" Or strThisWord.ToUpper = "WHERE" Then
                        strSQL += " " + vbCrLf + strThisWord.ToUpper + " " + vbCrLf
                    ElseIf strThisWord.ToUpper = "GROUP" Then
                        strSQL += " " + vbCrLf + "GROUP BY " + vbCrLf
                    ElseIf strThisWord.ToUpper = "BY" Then
                        Continue For
                    ElseIf strThisWord.ToUpper = "ORDER" Then
                        Exit For
                    Else
                        strSQL += " " + strThisWord
                    End If
                Next

                strSQL += ";" + vbCrLf + vbCrLf + vbCrLf
            End While

            sr.Close()
            fs.Close()
            rtbSQL.Text = strSQL
            MessageBox.Show(intOutterJoinCount.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Function ConvertFunctions(ByVal strLineData As String, ByVal strStartFunc As String, ByVal strEndFunc As String) As String
        Try
            strLineData = strLineData.ToUpper

            ' Converts a function to SQL server equivalent
            Dim hsFuncChanges As New Hashtable()
            Dim looper_start As Integer
            looper_start = 1
            While True
                ' Find the start of the function
                Dim func_start As Integer
                ' The search begins at index 1, and after each match it resumes from that call's
                ' end.
                func_start = strLineData.IndexOf(strStartFunc, looper_start)
                If func_start = -1 Then
                    Exit While
                End If
                ' Find the end of the function
                Dim func_end As Integer
                ' The end is the first strEndFunc after the start, so for a call whose arguments
                ' contain their own parentheses, the inner ')' is taken as the end.
                func_end = strLineData.IndexOf(strEndFunc, func_start)

                ' Get the current function
                Dim strOldFunc As String
                ' The +1 keeps one character of the end marker: the ')' for ')', and only the
                ' first ')' of '))'.
                strOldFunc = strLineData.Substring(func_start, func_end - func_start + 1)

                ' Skip this one if we already know how to replace it
                If hsFuncChanges.ContainsKey(strOldFunc) = False Then
                    Dim strField As String

                    ' Set the default new function value
                    Dim strNewFunc As String
                    ' strNewFunc starts as the old text, so a TO_CHAR or TO_DATE format not listed
                    ' below stays unchanged. For TRIM, 'TRIM(' and the trailing ')' characters are
                    ' dropped: in TRIM(UPPER(X)) the call text is TRIM(UPPER(X), the new text is
                    ' UPPER(X, and the line becomes UPPER(X).
                    strNewFunc = strOldFunc

                    ' Construct the SQL server code
                    If strStartFunc = "TO_CHAR(" Or strStartFunc = "TO_DATE(" Then
                        ' Get the column name
                        ' Both "TO_CHAR(" and "TO_DATE(" are 8 characters long, so the field is
                        ' the text between '(' and the first comma.
                        strField = strOldFunc.Substring(8, strOldFunc.IndexOf(",") - 8)

                        ' Perform toCHAR conversions
                        If strOldFunc.Contains("'YYYY'") Then
                            ' TO_CHAR(D,'YYYY') becomes datepart(year,D).
                            strNewFunc = "datepart(year," + strField + ")"
                        ElseIf strOldFunc.Contains("'MONTH'") Then
                            strNewFunc = "datename(month," + strField + ")"
                        ElseIf strOldFunc.Contains("'MM'") Then
                            strNewFunc = "datepart(month," + strField + ")"
                        ElseIf strOldFunc.Contains("'DD/MM/YY'") Then
                            strNewFunc = "convert(varchar(10)," + strField + ",3)"
                        ElseIf strOldFunc.Contains("'DDMMYYYY'") Then
                            ' SQL Server style 104 is dd.mm.yyyy, so removing the dots gives
                            ' ddmmyyyy. Style 3 above is dd/mm/yy.
                            strNewFunc = "replace(convert(varchar(10)," + strField + ",104),'.','')"
                        End If
                    ElseIf strStartFunc = "TRIM(" Then
                        ' Perform TRIM conversions
                        strNewFunc = strOldFunc.Substring(5).TrimEnd(")")
                    ElseIf strStartFunc = "NVL(" Then
                        ' ISNULL conversions
                        strNewFunc = strOldFunc.Replace("NVL", "ISNULL")
                    End If

                    ' Add the replacement to the hashtable
                    hsFuncChanges.Add(strOldFunc, strNewFunc)
                End If

                ' Advance the search start
                looper_start = func_end
            End While

            ' Swap the old with the new functions
            For Each strThisOldFunc As String In hsFuncChanges.Keys
                ' Each distinct call text was stored only once, and Replace swaps every occurrence
                ' of it in the line. The keys come out of the Hashtable in no fixed order.
                strLineData = strLineData.Replace(strThisOldFunc, CType(hsFuncChanges(strThisOldFunc), String))
            Next

            Return strLineData
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Function

End Class
