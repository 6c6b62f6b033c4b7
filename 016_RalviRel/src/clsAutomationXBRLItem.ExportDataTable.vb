' Builds the in-memory tables used for an XBRL export by filling class-level DataTables from the
' database. When the "with record" box is ticked, one query fetches every XBRL item of the chosen
' set for the current group. The rows are then split by their ObreRixSource value into
' per-statement tables; the balance-sheet and profit-and-loss rows each go to one of two tables,
' picked by sMethodBS or sMethodPL. Three lookup lists (XBRL type, amount type, value type) are
' loaded in every case. The method only appends rows and never clears a table, so a second call on
' the same instance adds duplicate rows.
Imports FMergeBusiness.clsCommon
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop

Partial Public Class clsAutomationXBRLItem
    Inherits FMergeBusiness.clsData

#Region " Member Variables Declare "
#End Region

#Region " Local Functions "
    ' Name     : gf_InitializeExportDataTable
    ' Function : To fill the exporting data's data tables
    Private Function gf_InitializeExportDataTable(ByRef chkWithRecord As CheckBox, _
                                                  ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                                  ByRef sMethodBS As String, ByRef sMethodPL As String) As Boolean
        ' Any exception, such as a target table lacking one of the columns written below, jumps to
        ' the Catch. Rows already added before the failure stay in their tables.
        Try
            ' nRec is the shared loop counter for every loop below. sSQL and dtsResult are reused
            ' for each of the four queries.
            Dim nRec As Integer, dtsResult As DataSet, sSQL As String = ""

            ' The result is set to True up front, and only the Catch block turns it to False. An
            ' empty result set therefore still counts as success.
            gf_InitializeExportDataTable = True

            ' dtsResult starts as an empty DataSet so it is never Nothing, even when the item
            ' query is skipped.
            dtsResult = New DataSet()

            ' When the box is unchecked, the item tables are left untouched and only the three
            ' lookup tables further down get filled.
            If chkWithRecord.Checked Then
                ' Each array holds the rows of the fetched item table that belong to one
                ' statement. Every array is copied field by field into its matching export table.
                Dim rowsBSCuNonCu As DataRow()
                Dim rowsPLFunction As DataRow()
                Dim rowsSOCI As DataRow()
                Dim rowsSOCF As DataRow()
                Dim rowsSOCIE As DataRow()
                Dim rowsNotes As DataRow()

                ' Retrieve All XBRL Item in selected XBRL Set
                sSQL = _
                    "SELECT B.Code AS SectionCode, B.Description AS Section, ObreRixSource, E.Description AS ObreRixSourceDesc,        " & _
                        "A.Code AS ItemCode, A.Description AS Item, ElementLabel, ElementID, F.Description AS AmountType, Remarks,        " & _
                        "G.Description AS ValueType " & _
                    "FROM M_XBRL_Item A WITH (NOLOCK) " & _
                        "INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON      " & _
                            "A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code      " & _
                        "INNER JOIN M_XBRL_SectionDetail C WITH (NOLOCK) ON      " & _
                            "B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code AND A.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code      " & _
                        "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON E.ParameterID = ObreRixSource      " & _
                        "INNER JOIN      " & _
                        "(SELECT 0 AS ParameterID, '' Description       " & _
                         "UNION ALL       " & _
                         "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'AmountType') F ON      " & _
                            "ISNULL(AmountType, 0) = F.ParameterID      " & _
                        "INNER JOIN M_SystemParameter G WITH (NOLOCK) ON ValueType = G.ParameterID " & _
                    "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND B.Fin_XBRL_Set_Code = '" & Replace(cboXBRLSet.Text("Fin_XBRL_Set_Code"), "'", "''") & "' AND       " & _
                        "E.ParameterType = 'XBRLType' AND G.ParameterType = 'XBRLValueType' " & _
                    "ORDER BY B.Code, A.Code"

                ' The query joins each item to its section, section detail, source description and
                ' value-type description. Because these are inner joins, an item whose
                ' ObreRixSource or ValueType has no matching parameter row is dropped. A NULL
                ' AmountType becomes 0 and joins to the extra row (0, ''), so such items are kept
                ' with an empty amount-type description. Single quotes in GroupId and the set code
                ' are doubled before being placed in the SQL text.
                dtsResult = gf_NewExecuteDataset(sSQL)
                ' Both guards leave every item table empty when the query returns no table or no
                ' rows.
                If dtsResult.Tables.Count > 0 Then
                    If dtsResult.Tables(0).Rows.Count > 0 Then
                        ' Rows with ObreRixSource 1 are the balance-sheet items. The sort repeats
                        ' the SQL ORDER BY, because SectionCode and ItemCode are the aliases of
                        ' B.Code and A.Code.
                        rowsBSCuNonCu = dtsResult.Tables(0).Select("ObreRixSource = '1'", "SectionCode, ItemCode")
                        If rowsBSCuNonCu.Length > 0 Then
                            ' sMethodBS "1" sends the balance-sheet rows to dtExportBSCuNonCu and
                            ' "2" sends them to dtExportBSOL. Any other value, such as "" or "3",
                            ' leaves both tables empty even though matching rows exist.
                            If sMethodBS = "1" Then
                                For nRec = 0 To rowsBSCuNonCu.Length - 1
                                    Dim drNew As DataRow = dtExportBSCuNonCu.NewRow()
                                    drNew("SectionCode") = rowsBSCuNonCu(nRec)("SectionCode")
                                    drNew("Section") = rowsBSCuNonCu(nRec)("Section")
                                    ' The export column named ObreRixSource receives the text
                                    ' description (ObreRixSourceDesc), not the numeric source ID.
                                    drNew("ObreRixSource") = rowsBSCuNonCu(nRec)("ObreRixSourceDesc")
                                    drNew("ItemCode") = rowsBSCuNonCu(nRec)("ItemCode")
                                    drNew("Item") = rowsBSCuNonCu(nRec)("Item")
                                    ' The query's ElementLabel column is stored under the export
                                    ' column name ElementText.
                                    drNew("ElementText") = rowsBSCuNonCu(nRec)("ElementLabel")
                                    drNew("ElementID") = rowsBSCuNonCu(nRec)("ElementID")
                                    drNew("AmountType") = rowsBSCuNonCu(nRec)("AmountType")
                                    drNew("Remarks") = rowsBSCuNonCu(nRec)("Remarks")
                                    drNew("ValueType") = rowsBSCuNonCu(nRec)("ValueType")
                                    dtExportBSCuNonCu.Rows.Add(drNew)
                                Next nRec
                            End If

                            ' This check is separate from the "1" branch above, but a single
                            ' string can match only one of them, so each row lands in at most one
                            ' of the two tables.
                            If sMethodBS = "2" Then
                                For nRec = 0 To rowsBSCuNonCu.Length - 1
                                    Dim drNew As DataRow = dtExportBSOL.NewRow()
                                    drNew("SectionCode") = rowsBSCuNonCu(nRec)("SectionCode")
                                    drNew("Section") = rowsBSCuNonCu(nRec)("Section")
                                    drNew("ObreRixSource") = rowsBSCuNonCu(nRec)("ObreRixSourceDesc")
                                    drNew("ItemCode") = rowsBSCuNonCu(nRec)("ItemCode")
                                    drNew("Item") = rowsBSCuNonCu(nRec)("Item")
                                    drNew("ElementText") = rowsBSCuNonCu(nRec)("ElementLabel")
                                    drNew("ElementID") = rowsBSCuNonCu(nRec)("ElementID")
                                    drNew("AmountType") = rowsBSCuNonCu(nRec)("AmountType")
                                    drNew("Remarks") = rowsBSCuNonCu(nRec)("Remarks")
                                    drNew("ValueType") = rowsBSCuNonCu(nRec)("ValueType")
                                    dtExportBSOL.Rows.Add(drNew)
                                Next nRec
                            End If
                        End If

                        ' Rows with ObreRixSource 2 are the profit-and-loss items, and sMethodPL
                        ' chooses their destination the same way sMethodBS does above.
                        rowsPLFunction = dtsResult.Tables(0).Select("ObreRixSource = '2'", "SectionCode, ItemCode")
                        If rowsPLFunction.Length > 0 Then
                            ' sMethodPL "1" fills dtExportPLFunction.
                            If sMethodPL = "1" Then
                                For nRec = 0 To rowsPLFunction.Length - 1
                                    Dim drNew As DataRow = dtExportPLFunction.NewRow()
                                    drNew("SectionCode") = rowsPLFunction(nRec)("SectionCode")
                                    drNew("Section") = rowsPLFunction(nRec)("Section")
                                    drNew("ObreRixSource") = rowsPLFunction(nRec)("ObreRixSourceDesc")
                                    drNew("ItemCode") = rowsPLFunction(nRec)("ItemCode")
                                    drNew("Item") = rowsPLFunction(nRec)("Item")
                                    drNew("ElementText") = rowsPLFunction(nRec)("ElementLabel")
                                    drNew("ElementID") = rowsPLFunction(nRec)("ElementID")
                                    drNew("AmountType") = rowsPLFunction(nRec)("AmountType")
                                    drNew("Remarks") = rowsPLFunction(nRec)("Remarks")
                                    drNew("ValueType") = rowsPLFunction(nRec)("ValueType")
                                    dtExportPLFunction.Rows.Add(drNew)
                                Next nRec
                            End If

                            ' sMethodPL "2" fills dtExportPLNature. Any other value drops the
                            ' profit-and-loss rows from the export.
                            If sMethodPL = "2" Then
                                For nRec = 0 To rowsPLFunction.Length - 1
                                    Dim drNew As DataRow = dtExportPLNature.NewRow()
                                    drNew("SectionCode") = rowsPLFunction(nRec)("SectionCode")
                                    drNew("Section") = rowsPLFunction(nRec)("Section")
                                    drNew("ObreRixSource") = rowsPLFunction(nRec)("ObreRixSourceDesc")
                                    drNew("ItemCode") = rowsPLFunction(nRec)("ItemCode")
                                    drNew("Item") = rowsPLFunction(nRec)("Item")
                                    drNew("ElementText") = rowsPLFunction(nRec)("ElementLabel")
                                    drNew("ElementID") = rowsPLFunction(nRec)("ElementID")
                                    drNew("AmountType") = rowsPLFunction(nRec)("AmountType")
                                    drNew("Remarks") = rowsPLFunction(nRec)("Remarks")
                                    drNew("ValueType") = rowsPLFunction(nRec)("ValueType")
                                    dtExportPLNature.Rows.Add(drNew)
                                Next nRec
                            End If
                        End If

                        ' Source 3 has only one target table, so no method flag is consulted.
                        rowsSOCI = dtsResult.Tables(0).Select("ObreRixSource = '3'", "SectionCode, ItemCode")
                        If rowsSOCI.Length > 0 Then
                            For nRec = 0 To rowsSOCI.Length - 1
                                Dim drNew As DataRow = dtExportSOCI.NewRow()
                                drNew("SectionCode") = rowsSOCI(nRec)("SectionCode")
                                drNew("Section") = rowsSOCI(nRec)("Section")
                                drNew("ObreRixSource") = rowsSOCI(nRec)("ObreRixSourceDesc")
                                drNew("ItemCode") = rowsSOCI(nRec)("ItemCode")
                                drNew("Item") = rowsSOCI(nRec)("Item")
                                drNew("ElementText") = rowsSOCI(nRec)("ElementLabel")
                                drNew("ElementID") = rowsSOCI(nRec)("ElementID")
                                drNew("AmountType") = rowsSOCI(nRec)("AmountType")
                                drNew("Remarks") = rowsSOCI(nRec)("Remarks")
                                drNew("ValueType") = rowsSOCI(nRec)("ValueType")
                                dtExportSOCI.Rows.Add(drNew)
                            Next nRec
                        End If

                        ' Source 4 goes straight to dtExportSOCF, with the same column mapping as
                        ' every other item table.
                        rowsSOCF = dtsResult.Tables(0).Select("ObreRixSource = '4'", "SectionCode, ItemCode")
                        If rowsSOCF.Length > 0 Then
                            For nRec = 0 To rowsSOCF.Length - 1
                                Dim drNew As DataRow = dtExportSOCF.NewRow()
                                drNew("SectionCode") = rowsSOCF(nRec)("SectionCode")
                                drNew("Section") = rowsSOCF(nRec)("Section")
                                drNew("ObreRixSource") = rowsSOCF(nRec)("ObreRixSourceDesc")
                                drNew("ItemCode") = rowsSOCF(nRec)("ItemCode")
                                drNew("Item") = rowsSOCF(nRec)("Item")
                                drNew("ElementText") = rowsSOCF(nRec)("ElementLabel")
                                drNew("ElementID") = rowsSOCF(nRec)("ElementID")
                                drNew("AmountType") = rowsSOCF(nRec)("AmountType")
                                drNew("Remarks") = rowsSOCF(nRec)("Remarks")
                                drNew("ValueType") = rowsSOCF(nRec)("ValueType")
                                dtExportSOCF.Rows.Add(drNew)
                            Next nRec
                        End If

                        ' Source 5 goes straight to dtExportSOCIE.
                        rowsSOCIE = dtsResult.Tables(0).Select("ObreRixSource = '5'", "SectionCode, ItemCode")
                        If rowsSOCIE.Length > 0 Then
                            For nRec = 0 To rowsSOCIE.Length - 1
                                Dim drNew As DataRow = dtExportSOCIE.NewRow()
                                drNew("SectionCode") = rowsSOCIE(nRec)("SectionCode")
                                drNew("Section") = rowsSOCIE(nRec)("Section")
                                drNew("ObreRixSource") = rowsSOCIE(nRec)("ObreRixSourceDesc")
                                drNew("ItemCode") = rowsSOCIE(nRec)("ItemCode")
                                drNew("Item") = rowsSOCIE(nRec)("Item")
                                drNew("ElementText") = rowsSOCIE(nRec)("ElementLabel")
                                drNew("ElementID") = rowsSOCIE(nRec)("ElementID")
                                drNew("AmountType") = rowsSOCIE(nRec)("AmountType")
                                drNew("Remarks") = rowsSOCIE(nRec)("Remarks")
                                drNew("ValueType") = rowsSOCIE(nRec)("ValueType")
                                dtExportSOCIE.Rows.Add(drNew)
                            Next nRec
                        End If

                        ' Sources 6 and 7 are merged into the single notes table, still ordered by
                        ' section and item code. A row with any source value outside 1 to 7 is
                        ' fetched but copied nowhere.
                        rowsNotes = dtsResult.Tables(0).Select("ObreRixSource IN ('6','7')", "SectionCode, ItemCode")
                        If rowsNotes.Length > 0 Then
                            For nRec = 0 To rowsNotes.Length - 1
                                Dim drNew As DataRow = dtExportNotes.NewRow()
                                drNew("SectionCode") = rowsNotes(nRec)("SectionCode")
                                drNew("Section") = rowsNotes(nRec)("Section")
                                drNew("ObreRixSource") = rowsNotes(nRec)("ObreRixSourceDesc")
                                drNew("ItemCode") = rowsNotes(nRec)("ItemCode")
                                drNew("Item") = rowsNotes(nRec)("Item")
                                drNew("ElementText") = rowsNotes(nRec)("ElementLabel")
                                drNew("ElementID") = rowsNotes(nRec)("ElementID")
                                drNew("AmountType") = rowsNotes(nRec)("AmountType")
                                drNew("Remarks") = rowsNotes(nRec)("Remarks")
                                drNew("ValueType") = rowsNotes(nRec)("ValueType")
                                dtExportNotes.Rows.Add(drNew)
                            Next nRec
                        End If
                    End If
                End If
            End If

            ' Retrieve Parameter Type
            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLType' ORDER BY ParameterID "
            ' This step runs whether or not the box is checked. It uses gf_ExecuteDataset, not the
            ' gf_NewExecuteDataset helper used for the item query. The rows come back ordered by
            ' ParameterID.
            dtsResult = gf_ExecuteDataset(sSQL)
            With dtsResult
                If .Tables.Count > 0 Then
                    ' Inside this nested With, ".Rows" refers to the query result's first table,
                    ' not to dtExportFinSource.
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim row As DataRow

                            For nRec = 0 To .Rows.Count - 1
                                ' NewRow creates a row with dtExportFinSource's own schema, so
                                ' that table must already have ParameterID and Description
                                ' columns. Otherwise the assignments throw and the method returns
                                ' False.
                                row = dtExportFinSource.NewRow
                                row("ParameterID") = .Rows(nRec)("ParameterID")
                                row("Description") = .Rows(nRec)("Description")

                                dtExportFinSource.Rows.Add(row)
                            Next
                        End If
                    End With
                End If
            End With

            ' Retrieve Amount Type
            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'AmountType' ORDER BY ParameterID "
            ' The amount-type list is queried from the same parameter table as the AmountType join
            ' above. It has no extra (0, '') row, so the exported list holds only the stored
            ' amount types.
            dtsResult = gf_ExecuteDataset(sSQL)
            With dtsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim row As DataRow

                            ' Each fetched amount type becomes one row in dtExportAmountType, in
                            ' ParameterID order.
                            For nRec = 0 To .Rows.Count - 1
                                row = dtExportAmountType.NewRow
                                row("ParameterID") = .Rows(nRec)("ParameterID")
                                row("Description") = .Rows(nRec)("Description")

                                dtExportAmountType.Rows.Add(row)
                            Next
                        End If
                    End With
                End If
            End With

            ' Retrieve Value Type
            sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLValueType' ORDER BY ParameterID"
            ' The value-type list uses the same parameter type ('XBRLValueType') that the item
            ' query joined on for each item's ValueType description.
            dtsResult = gf_ExecuteDataset(sSQL)
            With dtsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim row As DataRow

                            ' Each value type is appended to dtExportValueType in the same way as
                            ' the two lookup lists above.
                            For nRec = 0 To .Rows.Count - 1
                                row = dtExportValueType.NewRow
                                row("ParameterID") = .Rows(nRec)("ParameterID")
                                row("Description") = .Rows(nRec)("Description")

                                dtExportValueType.Rows.Add(row)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The exception goes to the shared error handler with True as its second argument, and
            ' execution then continues to the False return below.
            gclsError.gf_ErrorHandler(ex, True)

            ' A False result reports that filling stopped partway. Tables that were filled before
            ' the exception keep their rows.
            gf_InitializeExportDataTable = False
        End Try

    End Function
#End Region


End Class
