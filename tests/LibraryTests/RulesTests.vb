''' <summary>
''' The rules the catalogue queries rest on: insert matching (ParseData), the diameter check
''' (CheckIfDiamOK), the holder diameter conditions (MTH_D), unit conversion and language texts.
''' </summary>
Public Class RulesTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this object is fresh for every case below.
    ''' </summary>
    Private ReadOnly ins As New Tools_Inserts

    ' Entries: name:IN/EX/INEX:mm pitch:TPI:4:profiles:diameter
    <Theory>
    <InlineData("A:EX:1.5::1:1:10=B:INEX:1.0-2.0::1:1:12", 1, 1.5, "IN", "B")>
    <InlineData("A:IN:1.25::1:1,10:10=B:IN:1.5::1:2:12", 10, 1.25, "IN", "A")>
    <InlineData("A:IN::16-8:1:2,7:10", 2, 12, "IN", "A")>
    <InlineData("A:IN::16-8:1:2,7:10", 7, 18, "IN", "")>
    <InlineData("A:IN:1.5::1:1:10", 1, 1.75, "IN", "")>
    <InlineData("A:IN:1.5::1:2:10", 1, 1.5, "IN", "")>
    <InlineData("A:IN", 1, 1.5, "IN", "")>
    Public Sub ParseData_ScoresSidePitchAndProfile(entries As String, profile As Integer, pitch As Double, inex As String, expected As String)
        Dim found As String()() = Nothing
        ' The holder diameter and hole are 0 here, and the rows still expect matches for IN
        ' entries with diameters 10 or 12. So with both zero, no entry is rejected for size.
        Dim ok As Boolean = ins.ParseData(entries, "", "mm", 0, 0, profile, pitch, inex, found)
        ' In the first row, A is EX and drops out for an IN thread, while B's INEX range 1.0-2.0
        ' covers 1.5. Profile 7 with 18 TPI falls outside 16-8. "A:IN", with no further fields,
        ' never matches.
        Assert.Equal(expected <> "", ok)
        If ok Then
            ' Matches are packed at the front.
            Assert.Equal(expected, found(0)(0))
            Assert.True(found.Length = 1 OrElse found(1) Is Nothing)
        End If
    End Sub

    <Fact>
    Public Sub ParseData_SkipsInsertsTooBigForTheHole()
        Dim found As String()() = Nothing
        ' C12 G60 takes 1.6 x pitch: 20 + 1.6 * 1.5 = 22.4.
        Assert.False(ins.ParseData("C12 G60:IN:1.5::1:1:20", "", "mm", 1, 22, 1, 1.5, "IN", found))
        ' The bound is inclusive: a hole of exactly 22.4 passes.
        Assert.True(ins.ParseData("C12 G60:IN:1.5::1:1:20", "", "mm", 1, 22.4, 1, 1.5, "IN", found))
        ' An entry without a diameter field is checked with the holder's diameter.
        Assert.True(ins.ParseData("C12 G60:IN:1.5::1:1", "", "mm", 20, 22.4, 1, 1.5, "IN", found))
        ' External threads have no hole to fit.
        Assert.True(ins.ParseData("C12 G60:EX:1.5::1:1:20", "", "mm", 1, 22, 1, 1.5, "EX", found))
    End Sub

    ''' <summary>
    ''' The factor rows fit 1.6 x pitch for C12 G60 and C18 G60, and 1.7 x pitch for other names,
    ''' with a TPI pitch as 25.4 / TPI mm. So 10 + 3.4 = 13.4 fails 13.3. An inch hole is converted:
    ''' 1.11 x 25.4 = 28.19 ≥ 25.4 + 1.7 x 25.4 / 16 ≈ 28.10.
    ''' </summary>
    <Theory>
    <InlineData("C12 G60", "", "mm", 10, 13.2, 1, 2, True)>
    <InlineData("C12 G60", "", "mm", 10, 13.1, 1, 2, False)>
    <InlineData("C18 G60", "", "mm", 10, 13.2, 1, 2, True)>
    <InlineData("C12 G60" & vbCrLf, "", "mm", 10, 13.3, 1, 2, True)>
    <InlineData("OTHER", "", "mm", 10, 13.3, 1, 2, False)>
    <InlineData("OTHER", "", "mm", 10, 12.7, 2, 16, True)>
    <InlineData("OTHER", "", "inch", 25.4, 1.11, 2, 16, True)>
    <InlineData("OTHER", "", "inch", 25.4, 1.1, 2, 16, False)>
    <InlineData("C12 G60", "X:30=C12 G60:25", "mm", 10, 25, 1, 2, True)>
    <InlineData("C12 G60", "X:30=C12 G60:25", "mm", 10, 24.9, 1, 2, False)>
    <InlineData("C12 G60", "X:30=C12 G60:25", "inch", 10, 0.99, 1, 2, True)>
    <InlineData("C12 G60", "C12 G60:bad", "mm", 10, 13.2, 1, 2, True)>
    Public Sub CheckIfDiamOK_ExceptionsThenFactors(name As String, exc As String, unit As String, diam As Double, userDiam As Double, profile As Integer, pitch As Double, expected As Boolean)
        Assert.Equal(expected, ins.CheckIfDiamOK(name, exc, unit, diam, userDiam, profile, pitch))
    End Sub

    ''' <summary>
    ''' In these rows, family "10" gives a minus condition with &gt;=, and "13" and "4" give plus
    ''' with &lt;=. Profile 2 divides a number by the pitch instead of multiplying, and the user
    ''' diameter 20.5 is written straight into the text.
    ''' </summary>
    <Theory>
    <InlineData(1, "10", "mm", 7, "IN", " MillToolsHolder_D-(1.0*MillToolsInserts_Pitch) >= 20.5")>
    <InlineData(13, "4", "mm", 7, "IN", " MillToolsHolder_D+(1.7*MillToolsInserts_Pitch) <= 20.5")>
    <InlineData(2, "10", "mm", 7, "IN", " MillToolsHolder_D-(25.4/MillToolsInserts_Pitch) >= 20.5")>
    <InlineData(2, "13", "mm", 7, "IN", " MillToolsHolder_D+(27.43/MillToolsInserts_Pitch) <= 20.5")>
    <InlineData(2, "13", "mm", 7, "EX", " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) <= 20.5")>
    <InlineData(7, "13", "mm", 14, "IN", " MillToolsHolder_D+(32.51/MillToolsInserts_Pitch) <= 20.5")>
    <InlineData(10, "10", "inch", 7, "IN", " MillToolsHolder_D-(0.0394*MillToolsInserts_Pitch) >= 20.5")>
    <InlineData(2, "13", "inch", 8, "EX", " MillToolsHolder_D+(1.51/MillToolsInserts_Pitch) <= 20.5")>
    <InlineData(2, "13", "inch", 9, "IN", " MillToolsHolder_D+(1.7/MillToolsInserts_Pitch) <= 20.5")>
    <InlineData(3, "13", "inch", 9, "IN", " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) <= 20.5")>
    <InlineData(3, "4", "inch", 9, "IN", " MillToolsHolder_D+(1.7/MillToolsInserts_Pitch) <= 20.5")>
    Public Sub MTH_D_PicksTheHolderCondition(profile As Integer, family As String, unit As String, pitch As Double, inex As String, expected As String)
        Dim cond As String() = ins.MTH_D(profile, family, unit, 20.5, pitch, inex)
        Assert.Equal(expected, cond(0))
        ' cond(1) is cond(0) cut before its last < or >, minus the space in front, with " AS DTH "
        ' added. For example, " MillToolsHolder_D-(1.0*MillToolsInserts_Pitch)" followed by " AS
        ' DTH ".
        Assert.Equal(expected.Substring(0, expected.LastIndexOfAny("<>".ToCharArray()) - 1) & " AS DTH ", cond(1))
    End Sub

    <Fact>
    Public Sub MainFun_RoundsToTheGivenDigits()
        ' With digits the result is rounded: 10 / 25.4 = 0.3937 gives 0.394, and (1/3) x 25.4 =
        ' 8.4667 gives 8.47. Without digits it is not rounded.
        Assert.Equal(0.394, modMain.mainFun.CInch(10, 3))
        Assert.Equal(10 / 25.4, modMain.mainFun.CInch(10))
        Assert.Equal(8.47, modMain.mainFun.CMm(1 / 3, 2))
        Assert.Equal(1 / 3 * 25.4, modMain.mainFun.CMm(1 / 3))
    End Sub

    <Fact>
    Public Sub Settings_ReadsItemsAndMissesUnknownKeys()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, "<Settings><Item Key=""WelcomeMessage"">Welcome</Item><Item Key=""creator"">by us</Item></Settings>")
        Try
            Dim lang As New XMLSettings.Settings(file)
            Assert.Equal("Welcome", lang.Items("WelcomeMessage"))
            Assert.Equal("by us", lang.Items("creator"))
            ' A key missing from the file gives Nothing rather than an exception.
            Assert.Null(lang.Items("ALERTTEXT1"))
        Finally
            ' The Finally deletes the temporary file even when an assertion above fails.
            IO.File.Delete(file)
        End Try
    End Sub

End Class
