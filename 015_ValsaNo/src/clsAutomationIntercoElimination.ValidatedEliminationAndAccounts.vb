' Validates worksheet rows that have already been read into the first table of a DataSet and
' copies the rows that pass into a target DataTable, with one function per kind of sheet. Every
' function uses the same loop: reset the row's working values, run the checks in a fixed order,
' stop checking that row at its first failure, log the failure through
' ps_ImportIntercoEliminationExcelValidation_Error into tblErrorLog, and add a new row to tblTable
' only when every check passed. A function returns True only if no row failed and no exception was
' raised. The entity-account import looks up the table filled by the entity-selection import, and
' the control-ledger import looks up the entity-account table, so those three must run in that
' order.
Imports Microsoft.office.interop
Imports RalviRel
Imports FMergeBusiness
Imports DrateTix

Partial Public Class clsAutomationIntercoElimination
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Checks each elimination-setup row (subgroup, entity, two aggregate codes, segment
    ''' allocation, adjustment variable code) and builds the matching row for tblTable from the
    ''' resolved codes, defaulted numbers and Yes/No flags. tblTable must already have every column
    ''' written at the end of the loop. Rows that fail are logged and skipped, but the loop still
    ''' goes through the whole sheet, so one call reports every bad row.
    ''' </summary>
    Private Function gf_ValidatedImportIntercoEliminationExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef tblTable As DataTable) As Boolean
        Dim lintRow As Integer
        Dim blnAllow As Boolean
        Dim strSubGroup As String
        Dim strSubGroupCode As String
        Dim strEntity As String
        Dim strEntityCode As String
        Dim strAggregateSubGroupCode As String
        Dim strAggregateEntityCode As String
        Dim strPctofElimination As String
        Dim strRevenueEntitySeg As String
        Dim strThreshold As String
        Dim strInterIntraSegment As String
        Dim strReversalReminder As String
        Dim strAutoReversal1 As String
        Dim strAutoReversal2 As String
        Dim strSegAllocation As String
        Dim strSegAllocationAdjVarCode As String
        Dim drowNew As DataRow
        ' Filled by gf_ValidatedSegmentAllocationAdjVarCode when it rejects a value, and then
        ' passed on as the error text.
        Dim strMatch As String

        Try
            ' Starts as True and is only ever set to False. Any failing row therefore makes the
            ' whole import report failure even though the valid rows are still added.
            gf_ValidatedImportIntercoEliminationExcel = True

            With lExcelDataset
                ' A DataSet with no tables or an empty first table adds nothing and returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' lintRow is zero-based, while errors report lintRow + 1. For example,
                            ' the first data row (index 0) is logged as row "1".
                            For lintRow = 0 To .Rows.Count - 1
                                blnAllow = True

                                ' Every working value is cleared on each pass. Without this, a
                                ' blank or skipped cell would carry over the code resolved for the
                                ' previous row.
                                strSubGroup = ""
                                strSubGroupCode = "" 'v77.00 Custom Conditional Formula Under Connect Wizard
                                strEntity = ""
                                strEntityCode = "" 'v77.00 Custom Conditional Formula Under Connect Wizard

                                strAggregateSubGroupCode = ""
                                strAggregateEntityCode = ""
                                strPctofElimination = ""
                                strSegAllocation = ""
                                strRevenueEntitySeg = ""
                                strThreshold = ""
                                strInterIntraSegment = ""
                                strReversalReminder = ""
                                strAutoReversal1 = ""
                                strAutoReversal2 = ""
                                strSegAllocationAdjVarCode = "" 'v77.00 Custom Conditional Formula Under Connect Wizard


                                ' A SubGroup cell that reads as empty through IsDBStrNull is not
                                ' an error. strSubGroupCode then stays "" and an empty code is
                                ' written to the row.
                                If IsDBStrNull(.Rows(lintRow).Item("SubGroup")) <> "" Then
                                    'v214 3(biii) -if subgroup code imported is invalid, then do not display error msg "invalid intercompany category code" as it is not related.
                                    strSubGroup = Trim(.Rows(lintRow).Item("SubGroup"))
                                    ' Kind 1 is used for group-level values here and for
                                    ' AggregateGroupCode below, and kind 2 for entity values. The
                                    ' value left in strSubGroupCode after the call is what later
                                    ' goes into SubGroupCode and what the adjustment-variable
                                    ' check receives.
                                    If pclsImportJournalTool.gf_ValidatedEntityData(strSubGroup, 1, strSubGroupCode) = False Then
                                        'not existing subgroup code

                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(lintRow + 1), 12, "group", sOrWorksheetName, "")
                                        ' Marks the whole import as failed. blnAllow then blocks
                                        ' every later check for this row, so each row logs at most
                                        ' one error.
                                        gf_ValidatedImportIntercoEliminationExcel = False
                                        blnAllow = False
                                    End If
                                End If

                                If blnAllow = True Then

                                    If IsDBStrNull(.Rows(lintRow).Item("Entity")) <> "" Then
                                        strEntity = Trim(.Rows(lintRow).Item("Entity"))
                                        ' Same lookup as the subgroup, with kind 2. strEntity and
                                        ' strEntityCode are both kept because the
                                        ' adjustment-variable check near the end needs the name
                                        ' and the code.
                                        If pclsImportJournalTool.gf_ValidatedEntityData(strEntity, 2, strEntityCode) = False Then
                                            'not existing entity
                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", CStr(lintRow + 1), 12, "entity", sOrWorksheetName, "")
                                            gf_ValidatedImportIntercoEliminationExcel = False
                                            blnAllow = False
                                        End If
                                    End If
                                End If

                                If blnAllow = True Then

                                    If IsDBStrNull(.Rows(lintRow).Item("AggregateGroupCode")) <> "" Then
                                        ' The aggregate group is trimmed and resolved inline. Only
                                        ' the code is kept and written to AggregateSubGroupCode,
                                        ' and a blank cell leaves it "".
                                        If pclsImportJournalTool.gf_ValidatedEntityData(Trim(.Rows(lintRow).Item("AggregateGroupCode")), 1, strAggregateSubGroupCode) = False Then
                                            'not existing group
                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", CStr(lintRow + 1), 12, "Aggregate Code 1_Group", sOrWorksheetName, "")
                                            gf_ValidatedImportIntercoEliminationExcel = False
                                            blnAllow = False
                                        End If
                                    End If
                                End If

                                If blnAllow = True Then
                                    If IsDBStrNull(.Rows(lintRow).Item("AggregateEntityCode")) <> "" Then
                                        ' Works like the aggregate group check but with kind 2,
                                        ' and it reports against column E instead of D.
                                        If pclsImportJournalTool.gf_ValidatedEntityData(Trim(.Rows(lintRow).Item("AggregateEntityCode")), 2, strAggregateEntityCode) = False Then
                                            'not existing entity
                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "E", CStr(lintRow + 1), 12, "Aggregate Code 1_Entity", sOrWorksheetName, "")
                                            gf_ValidatedImportIntercoEliminationExcel = False
                                            blnAllow = False
                                        End If
                                    End If
                                End If


                                If blnAllow = True Then
                                    'v81 - package_7 - item_25
                                    If IsDBStrNull(.Rows(lintRow).Item("PercentageElimination")) <> "" Then
                                        ' A non-empty percentage is read as a number through
                                        ' IsDBNumberNull and then formatted as text by
                                        ' gf_NumBoxFormatNumber. The stored value is that
                                        ' formatted string, not the cell text.
                                        strPctofElimination = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(lintRow).Item("PercentageElimination")))
                                        'v81
                                    Else
                                        ' An empty cell means the full amount, so the column gets
                                        ' the literal "100".
                                        strPctofElimination = "100"
                                    End If

                                End If

                                If blnAllow = True Then 'v61 - row 7
                                    'v81 - package_7 - item_25
                                    If IsDBStrNull(.Rows(lintRow).Item("SegmentAllocation")) <> "" Then

                                        ' The allocation is checked in this class and turned into
                                        ' the value held in strSegAllocation. A blank cell is not
                                        ' validated and leaves the column "".
                                        If gf_ValidatedSegmentAllocation(Trim(.Rows(lintRow).Item("SegmentAllocation")), strSegAllocation) = False Then 'Invalid segment allocation

                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "G", CStr(lintRow + 1), 12, "segment allocation", sOrWorksheetName, "")
                                            gf_ValidatedImportIntercoEliminationExcel = False
                                            blnAllow = False
                                        End If
                                    End If
                                End If
                                'v81 - package_7 - item_25
                                If blnAllow = True Then
                                    ' Any non-empty text counts as set. For example, a cell
                                    ' containing "N" is still stored as "Yes", and only an empty
                                    ' cell gives "No". The same rule applies to the
                                    ' InterIntraSegment, ReversalReminder and both AutoReversal
                                    ' flags below.
                                    If Not (IsDBStrNull(.Rows(lintRow).Item("RevenueEntitySegment")) = "") Then
                                        strRevenueEntitySeg = "Yes"
                                    Else
                                        strRevenueEntitySeg = "No"
                                    End If

                                End If
                                'v81
                                If blnAllow = True Then
                                    'v81 - package_7 - item_25
                                    If IsDBStrNull(.Rows(lintRow).Item("Threshold")) <> "" Then
                                        ' Formatted the same way as the percentage, but a blank
                                        ' threshold defaults to "0" instead of "100".
                                        strThreshold = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(lintRow).Item("Threshold")))
                                        'v81
                                    Else
                                        ' The stored threshold is never empty, so later readers of
                                        ' the Threshold column always find a number string.
                                        strThreshold = "0"
                                    End If

                                End If
                                'v81
                                If blnAllow = True Then
                                    ' Yes/No flag derived only from whether the cell has any
                                    ' content.
                                    If Not (IsDBStrNull(.Rows(lintRow).Item("InterIntraSegment")) = "") Then
                                        strInterIntraSegment = "Yes"
                                    Else
                                        strInterIntraSegment = "No"
                                    End If

                                End If

                                If blnAllow = True Then

                                    ' Same presence test as the other flags. The cell's wording is
                                    ' never examined.
                                    If Not (IsDBStrNull(.Rows(lintRow).Item("ReversalReminder")) = "") Then
                                        strReversalReminder = "Yes"
                                    Else
                                        strReversalReminder = "No"
                                    End If

                                End If

                                If blnAllow = True Then

                                    ' Same presence test. AutoReversal1 and AutoReversal2 are read
                                    ' independently, so both can be "Yes" at once.
                                    If Not (IsDBStrNull(.Rows(lintRow).Item("AutoReversal1")) = "") Then
                                        strAutoReversal1 = "Yes"
                                    Else
                                        strAutoReversal1 = "No"
                                    End If

                                End If

                                If blnAllow = True Then

                                    ' Last of the Yes/No flags. Like the others, it never fails a
                                    ' row.
                                    If Not (IsDBStrNull(.Rows(lintRow).Item("AutoReversal2")) = "") Then
                                        strAutoReversal2 = "Yes"
                                    Else
                                        strAutoReversal2 = "No"
                                    End If
                                End If
                                'v77.00 Custom Conditional Formula Under Connect Wizard
                                If blnAllow = True Then
                                    ' This check must stay after the subgroup and entity checks,
                                    ' because it relies on the codes and names they resolved. If
                                    ' either cell was blank, it receives empty strings for that
                                    ' pair.
                                    If IsDBStrNull(.Rows(lintRow).Item("SegmentAllocationAdjVarCode")) <> "" Then
                                        ' Cleared before each call so that a message from an
                                        ' earlier row cannot be logged for this one.
                                        strMatch = ""
                                        ' Receives the trimmed cell, both resolved codes and
                                        ' names, the output variable for the adjustment code, and
                                        ' strMatch for the rejection text.
                                        If gf_ValidatedSegmentAllocationAdjVarCode(Trim(.Rows(lintRow).Item("SegmentAllocationAdjVarCode")), strSubGroupCode, strSubGroup, strEntityCode, strEntity, strSegAllocationAdjVarCode, strMatch) = False Then

                                            ' Unlike the other checks, this one passes code 10
                                            ' with a message built by the validator instead of a
                                            ' fixed word. Code 10 is also used this way with a
                                            ' ready-made sentence in the control-ledger import.
                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "P", CStr(lintRow + 1), 10, strMatch, sOrWorksheetName, "")
                                            gf_ValidatedImportIntercoEliminationExcel = False
                                            blnAllow = False
                                        End If
                                    End If
                                End If
                                'v77.00
                                If blnAllow = True Then
                                    ' Reached only when every check passed for this row. All the
                                    ' values were prepared above, so the row is built and added in
                                    ' one step.
                                    drowNew = tblTable.NewRow

                                    ' Description and AggregateCode2 are copied straight from the
                                    ' sheet after trimming, with no validation and without going
                                    ' through IsDBStrNull, unlike Remarks below.
                                    drowNew.Item("Description") = Trim(.Rows(lintRow).Item("Description"))
                                    drowNew.Item("SubGroupCode") = strSubGroupCode
                                    drowNew.Item("EntityCode") = strEntityCode
                                    drowNew.Item("AggregateSubGroupCode") = strAggregateSubGroupCode
                                    drowNew.Item("AggregateEntityCode") = strAggregateEntityCode
                                    drowNew.Item("PercentageofElimination") = strPctofElimination
                                    drowNew.Item("SegmentAllocation") = strSegAllocation
                                    drowNew.Item("RevenueEntitySegment") = strRevenueEntitySeg

                                    ' AggregateCode2 is the only aggregate column that is not
                                    ' looked up. Its trimmed text is stored as it is.
                                    drowNew.Item("AggregateCode2") = Trim(.Rows(lintRow).Item("AggregateCode2"))
                                    drowNew.Item("Threshold") = strThreshold
                                    drowNew.Item("InterIntraSegment") = strInterIntraSegment
                                    drowNew.Item("ReversalReminder") = strReversalReminder
                                    drowNew.Item("AutoReversal1") = strAutoReversal1
                                    drowNew.Item("AutoReversal2") = strAutoReversal2
                                    ' Remarks is read through IsDBStrNull before trimming, so an
                                    ' empty cell is stored as whatever that helper returns for it.
                                    drowNew.Item("Remarks") = Trim(IsDBStrNull(.Rows(lintRow).Item("Remarks")))
                                    drowNew.Item("SegmentAllocationAdjVarCode") = strSegAllocationAdjVarCode
                                    ' Rows are appended to tblTable one at a time, so a later
                                    ' exception leaves the rows already added in place.
                                    tblTable.Rows.Add(drowNew)
                                End If
                            Next
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception is handed to the shared handler and the function returns False. Rows
            ' after the one that failed are not processed.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportIntercoEliminationExcel = False
        End Try

    End Function

    ''' <summary>
    ''' Loads the entity-selection sheet into tblTable and is the only one of the four functions
    ''' that is Public. Each entity is resolved to an EntityCode and ReferenceEntity pair, and a
    ''' pair may appear only once. The uniqueness check covers rows already in tblTable before the
    ''' call as well as rows added earlier in the same sheet. The resulting table is what
    ''' gf_ValidatedImportEntityAccExcel later checks its entities against.
    ''' </summary>
    Public Function gf_ValidatedImportEntitySelectionExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef tblTable As DataTable) As Boolean
        Dim lintRow As Integer
        Dim blnAllow As Boolean
        Dim strEntityCode As String
        Dim strReferenceEntity As String
        Dim drowNew As DataRow
        Dim drowMatch() As DataRow

        Try
            ' Becomes False as soon as any row is rejected, while the remaining rows are still
            ' checked and added.
            gf_ValidatedImportEntitySelectionExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lintRow = 0 To .Rows.Count - 1
                                blnAllow = True

                                strEntityCode = ""
                                strReferenceEntity = ""

                                ' Unlike the subgroup and entity checks above, the Entity cell is
                                ' required. A value that gf_ValidatedEntityRefEntity rejects,
                                ' including a blank one, is reported against column A.
                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(.Rows(lintRow).Item("Entity")), strEntityCode, strReferenceEntity) = False Then
                                    Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lintRow + 1), 12, "entity", sOrWorksheetName, "")
                                    gf_ValidatedImportEntitySelectionExcel = False
                                    blnAllow = False

                                End If

                                If blnAllow = True Then

                                    ' Looks for a row in tblTable with the same code and reference
                                    ' pair. A second sheet row with the same entity therefore
                                    ' matches the row added for the first one.
                                    drowMatch = tblTable.Select("EntityCode = '" & strEntityCode & "' AND ReferenceEntity = '" & strReferenceEntity & "'")

                                    ' A duplicate is logged with code 13 and an empty text
                                    ' argument, and it is not added again, so the first occurrence
                                    ' is the one that is kept.
                                    If drowMatch.Length > 0 Then
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lintRow + 1), 13, "", sOrWorksheetName, "")
                                        gf_ValidatedImportEntitySelectionExcel = False
                                        blnAllow = False
                                    End If

                                End If

                                If blnAllow = True Then
                                    ' The row stores the resolved EntityCode and ReferenceEntity,
                                    ' plus the trimmed entity text as typed on the sheet.
                                    drowNew = tblTable.NewRow
                                    drowNew.Item("EntityCode") = strEntityCode
                                    drowNew.Item("Entity") = Trim(.Rows(lintRow).Item("Entity"))
                                    drowNew.Item("ReferenceEntity") = strReferenceEntity
                                    tblTable.Rows.Add(drowNew)

                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Same failure path as the other functions: log through gclsError and return False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportEntitySelectionExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Validates account rows that belong to a selected entity. Each row needs an entity that
    ''' resolves, whose code and reference pair is already present in dtblEntitySelection, an
    ''' account code and description accepted by gf_ValidatedCOA, and a Fin_COA_Code not yet in
    ''' tblTable. dtblEntitySelection must therefore be filled by
    ''' gf_ValidatedImportEntitySelectionExcel before this is called.
    ''' </summary>
    Private Function gf_ValidatedImportEntityAccExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef tblTable As DataTable, ByRef dtblEntitySelection As DataTable) As Boolean
        Dim lintRow As Integer
        Dim blnAllow As Boolean
        Dim EntityCode As String
        Dim Entity As String
        Dim ReferenceEntity As String
        Dim Fin_COA_Code As String
        Dim Coa_code As String
        Dim Description As String
        Dim drowNew As DataRow
        Dim drowMatch() As DataRow
        Dim dataRowMatch() As DataRow

        Try
            gf_ValidatedImportEntityAccExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lintRow = 0 To .Rows.Count - 1 'v214 2(b)
                                blnAllow = True

                                EntityCode = ""
                                Entity = ""
                                ReferenceEntity = ""
                                Fin_COA_Code = ""
                                Coa_code = ""
                                Description = ""

                                ' Entity is read before any check, because it is both validated
                                ' and stored in the new row.
                                Entity = Trim(.Rows(lintRow).Item("Entity"))

                                ' The same resolver as the entity-selection import, so both tables
                                ' hold matching EntityCode and ReferenceEntity values for the same
                                ' entity text.
                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(Entity, EntityCode, ReferenceEntity) = False Then
                                    Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lintRow + 1), 12, "entity", sOrWorksheetName, "")
                                    gf_ValidatedImportEntityAccExcel = False
                                    blnAllow = False
                                End If

                                If blnAllow = True Then
                                    ' Only entities listed on the selection sheet are allowed.
                                    ' Matching is on the resolved pair, not the text, so a
                                    ' different spelling that resolves to the same pair is still
                                    ' accepted.
                                    drowMatch = dtblEntitySelection.Select("EntityCode = '" & EntityCode & "' AND ReferenceEntity = '" & ReferenceEntity & "'")

                                    ' An entity that resolves but was not selected is logged with
                                    ' code 14 against column A.
                                    If drowMatch.Length = 0 Then
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lintRow + 1), 14, "", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityAccExcel = False
                                        blnAllow = False
                                    End If
                                End If

                                If blnAllow = True Then
                                    ' The account code and description are read only after the
                                    ' entity checks pass. Both are passed to gf_ValidatedCOA,
                                    ' which supplies Fin_COA_Code.
                                    Coa_code = Trim(.Rows(lintRow).Item("AccCode"))
                                    Description = Trim(.Rows(lintRow).Item("AccDesc"))

                                    ' A failure is logged twice, once for column B (code) and once
                                    ' for column C (description), because the pair is validated
                                    ' together.
                                    If gf_ValidatedCOA(Coa_code, Description, Fin_COA_Code) = False Then
                                        'v214 2(b) - error description change
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(lintRow + 1), 15, "account", sOrWorksheetName, "")
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", CStr(lintRow + 1), 15, "account", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityAccExcel = False
                                        blnAllow = False


                                    End If
                                End If
                                'v214 2 (e)
                                If blnAllow = True Then
                                    ' The duplicate test uses the resolved Fin_COA_Code, not the
                                    ' typed account code. Two different entities may therefore not
                                    ' share an account either.
                                    dataRowMatch = tblTable.Select("Fin_COA_Code='" & Fin_COA_Code & "'")
                                    If dataRowMatch.Length > 0 Then
                                        ' Duplicates are reported under code 7 with "DupCOA" on
                                        ' both columns, the same way as the account failure above.
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(lintRow + 1), 7, "DupCOA", sOrWorksheetName, "")
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", CStr(lintRow + 1), 7, "DupCOA", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityAccExcel = False
                                        blnAllow = False
                                    End If
                                End If

                                If blnAllow = True Then
                                    ' All six columns come from values resolved or trimmed in this
                                    ' pass, so nothing from a rejected row is written.
                                    drowNew = tblTable.NewRow
                                    drowNew.Item("EntityCode") = EntityCode
                                    drowNew.Item("Entity") = Entity
                                    drowNew.Item("ReferenceEntity") = ReferenceEntity
                                    drowNew.Item("Fin_COA_Code") = Fin_COA_Code
                                    drowNew.Item("COA_Code") = Coa_code
                                    drowNew.Item("Description") = Description
                                    tblTable.Rows.Add(drowNew)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception stops the loop. Rows already added to tblTable stay there and the
            ' function returns False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportEntityAccExcel = False
        End Try

    End Function

    ''' <summary>
    ''' Validates control-ledger account rows. Each account must pass gf_ValidatedCOA, must not
    ''' repeat within tblTable, and must not already be present in dtblEntityAcc. dtblEntityAcc must
    ''' be filled by gf_ValidatedImportEntityAccExcel first, or the cross-sheet check finds nothing
    ''' to compare against.
    ''' </summary>
    Private Function gf_ValidatedImportControlLedgerAccExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef tblTable As DataTable, ByRef dtblEntityAcc As DataTable) As Boolean
        Dim lintRow As Integer
        Dim blnAllow As Boolean
        Dim sFin_COA_Code As String
        Dim sCoa_code As String
        Dim sDescription As String
        Dim drowMatch() As DataRow
        Dim drowNew As DataRow
        Dim dataRowMatch() As DataRow
        Dim sError As String

        Try

            ' Starts as True and is cleared by the first rejected row. All rows are still checked
            ' so that every error is logged.
            gf_ValidatedImportControlLedgerAccExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lintRow = 0 To .Rows.Count - 1 'v214 2 (b)
                                blnAllow = True

                                sFin_COA_Code = ""
                                sCoa_code = ""
                                sDescription = ""
                                'v214 2 (b) - error log description change
                                sCoa_code = Trim(.Rows(lintRow).Item("AccCode"))
                                sDescription = Trim(.Rows(lintRow).Item("AccDesc"))

                                ' This sheet has no entity column, so the account code and
                                ' description sit in columns A and B, and a failure is logged on
                                ' both.
                                If gf_ValidatedCOA(sCoa_code, sDescription, sFin_COA_Code) = False Then
                                    Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lintRow + 1), 15, "account", sOrWorksheetName, "")
                                    ' The same code 15 and "account" text as the entity-account
                                    ' import, only shifted one column left.
                                    Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(lintRow + 1), 15, "account", sOrWorksheetName, "")
                                    gf_ValidatedImportControlLedgerAccExcel = False
                                    blnAllow = False
                                End If

                                If blnAllow = True Then
                                    ' Duplicates are checked within this sheet's own output first,
                                    ' using the resolved Fin_COA_Code.
                                    drowMatch = tblTable.Select("Fin_COA_Code='" & sFin_COA_Code & "'")
                                    If drowMatch.Length > 0 Then
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lintRow + 1), 7, "DupCOA", sOrWorksheetName, "")
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(lintRow + 1), 7, "DupCOA", sOrWorksheetName, "")
                                        gf_ValidatedImportControlLedgerAccExcel = False
                                        blnAllow = False
                                    End If
                                End If

                                If blnAllow = True Then
                                    ' An account is not accepted in both the entity-account and
                                    ' control-ledger tables. The comparison is on Fin_COA_Code, so
                                    ' two different typed codes that resolve to the same value
                                    ' also clash.
                                    dataRowMatch = dtblEntityAcc.Select("Fin_COA_Code='" & sFin_COA_Code & "'")
                                    If dataRowMatch.Length > 0 Then
                                        ' The message names both worksheets through
                                        ' strEntityAccWsName and strControlLedgerAccWsName.
                                        ' Chr(34) puts each name in double quotes.
                                        sError = "Same account code should not be allowed in both " & Chr(34) & strEntityAccWsName & Chr(34) & " and " & Chr(34) & strControlLedgerAccWsName & Chr(34) & " worksheet"
                                        ' Code 10 is passed with this complete sentence as its
                                        ' text and logged against column A only.
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lintRow + 1), 10, sError, sOrWorksheetName, "")
                                        gf_ValidatedImportControlLedgerAccExcel = False
                                        blnAllow = False
                                    End If
                                End If

                                If blnAllow = True Then
                                    ' Only the three account columns are stored. No entity is
                                    ' attached to control-ledger rows.
                                    drowNew = tblTable.NewRow
                                    drowNew.Item("Fin_COA_Code") = sFin_COA_Code
                                    drowNew.Item("COA_Code") = sCoa_code
                                    drowNew.Item("Description") = sDescription
                                    tblTable.Rows.Add(drowNew)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Same failure path as the other imports: the exception goes to gclsError and the
            ' function returns False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportControlLedgerAccExcel = False
        End Try

    End Function

End Class
