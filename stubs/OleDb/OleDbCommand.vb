' Stand-in for System.Data.OleDb.OleDbCommand and its Parameters collection: only the members
' this program calls, over Mono.Data.Sqlite. Parameters are positional "?" marks, as in OLE DB.

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' A command over an OleDbConnection. Each execution builds a SQLite command from the current
    ''' CommandText and parameters, so one command can be run again with another text.
    ''' </summary>
    Public Class OleDbCommand
        Implements IDisposable

        Private _commandText As String
        Private _connection As OleDbConnection
        Private _commandType As CommandType = CommandType.Text
        Private ReadOnly _parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String)
            _commandText = commandText
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            _commandText = commandText
            _connection = connection
        End Sub

        Public Property CommandText() As String
            Get
                Return _commandText
            End Get
            Set(ByVal value As String)
                _commandText = value
            End Set
        End Property

        Public Property Connection() As OleDbConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As OleDbConnection)
                _connection = value
            End Set
        End Property

        ''' <summary>Only Text is used; the value is kept and not otherwise read.</summary>
        Public Property CommandType() As CommandType
            Get
                Return _commandType
            End Get
            Set(ByVal value As CommandType)
                _commandType = value
            End Set
        End Property

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Dim cmd As SqliteCommand = ToSqlite()
            Return New OleDbDataReader(cmd.ExecuteReader(behavior), cmd)
        End Function

        ''' <summary>The first column of the first row; Nothing when there is no row.</summary>
        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>The same command as a SQLite command on the connection's SQLite connection.</summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim cmd As New SqliteCommand(JetFunctions.ToSqliteSql(_commandText), _connection.Inner)
            For Each value As Object In _parameters.Values
                ' A parameter without a name is bound to the next "?" in the text.
                Dim p As New SqliteParameter()
                p.Value = value
                cmd.Parameters.Add(p)
            Next
            Return cmd
        End Function

    End Class

    ''' <summary>
    ''' The parameters of an OleDbCommand. OLE DB binds by position, so names are ignored.
    ''' </summary>
    Public Class OleDbParameterCollection

        Private ReadOnly _values As New List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            _values.Add(If(value, DBNull.Value))
        End Sub

        Friend ReadOnly Property Values() As List(Of Object)
            Get
                Return _values
            End Get
        End Property

    End Class

End Namespace
