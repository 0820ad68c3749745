' Looks up threading-mill inserts and the tool holders that can carry them, using OleDb queries
' built as SQL text. A single insert is loaded into the private fields by an ordering code or id,
' through the `getDetails` overloads or the search constructor. `dtView` and `dtViewSpecial`
' produce holder tables for a thread profile, pitch, length and user diameter. `dtViewSpecial`
' checks each holder against its linked insert list through `ParseData`, which calls
' `CheckIfDiamOK` for the diameter test. `MTH_D` supplies the SQL diameter expression that
' `dtViewSpecial` places in its holder query.
Imports System.Data.OleDb

Namespace Tools
    ''' <summary>
    ''' Holds one insert's catalogue data and also serves as a stateless helper for the holder
    ''' searches. The search methods never read or change the instance fields.
    ''' </summary>
    Public Class Tools_Inserts


#Region "Parameters"
        'had to do this because used in both NEW an another function
        Private _iMillToolsInserts_Id As Integer
        ''' <summary>
        ''' Set only by `getDetails` or the property setter; the search constructor leaves every
        ''' field at its default when no insert matches.
        ''' </summary>
        Private _strMillToolsInserts_OrderingCode As String
        Private _dMillToolsInserts_Pitch As Double
        Private _strMillToolsInserts_mmORinch As String
        Private _iMillToolsInserts_A As Integer
        Private _iMillToolsInserts_Z As Integer
        ''' <summary>
        ''' Derived value: `getDetails` fills it as A divided by pitch, rounded. No setter exists,
        ''' so it goes stale if A or pitch is later changed through their properties.
        ''' </summary>
        Private _iMillToolsInserts_numOfTooth As Integer
        Private _dMillToolsInserts_H As Double
        Private _dMillToolsInserts_T As Double
        Private _iMillToolsInserts_ThreadProfile_Id As Integer
        ''' <summary>
        ''' Comes from the ThreadProfile table through the join in `getDetails`, not from the
        ''' inserts table.
        ''' </summary>
        Private _strThreadProfile_Name As String
        Private _iMillToolsInserts_ToolsFamily_id As Integer
        ''' <summary>
        ''' Comes from the ToolsFamily table through the join in `getDetails`.
        ''' </summary>
        Private _strToolsFamily_Name As String
        Private _strMillToolsInserts_In_Ex As String
        Private _iMillToolsInserts_picNo As Integer
        ''' <summary>
        ''' Nothing when the database column is null; every other field is cast directly from the
        ''' reader.
        ''' </summary>
        Private _strMillToolsInserts_Remarks As String
#End Region
#Region "New"

        ''' <summary>
        ''' Opens New instance of class
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Opens new instance of class with inserts based on search parameters
        ''' </summary>
        ''' <param name="A">A - Width Across the flat</param>
        ''' <param name="Pitch">Pitch As Double</param>
        ''' <param name="Profile_Id">Thread Profile Id</param>
        ''' <param name="INEX">"IN" - Internal; "EX" - External</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal A As Integer, ByVal Pitch As Double, ByVal Profile_Id As Integer, ByVal INEX As String)
            ' Fetches the ordering code of a matching insert. The pitch is turned into text with
            ' comma decimals replaced by dots, so the SQL literal stays valid under cultures that
            ' write 1,5. Rows stored as 'INEX' match both the internal and external requests. The
            ' INEX text has single quotes doubled before it is embedded.
            Dim tmpId As String = myLornedorClassLibrary.Data.dataFunction.bringVal("SELECT MillToolsInserts_OrderingCode as `Ordering Code`  FROM MillToolsInserts  WHERE MillToolsInserts_A=" & A & " AND MillToolsInserts_Pitch =" & Pitch.ToString.Replace(",", ".") & " AND MillToolsInserts_ThreadProfile_Id=" & Profile_Id & " AND (MillToolsInserts_In_Ex = 'INEX' OR MillToolsInserts_In_Ex = '" & Replace(INEX, "'", "''") & "')")
            ' An empty result leaves the instance unloaded. `tmpId` is a String, so the
            ' ordering-code overload of `getDetails` is the one called.
            If tmpId <> "" Then
                getDetails(tmpId)
            End If
        End Sub
#End Region
#Region "Methods"

        ''' <summary>
        ''' Get Tool Inserts Data View
        ''' </summary>
        ''' <param name="ProfileId"></param>
        ''' <param name="mmORinch"></param>
        ''' <param name="Pitch"></param>
        ''' <param name="L"></param>
        ''' <param name="UserDiameter"></param>
        ''' <param name="InEx"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function dtViewSpecial(ByVal ProfileId As Integer, ByVal mmORinch As String, ByVal Pitch As Double, ByVal L As Double, ByVal UserDiameter As Double, Optional ByVal InEx As String = "IN", Optional ByVal FamilyId As String = "", Optional ByRef outResult As Dictionary(Of String, Double) = Nothing) As DataView
            ' Builds the holder list in three stages. First a SQL filter selects holders for the
            ' family, unit and minimum L1. Then each holder's linked insert lists are tested
            ' through `ParseData`. Holders with no fitting insert are removed. `FamilyId` must
            ' parse as an integer. For families 15 and 19 the caller must pass a non-Nothing
            ' `outResult` dictionary, which receives insert codes mapped to their seventh field.
            Dim tbl As New DataTable
            Dim myQuery As String = String.Empty
            Dim newFamilyId As String

            ' Families 15 and 19 also select MillToolsHolder_D as a fifth column, which the
            ' diameter check needs later. Other families select the [Size] column in its place.
            If FamilyId = "15" OrElse FamilyId = "19" Then
                myQuery += "SELECT  MillToolsHolder_OrderingCode, MillToolsHolder_D1, MillToolsHolder_L1, MillToolsHolder_L,MillToolsHolder_D "
            Else
                myQuery += "SELECT  MillToolsHolder_OrderingCode, MillToolsHolder_D1, MillToolsHolder_L, [Size] "
            End If
            myQuery += " FROM MillToolsHolder "

            ' Family 19 holders are stored under family 15, so the SQL filter uses 15. The
            ' original 19 is still used later to pick the link table.
            newFamilyId = FamilyId
            If FamilyId = "19" Then
                newFamilyId = "15"
            End If
            ' Integer.Parse throws on a non-numeric FamilyId, including the default empty string,
            ' so callers must pass a family number.
            myQuery += "WHERE MillToolsHolder_ToolsFamily_Id=" & Integer.Parse(newFamilyId) & " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "'"

            ' L is the required length. Only holders whose L1 is at least L are kept, for example
            ' L = 30 keeps L1 = 35 and drops L1 = 25.
            myQuery += " AND MillToolsHolder.MillToolsHolder_L1>=" & CType(L, String).Replace(",", ".")
            ' For internal threads outside families 15 and 19, the diameter limit is applied in
            ' SQL with `MTH_D`. Families 15 and 19 are checked per insert later through the
            ' holder's D value instead.
            If InEx <> "EX" AndAlso FamilyId <> "15" AndAlso FamilyId <> "19" Then
                myQuery += " AND " & MTH_D(ProfileId, FamilyId, mmORinch, UserDiameter, Pitch, InEx)(0)
                ' MillToolsHolder is queried alone, so the MillToolsInserts_Pitch placeholder from
                ' `MTH_D` is replaced by the literal pitch. Example: with mm, profile 1, another
                ' family, pitch 1.5 and user diameter 20, the clause becomes
                ' MillToolsHolder_D+(1.7*1.5) <= 20.
                myQuery = myQuery.Replace("MillToolsInserts_Pitch", Pitch.ToString.Replace(",", "."))
            End If

            ' Sorting by D only happens for the families that select D.
            If FamilyId = "15" OrElse FamilyId = "19" Then
                myQuery += " order by MillToolsHolder_D,MillToolsHolder_OrderingCode ASC"
            End If
            ' The column order matches the reader column order, so the loop below can copy values
            ' by position.
            tbl.Columns.Add("Ordering Code")
            tbl.Columns.Add("Shank Dia(" & mmORinch & ")")
            If FamilyId = "15" OrElse FamilyId = "19" Then
                tbl.Columns.Add("Neck Length(" & mmORinch & ")")
                tbl.Columns.Add("Overall Length(" & mmORinch & ")")
            Else
                tbl.Columns.Add("Overall Length(" & mmORinch & ")")
                tbl.Columns.Add("Insert Size(mm)")
            End If
            ' The temporary D column sits at index 4, where the loop below stores the holder
            ' diameter. It is dropped again before the view is returned.
            If FamilyId = "15" OrElse FamilyId = "19" Then
                tbl.Columns.Add("D")
            End If



            Dim rowrdr As OleDbDataReader
            Dim row As DataRow
            ' When the connection does not come back open, no query runs and the table keeps only
            ' its columns. The check loop below then has no rows to visit.
            Dim conn As OleDbConnection = myLornedorClassLibrary.Data.ConnectTODB.OpenConn
            Dim comm As New OleDbCommand
            comm.Connection = conn
            comm.CommandText = myQuery
            If conn.State = ConnectionState.Open Then

                rowrdr = comm.ExecuteReader
                ' get data
                While rowrdr.Read

                    row = tbl.NewRow
                    ' Positions 0 to 3 exist in both SELECT variants, so they are copied
                    ' unconditionally. Only position 4 depends on the family.
                    row(0) = rowrdr.GetValue(0)
                    row(1) = rowrdr.GetValue(1)
                    row(2) = rowrdr.GetValue(2)
                    row(3) = rowrdr.GetValue(3)

                    ' Only the 15/19 query has a fifth column. Reading index 4 for other families
                    ' would be out of range.
                    If FamilyId = "15" OrElse FamilyId = "19" Then
                        row(4) = rowrdr.GetValue(4)
                    End If
                    tbl.Rows.Add(row)
                End While
                rowrdr.Close()
            End If
            ' Holder-to-insert link table. Family 19 uses its own table, even though its holder
            ' rows are filtered as family 15.
            Dim tmpMTHtoMTI As String = "MTHtoMTI"
            If FamilyId = "19" Then
                tmpMTHtoMTI = "MTHtoMTI_SCMT"
            End If
            Dim myTMPDT As String()()
            Dim bDTHOK As Boolean
            Dim strDTHOK() As String
            Dim dTmpDecDTH As Double
            Dim rowIndex As Integer
            rowIndex = 0
            ' Checks each holder in turn against its linked insert lists. After a removal the scan
            ' starts again from the first row, so earlier holders are queried again. When a row is
            ' kept the index moves forward. The loop ends when the index passes the last remaining
            ' row.
            While rowIndex < tbl.Rows.Count
                ' Matches any link row whose MTHOrderCode contains the holder's ordering code.
                ' MTIOrderCode holds the "="-separated insert list and MTIExcept holds the
                ' diameter exceptions, both passed to `ParseData`.
                comm.CommandText = "SELECT MTIOrderCode,MTIExcept FROM " & tmpMTHtoMTI & " WHERE MTHOrderCode like '%" & tbl.Rows(rowIndex)(0) & "%'"
                If conn.State = ConnectionState.Open Then
                    rowrdr = comm.ExecuteReader
                    ' Reset for each holder. One link row with at least one fitting insert is
                    ' enough to keep the holder.
                    bDTHOK = False
                    While rowrdr.Read
                        dTmpDecDTH = 0
                        If FamilyId = "15" OrElse FamilyId = "19" Then
                            ' For families 15 and 19 the holder's D is passed, so `ParseData` runs
                            ' the diameter check. For other families 0 is passed, which makes
                            ' `ParseData` skip that check, because SQL already applied the
                            ' diameter limit.
                            dTmpDecDTH = Double.Parse(tbl.Rows(rowIndex)(4))
                        End If
                        ' `ParseData` returns True only when at least one insert entry in the list
                        ' matches in/ex, pitch and profile. It also fills `myTMPDT` with the split
                        ' fields of the matches.
                        If ParseData(rowrdr.GetValue(0), rowrdr.GetValue(1), mmORinch, dTmpDecDTH, UserDiameter, ProfileId, Pitch, InEx, myTMPDT) Then
                            bDTHOK = True
                        End If
                        ' Records a value for each insert that `ParseData` left in the array. The
                        ' seventh field (index 6) is parsed as Double. This happens even if the
                        ' holder is later removed.
                        If (FamilyId = "15" OrElse FamilyId = "19") AndAlso myTMPDT IsNot Nothing Then
                            For Each strDTHOK In myTMPDT
                                If strDTHOK IsNot Nothing Then
                                    ' When the same insert code shows up under several holders or
                                    ' link rows, the first value stays. Later ones are ignored
                                    ' instead of throwing on a duplicate key.
                                    If Not outResult.ContainsKey(strDTHOK(0)) Then
                                        outResult.Add(strDTHOK(0), Double.Parse(strDTHOK(6)))
                                    End If
                                End If
                            Next
                        End If
                    End While
                    ' Rows created with NewRow and Rows.Add are in the Added state, so Delete
                    ' takes them out of the table at once and Rows.Count shrinks.
                    If Not bDTHOK Then
                        ' Starting over at 0 keeps the index valid after the row count has
                        ' dropped.
                        tbl.Rows(rowIndex).Delete()
                        rowIndex = 0
                    Else
                        rowIndex += 1
                    End If
                    rowrdr.Close()
                End If
            End While
            ' D was only needed for the per-insert diameter check, so callers receive the same
            ' four visible columns as for other families.
            If FamilyId = "15" OrElse FamilyId = "19" Then
                tbl.Columns.Remove("D")
            End If


            ' The connection is closed only on this path. An exception thrown by the reader or by
            ' the parsing above leaves it to the connection owner.
            conn.Close()
            Return New DataView(tbl)
        End Function


        ''' <summary>
        ''' Decides whether an insert fits a holder for the user's diameter. An exception entry for
        ''' the insert wins outright, and returns whether the user diameter reaches the listed
        ''' diameter. Otherwise the holder diameter plus an insert factor times the pitch (metric
        ''' profiles), or divided by TPI, must not exceed the user diameter. `thread` is the thread
        ''' profile id. Profiles 1, 10 and 13 are treated as a pitch in mm; others as threads per
        ''' inch.
        ''' </summary>
        Public Function CheckIfDiamOK(ByVal strToLook As String, ByVal strExc As Object, ByVal mmORinch As String, ByVal diam As Double, ByVal userDiam As Double, ByVal thread As Integer, ByVal pitch As Double) As Boolean
            Dim newDiam As Double = 0
            ' Insert codes may come from multi-line text, so CRLF pairs are removed before
            ' comparing against the exception list and the factor table.
            strToLook = strToLook.Replace(vbCrLf, "")
            Dim tmpDTH() As String
            Dim strExcSplit() As String

            Try
                ' The exception text has the form "code:diameter=code:diameter". Example: "C12
                ' G60:20=C18 G60:28" gives a diameter of 28 for "C18 G60".
                strExcSplit = CStr(strExc).Split("=")
                For Each strIndivid In strExcSplit
                    tmpDTH = strIndivid.Split(":")
                    ' Codes are compared exactly, case and spaces included. The first matching
                    ' entry ends the search.
                    If tmpDTH(0) = strToLook Then
                        newDiam = Double.Parse(tmpDTH(1))
                        Exit For
                    End If

                Next
            Catch
            End Try
            ' A null or DBNull exception value makes CStr or Split throw, and so does an entry
            ' without a diameter part. The empty Catch turns all of these into "no exception",
            ' leaving newDiam at 0, so the factor formula below decides.
            If newDiam > 0 Then
                ' Only the exact string "inch" converts the millimetre exception diameter. The
                ' formula branch below treats any value other than "mm" as inch. Example: 28 /
                ' 25.4 ≈ 1.102.
                newDiam = If(mmORinch = "inch", newDiam / 25.4, newDiam)
                ' The inch example passes for userDiam 1.25 and fails for 1.0.
                If userDiam >= newDiam Then
                    Return True
                End If
                Return False
            End If
            ' Per-insert factors that replace the default 1.7 in the formula below. Keys must
            ' match the cleaned insert code exactly.
            Dim ddlMill21InsPitchArr As New Dictionary(Of String, Double)
            ddlMill21InsPitchArr.Add("C12 G60", 1.6)
            ddlMill21InsPitchArr.Add("C18 G60", 1.6)
            ddlMill21InsPitchArr.Add("C25 N60", 1.55)
            ddlMill21InsPitchArr.Add("C25 Q60", 1.55)
            ddlMill21InsPitchArr.Add("C10 G55", 1.65)
            ddlMill21InsPitchArr.Add("C12 G55", 1.45)
            ddlMill21InsPitchArr.Add("C12 N55", 1.6)
            ddlMill21InsPitchArr.Add("C18 G55", 1.55)
            ddlMill21InsPitchArr.Add("C12 I 0.75 ISO", 1.3)
            ddlMill21InsPitchArr.Add("C12 I 3.0 ISO", 1.5)
            ddlMill21InsPitchArr.Add("C18 I 0.75 ISO", 1.55)
            ddlMill21InsPitchArr.Add("C18 I 1.5 ISO", 1.45)
            ddlMill21InsPitchArr.Add("C18 I 2.0 ISO", 1.6)
            ddlMill21InsPitchArr.Add("C18 I 2.5 ISO", 1.65)
            ddlMill21InsPitchArr.Add("C25 I 3.0 ISO", 1.65)
            ddlMill21InsPitchArr.Add("C12 I 11 UN", 1.65)
            ddlMill21InsPitchArr.Add("C18 I 32 UN", 1.55)
            ddlMill21InsPitchArr.Add("C18 I 28 UN", 1.3)
            ddlMill21InsPitchArr.Add("C18 I 9 UN", 1.55)
            ddlMill21InsPitchArr.Add("C25 I 8 UN", 1.6)

            'Sandvik
            ddlMill21InsPitchArr.Add("S200 D N55", 1.57)
            ddlMill21InsPitchArr.Add("S186 F 2.0 ISO", 1.69)
            ddlMill21InsPitchArr.Add("S178 F 2.5 ISO", 1.67)
            ddlMill21InsPitchArr.Add("S160 H 24 UN", 1.38)
            ddlMill21InsPitchArr.Add("S169 H 20 UN", 1.69)
            ddlMill21InsPitchArr.Add("S164 F 16 UN", 1.66)
            ddlMill21InsPitchArr.Add("S178 F 9 UN", 1.56)
            ddlMill21InsPitchArr.Add("S175 H 1.5 ISO", 1.65)


            ' Inserts missing from the table use 1.7.
            Dim tmpPitch As Double = 1.7
            If ddlMill21InsPitchArr.ContainsKey(strToLook) Then
                tmpPitch = ddlMill21InsPitchArr.Item(strToLook)
            End If

            ' Both derived factors are computed on every call. The mm branch uses `tmpPitchMM` for
            ' TPI profiles, and the inch branch uses `tmpPitchInch` for metric profiles.
            Dim tmpPitchMM As Double = tmpPitch * 25.4
            Dim tmpPitchInch As Double = tmpPitch / 25.4
            ' `diam` is in millimetres on every branch. The inch branch divides it by 25.4 before
            ' comparing with a user diameter given in inches.
            If mmORinch = "mm" Then

                Select Case thread
                    Case 1, 10, 13
                        ' Metric profile in mm. Example: diam 10, "C12 G60" factor 1.6, pitch 1.5
                        ' gives 10 + 2.4 = 12.4, which fits a user diameter of 13. The Integer 1
                        ' or 0 becomes True or False on return.
                        Return If(diam + (tmpPitch * pitch) <= userDiam, 1, 0)
                End Select
                ' TPI profile in mm. The factor is scaled by 25.4 and divided by threads per inch.
                ' Example: default 1.7 gives 43.18; with 16 TPI that is 2.69875, so diam 10 needs
                ' a user diameter of at least 12.69875.
                Return If(diam + (tmpPitchMM / pitch) <= userDiam, 1, 0)

            Else
                ' Inch mode: the result compares against a user diameter in inches.
                Select Case thread
                    Case 1, 10, 13
                        ' Metric pitch in inch mode. Example: diam 25.4 gives 1.0, factor 1.7
                        ' gives 0.0669 per mm of pitch, so pitch 1.5 needs at least 1.10039
                        ' inches.
                        Return If(diam / 25.4 + (tmpPitchInch * pitch) <= userDiam, 1, 0)
                End Select
                ' Profile 14 converts the pitch by 25.4 before dividing. Other TPI profiles divide
                ' the raw factor by the pitch below.
                If thread = 14 Then
                    Return If(diam / 25.4 + (tmpPitchInch / (pitch / 25.4)) <= userDiam, 1, 0)
                End If

                ' Example: diam 25.4, factor 1.7, 16 TPI gives 1 + 0.10625 = 1.10625 inches.
                Return If(diam / 25.4 + (tmpPitch / pitch) <= userDiam, 1, 0)

            End If
        End Function


        ''' <summary>
        ''' Scans an insert list and keeps the entries that fit. Each "="-separated entry has
        ''' ":"-separated fields: code, in/ex, mm pitch, TPI pitch, a count, a comma list of profile
        ''' ids, and an optional diameter. An entry counts when it passes the optional diameter
        ''' check and all three of in/ex, pitch and profile match. Matches are returned split in
        ''' `tmpInsOut`. The result is True when at least one entry matched.
        ''' </summary>
        Public Function ParseData(ByVal tmpObj As Object, ByVal tmpExc As Object, ByVal mmORinch As String, ByVal tmpDia As Double, ByVal userDiam As Double, ByVal ProfInsID As Integer, ByVal Pitch As Double, ByVal INEX As String, ByRef tmpInsOut As String()()) As Boolean
            ' Stays Nothing if `tmpObj` is Nothing, because the Split below throws before the
            ' array is created.
            tmpInsOut = Nothing
            Dim checkIT As Integer = 0
            Dim tmpID As Integer = 0
            ' Profiles 1, 10 and 13 read the mm pitch field (index 2). All others read the TPI
            ' field (index 3).
            Dim threadUnit As String = If(ProfInsID = 1 OrElse ProfInsID = 10 OrElse ProfInsID = 13, "mm", "TPI")

            Try
                ' A Nothing or DBNull list, or an entry with too few fields, throws inside the
                ' Try. The whole call then returns False.
                Dim arrVal() As String = CType(tmpObj, String).Split("=")
                Dim arrInsert() As String
                Dim arrPitch() As String
                ' One slot per entry. Matches fill the first slots in order, and the unused slots
                ' stay Nothing, which callers skip.
                tmpInsOut = New String(arrVal.Length - 1)() {}
                Dim arrProf() As String
                Dim strProfId As String
                For index As Integer = 0 To arrVal.Length - 1
                    arrInsert = arrVal(index).Split(":")
                    Debug.Print("INSERT: " & arrInsert(0))
                    ' The diameter check only runs for holders with a known D (`tmpDia` > 0) and
                    ' for requests that are not external.
                    If tmpDia > 0 AndAlso INEX <> "EX" Then
                        If arrInsert.Length > 6 Then
                            ' An entry's own seventh field replaces the holder diameter. The new
                            ' value stays in `tmpDia` for the entries after it.
                            tmpDia = Double.Parse(arrInsert(6))
                        End If
                        ' A failed diameter check skips the entry without scoring it. `checkIT` is
                        ' still 0 at this point, so the jump leaves no partial count behind.
                        If Not CheckIfDiamOK(arrInsert(0), tmpExc, mmORinch, tmpDia, userDiam, ProfInsID, Pitch) Then
                            GoTo nextItem
                        End If
                    End If
                    ' First of three conditions: the entry's side equals the requested one, or the
                    ' entry serves both ("INEX").
                    If arrInsert(1) = (INEX) OrElse arrInsert(1) = "INEX" Then
                        checkIT += 1
                    End If
                    ' Second condition: an exact pitch or a pitch inside a "low-high" range. An
                    ' empty field gives no point, so the entry cannot reach 3.
                    If threadUnit = "mm" Then
                        arrPitch = arrInsert(2).Split("-")
                        If arrPitch(0) <> String.Empty Then
                            ' A single value needs exact Double equality. Example: "1.5" matches
                            ' 1.5, but "1.50001" does not.
                            If arrPitch.Length = 1 Then
                                If Double.Parse(arrPitch(0)) = Pitch Then
                                    checkIT += 1
                                End If
                            Else
                                ' Inclusive mm range written low first. Example: "1.0-2.0" accepts
                                ' Pitch 1.0, 1.5 and 2.0.
                                If Double.Parse(arrPitch(0)) <= Pitch AndAlso Double.Parse(arrPitch(1)) >= Pitch Then
                                    checkIT += 1
                                End If
                            End If
                        End If
                    Else
                        ' The TPI field is split on "-" as well, so only the first two bounds are
                        ' used.
                        arrPitch = arrInsert(3).Split("-")
                        If arrPitch(0) <> String.Empty Then
                            If arrPitch.Length = 1 Then
                                If Double.Parse(arrPitch(0)) = Pitch Then
                                    checkIT += 1
                                End If
                            Else
                                ' TPI ranges are read with the larger number first. Example:
                                ' "20-11" accepts 16 because 11 ≤ 16 ≤ 20, while "11-20" accepts
                                ' nothing.
                                If Double.Parse(arrPitch(1)) <= Pitch AndAlso Double.Parse(arrPitch(0)) >= Pitch Then
                                    checkIT += 1
                                End If
                            End If
                        End If
                    End If
                    ' Only the local split copy changes. Output entries are split again from the
                    ' original text, so they keep the empty field.
                    If arrInsert(4) = String.Empty Then
                        arrInsert(4) = "1"
                    End If

                    ' Third condition: the requested profile appears in the comma list. An empty
                    ' or non-numeric item throws and makes the whole call return False.
                    arrProf = arrInsert(5).Split(",")
                    For Each strProfId In arrProf
                        ' Example: "1,10" matches profile 10. Exit For stops a second point if the
                        ' id is listed twice.
                        If ProfInsID = Integer.Parse(strProfId) Then
                            checkIT += 1
                            Exit For
                        End If
                    Next
                    ' Profile 0 stores every entry that reaches this point at its own index,
                    ' whatever its score. `tmpID` stays 0, so the call still returns False.
                    If ProfInsID = 0 Then
                        tmpInsOut(index) = arrVal(index).Split(":")

                    ElseIf checkIT = 3 Then
                        ' Example: entry "C18 G60:IN:1.0-2.0::1:1,10" with INEX "IN", Pitch 1.5
                        ' and profile 1 scores 1 + 1 + 1 = 3. It is stored at the next free slot.
                        tmpInsOut(tmpID) = arrVal(index).Split(":")
                        tmpID += 1
                    End If
                    ' Reset before the next entry. The jump label is placed after it because
                    ' skipped entries never scored.
                    checkIT = 0
nextItem:
                Next
            Catch
                ' Any parse failure discards the result, even if earlier entries already matched.
                ' `tmpInsOut` may still hold those partial matches.
                Return False
            End Try


            ' True only when at least one entry reached 3 points.
            If tmpID > 0 Then
                Return True
            Else
                Return False
            End If

        End Function


        ''' <summary>
        ''' Returns the holder diameter limit as SQL text: element 0 is a WHERE condition and
        ''' element 1 a DTH select expression. Both use the MillToolsInserts_Pitch column name,
        ''' which `dtViewSpecial` replaces with the literal pitch. Family 10 subtracts and requires
        ''' the result to be at least the user diameter. Other families add and require at most.
        ''' Profiles 1, 10 and 13 multiply by the pitch; others divide by it as threads per inch.
        ''' </summary>
        Public Function MTH_D(ByVal ProfId As Integer, ByVal FamilId As String, ByVal mmORinch As String, ByVal UserDiameter As Double, ByVal Pitch As Double, ByVal INEX As String) As String()
            Dim strHolderCondition, strHolderDi As String
            ' Only the exact string "mm" selects the metric constants. Any other unit text gets
            ' the inch constants.
            If mmORinch = "mm" Then
                Select Case ProfId
                    Case 1, 10, 13
                        ' Example: pitch 1.5, user diameter 20, family 10 gives
                        ' MillToolsHolder_D-(1.0*1.5) >= 20, so a holder needs D ≥ 21.5.
                        If FamilId = "10" Then
                            strHolderDi = " MillToolsHolder_D-(1.0*MillToolsInserts_Pitch) AS DTH "
                            strHolderCondition = " MillToolsHolder_D-(1.0*MillToolsInserts_Pitch) >= " & CType(UserDiameter, String).Replace(",", ".")
                        Else
                            ' Example: pitch 1.5, user diameter 20 gives D+(1.7*1.5) <= 20, so a
                            ' holder needs D ≤ 17.45.
                            strHolderDi = " MillToolsHolder_D+(1.7*MillToolsInserts_Pitch) AS DTH "
                            strHolderCondition = " MillToolsHolder_D+(1.7*MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                        End If
                    Case Else
                        If FamilId = "10" Then
                            ' TPI profiles in mm: 25.4 divided by threads per inch. Example: 16
                            ' TPI subtracts 1.5875.
                            strHolderDi = " MillToolsHolder_D-(25.4/MillToolsInserts_Pitch) AS DTH "
                            strHolderCondition = " MillToolsHolder_D-(25.4/MillToolsInserts_Pitch) >= " & CType(UserDiameter, String).Replace(",", ".")
                        Else
                            ' Family 13 uses a different constant for two specific internal
                            ' combinations. All its other cases use the common 43.18.
                            If FamilId = "13" Then
                                ' Matches only when the pitch is exactly 7 and INEX is exactly
                                ' "IN". "in" or "INEX" fall through to 43.18.
                                If ProfId = 2 AndAlso Pitch = 7 AndAlso INEX = "IN" Then
                                    strHolderDi = " MillToolsHolder_D+(27.43/MillToolsInserts_Pitch) AS DTH "
                                    strHolderCondition = " MillToolsHolder_D+(27.43/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                                ElseIf ProfId = 7 AndAlso Pitch = 14 AndAlso INEX = "IN" Then
                                    strHolderDi = " MillToolsHolder_D+(32.51/MillToolsInserts_Pitch) AS DTH "
                                    strHolderCondition = " MillToolsHolder_D+(32.51/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                                Else
                                    strHolderDi = " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) AS DTH "
                                    strHolderCondition = " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")

                                End If
                            Else

                                ' Example: 16 TPI adds 2.69875, so user diameter 20 allows D ≤
                                ' 17.30125.
                                strHolderDi = " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) AS DTH "
                                strHolderCondition = " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                            End If
                        End If
                End Select

            Else
                ' Inch constants. The expressions keep the same shape as the metric ones: subtract
                ' for family 10, add for the rest.
                Select Case ProfId
                    Case 1, 10, 13
                        If FamilId = "10" Then
                            ' Example: pitch 1.5 subtracts 0.0591, so user diameter 1.0 requires D
                            ' ≥ 1.0591.
                            strHolderDi = " MillToolsHolder_D-(0.0394*MillToolsInserts_Pitch) AS DTH "
                            strHolderCondition = " MillToolsHolder_D-(0.0394*MillToolsInserts_Pitch) >= " & CType(UserDiameter, String).Replace(",", ".")
                        Else
                            strHolderDi = " MillToolsHolder_D+(0.0669*MillToolsInserts_Pitch) AS DTH "
                            strHolderCondition = " MillToolsHolder_D+(0.0669*MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                        End If
                    Case Else
                        If FamilId = "10" Then
                            ' Example: 16 TPI subtracts 0.0625.
                            strHolderDi = " MillToolsHolder_D-(1.0/MillToolsInserts_Pitch) AS DTH "
                            strHolderCondition = " MillToolsHolder_D-(1.0/MillToolsInserts_Pitch) >= " & CType(UserDiameter, String).Replace(",", ".")
                        Else
                            If FamilId = "13" Then
                                ' Conditions are tested in order, so profile 2 at pitch 7 with
                                ' INEX "IN" takes this branch before the pitch 8 and general
                                ' profile 2 branches.
                                If ProfId = 2 AndAlso Pitch = 7 AndAlso INEX = "IN" Then
                                    strHolderDi = " MillToolsHolder_D+(1.08/MillToolsInserts_Pitch) AS DTH "
                                    strHolderCondition = " MillToolsHolder_D+(1.08/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                                ElseIf ProfId = 7 AndAlso Pitch = 14 AndAlso INEX = "IN" Then
                                    strHolderDi = " MillToolsHolder_D+(1.28/MillToolsInserts_Pitch) AS DTH "
                                    strHolderCondition = " MillToolsHolder_D+(1.28/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                                ElseIf ProfId = 2 AndAlso Pitch = 8 Then
                                    strHolderDi = " MillToolsHolder_D+(1.51/MillToolsInserts_Pitch) AS DTH "
                                    strHolderCondition = " MillToolsHolder_D+(1.51/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                                ElseIf ProfId = 2 Then
                                    ' Any other profile 2 pitch. Example: 1.7 / 16 = 0.10625.
                                    strHolderDi = " MillToolsHolder_D+(1.7/MillToolsInserts_Pitch) AS DTH "
                                    strHolderCondition = " MillToolsHolder_D+(1.7/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")

                                Else
                                    strHolderDi = " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) AS DTH "
                                    strHolderCondition = " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")

                                End If
                            Else

                                strHolderDi = " MillToolsHolder_D+(1.7/MillToolsInserts_Pitch) AS DTH "
                                strHolderCondition = " MillToolsHolder_D+(1.7/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                            End If
                        End If
                End Select

            End If
            ' strHolderCondition and strHolderDi are set on every branch, so neither element is ever
            ' Nothing.
            Return New String(1) {strHolderCondition, strHolderDi}
        End Function

        ''' <summary>
        ''' Lists holders that can carry an insert of the given profile, pitch and side. Holders are
        ''' joined to inserts on the A dimension, filtered by family, unit, length and usually the
        ''' diameter limit. The result is reduced to one row per holder ordering code, with
        ''' code-specific exclusions. The returned view has four columns; the DTH and insert code
        ''' are used only for filtering. `FamilyId` must convert to Int32.
        ''' </summary>
        Public Function dtView(ByVal ProfileId As Integer, ByVal mmORinch As String, ByVal Pitch As Double, ByVal L As Double, ByVal UserDiameter As Double, Optional ByVal InEx As String = "IN", Optional ByVal FamilyId As String = "") As DataView
            Dim tbl As New DataTable
            Dim myQuery As String
            Dim myQueryC As String
            Dim strHolderDi As String
            Dim strHolderCondition As String
            ' DISTINCT works on the full column list, which includes the insert code. A holder
            ' therefore comes back once per compatible insert, and the primary-key table below
            ' reduces that to one row.
            myQuery = "SELECT DISTINCT "
            myQuery += " MillToolsHolder_OrderingCode, MillToolsHolder_D1, MillToolsHolder_L, MillToolsHolder_A, MillToolsHolder_ToolsFamily_Id, "
            Dim myGet As String = " FROM MillToolsHolder "
            ' Holders and inserts pair up only when their A values are equal.
            myGet += " INNER JOIN MillToolsInserts ON MillToolsHolder.MillToolsHolder_A=MillToolsInserts.MillToolsInserts_A"
            Dim myWhere As String = " WHERE MillToolsInserts.MillToolsInserts_Pitch=" & CType(Pitch, String).Replace(",", ".")
            ' Convert.ToInt32 throws on the default empty FamilyId and on non-numeric text.
            Dim myFamily As String = " AND MillToolsHolder_ToolsFamily_Id=" & Convert.ToInt32(FamilyId)
            Dim myFillIn As String
            ' Profiles 3 and 7 accept each other's inserts. Every other profile needs an exact
            ' match.
            If ProfileId <> 3 AndAlso ProfileId <> 7 Then
                myFillIn = " AND MillToolsInserts_ThreadProfile_Id=" & CType(ProfileId, String)
            Else
                myFillIn = " AND (MillToolsInserts_ThreadProfile_Id=3 OR MillToolsInserts_ThreadProfile_Id=7)"
            End If
            Dim myInExField As String
            ' Profiles 8 and 9 in family 4 always search internal inserts, whatever InEx says.
            If (ProfileId = 8 OrElse ProfileId = 9) AndAlso FamilyId = "4" Then
                myInExField = " AND (MillToolsInserts_In_Ex='INEX' OR MillToolsInserts_In_Ex='IN')"
            Else
                myInExField = " AND (MillToolsInserts_In_Ex='INEX' OR MillToolsInserts_In_Ex='" & Replace(InEx, "'", "''") & "')"
            End If
            ' The parenthesis opened here is closed by `myFilterOR`, so an L1 of 0 passes without
            ' regard to L. Example: L = 30 keeps L1 = 35 and L1 = 0 but drops L1 = 20.
            Dim myFilter As String = " AND (MillToolsHolder.MillToolsHolder_L1>=" & CType(L, String).Replace(",", ".")
            Dim myFilterOR As String = " OR MillToolsHolder.MillToolsHolder_L1=0)"
            Dim myLastFilter As String
            ' Family 11 takes only holders with picNo 411. Every other family excludes them.
            If Convert.ToInt32(FamilyId) <> 11 Then
                myLastFilter = " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "' AND MillToolsHolder_picNo<>411 "
            Else
                myLastFilter = " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "' AND MillToolsHolder_picNo=411 "
            End If
            ' The diameter condition is chosen next and appended only in some cases, so the base
            ' filter is assembled first.
            myQueryC = myGet & myWhere & myFamily & myFillIn & myInExField & myFilter & myFilterOR & myLastFilter
            ' Unlike `MTH_D`, only profiles 1 and 10 use the metric multiply form here. Profile 13
            ' and family 13 follow the TPI and general constants.
            If mmORinch = "mm" Then
                'mm
                If ProfileId = 1 OrElse ProfileId = 10 Then
                    If FamilyId = "10" Then
                        strHolderDi = " MillToolsHolder_D-(1.0*MillToolsInserts_Pitch) AS DTH "
                        strHolderCondition = " MillToolsHolder_D-(1.0*MillToolsInserts_Pitch) >= " & CType(UserDiameter, String).Replace(",", ".")
                    Else
                        strHolderDi = " MillToolsHolder_D+(1.7*MillToolsInserts_Pitch) AS DTH "
                        strHolderCondition = " MillToolsHolder_D+(1.7*MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                    End If

                Else
                    If FamilyId = "10" Then
                        strHolderDi = " MillToolsHolder_D-(25.4/MillToolsInserts_Pitch) AS DTH "
                        strHolderCondition = " MillToolsHolder_D-(25.4/MillToolsInserts_Pitch) >= " & CType(UserDiameter, String).Replace(",", ".")
                    Else
                        strHolderDi = " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) AS DTH "
                        strHolderCondition = " MillToolsHolder_D+(43.18/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                    End If
                End If

            Else 'inch
                If ProfileId = 1 OrElse ProfileId = 10 Then
                    If FamilyId = "10" Then
                        strHolderDi = " MillToolsHolder_D-(0.0394*MillToolsInserts_Pitch) AS DTH "
                        strHolderCondition = " MillToolsHolder_D-(0.0394*MillToolsInserts_Pitch) >= " & CType(UserDiameter, String).Replace(",", ".")
                    Else
                        strHolderDi = " MillToolsHolder_D+(0.0669*MillToolsInserts_Pitch) AS DTH "
                        strHolderCondition = " MillToolsHolder_D+(0.0669*MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                    End If

                Else
                    If FamilyId = "10" Then
                        strHolderDi = " MillToolsHolder_D-(1.0/MillToolsInserts_Pitch) AS DTH "
                        strHolderCondition = " MillToolsHolder_D-(1.0/MillToolsInserts_Pitch) >= " & CType(UserDiameter, String).Replace(",", ".")
                    Else
                        strHolderDi = " MillToolsHolder_D+(1.7/MillToolsInserts_Pitch) AS DTH "
                        strHolderCondition = " MillToolsHolder_D+(1.7/MillToolsInserts_Pitch) <= " & CType(UserDiameter, String).Replace(",", ".")
                    End If
                End If

            End If
            ' External searches outside family 10 skip the diameter limit entirely.
            If InEx = "IN" OrElse FamilyId = "10" Then
                myQueryC &= " AND " & strHolderCondition
            End If
            ' For profiles 8 and 9 in family 4 the condition is also appended here. When InEx is
            ' "IN" it appears twice, which filters the same way as once.
            If (ProfileId = 8 OrElse ProfileId = 9) AndAlso FamilyId = "4" Then
                myQueryC &= " AND " & strHolderCondition
            End If

            ' Final column order: code, D1, L, A, family id, DTH, insert code. The reader loop
            ' depends on these positions.
            myQuery = myQuery & strHolderDi & ",MillToolsInserts.MillToolsInserts_OrderingCode" & myQueryC

            ' "Insert Size(mm)" receives the holder's A value. "DTH" and "Insert OC" are working
            ' columns that the filter step reads.
            tbl.Columns.Add("Order Code")
            tbl.Columns.Add("Shank Dia(" & mmORinch & ")")
            tbl.Columns.Add("Overall Length(" & mmORinch & ")")
            tbl.Columns.Add("Insert Size(mm)")
            tbl.Columns.Add("DTH")
            tbl.Columns.Add("Insert OC")

            ' Reused for the primary key of the filtered table further down.
            Dim col(0) As DataColumn
            col(0) = tbl.Columns(0)

            Dim rowrdr As OleDbDataReader
            Dim row As DataRow
            Dim conn As OleDbConnection = myLornedorClassLibrary.Data.ConnectTODB.OpenConn
            Dim comm As New OleDbCommand
            comm.Connection = conn
            comm.CommandText = myQuery
            ' If the connection is not open, no rows are read and the filtered result is empty.
            If conn.State = ConnectionState.Open Then

                rowrdr = comm.ExecuteReader
                ' get data
                While rowrdr.Read
                    row = tbl.NewRow
                    ' Positions 0 to 3 map straight across.
                    row(0) = rowrdr.GetValue(0)
                    row(1) = rowrdr.GetValue(1)
                    row(2) = rowrdr.GetValue(2)
                    row(3) = rowrdr.GetValue(3)
                    ' Reader column 4, the family id, is skipped. DTH and the insert code shift
                    ' down to table columns 4 and 5.
                    row(4) = rowrdr.GetValue(5)
                    row(5) = rowrdr.GetValue(6)

                    tbl.Rows.Add(row)
                End While
                rowrdr.Close()
            End If

            If Convert.ToInt32(FamilyId) <> 11 Then
                myQuery = "SELECT DISTINCT"
                myQuery += " MillToolsHolder.MillToolsHolder_OrderingCode, MillToolsHolder.MillToolsHolder_D1, MillToolsHolder.MillToolsHolder_L, MillToolsHolder.MillToolsHolder_A," & strHolderDi
                myQuery += " FROM MillToolsHolder,MillToolsInserts "
                myQuery += " WHERE  MillToolsInserts_ThreadProfile_Id=" & CType(ProfileId, String) & " AND MillToolsInserts.MillToolsInserts_Pitch=" & CType(Pitch, String).Replace(",", ".")
                myQuery &= " AND (MillToolsInserts_In_Ex='INEX' OR MillToolsInserts_In_Ex='" & Replace(InEx, "'", "''") & "')"
                myQuery &= " AND (MillToolsHolder.MillToolsHolder_L1>=" & CType(L, String).Replace(",", ".") & " OR MillToolsHolder.MillToolsHolder_L1=0)"
                myQuery &= " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "' AND MillToolsHolder_picNo<>411 "
                If StrComp(InEx, "EX", CompareMethod.Text) = 0 Then
                    myQuery = "SELECT DISTINCT"
                    myQuery &= " MillToolsHolder_OrderingCode, MillToolsHolder_D1,  MillToolsHolder_L, MillToolsHolder_A FROM MillToolsHolder WHERE (MillToolsHolder.MillToolsHolder_L1>=" & CType(L, String).Replace(",", ".") & " OR MillToolsHolder.MillToolsHolder_L1=0) "
                    myQuery &= " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "' AND MillToolsHolder_picNo<>411 "
                Else
                    myQuery = "SELECT DISTINCT"
                    myQuery &= " MillToolsHolder_OrderingCode, MillToolsHolder_D1,  MillToolsHolder_L, MillToolsHolder_A FROM MillToolsHolder WHERE (MillToolsHolder.MillToolsHolder_L1>=" & CType(L, String).Replace(",", ".") & " OR MillToolsHolder.MillToolsHolder_L1=0) "
                    myQuery &= " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "' AND MillToolsHolder_picNo<>411 " & " AND MillToolsHolder_D <=" & UserDiameter.ToString.Replace(",", ".")
                End If

            Else
                myQuery = "SELECT DISTINCT"
                myQuery += " MillToolsHolder.MillToolsHolder_OrderingCode, MillToolsHolder.MillToolsHolder_D1, MillToolsHolder.MillToolsHolder_L, MillToolsHolder.MillToolsHolder_A," & strHolderDi
                myQuery += " FROM MillToolsHolder,MillToolsInserts "

                myQuery += " WHERE MillToolsInserts_ThreadProfile_Id=" & CType(ProfileId, String) & " AND MillToolsInserts.MillToolsInserts_Pitch=" & CType(Pitch, String).Replace(",", ".")
                myQuery &= " AND (MillToolsInserts_In_Ex='INEX' OR MillToolsInserts_In_Ex='" & Replace(InEx, "'", "''") & "')"
                myQuery &= " AND (MillToolsHolder.MillToolsHolder_L1>=" & CType(L, String).Replace(",", ".") & " OR MillToolsHolder.MillToolsHolder_L1=0)"
                myQuery &= " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "' AND MillToolsHolder_picNo=411 "
                If StrComp(InEx, "EX", CompareMethod.Text) = 0 Then

                    myQuery = "SELECT DISTINCT"
                    myQuery &= " MillToolsHolder_OrderingCode, MillToolsHolder_D1,  MillToolsHolder_L, MillToolsHolder_A FROM MillToolsHolder WHERE (MillToolsHolder.MillToolsHolder_L1>=" & CType(L, String).Replace(",", ".") & " OR MillToolsHolder.MillToolsHolder_L1=0) "
                    myQuery &= " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "' AND MillToolsHolder_picNo=411 "
                Else
                    myQuery = "SELECT DISTINCT"
                    myQuery &= " MillToolsHolder_OrderingCode, MillToolsHolder_D1,  MillToolsHolder_L, MillToolsHolder_A FROM MillToolsHolder WHERE (MillToolsHolder.MillToolsHolder_L1>=" & CType(L, String).Replace(",", ".") & " OR MillToolsHolder.MillToolsHolder_L1=0) "
                    myQuery &= " AND MillToolsHolder_mmORinch='" & Replace(mmORinch, "'", "''") & "' AND MillToolsHolder_picNo=411 " & " AND MillToolsHolder_D <=" & UserDiameter.ToString.Replace(",", ".")
                End If
            End If

            comm.CommandText = myQuery
            If conn.State = ConnectionState.Open Then

                rowrdr = comm.ExecuteReader
                ' get data
                If ProfileId = 1 Then
                    While rowrdr.Read
                        Dim TmpA = rowrdr.GetValue(3)
                        If TmpA = 12 Then
                            If Pitch <= 1.59 Then
                            End If
                        ElseIf TmpA = 14 Then
                            If Pitch <= 2.55 Then
                            End If
                        ElseIf TmpA = 21 Then
                            If Pitch <= 3.65 Then
                            End If
                        ElseIf TmpA = 30 Then
                            If Pitch <= 5.1 Then
                            End If
                        ElseIf TmpA = 40 Then
                            If Pitch <= 8.5 Then
                            End If
                        End If
                        If (ProfileId >= 4 And ProfileId <= 6) AndAlso (rowrdr(0).ToString = "MTSR0010H12" Or rowrdr(0).ToString = "MTSR0390H12") Then
                        End If
                    End While
                Else
                    While rowrdr.Read
                        Dim TmpA = rowrdr.GetValue(3)
                        If TmpA = 12 Then
                            If 25.4 / Pitch <= 1.59 Then
                            End If
                        ElseIf TmpA = 14 Then
                            If 25.4 / Pitch <= 2.55 Then
                            End If
                        ElseIf TmpA = 21 Then
                            If 25.4 / Pitch <= 3.65 Then
                            End If
                        ElseIf TmpA = 30 Then
                            If 25.4 / Pitch <= 5.1 Then
                            End If
                        ElseIf TmpA = 40 Then
                            If 25.4 / Pitch <= 8.5 Then
                            End If
                        End If
                        If (ProfileId >= 4 And ProfileId <= 6) AndAlso (rowrdr(0).ToString = "MTSR0010H12" Or rowrdr(0).ToString = "MTSR0390H12") Then
                        End If
                    End While
                End If
                rowrdr.Close()
            End If

            ' Result table without the working columns. Its primary key on the ordering code keeps
            ' one row per holder.
            Dim tblFilter As New DataTable
            tblFilter.Columns.Add("Order Code")
            tblFilter.Columns.Add("Shank Dia(" & mmORinch & ")")
            tblFilter.Columns.Add("Overall Length(" & mmORinch & ")")
            tblFilter.Columns.Add("Insert Size(mm)")
            col(0) = tblFilter.Columns(0)
            ' With the key set, Rows.Find can check for an existing holder. Adding a duplicate
            ' would raise a constraint error, so every add below is guarded by Find.
            tblFilter.PrimaryKey = col
            ' One buffer is reused for every added row. Rows.Add copies the values into a new row,
            ' so later writes do not change rows already added.
            Dim V(3) As Object
            Dim LenRows As Integer = tbl.Rows.Count - 1
            Dim tmpIndex As Integer
            ' Rows are processed in query order. For a holder that appears with several inserts,
            ' the first row that passes the rules is the one kept.
            For tmpIndex = 0 To LenRows
                ' These two holder codes are kept only for profiles 4, 5 and 6. Other profiles
                ' drop them.
                If tbl.Rows(tmpIndex)(0).ToString = "MTSR0010H12" Or tbl.Rows(tmpIndex)(0).ToString = "MTSR0390H12" Then
                    If (ProfileId = 4 Or ProfileId = 5 Or ProfileId = 6) Then
                        If IsNothing(tblFilter.Rows.Find((tbl.Rows(tmpIndex)(0)))) Then
                            V(0) = tbl.Rows(tmpIndex)(0)
                            V(1) = tbl.Rows(tmpIndex)(1)
                            V(2) = tbl.Rows(tmpIndex)(2)
                            V(3) = tbl.Rows(tmpIndex)(3)
                            tblFilter.Rows.Add(V)
                        End If
                    End If
                Else
                    ' For MTSR0018H21, only the insert codes listed below are excluded. The same
                    ' holder can still be added from another row whose insert is allowed.
                    If tbl.Rows(tmpIndex)(0).ToString = "MTSR0018H21" Then
                        ' Example: MTSR0018H21 paired with "MT21 I 8 UN" is skipped. Paired with
                        ' an insert not in this list, it is added once.
                        If tbl.Rows(tmpIndex)(5).ToString = "MT21 I 3.5 ISO" Or tbl.Rows(tmpIndex)(5).ToString = "MT21 I 8 UN" Or tbl.Rows(tmpIndex)(5).ToString = "MT21 I 7 UN" Or tbl.Rows(tmpIndex)(5).ToString = "MT21 - 11 BSPT" Or tbl.Rows(tmpIndex)(5).ToString = "MT21 - 11.5 NPT" Or tbl.Rows(tmpIndex)(5).ToString = "MT21 - 11.5 NPTF" Then
                        Else
                            ' The empty Then branch means "already present"; the row is only added
                            ' when Find returns Nothing.
                            If Not IsNothing(tblFilter.Rows.Find((tbl.Rows(tmpIndex)(0)))) Then
                            Else
                                V(0) = tbl.Rows(tmpIndex)(0)
                                V(1) = tbl.Rows(tmpIndex)(1)
                                V(2) = tbl.Rows(tmpIndex)(2)
                                V(3) = tbl.Rows(tmpIndex)(3)
                                tblFilter.Rows.Add(V)
                            End If
                        End If
                    End If
                    ' Same pattern for MTSR0009H12 and MTSR0375H12 with their own excluded insert
                    ' codes. Every other holder goes to the Else branch.
                    If tbl.Rows(tmpIndex)(0).ToString = "MTSR0009H12" Or tbl.Rows(tmpIndex)(0).ToString = "MTSR0375H12" Then
                        If tbl.Rows(tmpIndex)(5).ToString = "MT12 - 18 NPT" Or tbl.Rows(tmpIndex)(5).ToString = "MT12 - 18 NPTF" Or tbl.Rows(tmpIndex)(5).ToString = "MT12 - 19 BSPT" Then
                        Else
                            If Not IsNothing(tblFilter.Rows.Find((tbl.Rows(tmpIndex)(0)))) Then
                            Else
                                V(0) = tbl.Rows(tmpIndex)(0)
                                V(1) = tbl.Rows(tmpIndex)(1)
                                V(2) = tbl.Rows(tmpIndex)(2)
                                V(3) = tbl.Rows(tmpIndex)(3)
                                tblFilter.Rows.Add(V)
                            End If
                        End If
                    Else
                        ' General case, which also sees MTSR0018H21 rows again. Find blocks a
                        ' second copy of a holder already added above.
                        If IsNothing(tblFilter.Rows.Find((tbl.Rows(tmpIndex)(0)))) Then
                            ' The excluded holder and insert pairs are tested again, so the
                            ' general path cannot add a combination the specific checks rejected.
                            If (tbl.Rows(tmpIndex)(0).ToString = "MTSR0009H12" AndAlso (tbl.Rows(tmpIndex)(5).ToString = "MT12 - 18 NPT" OrElse tbl.Rows(tmpIndex)(5).ToString = "MT12 - 18 NPTF" OrElse tbl.Rows(tmpIndex)(5).ToString = "MT12 - 19 BSPT")) Then
                            ElseIf (tbl.Rows(tmpIndex)(0).ToString = "MTSR0018H21" AndAlso (tbl.Rows(tmpIndex)(5).ToString = "MT21 I 3.5 ISO" OrElse tbl.Rows(tmpIndex)(5).ToString = "MT21 I 8 UN" OrElse tbl.Rows(tmpIndex)(5).ToString = "MT21 I 7 UN" OrElse tbl.Rows(tmpIndex)(5).ToString = "MT21 - 11 BSPT" OrElse tbl.Rows(tmpIndex)(5).ToString = "MT21 - 11.5 NPT" OrElse tbl.Rows(tmpIndex)(5).ToString = "MT21 - 11.5 NPTF")) Then
                            Else
                                V(0) = tbl.Rows(tmpIndex)(0)
                                V(1) = tbl.Rows(tmpIndex)(1)
                                V(2) = tbl.Rows(tmpIndex)(2)
                                V(3) = tbl.Rows(tmpIndex)(3)
                                tblFilter.Rows.Add(V)
                            End If
                        End If
                    End If
                End If
            Next

            ' Closed only after both reads and the filtering, and not when an exception is thrown
            ' first.
            conn.Close()
            Return New DataView(tblFilter)
        End Function

        ''' <summary>
        ''' Loads one insert by id into the fields. Inner joins mean an insert whose profile or
        ''' family row is missing returns nothing.
        ''' </summary>
        Public Sub getDetails(ByVal id As Integer)
            Dim rd As OleDbDataReader = myLornedorClassLibrary.Data.dataRead.getdataReader("SELECT MillToolsInserts.MillToolsInserts_Id, MillToolsInserts.MillToolsInserts_OrderingCode, MillToolsInserts.MillToolsInserts_Pitch, MillToolsInserts.MillToolsInserts_mmORinch, MillToolsInserts.MillToolsInserts_A, MillToolsInserts.MillToolsInserts_Z, MillToolsInserts.MillToolsInserts_H, MillToolsInserts.MillToolsInserts_T, MillToolsInserts.MillToolsInserts_ThreadProfile_Id, ThreadProfile.ThreadProfile_Name, MillToolsInserts.MillToolsInserts_ToolsFamily_id, ToolsFamily.ToolsFamily_Name, MillToolsInserts.MillToolsInserts_In_Ex, MillToolsInserts.MillToolsInserts_picNo, MillToolsInserts.MillToolsInserts_Remarks FROM ToolsFamily INNER JOIN  (MillToolsInserts INNER JOIN ThreadProfile  ON MillToolsInserts.MillToolsInserts_ThreadProfile_Id = ThreadProfile.ThreadProfile_Id)  ON ToolsFamily.ToolsFamily_Id = MillToolsInserts.MillToolsInserts_ToolsFamily_id WHERE (((MillToolsInserts.MillToolsInserts_Id)=" & id & "))")
            ' The Read result is not checked. With no row, the first field access throws and
            ' Finally still closes the reader.
            rd.Read()
            Try
                Me._iMillToolsInserts_Id = rd("MillToolsInserts_Id")
                Me._iMillToolsInserts_A = rd("MillToolsInserts_A")
                Me._iMillToolsInserts_Z = rd("MillToolsInserts_Z")
                Me._iMillToolsInserts_ThreadProfile_Id = rd("MillToolsInserts_ThreadProfile_Id")
                Me._iMillToolsInserts_ToolsFamily_id = rd("MillToolsInserts_ToolsFamily_id")
                Me._iMillToolsInserts_picNo = rd("MillToolsInserts_picNo")
                Me._strMillToolsInserts_OrderingCode = rd("MillToolsInserts_OrderingCode")
                Me._strMillToolsInserts_mmORinch = rd("MillToolsInserts_mmORinch")
                Me._strMillToolsInserts_In_Ex = rd("MillToolsInserts_In_Ex")
                ' Only Remarks tolerates DBNull. A null in any other column makes its cast throw,
                ' leaving the fields before it already assigned.
                Me._strMillToolsInserts_Remarks = If(IsDBNull(rd("MillToolsInserts_Remarks")), Nothing, rd("MillToolsInserts_Remarks"))
                Me._strThreadProfile_Name = rd("ThreadProfile_Name")
                Me._strToolsFamily_Name = rd("ToolsFamily_Name")
                Me._dMillToolsInserts_Pitch = rd("MillToolsInserts_Pitch")
                Me._dMillToolsInserts_H = rd("MillToolsInserts_H")
                Me._dMillToolsInserts_T = rd("MillToolsInserts_T")
                ' Math.Round rounds halves to even. Example: A 21, pitch 1.5 gives 14. A 12, pitch
                ' 1.6 gives 7.5, rounded to 8. A 25, pitch 2 gives 12.5, rounded to 12. A pitch of
                ' 0 gives an infinite quotient, whose conversion to Integer throws.
                Me._iMillToolsInserts_numOfTooth = Math.Round(_iMillToolsInserts_A / _dMillToolsInserts_Pitch)
            Finally
                ' The reader is closed whether the assignments succeed or throw.
                rd.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Same load as the id overload, keyed by ordering code with single quotes doubled. If
        ''' several rows share the code, only the first read is used.
        ''' </summary>
        Public Sub getDetails(ByVal OrderingCode As String)
            Dim rd As OleDbDataReader = myLornedorClassLibrary.Data.dataRead.getdataReader("SELECT MillToolsInserts.MillToolsInserts_Id, MillToolsInserts.MillToolsInserts_OrderingCode, MillToolsInserts.MillToolsInserts_Pitch, MillToolsInserts.MillToolsInserts_mmORinch, MillToolsInserts.MillToolsInserts_A, MillToolsInserts.MillToolsInserts_Z, MillToolsInserts.MillToolsInserts_H, MillToolsInserts.MillToolsInserts_T, MillToolsInserts.MillToolsInserts_ThreadProfile_Id, ThreadProfile.ThreadProfile_Name, MillToolsInserts.MillToolsInserts_ToolsFamily_id, ToolsFamily.ToolsFamily_Name, MillToolsInserts.MillToolsInserts_In_Ex, MillToolsInserts.MillToolsInserts_picNo, MillToolsInserts.MillToolsInserts_Remarks FROM ToolsFamily INNER JOIN (MillToolsInserts  INNER JOIN ThreadProfile  ON MillToolsInserts.MillToolsInserts_ThreadProfile_Id = ThreadProfile.ThreadProfile_Id) ON ToolsFamily.ToolsFamily_Id = MillToolsInserts.MillToolsInserts_ToolsFamily_id WHERE (((MillToolsInserts.MillToolsInserts_OrderingCode)='" & Replace(OrderingCode, "'", "''") & "'))")
            ' As in the id overload, an unknown code makes the first field access throw.
            rd.Read()
            Try
                Me._iMillToolsInserts_Id = rd("MillToolsInserts_Id")
                Me._iMillToolsInserts_A = rd("MillToolsInserts_A")
                Me._iMillToolsInserts_Z = rd("MillToolsInserts_Z")
                Me._iMillToolsInserts_ThreadProfile_Id = rd("MillToolsInserts_ThreadProfile_Id")
                Me._iMillToolsInserts_ToolsFamily_id = rd("MillToolsInserts_ToolsFamily_id")
                Me._iMillToolsInserts_picNo = rd("MillToolsInserts_picNo")
                Me._strMillToolsInserts_OrderingCode = rd("MillToolsInserts_OrderingCode")
                Me._strMillToolsInserts_mmORinch = rd("MillToolsInserts_mmORinch")
                Me._strMillToolsInserts_In_Ex = rd("MillToolsInserts_In_Ex")
                Me._strMillToolsInserts_Remarks = If(IsDBNull(rd("MillToolsInserts_Remarks")), Nothing, rd("MillToolsInserts_Remarks"))
                Me._strThreadProfile_Name = rd("ThreadProfile_Name")
                Me._strToolsFamily_Name = rd("ToolsFamily_Name")
                Me._dMillToolsInserts_Pitch = rd("MillToolsInserts_Pitch")
                Me._dMillToolsInserts_H = rd("MillToolsInserts_H")
                Me._dMillToolsInserts_T = rd("MillToolsInserts_T")
                Me._iMillToolsInserts_numOfTooth = Math.Round(_iMillToolsInserts_A / _dMillToolsInserts_Pitch)
            Finally
                rd.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Returns a copy of the table with rows removed whose first column is one of five insert
        ''' codes. The input table is left unchanged.
        ''' </summary>
        Public Function RowRemover(ByVal tbl As DataTable, ByVal theToolHolderOrderCode As String) As DataTable
            ' Clone copies the columns and constraints but no rows, so the imported rows fit the
            ' same schema.
            Dim tbl2 As DataTable = tbl.Clone()

            For i As Integer = 0 To tbl.Rows.Count - 1
                Dim dr As DataRow = tbl.Rows(i)
                ' The comparison is exact and case-sensitive, against codes written without any
                ' prefix. Example: "21 I 8 UN" is dropped, "MT21 I 8 UN" is kept.
                If dr(0).ToString = "21 I 3.5 ISO" Or dr(0).ToString = "21 I 8 UN" Or dr(0).ToString = "21 - 11 BSPT" Or dr(0).ToString = "21 - 11.5 NPT" Or dr(0).ToString = "21 - 11.5 NPTF" Then
                Else
                    ' ImportRow copies the values and keeps the row state of the source.
                    tbl2.ImportRow(dr)
                End If
            Next
            Return tbl2
        End Function
#End Region
#Region "Prop"
        Public Property MillToolsInserts_Id() As Integer
            Get
                Return _iMillToolsInserts_Id
            End Get
            Set(ByVal Value As Integer)
                _iMillToolsInserts_Id = Value
            End Set
        End Property

        Public Property MillToolsInserts_OrderingCode() As String
            Get
                Return _strMillToolsInserts_OrderingCode
            End Get
            Set(ByVal Value As String)
                _strMillToolsInserts_OrderingCode = Value
            End Set
        End Property

        Public Property MillToolsInserts_Pitch() As Double
            Get
                Return _dMillToolsInserts_Pitch
            End Get
            Set(ByVal Value As Double)
                _dMillToolsInserts_Pitch = Value
            End Set
        End Property

        Public Property MillToolsInserts_mmORinch() As String
            Get
                Return _strMillToolsInserts_mmORinch
            End Get
            Set(ByVal Value As String)
                _strMillToolsInserts_mmORinch = Value
            End Set
        End Property

        Public Property MillToolsInserts_A() As Integer
            Get
                Return _iMillToolsInserts_A
            End Get
            Set(ByVal Value As Integer)
                _iMillToolsInserts_A = Value
            End Set
        End Property

        Public Property MillToolsInserts_Z() As Integer
            Get
                Return _iMillToolsInserts_Z
            End Get
            Set(ByVal Value As Integer)
                _iMillToolsInserts_Z = Value
            End Set
        End Property

        ''' <summary>
        ''' Read-only. Only `getDetails` sets the backing field, and changing A or pitch through the
        ''' setters does not recompute it.
        ''' </summary>
        Public ReadOnly Property MillToolsInserts_numOfTooth() As Integer
            Get
                Return _iMillToolsInserts_numOfTooth
            End Get
        End Property

        Public Property MillToolsInserts_H() As Double
            Get
                Return _dMillToolsInserts_H
            End Get
            Set(ByVal Value As Double)
                _dMillToolsInserts_H = Value
            End Set
        End Property

        Public Property MillToolsInserts_T() As Double
            Get
                Return _dMillToolsInserts_T
            End Get
            Set(ByVal Value As Double)
                _dMillToolsInserts_T = Value
            End Set
        End Property

        Public Property MillToolsInserts_ThreadProfile_Id() As Integer
            Get
                Return _iMillToolsInserts_ThreadProfile_Id
            End Get
            Set(ByVal Value As Integer)
                _iMillToolsInserts_ThreadProfile_Id = Value
            End Set
        End Property

        Public Property ThreadProfile_Name() As String
            Get
                Return _strThreadProfile_Name
            End Get
            Set(ByVal Value As String)
                _strThreadProfile_Name = Value
            End Set
        End Property

        Public Property MillToolsInserts_ToolsFamily_id() As Integer
            Get
                Return _iMillToolsInserts_ToolsFamily_id
            End Get
            Set(ByVal Value As Integer)
                _iMillToolsInserts_ToolsFamily_id = Value
            End Set
        End Property

        Public Property ToolsFamily_Name() As String
            Get
                Return _strToolsFamily_Name
            End Get
            Set(ByVal Value As String)
                _strToolsFamily_Name = Value
            End Set
        End Property

        Public Property MillToolsInserts_In_Ex() As String
            Get
                Return _strMillToolsInserts_In_Ex
            End Get
            Set(ByVal Value As String)
                _strMillToolsInserts_In_Ex = Value
            End Set
        End Property

        Public Property MillToolsInserts_picNo() As Integer
            Get
                Return _iMillToolsInserts_picNo
            End Get
            Set(ByVal Value As Integer)
                _iMillToolsInserts_picNo = Value
            End Set
        End Property

        ''' <summary>
        ''' Nothing when the stored remark was null, as loaded by `getDetails`.
        ''' </summary>
        Public Property MillToolsInserts_Remarks() As String
            Get
                Return _strMillToolsInserts_Remarks
            End Get
            Set(ByVal Value As String)
                _strMillToolsInserts_Remarks = Value
            End Set
        End Property

#End Region


    End Class

End Namespace
