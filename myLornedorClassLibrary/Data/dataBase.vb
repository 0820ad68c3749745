Imports System.Data
Imports System.Data.OleDb
Imports System.Configuration
Imports System.Web


Namespace Data
''' <summary>
''' this class use for get the connection string to the data base
''' </summary>
Public Module ConnectTODB

    ''' <summary>
    ''' One connection per thread, shared by every caller on that thread, so requests served at
    ''' the same time do not open, close or dispose each other's connection.
    ''' </summary>
    <ThreadStatic> Private connection As OleDbConnection = Nothing


    ''' <summary>
    ''' the function make the connection to the database
    ''' </summary>
    Private Sub OpenConnection()
        Dim connectionString = ConfigurationManager.ConnectionStrings("TalrodexDB").ConnectionString
        ' The configured string must contain the text PathToChange; it is replaced by the path of
        ' DB\Talrodex.mdb under the site's root folder.
        connectionString = connectionString.Replace("PathToChange", HttpRuntime.AppDomainAppPath & "DB\Talrodex.mdb")
        connection = New OleDbConnection
        connection.ConnectionString = connectionString
        connection.Open()
    End Sub


    ''' <summary>
    ''' if there is no conection this function make it 
    ''' </summary>
    Public Function OpenConn() As OleDbConnection
        If connection Is Nothing Then
            OpenConnection()
        End If
        ' A connection that is not open is closed, disposed and replaced by a new open one. This
        ' happens after FillDtSet, after a reader is closed, and after CloseConn.
        If connection.State = ConnectionState.Open Then
        Else
            Try
                connection.Close()
            Catch
            End Try
            connection.Dispose()
            OpenConnection()
        End If
        Return connection

    End Function

    ''' <summary>
    ''' close the conection 
    ''' </summary>
    Public Sub CloseConn()
        If connection Is Nothing Then
        Else
            If connection.State = ConnectionState.Closed Then
            Else
                Try
                    connection.Close()
                Catch

                End Try
               
            End If
            connection.Dispose()
           
        End If
        
    End Sub

End Module
End Namespace
Namespace Data
Public Class dataFunction




    ''' <summary>
    ''' the function get the data from the data base an return it as string
    ''' </summary>
    Public Shared Function bringVal(ByVal sql As String) As String

        Dim dsg As DataSet = dtSet.FillDtSet(sql, "tb1")
        Dim tbl As DataTable = dsg.Tables("tb1")
        If tbl.Rows.Count > 0 Then
            Dim dr As DataRow = tbl.Rows(0)
            ' A null first cell gives "", the same as no rows.
            Return Convert.ToString(dr.ItemArray(0))
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' bring string as int should use with sql that take id of somthing 
    ''' </summary>
    Public Shared Function bringVal(ByVal sql As String, ByVal discreption As Boolean) As Integer

        ' The Boolean argument only selects this overload; its value is not used.
        Dim dsg As DataSet = dtSet.FillDtSet(sql, "tb1")
        Dim tbl As DataTable = dsg.Tables("tb1")
        If tbl.Rows.Count > 0 Then
            Dim dr As DataRow = tbl.Rows(0)
            ' A null first cell makes Convert.ToInt32 throw.
            Return Convert.ToInt32(dr.ItemArray(0))
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' the function take the data from the data base an return it as double
    ''' </summary>
    Public Shared Function bringVal(ByVal sql As String, ByVal discreption As String) As Double

        Dim dsg As DataSet = dtSet.FillDtSet(sql, "tb1")
        Dim tbl As DataTable = dsg.Tables("tb1")
        ' Unlike the other overloads, this returns 0 unless there is exactly one row.
        If tbl.Rows.Count = 1 Then
            Dim dr As DataRow = tbl.Rows(0)
            Return Convert.ToDouble(dr.ItemArray(0))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' cchack if there is row for the value
    ''' </summary>
    Public Shared Function ChackIfThereIsValue(ByVal sql As String) As Boolean
        ' A null first cell counts as no value.
        Return bringVal(sql) <> ""
    End Function

   
End Class


Public Class dataRead

    Public Shared Function getdataReader(ByVal sql As String) As OleDbDataReader
        Dim cn As OleDbConnection = ConnectTODB.OpenConn

        Dim cm As OleDbCommand = New OleDbCommand(sql, cn)

        ' Closing this reader also closes the shared connection, so the caller must close it.
        Dim dr As OleDbDataReader = cm.ExecuteReader(CommandBehavior.CloseConnection)

        Return dr
    End Function

End Class
End Namespace

Namespace Data
Public Module DtSet


    ''' <summary>
    ''' this function use for set the dataset 
    ''' </summary>
    ''' <param name="strSql">sql to execute</param>
    ''' <param name="tbName">table name</param>
    Public Function FillDtSet(ByVal strSql As String, ByVal tbName As String) As DataSet
        Dim odset As DataSet = Nothing
        Dim cn As OleDbConnection = ConnectTODB.OpenConn
        Dim odAdapter As OleDbDataAdapter = New OleDbDataAdapter(strSql, cn)
        Dim ods As DataSet = New DataSet

        Try
            'fill the data set
            odAdapter.Fill(ods, tbName)
            odset = ods
        Catch
            Throw
        Finally
            'closed the connection
            cn.Close()
        End Try
        Return odset
    End Function

End Module
End Namespace
