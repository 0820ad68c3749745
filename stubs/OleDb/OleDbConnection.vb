' Stand-in for System.Data.OleDb.OleDbConnection: only the members this program calls, over
' Mono.Data.Sqlite (Mono's OleDb classes are not implemented). The database is a SQLite file.

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' A connection to the SQLite file named by the Data Source part of an OLE DB connection
    ''' string. Backslashes in that path are turned into slashes. As with Jet, a missing file is
    ''' an error (SQLite would otherwise make an empty one).
    ''' </summary>
    Public Class OleDbConnection
        Implements IDisposable

        Private _connectionString As String
        Private _inner As SqliteConnection

        Shared Sub New()
            JetFunctions.Register()
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = value
            End Set
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                If _inner Is Nothing Then Return ConnectionState.Closed
                Return _inner.State
            End Get
        End Property

        Public Sub Open()
            If _inner Is Nothing Then
                _inner = New SqliteConnection("Data Source=" & DataSourceOf(_connectionString) & ";Version=3;FailIfMissing=True")
            End If
            _inner.Open()
        End Sub

        Public Sub Close()
            If _inner IsNot Nothing Then _inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _inner IsNot Nothing Then _inner.Dispose()
            _inner = Nothing
        End Sub

        ''' <summary>The SQLite connection the commands run on.</summary>
        Friend ReadOnly Property Inner() As SqliteConnection
            Get
                Return _inner
            End Get
        End Property

        ''' <summary>
        ''' The value of "Data Source=" in an OLE DB connection string, with "\" turned into "/".
        ''' </summary>
        Friend Shared Function DataSourceOf(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                If eq > 0 AndAlso String.Compare(part.Substring(0, eq).Trim(), "Data Source", True) = 0 Then
                    Return part.Substring(eq + 1).Trim().Replace("\", "/")
                End If
            Next
            Throw New ArgumentException("The connection string names no Data Source.")
        End Function

    End Class

End Namespace
