Namespace Tools
    ''' <summary>
    ''' Holds one solid tool's details from the Tools table, filled by getDetails. The _mm
    ''' properties give the same sizes in millimetres.
    ''' </summary>
    Public Class Tool


#Region "Parameters"
        Private _strTools_OrderingCode As String
        Private _strTools_mmORinch As String
        Private _dTools_d As Double
        Private _dTools_dm As Double
        Private _dTools_DD As Double
        Private _dTools_l As Double
        Private _dTools_LL As Double
        Private _iTools_NoOfFlutes As Integer
        Private _strTools_Remarks As String
        Private _iThreadProfile_Id As Integer
#End Region
#Region "New"

        ''' <summary>
        ''' Opens New instance of class
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub
#End Region
#Region "Methods"

        ''' <summary>
        ''' Loads the tool with this ordering code stored in this unit. When there is none, every
        ''' field keeps its value, so Tools_OrderingCode stays Nothing on a new instance.
        ''' </summary>
        ''' <param name="OrderingCode">Tools_OrderingCode</param>
        ''' <param name="mmORinch">"mm" or "inch": Tools_mmORinch</param>
        Public Sub getDetails(ByVal OrderingCode As String, ByVal mmORinch As String)
            Dim cn As OleDbConnection = myLornedorClassLibrary.Data.ConnectTODB.OpenConn
            Dim cm As New OleDbCommand("SELECT Tools_OrderingCode, Tools_mmORinch, Tools_d, Tools_DD, Tools_l, Tools_LL, Tools_NoOfFlutes, Tools_Remarks, Tools_ThreadProfile_Id FROM Tools WHERE Tools_OrderingCode=? AND Tools_mmORinch=?", cn)
            cm.Parameters.AddWithValue("?", OrderingCode)
            cm.Parameters.AddWithValue("?", mmORinch)
            ' Closing the reader also closes the shared connection.
            Dim rd As OleDbDataReader = cm.ExecuteReader(CommandBehavior.CloseConnection)
            If rd.Read() Then
                Me._strTools_OrderingCode = rd("Tools_OrderingCode")
                Me._strTools_mmORinch = rd("Tools_mmORinch")
                Me._dTools_d = rd("Tools_d")
                Me._dTools_DD = rd("Tools_DD")
                Me._dTools_l = rd("Tools_l")
                Me._dTools_LL = rd("Tools_LL")
                Me._iTools_NoOfFlutes = rd("Tools_NoOfFlutes")
                ' A tool without remarks keeps Nothing here.
                Me._strTools_Remarks = If(IsDBNull(rd("Tools_Remarks")), Nothing, rd("Tools_Remarks"))
                Me._iThreadProfile_Id = rd("Tools_ThreadProfile_Id")
                ' The shank diameter in mm.
                Me._dTools_dm = ToMM(_dTools_d)
            End If
            rd.Close()
        End Sub

        ''' <summary>
        ''' A size of this tool in mm: inch tools are multiplied by 25.4.
        ''' </summary>
        Private Function ToMM(ByVal value As Double) As Double
            Return If(_strTools_mmORinch = "inch", modMain.mainFun.CMm(value), value)
        End Function
#End Region
#Region "Prop"
        Public Property Tools_OrderingCode() As String
            Get
                Return _strTools_OrderingCode
            End Get
            Set(ByVal Value As String)
                _strTools_OrderingCode = Value
            End Set
        End Property

        ''' <summary>
        ''' Shank diameter, in the tool's unit.
        ''' </summary>
        Public Property Tools_d() As Double
            Get
                Return _dTools_d
            End Get
            Set(ByVal Value As Double)
                _dTools_d = Value
            End Set
        End Property

        ''' <summary>
        ''' Shank diameter in mm; getDetails sets it from Tools_d.
        ''' </summary>
        Public Property Tools_dm() As Double
            Get
                Return _dTools_dm
            End Get
            Set(ByVal Value As Double)
                _dTools_dm = Value
            End Set
        End Property

        ''' <summary>
        ''' Cutting diameter, in the tool's unit.
        ''' </summary>
        Public Property Tools_DD() As Double
            Get
                Return _dTools_DD
            End Get
            Set(ByVal Value As Double)
                _dTools_DD = Value
            End Set
        End Property

        Public ReadOnly Property Tools_DD_mm() As Double
            Get
                Return ToMM(_dTools_DD)
            End Get
        End Property

        ''' <summary>
        ''' Length of cut, in the tool's unit.
        ''' </summary>
        Public Property Tools_l() As Double
            Get
                Return _dTools_l
            End Get
            Set(ByVal Value As Double)
                _dTools_l = Value
            End Set
        End Property

        Public ReadOnly Property Tools_l_mm() As Double
            Get
                Return ToMM(_dTools_l)
            End Get
        End Property

        ''' <summary>
        ''' Overall length, in the tool's unit.
        ''' </summary>
        Public Property Tools_LL() As Double
            Get
                Return _dTools_LL
            End Get
            Set(ByVal Value As Double)
                _dTools_LL = Value
            End Set
        End Property

        Public ReadOnly Property Tools_LL_mm() As Double
            Get
                Return ToMM(_dTools_LL)
            End Get
        End Property

        Public Property Tools_NoOfFlutes() As Integer
            Get
                Return _iTools_NoOfFlutes
            End Get
            Set(ByVal Value As Integer)
                _iTools_NoOfFlutes = Value
            End Set
        End Property

        Public Property Tools_Remarks() As String
            Get
                Return _strTools_Remarks
            End Get
            Set(ByVal Value As String)
                _strTools_Remarks = Value
            End Set
        End Property

        Public Property ThreadProfile_Id() As Integer
            Get
                Return _iThreadProfile_Id
            End Get
            Set(ByVal Value As Integer)
                _iThreadProfile_Id = Value
            End Set
        End Property

#End Region


    End Class

End Namespace
