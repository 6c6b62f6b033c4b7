' Validates each row of an imported XBRL item worksheet and, for rows that pass, stages new item,
' section and section-detail rows in DataTables supplied by the caller. Every row runs through a
' fixed chain of checks: section, ObreRix source, item, element ID and amount type, then value
' type. Each check is gated by a per-row flag, so the first failure is the only one logged for
' that row. Failures go to the shared error log with the row number, a column letter and a message
' code. The staging tables also hold what earlier rows of the same sheet have added, so later rows
' are checked against those rows as well as against the lookups.
Imports FMergeBusiness
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Math


Partial Public Class clsAutomationXBRLItem
    Inherits clsData
    ''' <summary>
    ''' Returns True only when every spreadsheet row passes. A failed row does not stop the loop, so
    ''' each bad row gets its own log entry. The four staging tables are read and appended to in
    ''' place. They must already carry the columns used in the filters and new rows below, such as
    ''' Code, Description, SectionCode, ElementID, AmountType and ObreRixSource. Only the first
    ''' table of the dataset is read, and its columns are looked up by name.
    ''' </summary>
    Private Function gf_ValidatedImportXBRLItemExcel(ByRef lExcelDataset As DataSet, ByRef sParameterID As String, ByRef tblErrorLog As DataTable, ByRef sFin_XBRL_Set_Code As String, ByRef dtblXBRLItem As DataTable, ByRef dtblXBRLSection As DataTable, ByRef dtblXBRLSectionDetail As DataTable, ByRef dtblXBRLItemShared As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Try
            ' Starts True and is only ever set to False, so one failed row makes the whole import
            ' invalid while the remaining rows are still checked. With no table or no rows the
            ' loop never runs and True is returned.
            Dim blnValid As Boolean = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                ' Reset to True for each row. Every later block tests it, so once
                                ' one check fails the rest are skipped for that row and nothing is
                                ' staged for it.
                                Dim blnChecked As Boolean = True
                                ' Per-row results filled by the ByRef lookups below. An empty
                                ' sXBRLSectionCode or sXBRLItemCode after its lookup marks the
                                ' section or item as new, and that decides both which conflict
                                ' checks run and what is staged at the end.
                                Dim sXBRLSectionCode As String = ""
                                Dim sObreRixSourceDesc As String = ""
                                Dim sXBRLItemCode As String = ""
                                Dim sElementID As String = ""
                                Dim sElementLabel As String = ""
                                Dim sRemarks As String = ""
                                Dim sValueType As String = ""
                                Dim sAmountType As String = ""
                                Dim sValueTypeCode As String = ""

                                ' The return value is ignored here; only the code written into
                                ' sXBRLSectionCode is used afterwards.
                                Call gf_ValidatedXBRLSection(Trim(.Rows(i).Item("SectionCode")), Trim(.Rows(i).Item("Section")), sFin_XBRL_Set_Code, sXBRLSectionCode)
                                If sXBRLSectionCode = "" Then
                                    ' Runs only for a section not found by the lookup. A True from
                                    ' the duplicate check logs message 12 against column A and
                                    ' stops the row. Row numbers are i + 1, so the first row of
                                    ' the table is reported as 1.
                                    If gf_ValidatedXBRLSectionDuplicated(Trim(.Rows(i).Item("SectionCode")), Trim(.Rows(i).Item("Section")), sFin_XBRL_Set_Code) = True Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(i + 1), sOriWorksheetName, CStr(12), "XBRL Section") : blnValid = False : blnChecked = False
                                End If

                                If blnChecked Then
                                    If sXBRLSectionCode = "" Then
                                        ' Same pattern keyed on the section description, logged
                                        ' against column B with the same message code 12.
                                        If gf_ValidatedXBRLSectionDescDuplicated(Trim(.Rows(i).Item("SectionCode")), Trim(.Rows(i).Item("Section")), sFin_XBRL_Set_Code) = True Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(i + 1), sOriWorksheetName, CStr(12), "XBRL Section") : blnValid = False : blnChecked = False
                                    End If
                                End If

                                If blnChecked Then
                                    If sXBRLSectionCode = "" Then
                                        If dtblXBRLSection.Rows.Count > 0 Then
                                            Dim sXBRLSectionCode3 As String = Trim(.Rows(i).Item("SectionCode"))
                                            ' Single quotes are doubled because the values are
                                            ' spliced into a DataTable.Select filter, where a
                                            ' quote ends a string literal. A code such as Q'1
                                            ' becomes Q''1 in the filter and still matches the
                                            ' stored Q'1.
                                            sXBRLSectionCode3 = sXBRLSectionCode3.Replace("'", "''")
                                            Dim sXBRLSectionDesc3 As String = Trim(.Rows(i).Item("Section"))
                                            sXBRLSectionDesc3 = sXBRLSectionDesc3.Replace("'", "''")
                                            ' Catches a code reused with a different description
                                            ' among the staged sections. Example: row 1 stages S1
                                            ' with Assets; a later row giving S1 with Liabilities
                                            ' finds that row here and fails with message 14 in
                                            ' column A.
                                            Dim rowXBRLSection3 As DataRow() = dtblXBRLSection.Select("Code = '" & sXBRLSectionCode3 & "' AND Description <> '" & sXBRLSectionDesc3 & "'")
                                            If rowXBRLSection3.Length > 0 Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(i + 1), sOriWorksheetName, CStr(14), "XBRL Section") : blnValid = False : blnChecked = False
                                        End If
                                    End If
                                End If

                                If blnChecked Then
                                    If sXBRLSectionCode = "" Then
                                        If dtblXBRLSection.Rows.Count > 0 Then
                                            Dim sXBRLSectionCode2 As String = Trim(.Rows(i).Item("SectionCode"))
                                            sXBRLSectionCode2 = sXBRLSectionCode2.Replace("'", "''")
                                            Dim sXBRLSectionDesc2 As String = Trim(.Rows(i).Item("Section"))
                                            sXBRLSectionDesc2 = sXBRLSectionDesc2.Replace("'", "''")
                                            ' The mirror case: the same description under another
                                            ' code. Continuing the example, a row giving S2 with
                                            ' Assets matches the staged S1 row and fails with
                                            ' message 15 in column B.
                                            Dim rowXBRLSection2 As DataRow() = dtblXBRLSection.Select("Code <> '" & sXBRLSectionCode2 & "' AND Description = '" & sXBRLSectionDesc2 & "'")
                                            If rowXBRLSection2.Length > 0 Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(i + 1), sOriWorksheetName, CStr(15), "XBRL Section") : blnValid = False : blnChecked = False
                                        End If
                                    End If
                                End If


                                If blnChecked Then
                                    ' Mode 0 fills sObreRixSourceDesc. When it fails, mode 1
                                    ' fills the text logged in column C, and the row fails only if
                                    ' that second call also returns False.
                                    If Not gf_ValidatedObreRixSource(Trim(.Rows(i).Item("ObreRixSource")), sParameterID, 0, sObreRixSourceDesc) Then
                                        Dim sObreRixSource As String = ""
                                        If Not gf_ValidatedObreRixSource(Trim(.Rows(i).Item("ObreRixSource")), sParameterID, 1, sObreRixSource) Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(i + 1), sOriWorksheetName, CStr(16), sObreRixSource) : blnValid = False : blnChecked = False
                                    End If
                                End If

                                If blnChecked Then
                                    If sXBRLSectionCode <> "" Then
                                        ' For a section already on record, the ObreRix source
                                        ' must match the one held for that section code. Failure
                                        ' is logged in column C with a fixed message.
                                        If Not gf_ValidatedObreRixSourceDuplicated(Trim(.Rows(i).Item("ObreRixSource")), sParameterID, sXBRLSectionCode, sObreRixSourceDesc) Then
                                            Dim sError As String = ""
                                            sError = "System detected that this ObreRix Source you provide is not match with this XBRL Section Code on system"
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(i + 1), sOriWorksheetName, CStr(16), sError) : blnValid = False : blnChecked = False
                                        End If
                                    End If
                                End If

                                If blnChecked Then
                                    If sXBRLSectionCode = "" Then
                                        ' With no detail rows yet there is nothing to conflict
                                        ' with, so the first row for a new section passes this
                                        ' check.
                                        If dtblXBRLSectionDetail.Rows.Count > 0 Then
                                            Dim sXBRLSectionCode2 As String = Trim(.Rows(i).Item("SectionCode"))
                                            sXBRLSectionCode2 = sXBRLSectionCode2.Replace("'", "''")
                                            ' For a section not yet on record, every spreadsheet
                                            ' row using this section code must carry the same
                                            ' ObreRix source as the row that first added a
                                            ' section detail for it.
                                            Dim rowsXBRLSectionDetail As DataRow() = dtblXBRLSectionDetail.Select("SectionCode = '" & sXBRLSectionCode2 & "' AND ObreRixSource <> '" & sObreRixSourceDesc & "'")
                                            ' Example: row 2 stages section S9 with source X; row
                                            ' 5 gives S9 with source Y, finds that detail and is
                                            ' rejected with this message in column C.
                                            If rowsXBRLSectionDetail.Length > 0 Then
                                                Dim sError As String = ""
                                                sError = "ObreRix source description is different. You must define same ObreRix source on this XBRL Section code."
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(i + 1), sOriWorksheetName, CStr(16), sError) : blnValid = False : blnChecked = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnChecked Then
                                    ' Unlike the section lookup, this call's return value is used:
                                    ' False logs message 17 in column D. An empty sXBRLItemCode
                                    ' afterwards is treated as a new item by the checks below.
                                    If Not gf_ValidatedXBRLItem(Trim(.Rows(i).Item("XBRLItemCode")), Trim(.Rows(i).Item("XBRLItemDesc")), sFin_XBRL_Set_Code, sXBRLItemCode) Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(i + 1), sOriWorksheetName, CStr(17), "XBRL Item") : blnValid = False : blnChecked = False
                                End If

                                If blnChecked Then
                                    If sXBRLItemCode = "" Then
                                        ' Item duplicates are handled like section duplicates, but
                                        ' are logged on columns D and E with message codes 12 and
                                        ' 13.
                                        If gf_ValidatedXBRLItemDuplicated(Trim(.Rows(i).Item("XBRLItemCode")), Trim(.Rows(i).Item("XBRLItemDesc")), sFin_XBRL_Set_Code) = True Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(i + 1), sOriWorksheetName, CStr(12), "XBRL Item") : blnValid = False : blnChecked = False
                                    End If
                                End If

                                If blnChecked Then
                                    If sXBRLItemCode = "" Then
                                        If gf_ValidatedXBRLItemDescDuplicated(Trim(.Rows(i).Item("XBRLItemCode")), Trim(.Rows(i).Item("XBRLItemDesc")), sFin_XBRL_Set_Code) = True Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(i + 1), sOriWorksheetName, CStr(13), "XBRL Item") : blnValid = False : blnChecked = False
                                    End If
                                End If

                                If blnChecked Then
                                    If sXBRLItemCode = "" Then
                                        If dtblXBRLItem.Rows.Count > 0 Then
                                            Dim sXBRLItemCode3 As String = Trim(.Rows(i).Item("XBRLItemCode"))
                                            sXBRLItemCode3 = sXBRLItemCode3.Replace("'", "''")
                                            Dim sXBRLItemDesc3 As String = Trim(.Rows(i).Item("XBRLItemDesc"))
                                            sXBRLItemDesc3 = sXBRLItemDesc3.Replace("'", "''")
                                            ' A staged item with the same code but a different
                                            ' description fails the row. Example: I1 with Cash
                                            ' staged earlier, then I1 with Bank, is rejected.
                                            Dim rowXBRLItem3 As DataRow() = dtblXBRLItem.Select("Code = '" & sXBRLItemCode3 & "' AND Description <> '" & sXBRLItemDesc3 & "'")
                                            If rowXBRLItem3.Length > 0 Then
                                                ' This case writes two log entries for the same row:
                                                ' one through the COA validator with message 11 and
                                                ' the XBRL category label, and one through the
                                                ' entity validator with message 14.
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CStr(i + 1), CStr(11), "XBRL category", sOriWorksheetName, "")
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(i + 1), sOriWorksheetName, CStr(14), "XBRL Item") : blnValid = False : blnChecked = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnChecked Then
                                    If sXBRLItemCode = "" Then
                                        If dtblXBRLItem.Rows.Count > 0 Then
                                            Dim sXBRLItemCode2 As String = Trim(.Rows(i).Item("XBRLItemCode"))
                                            sXBRLItemCode2 = sXBRLItemCode2.Replace("'", "''")
                                            Dim sXBRLItemDesc2 As String = Trim(.Rows(i).Item("XBRLItemDesc"))
                                            sXBRLItemDesc2 = sXBRLItemDesc2.Replace("'", "''")
                                            ' Same description under a different item code, logged
                                            ' on column E with message 15.
                                            Dim rowXBRLItem2 As DataRow() = dtblXBRLItem.Select("Code <> '" & sXBRLItemCode2 & "' AND Description = '" & sXBRLItemDesc2 & "'")
                                            If rowXBRLItem2.Length > 0 Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(i + 1), sOriWorksheetName, CStr(15), "XBRL Item") : blnValid = False : blnChecked = False
                                        End If
                                    End If
                                End If

                                ' These reads run even for rows that have already failed.
                                ' ElementLabel and AmountType are wrapped in IsDBStrNull before
                                ' Trim, while ElementID is trimmed directly. The sheet's
                                ' AmountType column is held in sValueType; the resolved code goes
                                ' into sAmountType further down.
                                sElementLabel = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("ElementLabel")))
                                sElementID = Trim(.Rows(i).Item("ElementID"))
                                sValueType = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("AmountType")))

                                'Element
                                If blnChecked Then
                                    Dim sElementID3 As String = sElementID
                                    sElementID3 = sElementID3.Replace("'", "''")
                                    ' Whether the element ID appears in the shared-item table
                                    ' decides the AmountType rule. A shared element ID needs an
                                    ' amount type (DefineData), and any other element must leave
                                    ' it blank (BlankField). Both cases fail in column H with
                                    ' message 6. Example: element E1 found in the shared table
                                    ' with an empty AmountType cell fails as DefineData.
                                    Dim rowItemShared As DataRow() = dtblXBRLItemShared.Select("ElementID = '" & sElementID3 & "'")
                                    If rowItemShared.Length > 0 Then
                                        If sValueType = "" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", CStr(i + 1), sOriWorksheetName, CStr(6), "DefineData") : blnValid = False : blnChecked = False
                                        End If
                                    Else
                                        If sValueType <> "" Then  'not define value type, get element from FinXBRLItemshard
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", CStr(i + 1), sOriWorksheetName, CStr(6), "BlankField") : blnValid = False : blnChecked = False
                                        End If
                                    End If
                                End If

                                If blnChecked Then
                                    If sValueType <> "" Then
                                        ' Same two-mode pattern as the ObreRix source: mode 0
                                        ' fills sAmountType, and mode 1 fills the message logged
                                        ' in column H. If mode 0 fails but mode 1 succeeds, the
                                        ' row goes on with sAmountType still empty.
                                        If Not gf_ValidatedAmountType(sValueType, 0, sAmountType) Then
                                            Dim sValueTypeDesc As String = ""
                                            If Not gf_ValidatedAmountType(sValueType, 1, sValueTypeDesc) Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", CStr(i + 1), sOriWorksheetName, CStr(16), sValueTypeDesc) : blnValid = False : blnChecked = False
                                        End If
                                    End If
                                End If

                                If blnChecked Then
                                    ' Reached by every row still passing, including rows with no
                                    ' amount type, in which case an empty sAmountType is passed
                                    ' along with the element ID and set code. False logs message
                                    ' 18 in column G.
                                    If Not gf_ValidatedXBRLItemElementId(sElementID, sAmountType, sFin_XBRL_Set_Code) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(i + 1), sOriWorksheetName, CStr(18), "Element ID") : blnValid = False : blnChecked = False
                                    End If
                                End If

                                If blnChecked Then
                                    If dtblXBRLItem.Rows.Count > 0 Then
                                        Dim sElementID3 As String = sElementID
                                        sElementID3 = sElementID3.Replace("'", "''")
                                        ' An element ID may repeat among the staged items only
                                        ' with a different amount type. Example: E1 staged with
                                        ' amount type X, then E1 with X again, fails with message
                                        ' 18; E1 with another amount type passes this check.
                                        Dim rowXBRLItem3 As DataRow() = dtblXBRLItem.Select("ElementID = '" & sElementID3 & "' AND AmountType = '" & sAmountType & "'")
                                        If rowXBRLItem3.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(i + 1), sOriWorksheetName, CStr(18), "Element ID") : blnValid = False : blnChecked = False
                                        End If
                                    End If
                                End If


                                If blnChecked Then
                                    ' Here the mode is the first argument, the reverse of the
                                    ' other two-mode calls. Mode 0 fills sValueTypeCode, and mode
                                    ' 1 fills the message logged in column I.
                                    If Not gf_ValidatedValueType(0, Trim(.Rows(i).Item("ValueType")), sValueTypeCode) Then
                                        Dim sValueTypeDesc As String = ""
                                        If Not gf_ValidatedValueType(1, Trim(.Rows(i).Item("ValueType")), sValueTypeDesc) Then pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", CStr(i + 1), sOriWorksheetName, CStr(16), sValueTypeDesc) : blnValid = False : blnChecked = False
                                    End If
                                End If

                                If blnChecked Then
                                    If sAmountType <> "" Then

                                        ' Once an amount type is set, only value type code 1 is
                                        ' accepted. Any other code fails the row, including an
                                        ' empty one left by a failed mode-0 lookup.
                                        If sValueTypeCode <> "1" Then
                                            Dim sValueTypeDesc As Object = ""
                                            Dim sSQLCmd As String
                                            Dim dsValueType As New DataSet
                                            ' Fetches the description of value type 1 only to
                                            ' build the error message. NOLOCK reads without taking
                                            ' shared locks. If no row comes back, sValueTypeDesc
                                            ' stays empty and the message has a gap where the name
                                            ' would go.
                                            sSQLCmd = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLValueType' AND ParameterID = '1'"
                                            dsValueType = clsConnection.gf_ExecuteDataset(sSQLCmd)
                                            With dsValueType
                                                If .Tables.Count > 0 Then
                                                    With .Tables(0)
                                                        If .Rows.Count > 0 Then
                                                            sValueTypeDesc = .Rows(0).Item("Description")
                                                        End If
                                                    End With
                                                End If
                                            End With
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", CStr(i + 1), sOriWorksheetName, CStr(16), "You are just allowed to define " & sValueTypeDesc & " for this XBRL taxonomy element id") : blnValid = False : blnChecked = False
                                        End If
                                    End If
                                End If

                                ' Remarks stays empty unless the cell holds text.
                                If clsExtended.IsDBStrNull(.Rows(i).Item("Remarks")) <> "" Then sRemarks = Trim(.Rows(i).Item("Remarks"))

                                ' Only rows that passed every check reach this block, and staging
                                ' them is what lets later rows be checked against this one.
                                If blnChecked Then
                                    If sXBRLItemCode = "" Then
                                        Dim newRowXBRLItem As DataRow
                                        newRowXBRLItem = dtblXBRLItem.NewRow()
                                        ' Fin_XBRL_Section_Code gets the resolved code, which is
                                        ' empty when the section is also new. SectionCode keeps
                                        ' the sheet's own code in every case.
                                        newRowXBRLItem("Code") = Trim(.Rows(i).Item("XBRLItemCode"))
                                        newRowXBRLItem("Description") = Trim(.Rows(i).Item("XBRLItemDesc"))
                                        newRowXBRLItem("Fin_XBRL_Section_Code") = sXBRLSectionCode
                                        newRowXBRLItem("SectionCode") = Trim(.Rows(i).Item("SectionCode"))
                                        newRowXBRLItem("ElementID") = sElementID
                                        newRowXBRLItem("ElementLabel") = sElementLabel
                                        newRowXBRLItem("Remarks") = sRemarks
                                        newRowXBRLItem("AmountType") = sAmountType
                                        newRowXBRLItem("ValueType") = sValueTypeCode
                                        dtblXBRLItem.Rows.Add(newRowXBRLItem)
                                    End If

                                    ' Sections and their details are staged only for sections not
                                    ' on record. Known sections only had their ObreRix source
                                    ' checked against the stored one above.
                                    If sXBRLSectionCode = "" Then
                                        Dim sXBRLSectionCode3 As String = Trim(.Rows(i).Item("SectionCode"))
                                        sXBRLSectionCode3 = sXBRLSectionCode3.Replace("'", "''")
                                        Dim sXBRLSectionDesc3 As String = Trim(.Rows(i).Item("Section"))
                                        sXBRLSectionDesc3 = sXBRLSectionDesc3.Replace("'", "''")
                                        Dim rowXBRLSection3 As DataRow() = dtblXBRLSection.Select("Code = '" & sXBRLSectionCode3 & "' AND Description = '" & sXBRLSectionDesc3 & "'")
                                        ' The section row is added once per code and description
                                        ' pair. The earlier conflict checks have already rejected
                                        ' any staged row with this code and a different
                                        ' description.
                                        If rowXBRLSection3.Length = 0 Then
                                            Dim newRowXBRLSection As DataRow
                                            newRowXBRLSection = dtblXBRLSection.NewRow()
                                            newRowXBRLSection("Code") = Trim(.Rows(i).Item("SectionCode"))
                                            newRowXBRLSection("Description") = Trim(.Rows(i).Item("Section"))
                                            dtblXBRLSection.Rows.Add(newRowXBRLSection)
                                        End If
                                        ' A section detail is added once per section code and
                                        ' ObreRix source pair, so repeated rows for one
                                        ' section add no extra details.
                                        Dim rowXBRLSectionDetail3 As DataRow() = dtblXBRLSectionDetail.Select("SectionCode = '" & sXBRLSectionCode3 & "' AND ObreRixSource = '" & sObreRixSourceDesc & "'")
                                        If rowXBRLSectionDetail3.Length = 0 Then
                                            Dim newRowXBRLSectionDetail As DataRow
                                            newRowXBRLSectionDetail = dtblXBRLSectionDetail.NewRow()
                                            ' Always empty here, because this branch runs only for
                                            ' new sections.
                                            newRowXBRLSectionDetail("Fin_XBRL_Section_Code") = sXBRLSectionCode
                                            newRowXBRLSectionDetail("SectionCode") = Trim(.Rows(i).Item("SectionCode"))
                                            newRowXBRLSectionDetail("ObreRixSource") = sObreRixSourceDesc
                                            dtblXBRLSectionDetail.Rows.Add(newRowXBRLSectionDetail)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
            ' True means every row passed; the staging tables then hold all new items, sections
            ' and details from the sheet.
            Return blnValid
        Catch ex As Exception
            ' Any exception, such as a missing column name, goes to the error handler and the
            ' import is reported invalid. Rows staged before the failure stay in the tables.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
