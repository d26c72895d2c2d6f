' Stand-in for SQL Server, which can't be had here: a small TDS server on 127.0.0.1 that
' answers what System.Data.SqlClient sends for Open, Close, ExecuteReader and ExecuteNonQuery,
' and hands each SQL batch to a SQLite file. It offers no encryption and checks no user or
' password. Start: mono TdsServer.exe <port> <SQLite file>

Module TdsServer
    Const PACKET_SIZE As Integer = 4096
    Const DONE_MORE As Integer = &H1
    Const DONE_ERROR As Integer = &H2
    Const DONE_COUNT As Integer = &H10
    Const SERVER_NAME As String = "TdsServer"
    Dim m_strDatabase As String

    Sub Main(ByVal args() As String)
        m_strDatabase = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("Listening on 127.0.0.1:" & args(0))
        While True
            Dim worker As New Thread(AddressOf Serve)
            worker.IsBackground = True
            worker.Start(listener.AcceptTcpClient())
        End While
    End Sub

    ' One client connection: PRELOGIN, LOGIN7, then SQL batches until the client leaves.
    Private Sub Serve(ByVal client As Object)
        Try
            Using stream As NetworkStream = CType(client, TcpClient).GetStream(), db As New SqliteConnection("Data Source=" & m_strDatabase)
                db.Open()
                Dim intType As Integer
                Dim payload() As Byte = ReadMessage(stream, intType)
                While payload IsNot Nothing
                    Dim reply As New MemoryStream()
                    Dim w As New BinaryWriter(reply, Encoding.Unicode)
                    If intType = &H12 Then
                        ' PRELOGIN: version 15.0, encryption not supported, default instance, no MARS
                        w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, _
                                            15, 0, 0, 0, 0, 0, 2, 0, 0})
                    ElseIf intType = &H10 Then
                        ' LOGIN7: LOGINACK for TDS 7.4, whoever logs in
                        w.Write(CByte(&HAD))
                        w.Write(CUShort(10 + 2 * SERVER_NAME.Length))
                        w.Write(New Byte() {1, &H74, 0, 0, 4, SERVER_NAME.Length})
                        w.Write(SERVER_NAME.ToCharArray())
                        w.Write(New Byte() {15, 0, 0, 0})
                        WriteDone(w, 0, 0)
                    ElseIf intType = &H1 Then
                        ' SQL batch: ALL_HEADERS, whose first DWORD is its length, then the text
                        Dim intHeaders As Integer = BitConverter.ToInt32(payload, 0)
                        RunBatch(db, Encoding.Unicode.GetString(payload, intHeaders, payload.Length - intHeaders), w)
                    End If
                    Send(stream, reply.ToArray())
                    payload = ReadMessage(stream, intType)
                End While
            End Using
        Catch ex As IOException
            ' The client went away.
        End Try
    End Sub

    ' Every column goes out as NVARCHAR(MAX); an error goes out as an ERROR token.
    Private Sub RunBatch(ByVal db As SqliteConnection, ByVal strSQL As String, ByVal w As BinaryWriter)
        Try
            Using cmd As New SqliteCommand(strSQL, db), reader As SqliteDataReader = cmd.ExecuteReader()
                Do
                    If reader.FieldCount > 0 Then
                        w.Write(CByte(&H81))
                        w.Write(CUShort(reader.FieldCount))
                        For i As Integer = 0 To reader.FieldCount - 1
                            ' UserType, nullable, NVARCHAR(MAX), Latin1_General_CI_AS
                            w.Write(New Byte() {0, 0, 0, 0, 1, 0, &HE7, &HFF, &HFF, 9, 4, &HD0, 0, &H34})
                            WriteText(w, reader.GetName(i), 1)
                        Next
                        Dim lngRows As Long = 0
                        While reader.Read()
                            w.Write(CByte(&HD1))
                            For i As Integer = 0 To reader.FieldCount - 1
                                If reader.IsDBNull(i) Then
                                    w.Write(ULong.MaxValue)
                                Else
                                    ' PLP: total length, one chunk, terminator
                                    Dim strValue As String = Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture)
                                    w.Write(CULng(2 * strValue.Length))
                                    If strValue.Length > 0 Then WriteText(w, strValue, 4)
                                    w.Write(0)
                                End If
                            Next
                            lngRows += 1
                        End While
                        WriteDone(w, DONE_MORE Or DONE_COUNT, lngRows)
                    End If
                Loop While reader.NextResult()
                reader.Close()
                WriteDone(w, If(reader.RecordsAffected >= 0, DONE_COUNT, 0), Math.Max(reader.RecordsAffected, 0))
            End Using
        Catch ex As SqliteException
            w.Write(CByte(&HAA))
            w.Write(CUShort(14 + 2 * (ex.Message.Length + SERVER_NAME.Length)))
            w.Write(50000)
            w.Write(New Byte() {1, 16})
            WriteText(w, ex.Message, 2)
            WriteText(w, SERVER_NAME, 1)
            WriteText(w, "", 1)
            w.Write(1)
            WriteDone(w, DONE_ERROR, 0)
        End Try
    End Sub

    ' A UCS-2 string behind its length: in characters for 1 and 2 bytes, in bytes for 4.
    Private Sub WriteText(ByVal w As BinaryWriter, ByVal strText As String, ByVal intLengthBytes As Integer)
        If intLengthBytes = 1 Then
            w.Write(CByte(strText.Length))
        ElseIf intLengthBytes = 2 Then
            w.Write(CUShort(strText.Length))
        Else
            w.Write(2 * strText.Length)
        End If
        w.Write(strText.ToCharArray())
    End Sub

    Private Sub WriteDone(ByVal w As BinaryWriter, ByVal intStatus As Integer, ByVal lngRows As Long)
        w.Write(CByte(&HFD))
        w.Write(CUShort(intStatus))
        w.Write(CUShort(0))
        w.Write(lngRows)
    End Sub

    ' Reads one whole message, packet by packet; Nothing once the client has closed.
    Private Function ReadMessage(ByVal stream As Stream, ByRef intType As Integer) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Do
            If ReadFully(stream, header) = False Then Return Nothing
            intType = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If ReadFully(stream, body) = False Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer() As Byte) As Boolean
        Dim intRead As Integer = 0
        While intRead < buffer.Length
            Dim intCount As Integer = stream.Read(buffer, intRead, buffer.Length - intRead)
            If intCount = 0 Then Return False
            intRead += intCount
        End While
        Return True
    End Function

    ' Sends a reply as tabular result packets of at most PACKET_SIZE bytes.
    Private Sub Send(ByVal stream As Stream, ByVal data() As Byte)
        Dim intOffset As Integer = 0
        Dim intPacket As Integer = 1
        Do
            Dim intCount As Integer = Math.Min(data.Length - intOffset, PACKET_SIZE - 8)
            Dim intStatus As Integer = If(intOffset + intCount = data.Length, 1, 0)
            stream.Write(New Byte() {4, intStatus, (intCount + 8) >> 8, (intCount + 8) And &HFF, 0, 0, intPacket And &HFF, 0}, 0, 8)
            stream.Write(data, intOffset, intCount)
            intOffset += intCount
            intPacket += 1
        Loop While intOffset < data.Length
    End Sub

End Module
