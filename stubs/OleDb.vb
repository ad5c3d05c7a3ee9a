' Stand-in for System.Data.OleDb, which Mono does not implement: only the members Form1 calls,
' handing on to Mono.Data.Sqlite. The Data Source of the connection string is a SQLite database
' file. TypoSoft.vbproj compiles it in only when not building on Windows.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' As in OleDb, closing the connection also closes the readers opened on it, so that their
    ''' commands can be used again.
    ''' </summary>
    Friend Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection
        Friend ReadOnly Readers As New List(Of SqliteDataReader)

        Public Sub New(ByVal connectionString As String)
            Sqlite = New SqliteConnection(connectionString)
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            For Each reader As SqliteDataReader In Readers
                reader.Close()
            Next
            Readers.Clear()
            Sqlite.Close()
        End Sub
    End Class

    Friend Class OleDbCommand
        Private ReadOnly Sqlite As New SqliteCommand
        Private dbConnection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection(Sqlite.Parameters)

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            CommandText = sql
            Me.Connection = connection
        End Sub

        Public Property CommandText() As String
            Get
                Return Sqlite.CommandText
            End Get
            Set(ByVal value As String)
                Sqlite.CommandText = value
            End Set
        End Property

        Public Property Connection() As OleDbConnection
            Get
                Return dbConnection
            End Get
            Set(ByVal value As OleDbConnection)
                dbConnection = value
                Sqlite.Connection = value.Sqlite
            End Set
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            Dim reader As SqliteDataReader = Sqlite.ExecuteReader()
            dbConnection.Readers.Add(reader)
            Return New OleDbDataReader(reader)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Sqlite.ExecuteNonQuery()
        End Function
    End Class

    ''' <summary>
    ''' A "?" placeholder binds only to a parameter without a name, so the name given is dropped and
    ''' parameters bind by position, as in OleDb.
    ''' </summary>
    Friend Class OleDbParameterCollection
        Private ReadOnly Sqlite As SqliteParameterCollection

        Friend Sub New(ByVal parameters As SqliteParameterCollection)
            Sqlite = parameters
        End Sub

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Sqlite.Add(New SqliteParameter() With {.Value = value})
        End Sub

        Public Sub Clear()
            Sqlite.Clear()
        End Sub
    End Class

    Friend Class OleDbDataReader
        Private ReadOnly Sqlite As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Sqlite = reader
        End Sub

        Public Function Read() As Boolean
            Return Sqlite.Read()
        End Function

        Public Function GetString(ByVal ordinal As Integer) As String
            Return Sqlite.GetString(ordinal)
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Sqlite(name)
            End Get
        End Property

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

End Namespace
