' Validates the rows of an imported worksheet that assigns inventory stock codes to entities, and
' appends each row that passes to an in-memory entity table. Each row goes through a fixed chain
' of checks: entity reference, presence in the setup sheet, existing mapping or conflicting
' code/description, repeat of an already accepted row, then four chart-of-accounts lookups. The
' first failing check stops the later checks for that row. Failures are written to the shared
' error-log table with a column letter, a one-based row number, the worksheet name and a message
' number, and the loop keeps going so one pass collects every row's errors. Accepted rows go into
' the same table used for the repeat check, so row order in the sheet decides which copy of a
' duplicate is reported.
Imports FMergeBusiness

Partial Public Class clsAutomationAdvInterCoStock
    Inherits clsData

#Region "Private Function"
    ''' <summary>
    ''' Returns True only if every row passed. The caller reads tblErrorLog for the details and
    ''' dtblInvStockEntity for the accepted rows. dtblInvStockSetup is only read, as the set of
    ''' code/description pairs the sheet may use. dtblInvStockEntity is both searched and appended
    ''' to, so it must already carry every column written at the end of the loop.
    ''' </summary>
    Private Function gf_ValidatedImportInvCodeSetupEntityExcel(ByRef lExcelDataset As DataSet, _
                                                               ByRef tblErrorLog As DataTable, _
                                                               ByRef sOriWsName As String, _
                                                               ByRef sInvStockCodeWsName As String, _
                                                               ByRef dtblInvStockSetup As DataTable, _
                                                               ByRef dtblInvStockEntity As DataTable) As Boolean
        Try
            ' Starts as True and is only ever set to False, so one bad row makes the whole result
            ' False while later rows are still checked.
            gf_ValidatedImportInvCodeSetupEntityExcel = True
            With lExcelDataset
                ' An empty dataset, or a first table with no rows, leaves the result True and adds
                ' nothing.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim iRwCnt As Integer
                            Dim lDatarow As DataRow
                            Dim drInvStockSetup() As DataRow
                            Dim drInvStockEntity() As DataRow
                            Dim sSQLSelect As String
                            Dim sTmpInvCode As String
                            Dim sTmpInvDesc As String
                            ' Each row gets fresh locals, so a mapped code or account code from
                            ' one row cannot leak into the next. blnIsValidated gates each later
                            ' step, so normally only the first failure per row is logged.
                            For iRwCnt = 0 To .Rows.Count - 1
                                Dim blnIsValidated As Boolean = True
                                Dim sEntCodeFromEntity As String = ""
                                Dim sEntityRef As String = ""
                                Dim sInvCode As String = ""
                                Dim sSalesCOACode As String = ""
                                Dim sPurchaseCOACode As String = ""
                                Dim sInvCOACode As String = ""
                                Dim sUnrealCOACode As String = ""

                                ' Resolves the Entity cell into an entity code and reference,
                                ' which are used later in the repeat check and the new row. Row
                                ' numbers are reported as iRwCnt + 1, so the first data row (index
                                ' 0) appears as row 1.
                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(.Rows(iRwCnt).Item("Entity")), sEntCodeFromEntity, sEntityRef) = False Then
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                                      "A", _
                                                                                                      CStr(iRwCnt + 1), _
                                                                                                      sOriWsName, _
                                                                                                      CStr(25), _
                                                                                                      "entity")
                                    gf_ValidatedImportInvCodeSetupEntityExcel = False
                                    blnIsValidated = False
                                End If

                                If blnIsValidated = True Then
                                    ' With an empty setup table this membership check is skipped,
                                    ' and any code/description pair passes it.
                                    If dtblInvStockSetup.Rows.Count > 0 Then
                                        sTmpInvCode = Trim(.Rows(iRwCnt).Item("Code"))
                                        ' Doubling single quotes keeps the value one string
                                        ' literal inside the DataTable.Select filter; a code such
                                        ' as O'X becomes 'O''X' in the expression.
                                        sTmpInvCode = sTmpInvCode.Replace("'", "''")
                                        sTmpInvDesc = Trim(.Rows(iRwCnt).Item("Description"))
                                        sTmpInvDesc = sTmpInvDesc.Replace("'", "''")
                                        ' Code and description must match the same setup row. A
                                        ' match on only one of them still fails.
                                        drInvStockSetup = dtblInvStockSetup.Select("Code = '" & sTmpInvCode & "' AND Description = '" & sTmpInvDesc & "'")
                                        If drInvStockSetup.Length = 0 Then
                                            ' sSQLSelect only holds message text here; it names
                                            ' the inventory code worksheet so the user sees where
                                            ' valid pairs come from.
                                            sSQLSelect = "Please select inventory code setup code and description within """ & sInvStockCodeWsName & """ worksheet"
                                            ' Message 16 is logged on both B and C because the
                                            ' failing key is the pair, not either column alone.
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRwCnt + 1), sOriWsName, CStr(16), sSQLSelect)
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRwCnt + 1), sOriWsName, CStr(16), sSQLSelect)
                                            gf_ValidatedImportInvCodeSetupEntityExcel = False
                                            blnIsValidated = False
                                        End If
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    ' The Boolean result is ignored. Later steps use only whether
                                    ' sInvCode comes back non-empty, which marks the code as
                                    ' already mapped and skips the three new-code checks.
                                    If gf_ValidatedInvStockCode(Trim(.Rows(iRwCnt).Item("Code")), _
                                                                   Trim(.Rows(iRwCnt).Item("Description")), _
                                                                  sInvCode) Then
                                        '   '' MAPPING OK
                                    End If
                                End If

                                ' Unlike its neighbours, this step is not gated by blnIsValidated,
                                ' so it also runs for a row that already failed. In that case
                                ' sInvCode is still empty because the mapping lookup was skipped,
                                ' and the step can log a further column B entry.
                                If sInvCode = "" Then
                                    '   '' MAPPING CHECK ALREADY DONE INV STOCK CODE IS KEY, IF EXITS SAME CODE DON'T IMPORT
                                    If gf_ValidatedInvStockCodeDuplicated(Trim(.Rows(iRwCnt).Item("Code")), _
                                                                            Trim(.Rows(iRwCnt).Item("Description"))) Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRwCnt + 1), sOriWsName, CStr(12), "Inventoty Code Setup")
                                        gf_ValidatedImportInvCodeSetupEntityExcel = False
                                        blnIsValidated = False
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    If sInvCode = "" Then
                                        '   '' MAPPING CHECK ALREADY DONE INV STOCK CODE IS KEY, IF EXITS SAME CODE DON'T IMPORT
                                        If gf_ValidatedInvStockCodeDescDuplicated(Trim(.Rows(iRwCnt).Item("Code")), _
                                                                                    Trim(.Rows(iRwCnt).Item("Description"))) Then
                                            ' Message 13 flags column C, the description side,
                                            ' where the preceding step used message 12 on column
                                            ' B.
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRwCnt + 1), sOriWsName, CStr(13), "Inventoty Code Setup")
                                            gf_ValidatedImportInvCodeSetupEntityExcel = False
                                            blnIsValidated = False
                                        End If
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    If sInvCode = "" Then
                                        If dtblInvStockSetup.Rows.Count > 0 Then
                                            sTmpInvCode = Trim(.Rows(iRwCnt).Item("Code"))
                                            sTmpInvCode = sTmpInvCode.Replace("'", "''")
                                            sTmpInvDesc = Trim(.Rows(iRwCnt).Item("Description"))
                                            sTmpInvDesc = sTmpInvDesc.Replace("'", "''")
                                            ' Catches a new code that exists in the setup sheet
                                            ' under a different description. Example: setup holds
                                            ' (A1, Bolt); a row (A1, Nut) matches here and logs
                                            ' message 14 on column B.
                                            drInvStockSetup = dtblInvStockSetup.Select("Code = '" & sTmpInvCode & "' AND Description <> '" & sTmpInvDesc & "'")
                                            If drInvStockSetup.Length > 0 Then
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRwCnt + 1), sOriWsName, CStr(14), "Inventoty Code Setup")
                                                gf_ValidatedImportInvCodeSetupEntityExcel = False
                                                blnIsValidated = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    If sInvCode = "" Then
                                        If dtblInvStockSetup.Rows.Count > 0 Then
                                            sTmpInvCode = Trim(.Rows(iRwCnt).Item("Code"))
                                            sTmpInvCode = sTmpInvCode.Replace("'", "''")
                                            sTmpInvDesc = Trim(.Rows(iRwCnt).Item("Description"))
                                            sTmpInvDesc = sTmpInvDesc.Replace("'", "''")
                                            ' Mirror of the previous step: the description exists
                                            ' under another code. For example, a row (A2, Bolt)
                                            ' against setup (A1, Bolt) is logged as message 15 on
                                            ' column C.
                                            drInvStockSetup = dtblInvStockSetup.Select("Code <> '" & sTmpInvCode & "' AND Description = '" & sTmpInvDesc & "'")
                                            If drInvStockSetup.Length > 0 Then
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRwCnt + 1), sOriWsName, CStr(15), "Inventoty Code Setup")
                                                gf_ValidatedImportInvCodeSetupEntityExcel = False
                                                blnIsValidated = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    ' With an empty entity table nothing can repeat, so the check
                                    ' is skipped; the table fills as rows pass, so later rows are
                                    ' checked.
                                    If dtblInvStockEntity.Rows.Count > 0 Then
                                        sTmpInvCode = Trim(.Rows(iRwCnt).Item("Code"))
                                        sTmpInvCode = sTmpInvCode.Replace("'", "''")
                                        sTmpInvDesc = Trim(.Rows(iRwCnt).Item("Description"))
                                        sTmpInvDesc = sTmpInvDesc.Replace("'", "''")
                                        ' Matches on entity code, entity reference, code and
                                        ' description together. Passing rows are added to this
                                        ' same table at the end of the loop, so a second identical
                                        ' row in the sheet is caught here and only the later copy
                                        ' is reported.
                                        drInvStockEntity = dtblInvStockEntity.Select("EntityCode = '" & Replace(sEntCodeFromEntity, "'", "''") & "' AND EntityReference = '" & Replace(sEntityRef, "'", "''") & "' AND Code = '" & sTmpInvCode & "' AND Description = '" & sTmpInvDesc & "'")
                                        If drInvStockEntity.Length > 0 Then
                                            ' Message 5 goes on columns A, B and C together, since
                                            ' all three make up the repeated key.
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRwCnt + 1), sOriWsName, CStr(5), "")
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRwCnt + 1), sOriWsName, CStr(5), "")
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRwCnt + 1), sOriWsName, CStr(5), "")
                                            gf_ValidatedImportInvCodeSetupEntityExcel = False
                                            blnIsValidated = False
                                        End If
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    ' Each account lookup gets its own literal (1 to 4 across the
                                    ' four account pairs) and fills its own output variable. When
                                    ' a lookup fails, both the code and description columns of
                                    ' that pair are flagged.
                                    If gf_ValidatedCOA(Trim(.Rows(iRwCnt).Item("SalesCOACode")), _
                                                        Trim(.Rows(iRwCnt).Item("SalesCOADesc")), _
                                                        1, sSalesCOACode) Then
                                        '' Mapping OK -- sSalesCOACode
                                    Else
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(iRwCnt + 1), sOriWsName, CStr(35), "")
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(iRwCnt + 1), sOriWsName, CStr(35), "")
                                        gf_ValidatedImportInvCodeSetupEntityExcel = False
                                        blnIsValidated = False
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    If gf_ValidatedCOA(Trim(.Rows(iRwCnt).Item("PurchaseCOACode")), _
                                                        Trim(.Rows(iRwCnt).Item("PurchaseCOADesc")), _
                                                        2, sPurchaseCOACode) Then
                                        '' Mapping OK -- sPurchaseCOACode
                                    Else
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(iRwCnt + 1), sOriWsName, CStr(35), "")
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(iRwCnt + 1), sOriWsName, CStr(35), "")
                                        gf_ValidatedImportInvCodeSetupEntityExcel = False
                                        blnIsValidated = False
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    If gf_ValidatedCOA(Trim(.Rows(iRwCnt).Item("InventoryCOACode")), _
                                                        Trim(.Rows(iRwCnt).Item("InventoryCOADesc")), _
                                                        3, sInvCOACode) Then
                                        '' Mapping OK -- sInvCOACode
                                    Else
                                        ' This inventory account pair uses message 36, while the
                                        ' sales, purchase and unreal pairs use 35.
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", CStr(iRwCnt + 1), sOriWsName, CStr(36), "")
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", CStr(iRwCnt + 1), sOriWsName, CStr(36), "")
                                        gf_ValidatedImportInvCodeSetupEntityExcel = False
                                        blnIsValidated = False
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    If gf_ValidatedCOA(Trim(.Rows(iRwCnt).Item("UnrealCOACode")), _
                                                        Trim(.Rows(iRwCnt).Item("UnrealCOADesc")), _
                                                        4, sUnrealCOACode) Then
                                        '' Mapping OK -- sUnrealCOACode
                                    Else
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", CStr(iRwCnt + 1), sOriWsName, CStr(35), "")
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", CStr(iRwCnt + 1), sOriWsName, CStr(35), "")
                                        gf_ValidatedImportInvCodeSetupEntityExcel = False
                                        blnIsValidated = False
                                    End If
                                End If

                                If blnIsValidated = True Then
                                    ' NewRow takes the schema of dtblInvStockEntity, so every
                                    ' column named below must exist there. A missing column
                                    ' throws, and the Catch then ends the whole run.
                                    lDatarow = dtblInvStockEntity.NewRow

                                    ' For a code not yet mapped, sInvCode is empty, so the row is
                                    ' stored with an empty Fin_Adv_StockCode.
                                    lDatarow("Fin_Adv_StockCode") = sInvCode
                                    lDatarow("Code") = Trim(.Rows(iRwCnt).Item("Code"))
                                    lDatarow("Description") = Trim(.Rows(iRwCnt).Item("Description"))
                                    lDatarow("EntityCode") = sEntCodeFromEntity
                                    ' The raw trimmed Entity text is kept alongside the resolved
                                    ' code and reference.
                                    lDatarow("Entity") = Trim(.Rows(iRwCnt).Item("Entity"))
                                    lDatarow("EntityReference") = sEntityRef
                                    lDatarow("Fin_Sales_Code") = sSalesCOACode
                                    lDatarow("Fin_Purchase_Code") = sPurchaseCOACode
                                    lDatarow("Fin_Inventory_Code") = sInvCOACode
                                    lDatarow("Fin_UnrealProfCode") = sUnrealCOACode

                                    ' Adding the row now makes it visible to the repeat check for
                                    ' every later row in the same sheet.
                                    dtblInvStockEntity.Rows.Add(lDatarow)
                                End If
                            Next
                        End If  ''.Rows.Count > 0 Then
                    End With
                End If  ''.Tables.Count > 0 Then
            End With  ''lExcelDataset
        Catch ex As Exception
            ' Any exception stops the loop here, including a missing column name or a DBNull cell
            ' passed to Trim, which cannot convert to String. Rows already added stay in
            ' dtblInvStockEntity, and the function returns False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportInvCodeSetupEntityExcel = False
        End Try
    End Function
#End Region


End Class
