' Stand-in for Oracle's client library and server, which can't be had here: the
' System.Data.OracleClient types that Frog calls, with only the members it calls. Each
' statement goes to the SQLite file named by the connection's Data Source; no user or
' password is checked.

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Sqlite = New SqliteConnection("Data Source=" & builder("Data Source").ToString())
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class OracleCommand
        Implements IDisposable
        Private ReadOnly m_command As SqliteCommand

        Public Sub New(ByVal sql As String, ByVal connection As OracleConnection)
            m_command = New SqliteCommand(sql, connection.Sqlite)
        End Sub

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(m_command.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return m_command.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_command.Dispose()
        End Sub
    End Class

    Public Class OracleDataReader
        Private ReadOnly m_reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            m_reader = reader
        End Sub

        Public ReadOnly Property FieldCount() As Integer
            Get
                Return m_reader.FieldCount
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return m_reader(i)
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return m_reader.GetName(i)
        End Function

        Public Function Read() As Boolean
            Return m_reader.Read()
        End Function

        Public Sub Close()
            m_reader.Close()
        End Sub
    End Class

End Namespace
