Namespace Tools
    ''' <summary>
    ''' Holds one tool holder's details from the MillToolsHolder table, filled by getDetails. The
    ''' _mm properties give the same sizes in millimetres.
    ''' </summary>
    Public Class ToolsHolders


#Region "Parameters"
        ''' <summary>
        ''' Set only by getDetails or its setter, so on a reused instance a lookup that finds no row
        ''' leaves the previous holder's code here, not Nothing.
        ''' </summary>
        Private _strMillToolsHolder_OrderingCode As String
        ''' <summary>
        ''' The unit as stored in the row found, with no public property, so only getDetails sets
        ''' it; ToMM converts only when it equals "inch", and Nothing or any other text leaves sizes
        ''' as they are.
        ''' </summary>
        Private _strMillToolsHolder_mmORinch As String
        ''' <summary>
        ''' Held as a whole number, unlike the Double sizes, and never passed through ToMM.
        ''' </summary>
        Private _iMillToolsHolder_A As Integer
        Private _dMillToolsHolder_D As Double
        Private _dMillToolsHolder_D1 As Double
        Private _dMillToolsHolder_L As Double
        Private _dMillToolsHolder_L1 As Double
        ''' <summary>
        ''' A count rather than a size, so it has no _mm counterpart.
        ''' </summary>
        Private _iMillToolsHolder_NoOfInserts As Integer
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
        ''' Loads the holder with this ordering code. When there is none, every field keeps its
        ''' value, so MillToolsHolder_OrderingCode stays Nothing on a new instance.
        ''' </summary>
        Public Sub getDetails(ByVal OrderingCode As String)
            ' The connection comes already opened and is handed to the reader below, which owns
            ' closing it.
            Dim cn As OleDbConnection = myLornedorClassLibrary.Data.ConnectTODB.OpenConn
            Dim cm As New OleDbCommand("SELECT MillToolsHolder_OrderingCode, MillToolsHolder_mmORinch, MillToolsHolder_A, MillToolsHolder_D, MillToolsHolder_D1, MillToolsHolder_L, MillToolsHolder_L1, MillToolsHolder_NoOfInserts FROM MillToolsHolder WHERE MillToolsHolder_OrderingCode=?", cn)
            ' OleDb binds "?" placeholders by position, not by name, so this one value fills the
            ' WHERE clause; the unit is not part of the search, unlike Tool.getDetails, so a
            ' holder's unit is whatever its row holds.
            cm.Parameters.AddWithValue("?", OrderingCode)
            ' Closing the reader also closes the shared connection.
            Dim rd As OleDbDataReader = cm.ExecuteReader(CommandBehavior.CloseConnection)
            ' Only the first row is loaded; if several rows share the ordering code, the others
            ' are ignored and which one comes first is up to the database.
            If rd.Read() Then
                ' Each column reaches its field through VB's implicit conversion from Object, with
                ' no DBNull check such as Tool makes for its remarks.
                Me._strMillToolsHolder_OrderingCode = rd("MillToolsHolder_OrderingCode")
                Me._strMillToolsHolder_mmORinch = rd("MillToolsHolder_mmORinch")
                Me._iMillToolsHolder_A = rd("MillToolsHolder_A")
                Me._dMillToolsHolder_D = rd("MillToolsHolder_D")
                Me._dMillToolsHolder_D1 = rd("MillToolsHolder_D1")
                Me._dMillToolsHolder_L = rd("MillToolsHolder_L")
                Me._dMillToolsHolder_L1 = rd("MillToolsHolder_L1")
                Me._iMillToolsHolder_NoOfInserts = rd("MillToolsHolder_NoOfInserts")
            End If
            rd.Close()
        End Sub

        ''' <summary>
        ''' A size of this holder in mm: inch holders are multiplied by 25.4.
        ''' </summary>
        Private Function ToMM(ByVal value As Double) As Double
            ' Worked out on every read, so a size changed through a setter after getDetails is
            ' converted with the row's unit, and before any getDetails the unit is Nothing and the
            ' value comes back unchanged; for example D = 1.25 inch gives 1.25 * 25.4 = 31.75 mm,
            ' unrounded because CMm gets no digits.
            Return If(_strMillToolsHolder_mmORinch = "inch", modMain.mainFun.CMm(value), value)
        End Function
#End Region
#Region "Prop"
        Public Property MillToolsHolder_OrderingCode() As String
            Get
                Return _strMillToolsHolder_OrderingCode
            End Get
            Set(ByVal Value As String)
                ' Setting the code loads nothing; only getDetails fills the other fields from the
                ' table.
                _strMillToolsHolder_OrderingCode = Value
            End Set
        End Property

        ''' <summary>
        ''' The insert size the holder takes (MillToolsInserts_A).
        ''' </summary>
        Public Property MillToolsHolder_A() As Integer
            Get
                Return _iMillToolsHolder_A
            End Get
            Set(ByVal Value As Integer)
                ' Changing A does not touch the sizes or the insert count; they stay as loaded.
                _iMillToolsHolder_A = Value
            End Set
        End Property

        Public Property MillToolsHolder_D() As Double
            Get
                Return _dMillToolsHolder_D
            End Get
            Set(ByVal Value As Double)
                ' The new value is kept in the holder's own unit and converted by
                ' MillToolsHolder_D_mm when read.
                _dMillToolsHolder_D = Value
            End Set
        End Property

        ''' <summary>
        ''' No setter: the mm figure always follows D and the stored unit, so change D to change it.
        ''' </summary>
        Public ReadOnly Property MillToolsHolder_D_mm() As Double
            Get
                Return ToMM(_dMillToolsHolder_D)
            End Get
        End Property

        Public Property MillToolsHolder_D1() As Double
            Get
                Return _dMillToolsHolder_D1
            End Get
            Set(ByVal Value As Double)
                _dMillToolsHolder_D1 = Value
            End Set
        End Property

        ''' <summary>
        ''' Same rule as the D conversion, applied to D1 at the moment of reading.
        ''' </summary>
        Public ReadOnly Property MillToolsHolder_D1_mm() As Double
            Get
                Return ToMM(_dMillToolsHolder_D1)
            End Get
        End Property

        Public Property MillToolsHolder_L() As Double
            Get
                Return _dMillToolsHolder_L
            End Get
            Set(ByVal Value As Double)
                _dMillToolsHolder_L = Value
            End Set
        End Property

        ''' <summary>
        ''' Same rule again for L, read from the current field, not from a value stored when
        ''' loading.
        ''' </summary>
        Public ReadOnly Property MillToolsHolder_L_mm() As Double
            Get
                Return ToMM(_dMillToolsHolder_L)
            End Get
        End Property

        Public Property MillToolsHolder_L1() As Double
            Get
                Return _dMillToolsHolder_L1
            End Get
            Set(ByVal Value As Double)
                _dMillToolsHolder_L1 = Value
            End Set
        End Property

        ''' <summary>
        ''' Same rule for L1, so all four _mm sizes of one holder share the unit of its row.
        ''' </summary>
        Public ReadOnly Property MillToolsHolder_L1_mm() As Double
            Get
                Return ToMM(_dMillToolsHolder_L1)
            End Get
        End Property

        Public Property MillToolsHolder_NoOfInserts() As Integer
            Get
                Return _iMillToolsHolder_NoOfInserts
            End Get
            Set(ByVal Value As Integer)
                ' Stored as given; no range is checked here.
                _iMillToolsHolder_NoOfInserts = Value
            End Set
        End Property

#End Region


    End Class

End Namespace
