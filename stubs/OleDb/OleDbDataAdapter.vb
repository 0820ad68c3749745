' Stand-in for System.Data.OleDb.OleDbDataAdapter: only the members this program calls, over
' Mono.Data.Sqlite.

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Fills a DataSet from a query, handing on to a SQLite data adapter.
    ''' </summary>
    Public Class OleDbDataAdapter

        Private ReadOnly _command As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            _command = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            _command = selectCommand
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using cmd As SqliteCommand = _command.ToSqlite(), adapter As New SqliteDataAdapter(cmd)
                Return adapter.Fill(dataSet, srcTable)
            End Using
        End Function

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Using cmd As SqliteCommand = _command.ToSqlite(), adapter As New SqliteDataAdapter(cmd)
                Return adapter.Fill(dataSet)
            End Using
        End Function

    End Class

End Namespace
