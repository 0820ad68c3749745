' Part of the stand-in for System.Data.OleDb over Mono.Data.Sqlite: the Jet SQL functions that
' this program's SQL uses and SQLite lacks, registered as SQLite functions, and the rewriting of
' their calls into a form SQLite parses.

Namespace Global.System.Data.OleDb

    Friend Module JetFunctions

        Private _registered As Boolean

        Friend Sub Register()
            If _registered Then Return
            SqliteFunction.RegisterFunction(GetType(JetRight))
            _registered = True
        End Sub

        ''' <summary>
        ''' The SQL text as SQLite takes it. RIGHT is a keyword in SQLite (RIGHT JOIN), so a call
        ''' Right(...) is written with the name quoted: "Right"(...).
        ''' </summary>
        Friend Function ToSqliteSql(ByVal sql As String) As String
            Return Text.RegularExpressions.Regex.Replace(sql, "\bRight\s*\(", """Right""(", Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

    End Module

    ''' <summary>
    ''' Jet's Right(s, n): the last n characters of s; all of s when it is shorter; Null for Null.
    ''' </summary>
    <SqliteFunction(Name:="Right", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetRight
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            Dim s As String = Convert.ToString(args(0))
            Dim n As Integer = Convert.ToInt32(args(1))
            Return If(n >= s.Length, s, s.Substring(s.Length - n))
        End Function

    End Class

End Namespace
