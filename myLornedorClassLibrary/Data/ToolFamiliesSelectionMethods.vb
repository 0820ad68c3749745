' Turns one thread request, held in UserThreadDetails, into a tool lookup for one tool family. The
' lookup is either SQL text over the Tools table or a DataTable fetched through
' Tools.Tools_Inserts. Each string builder works in the same order: a SELECT DISTINCT of ordering
' code, shank, cutting diameter, length of cut and overall length, then conditions on thread
' profile, unit, internal/external type, pitch, length and family id, appended one after another
' to a single WHERE. Decimal values go in through CStr with commas turned into points, so the SQL
' literal stays valid under a decimal-comma culture. The DataTable methods pass the request's mm
' or inch fields to dtView, or to dtViewSpecial, and keep no state between calls.
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports myLornedorClassLibrary.Tools
Imports System.Web

Namespace Data
    ''' <summary>
    ''' Holds only stateless functions. Every result comes from the UserThreadDetails passed in,
    ''' plus a family id that is either built into the method or given by the caller. SQL-returning
    ''' functions give back unexecuted text.
    ''' </summary>
    Public Module ToolFamiliesSelectionMethods

#Region "Select Tools Query"

#Region "Φέρνουμε τα εργαλεία της οικογένειας MT"

        ''' <summary>
        ''' Builds the SQL for family id 1. Unlike most of the builders below, the Else branch
        ''' accepts any unit value other than mm and fills it with the inch filters, so the result
        ''' always carries a WHERE clause.
        ''' </summary>
        Public Function SelectMTToolsQuery(ByVal clsUserDetails As UserThreadDetails) As String

            ' The variable starts as Nothing and is replaced by the first assignment below. Every
            ' later step appends to it, so the pieces must stay in this order for the SQL to
            ' parse.
            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            ' DISTINCT removes rows that repeat across all five selected columns. The bracketed
            ' aliases become the column headers of the result, so code that reads the result by
            ' header name depends on these exact texts.
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Order Code],"
            ' Only the header text changes with the unit. The selected value is Tools_d in both
            ' cases, with no conversion.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            Else
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(inch)],"
            End If
            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            ' The trailing space lets the WHERE that follows be concatenated directly. Every
            ' filter after the WHERE starts with " AND ", so the WHERE must be written first.
            tmpQuery = tmpQuery & " FROM Tools "
            ' The mm and inch branches differ only in the unit literal and in which of the
            ' request's length and diameter fields are compared.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                ' Profiles 3 and 7 share one set of tools, so a request for either one returns
                ' tools stored under both ids.
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    ' ThreadProfileId goes in as a bare number. For example, profile 2 gives
                    ' "WHERE Tools.Tools_ThreadProfile_Id=2".
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                ' Restricts rows to tools stored in the same unit system as the request.
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
                ' Single quotes in InEx are doubled so the string literal stays closed. With no
                ' wildcard in the pattern, LIKE matches the whole value, and rows marked INEX
                ' match both an IN and an EX request.
                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                ' CStr follows the current culture. A pitch of 1.5 can come out as "1,5", and the
                ' Replace turns it back into "1.5" so the SQL compares the right number.
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                ' Keeps only tools whose length of cut, the column shown as [Length of cut], is at
                ' least the requested thread length in mm. For example, a value of 12 gives
                ' "Tools.Tools_l>=12".
                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                ' The Tools_dth cap against the thread OD is added only when InEx is exactly "IN".
                ' Any other value leaves Tools_dth unrestricted.
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=1"


            Else  '# inch tools 
                ' This branch runs for every unit value that is not mm. It mirrors the mm branch,
                ' but reads the inch length and inch OD from the request.
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"

                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                ' Compares against the inch thread length, matching the 'inch' rows selected by
                ' the unit filter above.
                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=1"


            End If

            ' Returns the assembled SQL text. A typical mm result for an internal profile-2
            ' request ends with "...AND Tools.Tools_dth<=20 AND Tools.Tools_ToolsFamily_id=1".
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας MTB"

        ''' <summary>
        ''' Builds the SQL for family id 2. The Else branch checks for inch again, so a unit that is
        ''' neither mm nor inch leaves the query at "FROM Tools " with no WHERE.
        ''' </summary>
        Public Function SelectMTBToolsQuery(ByVal clsUserDetails As UserThreadDetails) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Order Code],"
            ' An mm request with profile 8 or 9 gets the inch shank header, as inch requests do.
            ' All other mm requests get the mm header. Only the label changes; Tools_d is selected
            ' as stored.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm AndAlso (clsUserDetails.ThreadProfileId = 8 OrElse clsUserDetails.ThreadProfileId = 9) Then 'for Norm_Nmm_9 and NPT_NPTF_8
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(inch)],"
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(inch)],"
            Else
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            End If
            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            tmpQuery = tmpQuery & " FROM Tools "
            ' The filter order matches the MT builder: profile, unit, InEx, pitch, length,
            ' optional Tools_dth cap, and family id last.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=2"

            Else  '# inch tools 
                ' This repeated unit check is what leaves the SQL without a WHERE when the unit is
                ' neither value.
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                    If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                        tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                    Else
                        tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                    End If
                    tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"

                    tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                    tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                    tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                    If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")

                    '___________________TOOL FAMILY NUMBER________________________

                    tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=2"

                End If
            End If
            ' Returns the family-2 SQL. For an inch request it compares the inch length and inch
            ' OD fields.
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας MTQ"

        ''' <summary>
        ''' Builds the SQL for family id 12. Its header choice and filters follow the MTB builder
        ''' step for step; only the family id differs.
        ''' </summary>
        Public Function SelectMTQToolsQuery(ByVal clsUserDetails As UserThreadDetails) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Order Code],"
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm AndAlso (clsUserDetails.ThreadProfileId = 8 OrElse clsUserDetails.ThreadProfileId = 9) Then 'for Norm_Nmm_9 and NPT_NPTF_8
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(inch)],"
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(inch)],"
            Else
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            End If
            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            tmpQuery = tmpQuery & " FROM Tools "
            ' The mm branch reads Length_depthOfThread_mm and ThreadOD_mm.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=12"


            Else  '# inch tools 
                ' As in the MTB builder, a unit that is neither mm nor inch leaves no WHERE
                ' clause.
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                    If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                        tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                    Else
                        tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                    End If
                    tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"

                    tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                    tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                    tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                    If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")

                    '___________________TOOL FAMILY NUMBER________________________

                    tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=12"

                End If
            End If
            ' Returns the family-12 SQL text.
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας MTS"

        ''' <summary>
        ''' Builds the SQL for family id 3, with its own rule for choosing the shank header.
        ''' </summary>
        Public Function SelectMTSToolsQuery(ByVal clsUserDetails As UserThreadDetails) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Order Code],"
            ' mm requests always get the mm header. Inch requests with profile 10 or 11 also get
            ' the mm header, and all other inch requests get the inch header.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch AndAlso (clsUserDetails.ThreadProfileId = 10 OrElse clsUserDetails.ThreadProfileId = 11) Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            Else
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(inch)],"
            End If

            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            tmpQuery = tmpQuery & " FROM Tools "
            ' The filters are the same as in the MT builder, apart from the family id.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=3"


            Else  '# inch tools 
                ' Only an inch request reaches the inch filters. Any other non-mm value leaves the
                ' query with no WHERE.
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                    If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                        tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                    Else
                        tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                    End If
                    tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"

                    tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                    tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                    tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                    If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")

                    '___________________TOOL FAMILY NUMBER________________________

                    tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=3"

                End If
            End If
            ' Returns the family-3 SQL text.
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας SR"

        ''' <summary>
        ''' Fetches family "4" through Tools_Inserts.dtView rather than building SQL here. The
        ''' request's thread profile, unit text, Tpi, length, OD and InEx are passed on in that
        ''' order.
        ''' </summary>
        Public Function SelectSRToolsQuery(ByVal clsUserDetails As UserThreadDetails) As DataTable
            '_______________________________________________________________________________________________________________
            Dim clsTools_Inserts As New Tools.Tools_Inserts
            Dim dtv As DataView = Nothing
            Dim dt As DataTable = Nothing

            ' The length and OD values passed on come from the request's fields for the same unit,
            ' mm or inch, as the unit text.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                dtv = clsTools_Inserts.dtView(clsUserDetails.ThreadProfileId, "mm", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_mm, clsUserDetails.ThreadOD_mm, clsUserDetails.InEx, "4")
                ' DataView.Table is the view's source DataTable. Any row filter or sort kept only
                ' on the view does not carry over into the table returned.
                dt = dtv.Table
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                dtv = clsTools_Inserts.dtView(clsUserDetails.ThreadProfileId, "inch", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_Inch, clsUserDetails.ThreadOD_Inch, clsUserDetails.InEx, "4")
                dt = dtv.Table
            End If

            ' When the unit is neither mm nor inch, no fetch happens and Nothing is returned, so
            ' callers must allow for a null table.
            Return dt

        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας SLE"

        ''' <summary>
        ''' Works like the SR fetch, with family "10" passed to dtView.
        ''' </summary>
        Public Function SelectSLEToolsQuery(ByVal clsUserDetails As UserThreadDetails) As DataTable
            '_______________________________________________________________________________________________________________
            Dim clsTools_Inserts As New Tools.Tools_Inserts
            Dim dtv As DataView = Nothing
            Dim dt As DataTable = Nothing

            ' mm requests pass mm length and OD. Inch requests pass the inch fields.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                dtv = clsTools_Inserts.dtView(clsUserDetails.ThreadProfileId, "mm", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_mm, clsUserDetails.ThreadOD_mm, clsUserDetails.InEx, "10")
                dt = dtv.Table
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                dtv = clsTools_Inserts.dtView(clsUserDetails.ThreadProfileId, "inch", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_Inch, clsUserDetails.ThreadOD_Inch, clsUserDetails.InEx, "10")
                dt = dtv.Table
            End If

            ' Returns Nothing when the unit matches neither branch.
            Return dt

        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας SRS"

        ''' <summary>
        ''' Works like the SR fetch, with family "11" passed to dtView.
        ''' </summary>
        Public Function SelectSRSToolsQuery(ByVal clsUserDetails As UserThreadDetails) As DataTable
            '_______________________________________________________________________________________________________________
            Dim clsTools_Inserts As New Tools.Tools_Inserts
            Dim dtv As DataView = Nothing
            Dim dt As DataTable = Nothing

            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                dtv = clsTools_Inserts.dtView(clsUserDetails.ThreadProfileId, "mm", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_mm, clsUserDetails.ThreadOD_mm, clsUserDetails.InEx, "11")
                dt = dtv.Table
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                dtv = clsTools_Inserts.dtView(clsUserDetails.ThreadProfileId, "inch", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_Inch, clsUserDetails.ThreadOD_Inch, clsUserDetails.InEx, "11")
                dt = dtv.Table
            End If

            ' Returns the source table of the view, or Nothing when the unit is neither value.
            Return dt

        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας MTZ"

        ''' <summary>
        ''' Builds the SQL for family id 5. Both arms of the header choice write the mm label, so
        ''' this family always shows [Shank Dia(mm)].
        ''' </summary>
        Public Function SelectMTZToolsQuery(ByVal clsUserDetails As UserThreadDetails) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Order Code],"
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            Else
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            End If
            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            tmpQuery = tmpQuery & " FROM Tools "
            ' The filters follow the MT builder, with the family id set to 5.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=5"


            Else  '# inch tools 
                ' A unit that is neither mm nor inch leaves the query without a WHERE.
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                    If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                        tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                    Else
                        tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                    End If
                    tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"
                    tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                    tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                    tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                    If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")

                    '___________________TOOL FAMILY NUMBER________________________

                    tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=5"

                End If
            End If
            ' Returns the family-5 SQL text.
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας DMT"

        ''' <summary>
        ''' Builds the SQL for the family given in mToolProf. After the usual filters it also
        ''' requires Tools_DD to exceed half the thread OD. For example, ThreadOD_mm 20 adds "AND
        ''' Tools.Tools_DD&gt;10", and an inch OD of 0.75 adds "AND Tools.Tools_DD&gt;0.375".
        ''' </summary>
        Public Function SelectDMTToolsQuery(ByVal clsUserDetails As UserThreadDetails, ByVal mToolProf As Integer) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            ' This builder names its first column [Ordering Code], not [Order Code]. Code that
            ' reads the result by header must use this name here.
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Ordering Code],"
            ' The shank header is mm for every request, with no unit test.
            tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            tmpQuery = tmpQuery & " FROM Tools "
            ' The mm branch ends with the caller's family id and the half-OD cutting diameter
            ' bound, in that order.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=" & mToolProf

                '___________________ID Diameter_______________________________
                tmpQuery = tmpQuery & " AND Tools.Tools_DD>" & CStr(clsUserDetails.ThreadOD_mm / 2.0).Replace(",", ".")


            Else  '# inch tools 
                ' The inch branch compares the inch length and inch OD, and halves ThreadOD_Inch
                ' for the Tools_DD bound. A unit that is neither value gets no WHERE.
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                    If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                        tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                    Else
                        tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                    End If
                    tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"
                    tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                    tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                    tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                    If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")

                    '___________________TOOL FAMILY NUMBER________________________

                    tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=" & mToolProf

                    '___________________ID Diameter_______________________________
                    tmpQuery = tmpQuery & " AND Tools.Tools_DD>" & CStr(clsUserDetails.ThreadOD_Inch / 2.0).Replace(",", ".")


                End If
            End If
            ' Returns SQL whose family condition is whatever integer the caller passed,
            ' concatenated as text.
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας MTSH"

        ''' <summary>
        ''' Builds the SQL for family id 7. The header follows the MT rule (mm for mm requests, inch
        ''' otherwise), but the filters are guarded by an explicit inch check.
        ''' </summary>
        Public Function SelectMTSHToolsQuery(ByVal clsUserDetails As UserThreadDetails) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Order Code],"
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            Else
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(inch)],"
            End If
            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            tmpQuery = tmpQuery & " FROM Tools "
            ' The filters are the same as in the MT builder, apart from the family id.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=7"


            Else  '# inch tools 
                ' Only an inch request reaches the inch filters. Any other non-mm value gets no
                ' WHERE.
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                    If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                        tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                    Else
                        tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                    End If
                    tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"

                    tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                    tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                    tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                    If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")

                    '___________________TOOL FAMILY NUMBER________________________

                    tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=7"

                End If
            End If
            ' Returns the family-7 SQL text.
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας MMT"

        ''' <summary>
        ''' Builds the SQL for family id 51 by pairing each Tools row (alias a) with rows of
        ''' MultiMasterShanks (alias b). Pitch can match exactly or fall inside a per-tool range,
        ''' and the length test counts the tool's overall length plus the shank's MMTShank_h1.
        ''' </summary>
        Public Function SelectMMTToolsQuery(ByVal clsUserDetails As UserThreadDetails) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            ' Every column comes from the Tools alias a. No shank column is selected, so DISTINCT
            ' folds together rows that differ only in the matching shank.
            tmpQuery = tmpQuery & " a.Tools_OrderingCode as [Order Code],"
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm AndAlso (clsUserDetails.ThreadProfileId = 8 OrElse clsUserDetails.ThreadProfileId = 9) Then 'for Norm_Nmm_9 and NPT_NPTF_8
                tmpQuery = tmpQuery & " a.Tools_d as [Shank Dia(inch)],"
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                ' For inch requests the stored diameter is divided by 25.4 before display. For
                ' example, 12.7 shows as 0.5.
                tmpQuery = tmpQuery & " a.Tools_d/25.4 as [Shank Dia(inch)],"
            Else
                tmpQuery = tmpQuery & " a.Tools_d as [Shank Dia(mm)],"
            End If
            tmpQuery = tmpQuery & " a.Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " a.Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " a.Tools_LL as [Overall Length]"

            ' The comma-separated FROM forms every tool-shank pairing. Later conditions narrow it:
            ' shanks must be of the request's unit, and MMTShank_Type must equal the last three
            ' characters of a.Tools_OrderingCode, so each tool keeps only its own shank types.
            tmpQuery = tmpQuery & " FROM Tools a, MultiMasterShanks b "

            ' Opens a parenthesised OR group, closed by the "))" at the end of whichever range
            ' branch runs. For example, profile 1 with IN and pitch 1.5 gives "(a.Tools_Pitch=1.5
            ' OR (a.Tools_Int_Min<=1.5 AND a.Tools_Int_Max>=1.5))".
            tmpQuery = tmpQuery & " Where (a.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
            ' Only profile 1 uses separate internal and external ranges. The choice between them
            ' depends on InEx being exactly "IN".
            If clsUserDetails.ThreadProfileId = 1 Then
                If clsUserDetails.InEx = "IN" Then
                    tmpQuery = tmpQuery & " OR (a.Tools_Int_Min<=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
                    tmpQuery = tmpQuery & " AND a.Tools_Int_Max>=" & CStr(clsUserDetails.Tpi).Replace(",", ".") & "))"
                Else
                    tmpQuery = tmpQuery & " OR (a.Tools_Ex_Min<=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
                    tmpQuery = tmpQuery & " AND a.Tools_Ex_Max>=" & CStr(clsUserDetails.Tpi).Replace(",", ".") & "))"
                End If

            Else
                ' Every other profile checks the Tools_Tpi_Min and Tools_Tpi_Max range.
                tmpQuery = tmpQuery & " OR (a.Tools_Tpi_Min<=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
                tmpQuery = tmpQuery & " AND a.Tools_Tpi_Max>=" & CStr(clsUserDetails.Tpi).Replace(",", ".") & "))"
            End If

            ' The WHERE is already open, so the profile filter starts with AND here, unlike in the
            ' other builders.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " AND (a.Tools_ThreadProfile_Id=3 OR a.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " AND a.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                ' The unit is filtered on the shank table b, not on a.Tools_mmORinch, so the
                ' shank's unit decides which tools qualify.
                tmpQuery = tmpQuery & " AND b.MMTShank_mmORinch='mm'"
                tmpQuery = tmpQuery & " AND (a.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR a.Tools_In_Ex='INEX')"
                ' A tool qualifies when its overall length plus the shank's h1 reaches the thread
                ' length. For example, LL 30 with h1 25 passes a request of 50 mm.
                tmpQuery = tmpQuery & " AND (a.Tools_LL + b.MMTShank_h1)>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                '_____________________________________TEMPORARY FIX_____________________________________
                tmpQuery = tmpQuery & " AND b.MMTShank_Type= Right(a.Tools_OrderingCode,3)"
                '________________________________________________________________________________________

                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND a.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND a.Tools_ToolsFamily_id=51"

            Else  '# inch tools 
                ' A unit that is neither value gets only the pitch group, with no profile, shank
                ' or family condition.
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then

                    If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                        tmpQuery = tmpQuery & " AND (a.Tools_ThreadProfile_Id=3 OR a.Tools_ThreadProfile_Id=7)"
                    Else
                        tmpQuery = tmpQuery & " AND a.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                    End If
                    tmpQuery = tmpQuery & " AND b.MMTShank_mmORinch='inch'"
                    tmpQuery = tmpQuery & " AND (a.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR a.Tools_In_Ex='INEX')"
                    ' Only Tools_LL is divided by 25.4 before MMTShank_h1 is added. For example,
                    ' LL 50.8 becomes 2, and with h1 1 the sum 3 passes a 2.5 inch request.
                    tmpQuery = tmpQuery & " AND (a.Tools_LL/25.4 + b.MMTShank_h1)>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                    '_____________________________________TEMPORARY FIX_____________________________________
                    tmpQuery = tmpQuery & " AND b.MMTShank_Type= Right(a.Tools_OrderingCode,3)"
                    '________________________________________________________________________________________

                    If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND a.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                    '___________________TOOL FAMILY NUMBER________________________

                    tmpQuery = tmpQuery & " AND a.Tools_ToolsFamily_id=51"

                    ' The IS NULL arm keeps tools that have no remark. In SQL,
                    ' NULL<>'notForInchShanks' is not true, so without it such tools would drop
                    ' out.
                    tmpQuery = tmpQuery & " AND (a.Tools_Remarks<>'notForInchShanks' OR a.Tools_Remarks IS NULL)"

                End If
            End If
            ' Returns the family-51 SQL. For a unit that is neither mm nor inch, it holds only the
            ' pitch group.
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας EMT"

        ''' <summary>
        ''' Builds the SQL for family id 6. The header is mm for both units, and the InEx match
        ''' differs between the mm and inch branches.
        ''' </summary>
        Public Function SelectEMTToolsQuery(ByVal clsUserDetails As UserThreadDetails) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Order Code],"
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            Else
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
            End If
            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            tmpQuery = tmpQuery & " FROM Tools "
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then '# mm tools
                If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                    tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                Else
                    tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                End If
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
                ' In the mm branch the InEx pattern has % on both sides and no separate INEX arm.
                ' Any value containing the request text matches, so IN also matches INEX.
                tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '%" & Replace(clsUserDetails.InEx, "'", "''") & "%')"
                tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")

                '___________________TOOL FAMILY NUMBER________________________

                tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=6"


            Else  '# inch tools 
                ' The inch branch uses the exact LIKE plus INEX form instead. A unit that is
                ' neither value gets no WHERE.
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                    If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then ' # Trapezoidal or UN Profile
                        tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
                    Else
                        tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
                    End If
                    tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"
                    tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"
                    tmpQuery = tmpQuery & " AND Tools.Tools_Pitch=" & CStr(clsUserDetails.Tpi).Replace(",", ".")

                    tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
                    If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")

                    '___________________TOOL FAMILY NUMBER________________________

                    tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=6"

                End If
            End If
            ' Returns the family-6 SQL text.
            Return tmpQuery
        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας SRSH"

        ''' <summary>
        ''' Works like the SR fetch, with family "9" passed to dtView.
        ''' </summary>
        Public Function SelectSRHToolsQuery(ByVal clsUserDetails As UserThreadDetails) As DataTable
            '_______________________________________________________________________________________________________________
            Dim clsTools_Inserts As New Tools.Tools_Inserts
            Dim dtv As DataView = Nothing
            Dim dt As DataTable = Nothing

            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                dtv = clsTools_Inserts.dtView(clsUserDetails.ThreadProfileId, "mm", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_mm, clsUserDetails.ThreadOD_mm, clsUserDetails.InEx, "9")
                dt = dtv.Table
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                dtv = clsTools_Inserts.dtView(clsUserDetails.ThreadProfileId, "inch", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_Inch, clsUserDetails.ThreadOD_Inch, clsUserDetails.InEx, "9")
                dt = dtv.Table
            End If

            ' Returns the view's source table, or Nothing when the unit is neither mm nor inch.
            Return dt

        End Function

#End Region

#Region "Φέρνουμε τα εργαλεία της οικογένειας SRSE"

        ''' <summary>
        ''' Builds the SQL for the family in mToolProf. Pitch is matched only by ranges, never by
        ''' exact equality. Internal requests also get a cap on Tools_DD computed from the thread
        ''' OD, pitch and a coefficient T.
        ''' </summary>
        Public Function SelectMTIToolsQuery(ByVal clsUserDetails As UserThreadDetails, ByVal mToolProf As Integer) As String

            Dim tmpQuery As String = Nothing

            '_______________________________________________________________________________________________________________
            tmpQuery = "SELECT DISTINCT"
            tmpQuery = tmpQuery & " Tools_OrderingCode as [Ordering Code],"
            ' Profile 14 gets the inch shank header. Every other profile gets the mm header in
            ' either unit.
            If clsUserDetails.ThreadProfileId = 14 Then
                tmpQuery = tmpQuery & " Tools_d as [Shank Dia(inch)],"
            Else
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                    tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
                Else
                    tmpQuery = tmpQuery & " Tools_d as [Shank Dia(mm)],"
                End If
            End If
            tmpQuery = tmpQuery & " Tools_DD as [Cutting Dia],"
            tmpQuery = tmpQuery & " Tools_l as [Length of cut],"
            tmpQuery = tmpQuery & " Tools_LL as [Overall Length]"
            tmpQuery = tmpQuery & " FROM Tools "

            'WE want max cut depth and max root weldnig diameter
            If clsUserDetails.ThreadProfileId <> 3 AndAlso clsUserDetails.ThreadProfileId <> 7 Then
                ' The WHERE here depends only on the profile, so every request gets one, whatever
                ' its unit.
                tmpQuery = tmpQuery & " WHERE Tools.Tools_ThreadProfile_Id=" & CStr(clsUserDetails.ThreadProfileId)
            Else 'Trapezoidal or UN
                tmpQuery = tmpQuery & " WHERE (Tools.Tools_ThreadProfile_Id=3 OR Tools.Tools_ThreadProfile_Id=7)"
            End If

            '__________________________________CALCULATION OF MAX CUT DEPTH______________________________________________

            Dim I As Double = 0 '# Half of the thread angle
            Dim E As Double = 0 '# ID root welding dia.
            Dim P As Double = 0 ' # Pitch
            Dim T As Double = 0.54127 '# Tables coefficient
            Dim MaxCutDepth As Double = 0
            ' T stays 0.54127 unless the profile is 3 or 7, in which case it becomes 0.64033
            ' before the formula below uses it.
            If clsUserDetails.ThreadProfileId = 3 OrElse clsUserDetails.ThreadProfileId = 7 Then 'Trapezoidal or UN
                T = 0.64033
            End If

            ' mm requests take ThreadOD_mm as E and TpiInMM as P.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                E = clsUserDetails.ThreadOD_mm
                P = clsUserDetails.TpiInMM
            Else
                ' Inch threads take the inch diameter and the pitch in inch (TpiInMM / 25.4, so 20
                ' TPI gives 0.05). The exceptions are profile 14, and profile 1 with family 17,
                ' which take ThreadOD_mm and TpiInMM. Within each branch E and P are always read in
                ' the same unit.
                If clsUserDetails.ThreadProfileId <> 14 AndAlso (clsUserDetails.ThreadProfileId <> 1 OrElse mToolProf <> 17) Then
                    E = clsUserDetails.ThreadOD_Inch
                    P = clsUserDetails.TpiInMM / 25.4
                Else
                    E = clsUserDetails.ThreadOD_mm
                    P = clsUserDetails.TpiInMM
                End If

            End If
            ' When this skip applies, no Tools_DD cap is added, even for IN requests.
            If clsUserDetails.ThreadProfileId = 13 AndAlso mToolProf = 17 Then
                '# Thread depth only for APU carbide cam chassis.
            Else
                ' For example, mm profile 2 with E 20 and P 1.5 gives 20 − 2·0.54127·1.5 − 0.005 =
                ' 18.37119. Inch E 0.75 with P 0.05 gives 0.690873. The same 0.005 is subtracted
                ' whatever unit E is in.
                MaxCutDepth = E - (2 * T * P) - 0.005

                '___________________________________________________________________________________________________________
                If clsUserDetails.InEx = "IN" Then tmpQuery = tmpQuery & " AND Tools_DD<=" & CStr(MaxCutDepth).Replace(",", ".")
            End If


            ' Unlike the other builders, the unit condition comes after the cut-depth cap. Any
            ' unit other than mm falls to the 'inch' literal.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='mm'"
            Else
                tmpQuery = tmpQuery & " AND Tools.Tools_mmORinch='inch'"
            End If


            ' The InEx test is the exact LIKE plus INEX form used in most builders.
            tmpQuery = tmpQuery & " AND (Tools.Tools_In_Ex LIKE '" & Replace(clsUserDetails.InEx, "'", "''") & "' OR Tools.Tools_In_Ex='INEX')"

            ' Profiles 1 and 13 use the internal or external range, chosen by InEx. All other
            ' profiles use the Tools_Tpi range. For example, Tpi 20 on profile 7 gives
            ' "Tools_Tpi_Min<=20 AND Tools_Tpi_Max>=20".
            If clsUserDetails.ThreadProfileId = 1 OrElse clsUserDetails.ThreadProfileId = 13 Then
                If clsUserDetails.InEx = "IN" Then
                    tmpQuery = tmpQuery & " AND Tools.Tools_Int_Min<=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
                    tmpQuery = tmpQuery & " AND Tools.Tools_Int_Max>=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
                Else
                    tmpQuery = tmpQuery & " AND Tools.Tools_Ex_Min<=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
                    tmpQuery = tmpQuery & " AND Tools.Tools_Ex_Max>=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
                End If
            Else
                tmpQuery = tmpQuery & " AND Tools.Tools_Tpi_Min<=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
                tmpQuery = tmpQuery & " AND Tools.Tools_Tpi_Max>=" & CStr(clsUserDetails.Tpi).Replace(",", ".")
            End If


            ' The length of cut is compared with the thread length for the request's unit. A
            ' non-mm unit reads the inch field.
            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_mm).Replace(",", ".")
            Else
                tmpQuery = tmpQuery & " AND Tools.Tools_l>=" & CStr(clsUserDetails.Length_depthOfThread_Inch).Replace(",", ".")
            End If
            ' The Tools_dth cap, like the cut-depth cap, applies only when InEx is exactly "IN".
            If clsUserDetails.InEx = "IN" Then
                If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                    tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_mm).Replace(",", ".")
                Else
                    tmpQuery = tmpQuery & " AND Tools.Tools_dth<=" & CStr(clsUserDetails.ThreadOD_Inch).Replace(",", ".")
                End If
            End If

            '___________________TOOL FAMILY NUMBER________________________

            tmpQuery = tmpQuery & " AND Tools.Tools_ToolsFamily_id=" & mToolProf

            ' The family id from mToolProf is the last condition. A finished internal mm request
            ' reads "...AND Tools.Tools_dth<=20 AND Tools.Tools_ToolsFamily_id=" followed by that
            ' id.
            Return tmpQuery
        End Function

#End Region

#End Region

#Region "Creating Product Code String for DTR and CMT Inserts for no master shanks"

        ''' <summary>
        ''' Fetches through dtViewSpecial, passing the caller's tmpId where the other fetches pass a
        ''' fixed family string, and handing outResult on by reference. What ends up in outResult is
        ''' decided by dtViewSpecial.
        ''' </summary>
        Public Function SelectDTRorCMTToolsQuery(ByVal clsUserDetails As UserThreadDetails, ByVal tmpId As String, ByRef outResult As Dictionary(Of String, Double)) As DataTable

            Dim clsTools_Inserts As New Tools.Tools_Inserts
            Dim dtv As DataView = Nothing
            Dim dt As DataTable = Nothing

            If clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.mm Then
                ' mm requests pass the mm length and OD. Inch requests pass the inch fields.
                dtv = clsTools_Inserts.dtViewSpecial(clsUserDetails.ThreadProfileId, "mm", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_mm, clsUserDetails.ThreadOD_mm, clsUserDetails.InEx, tmpId, outResult)
                dt = dtv.Table
            ElseIf clsUserDetails.Product_mmORinch = UserThreadDetails.e_Product_mmORinch.inch Then
                dtv = clsTools_Inserts.dtViewSpecial(clsUserDetails.ThreadProfileId, "inch", clsUserDetails.Tpi, clsUserDetails.Length_depthOfThread_Inch, clsUserDetails.ThreadOD_Inch, clsUserDetails.InEx, tmpId, outResult)
                dt = dtv.Table
            End If

            ' Returns the view's source table, or Nothing, with outResult left untouched, when the
            ' unit is neither mm nor inch.
            Return dt

        End Function


#End Region


    End Module
End Namespace
