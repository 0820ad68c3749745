''' <summary>
''' The jobs the library serves, over the sample database (site/DB/Talrodex.sql): each family's
''' tool query for a thread, and the details of one tool, holder and insert.
''' </summary>
Public Class CatalogueTests

    ''' <summary>
    ''' A shared constructor runs once, before the first test of the class uses it, so UseAppConfig
    ''' has run before any query below reaches the database.
    ''' </summary>
    Shared Sub New()
        UseAppConfig()
    End Sub

    ''' <summary>
    ''' For unit "mm", od and length are taken as millimetres. For any other unit they are taken as
    ''' inches. tpi carries the pitch as the data writes it: 1.5 in the mm rows, 16 threads per inch
    ''' in the inch rows.
    ''' </summary>
    Private Shared Function Thread(profile As Integer, unit As String, inex As String, tpi As Double, od As Double, length As Double) As UserThreadDetails
        Dim u As New UserThreadDetails
        ' Only the exact text "mm" gives mm. Every other string, a misspelling included, gives
        ' inch.
        u.Product_mmORinch = If(unit = "mm", UserThreadDetails.e_Product_mmORinch.mm, UserThreadDetails.e_Product_mmORinch.inch)
        u.ThreadProfileId = profile
        u.InEx = inex
        u.Tpi = tpi
        ' The pages keep both units of the diameter and length.
        u.ThreadOD_mm = If(unit = "mm", od, od * 25.4)
        u.ThreadOD_Inch = If(unit = "mm", od / 25.4, od)
        ' For example, an inch row with length 1.0 stores 25.4 in the mm field and 1.0 in the inch
        ' field. A mm row with od 12 stores 12 and 12 / 25.4 ≈ 0.472.
        u.Length_depthOfThread_mm = If(unit = "mm", length, length * 25.4)
        u.Length_depthOfThread_Inch = If(unit = "mm", length / 25.4, length)
        Return u
    End Function

    ''' <summary>Runs a family's query the way the pages do and lists the first column, sorted.</summary>
    Private Shared Function Codes(family As String, u As UserThreadDetails) As String
        ' The first five families have methods that return a DataTable themselves. The rest return
        ' SQL text, which is filled here the same way for each.
        Dim tbl As DataTable
        Select Case family
            Case "SR" : tbl = SelectSRToolsQuery(u)
            Case "SLE" : tbl = SelectSLEToolsQuery(u)
            Case "SRS" : tbl = SelectSRSToolsQuery(u)
            Case "SRH" : tbl = SelectSRHToolsQuery(u)
            ' DTR is queried with family "13" and a fresh, empty dictionary that is then dropped,
            ' so only the returned table is checked.
            Case "DTR" : tbl = SelectDTRorCMTToolsQuery(u, "13", New Dictionary(Of String, Double))
            Case Else
                Dim sql As String
                Select Case family
                    Case "MT" : sql = SelectMTToolsQuery(u)
                    Case "MTB" : sql = SelectMTBToolsQuery(u)
                    Case "MTQ" : sql = SelectMTQToolsQuery(u)
                    Case "MTS" : sql = SelectMTSToolsQuery(u)
                    Case "MTZ" : sql = SelectMTZToolsQuery(u)
                    Case "MTSH" : sql = SelectMTSHToolsQuery(u)
                    Case "EMT" : sql = SelectEMTToolsQuery(u)
                    Case "MMT" : sql = SelectMMTToolsQuery(u)
                    Case "DMT" : sql = SelectDMTToolsQuery(u, 16)
                    ' Every family not named above goes here; in the data that is MTI.
                    Case Else : sql = SelectMTIToolsQuery(u, 8)
                End Select
                ' FillDtSet returns a DataSet, and the table is read back under the same name
                ' "tools" it was filled into.
                tbl = DtSet.FillDtSet(sql, "tools").Tables("tools")
        End Select
        ' The first column of each row is sorted and joined with "|". No rows gives "", which is
        ' what the rows expecting no tool assert. Two rows give, for example, "MT 0760 C15 1.5
        ' ISO|MT 0760 C22 1.5 ISO".
        Return String.Join("|", tbl.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).OrderBy(Function(c) c))
    End Function

    ''' <summary>
    ''' Rows mostly come in pairs: a thread that finds tools, then the same thread with one value
    ''' changed so that none fit. For MT, a length of 25 instead of 15 finds nothing. For MTB, IN
    ''' instead of EX with a smaller od finds nothing. For SR, a pitch of 3.0 instead of 1.5 finds
    ''' nothing.
    ''' </summary>
    <Theory>
    <InlineData("MT", 1, "mm", "IN", 1.5, 12, 15, "MT 0760 C15 1.5 ISO|MT 0760 C22 1.5 ISO")>
    <InlineData("MT", 1, "mm", "IN", 1.5, 12, 25, "")>
    <InlineData("MTB", 1, "mm", "EX", 2.0, 24, 20, "MTB 1150 C30 2.0 ISO|MTB 1200 C20 2.0 ISO")>
    <InlineData("MTB", 1, "mm", "IN", 2.0, 12, 20, "")>
    <InlineData("MTQ", 1, "mm", "EX", 2.0, 24, 24, "MTQ 1000 C24 2.0 ISO|MTQ 1200 C24 2.0 ISO")>
    <InlineData("MTQ", 1, "mm", "EX", 1.5, 24, 24, "")>
    <InlineData("MTS", 1, "mm", "IN", 1.0, 8, 12, "MTS 0480 C12 1.0 ISO|MTS 0480 C16 1.0 ISO")>
    <InlineData("MTS", 1, "mm", "IN", 1.0, 8, 20, "")>
    <InlineData("MTZ", 1, "mm", "IN", 1.5, 12, 16, "MTZ 0780 C16 1.5 ISO|MTZ 0780 C24 1.5 ISO")>
    <InlineData("MTZ", 1, "mm", "EX", 1.5, 12, 16, "")>
    <InlineData("MTSH", 1, "mm", "IN", 1.5, 12, 16, "MTSH 0700 C16 1.5 ISO|MTSH 0700 C20 1.5 ISO")>
    <InlineData("MTSH", 1, "mm", "IN", 1.5, 9, 16, "")>
    <InlineData("EMT", 1, "mm", "IN", 1.5, 12, 15, "EMT 0760 C15 1.5 ISO|EMT 0760 C20 1.5 ISO")>
    <InlineData("EMT", 1, "mm", "IN", 1.5, 12, 25, "")>
    <InlineData("MMT", 1, "mm", "IN", 1.5, 12, 40, "MMT 0780 1.5 ISO T08|MMT 0780 ISO T08")>
    <InlineData("MMT", 1, "mm", "IN", 3.0, 12, 40, "")>
    <InlineData("MMT", 2, "inch", "IN", 16, 0.75, 1.0, "MMT 1400 16 UN T12")>
    <InlineData("DMT", 1, "mm", "IN", 1.5, 12, 15, "DMT 0840 C15 1.5 ISO|DMT 0840 C20 1.5 ISO")>
    <InlineData("DMT", 1, "mm", "IN", 1.5, 20, 15, "")>
    <InlineData("MTI", 1, "mm", "IN", 2.0, 16, 16, "MTI 0740 C16 A60|MTI 0800 C20 A60|MTI 1200 C25 A60")>
    <InlineData("MTI", 2, "mm", "IN", 16, 20, 20, "MTI 1400 C22 A60")>
    <InlineData("MTI", 1, "mm", "IN", 3.0, 16, 16, "")>
    <InlineData("MTI", 2, "inch", "IN", 20, 0.5, 0.5, "MTI 0380 C19 A60")>
    <InlineData("SR", 1, "mm", "IN", 1.5, 30, 30, "SR 0016 C16 14 030|SR 0018 C16 14 045")>
    <InlineData("SR", 1, "mm", "IN", 3.0, 30, 30, "")>
    <InlineData("SLE", 1, "mm", "EX", 2.0, 20, 20, "SLE 0022 C20 14 025|SLE 0026 C25 14 035")>
    <InlineData("SLE", 1, "mm", "EX", 2.0, 25, 20, "")>
    <InlineData("SRS", 1, "mm", "IN", 1.5, 30, 30, "SRS 0016 C16 14|SRS 0019 C20 14 040")>
    <InlineData("SRS", 1, "mm", "IN", 3.0, 30, 30, "")>
    <InlineData("SRH", 1, "mm", "IN", 3.0, 40, 30, "SRH 0025 C25 30 040|SRH 0028 C25 30 060")>
    <InlineData("SRH", 1, "mm", "IN", 1.5, 40, 30, "")>
    <InlineData("DTR", 1, "mm", "IN", 1.5, 30, 30, "DTR 0014 C16 11 040|DTR 0016 C16 11 060")>
    <InlineData("DTR", 1, "mm", "IN", 3.0, 30, 30, "")>
    Public Sub FamilyQuery_FindsTheToolsForAThread(family As String, profile As Integer, unit As String, inex As String, tpi As Double, od As Double, length As Double, expected As String)
        Assert.Equal(expected, Codes(family, Thread(profile, unit, inex, tpi, od, length)))
    End Sub

    ' Families 15 and 19 check each linked insert against the hole: CMI 16 I 1.5 ISO has an
    ' exception diameter of 20 mm, the others need 12 + 1.7 x 1.5 = 14.55 mm.
    <Theory>
    <InlineData("15", 20, "CMI 16 I 1.0-2.0 ISO|CMI 16 I 1.5 ISO")>
    <InlineData("15", 16, "CMI 16 I 1.0-2.0 ISO")>
    <InlineData("15", 14, "")>
    <InlineData("19", 16, "SCI 16 I 1.5 ISO")>
    Public Sub DtViewSpecial_KeepsHoldersWithAFittingInsert(family As String, hole As Double, inserts As String)
        Dim found As New Dictionary(Of String, Double)
        ' found starts empty, and dtViewSpecial fills it with the inserts it accepts for the 1.5
        ' mm internal thread.
        Dim view As DataView = New Tools_Inserts().dtViewSpecial(1, "mm", 1.5, 20, hole, "IN", family, found)
        Assert.Equal(inserts, String.Join("|", found.Keys.OrderBy(Function(k) k)))
        ' Every accepted insert maps to 12, the same 12 as in the 12 + 1.7 x 1.5 of the note
        ' above.
        Assert.True(found.Values.All(Function(d) d = 12))
        ' One holder row is kept when at least one insert fits, and none otherwise. A hole of 16
        ' keeps only the 1.0-2.0 insert, since 16 ≥ 14.55 but 16 < 20. A hole of 14 is below 14.55
        ' and keeps nothing.
        Assert.Equal(If(inserts = "", 0, 1), view.Count)
        If inserts <> "" Then Assert.Equal("CMT 0012 C12 16 030", view(0)(0))
    End Sub

    <Fact>
    Public Sub ToolGetDetails_GivesInchToolsInMillimetres()
        Dim t As New Tool
        ' Asked in inches, the plain fields stay in inches (DD 0.49), while the _mm fields are
        ' converted: 0.49 x 25.4 = 12.446. The comparisons use 9 decimal places to allow for
        ' floating-point error.
        t.getDetails("MT 0490 C25 16 UN", "inch")
        Assert.Equal("MT 0490 C25 16 UN", t.Tools_OrderingCode)
        Assert.Equal(0.49, t.Tools_DD)
        Assert.Equal(0.49 * 25.4, t.Tools_DD_mm, 9)
        Assert.Equal(2.5 * 25.4, t.Tools_LL_mm, 9)
        Assert.Equal(12.7, t.Tools_dm, 9)
        Assert.Equal(3, t.Tools_NoOfFlutes)
        Assert.Equal(2, t.ThreadProfile_Id)
        Assert.Null(t.Tools_Remarks)
        Dim other As New Tool
        ' The same inch code asked for with "mm" loads nothing, so the unit takes part in finding
        ' the tool.
        other.getDetails("MT 0490 C25 16 UN", "mm")
        Assert.Null(other.Tools_OrderingCode)
    End Sub

    <Fact>
    Public Sub ToolsHoldersGetDetails_GivesInchHoldersInMillimetres()
        Dim h As New ToolsHolders
        ' An inch holder keeps L1 in inches (1.25) and gives 1.25 x 25.4 = 31.75 in L1_mm.
        h.getDetails("SR 0500 C500 14 125")
        Assert.Equal(14, h.MillToolsHolder_A)
        Assert.Equal(1.25, h.MillToolsHolder_L1)
        Assert.Equal(31.75, h.MillToolsHolder_L1_mm, 9)
        Assert.Equal(12.7, h.MillToolsHolder_D_mm, 9)
        Assert.Equal(1, h.MillToolsHolder_NoOfInserts)
        Dim mm As New ToolsHolders
        ' A mm holder's _mm fields hold its own values, with no conversion.
        mm.getDetails("SR 0025 C25 21 050")
        Assert.Equal(150, mm.MillToolsHolder_L_mm)
        Assert.Equal(25, mm.MillToolsHolder_D1_mm)
    End Sub

    <Fact>
    Public Sub ToolsInsertsGetDetails_ByIdCodeAndSearch()
        Dim byId As New Tools_Inserts
        byId.getDetails(2)
        Assert.Equal("SRI 14 E 2.0 ISO", byId.MillToolsInserts_OrderingCode)
        Assert.Equal("ISO", byId.ThreadProfile_Name)
        Assert.Equal(7, byId.MillToolsInserts_numOfTooth)
        ' An INEX insert is found for either side.
        Dim found As New Tools_Inserts(14, 14, 5, "IN")
        ' Id 4 is asserted as the insert found by this search.
        Assert.Equal(4, found.MillToolsInserts_Id)
        Assert.Equal(1, found.MillToolsInserts_numOfTooth)
        ' No insert for the search: nothing is loaded.
        Dim none As New Tools_Inserts(14, 3.0, 1, "IN")
        Assert.Null(none.MillToolsInserts_OrderingCode)
        ' An insert without remarks loads by id and by code.
        byId.getDetails(11)
        Assert.Null(byId.MillToolsInserts_Remarks)
        Dim byCode As New Tools_Inserts
        byCode.getDetails("SRI 30 I 8 UN")
        Assert.Equal(11, byCode.MillToolsInserts_Id)
        Assert.Null(byCode.MillToolsInserts_Remarks)
    End Sub

    <Fact>
    Public Sub Connection_AnotherThreadsQueryLeavesThisThreadsReaderOpen()
        ' The reader stays open across the other thread's query. This needs at least two
        ' ThreadProfile rows, since Read must succeed twice.
        Dim rd = dataRead.getdataReader("SELECT ThreadProfile_Id FROM ThreadProfile ORDER BY ThreadProfile_Id")
        Assert.True(rd.Read())
        Dim other As New Threading.Thread(Sub() DtSet.FillDtSet("SELECT Tools_id FROM Tools", "tools"))
        other.Start()
        other.Join()
        ' A second successful Read shows that the other thread's FillDtSet neither closed nor
        ' reused the connection this reader runs on.
        Assert.True(rd.Read())
        rd.Close()
    End Sub

    <Fact>
    Public Sub DtView_ClosesItsConnection()
        Dim conn = ConnectTODB.OpenConn()
        SelectSRToolsQuery(Thread(1, "mm", "IN", 1.5, 30, 30))
        ' This holds only if the query closes the same connection object that OpenConn returned.
        Assert.Equal(ConnectionState.Closed, conn.State)
    End Sub

    <Fact>
    Public Sub BringVal_ThreeOverloads()
        Dim one As String = "SELECT ThreadProfile_Id FROM ThreadProfile WHERE ThreadProfile_Name='UN'"
        Dim many As String = "SELECT ThreadProfile_Id FROM ThreadProfile ORDER BY ThreadProfile_Id"
        Dim none As String = "SELECT ThreadProfile_Id FROM ThreadProfile WHERE ThreadProfile_Id=0"
        Dim nullCell As String = "SELECT Tools_Remarks FROM Tools WHERE Tools_id=1"
        ' The string overload gives the first row's value as text, here "2" for UN. It gives ""
        ' for no row and for a Null cell alike.
        Assert.Equal("2", dataFunction.bringVal(one))
        ' With several rows the first counts, so the lowest id, "1", comes back.
        Assert.Equal("1", dataFunction.bringVal(many))
        Assert.Equal("", dataFunction.bringVal(none))
        Assert.Equal("", dataFunction.bringVal(nullCell))
        Assert.False(dataFunction.ChackIfThereIsValue(nullCell))
        ' The Boolean overload gives an integer: 0 for no row, and an InvalidCastException for a
        ' Null cell rather than 0.
        Assert.Equal(2, dataFunction.bringVal(one, True))
        Assert.Equal(1, dataFunction.bringVal(many, True))
        Assert.Equal(0, dataFunction.bringVal(none, True))
        Assert.Throws(Of InvalidCastException)(Function() dataFunction.bringVal(nullCell, True))
        ' The overload with a string second argument gives a Double, and gives 0 unless exactly
        ' one row comes back.
        Assert.Equal(2.0, dataFunction.bringVal(one, ""))
        ' Only exactly one row gives a value.
        Assert.Equal(0.0, dataFunction.bringVal(many, ""))
        Assert.Equal(0.0, dataFunction.bringVal(none, ""))
    End Sub

End Class
