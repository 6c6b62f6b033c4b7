' Checks the rows of an imported joint venture worksheet against three sources: the inventory code
' setup worksheet, the stored M_AdvInterCo_Stock_Main records and the chart of accounts. Each
' passing row is copied into dtblInvStockJV. gf_ValidatedImportInvCodeSetupJVExcel walks the rows
' and runs the checks in a fixed order, each one normally only when every earlier check passed,
' and reports failures through pclsAutomationEntReference.ps_ImportRefEntityExcelValidation into
' tblErrorLog. Each helper function runs one SQL query scoped to GroupId. One fetches the
' Fin_Adv_StockCode of an existing code and description, two look for conflicting codes or
' descriptions, and one resolves an account code and description to its Fin_COA_Code within a
' level-one range. dtblInvStockJV is both input and output, because rows added for earlier sheet
' rows are used to catch later repeats.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Imports FMergeBusiness.Validation
Imports FMG = DrateTix.FMerge_Control
Imports GlobalModule

Partial Public Class clsAutomationAdvInterCoStock
    Inherits FMergeBusiness.clsData

#Region "Class Variables"

    'provide object of common validation function within application

    'provide Common f/works object

#End Region

    ''' <summary>
    ''' Validates every row of the imported sheet and appends each fully valid row to
    ''' dtblInvStockJV. It returns False if any row failed or an exception occurred.
    ''' </summary>
    Private Function gf_ValidatedImportInvCodeSetupJVExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                    ByRef sOriWsName As String, ByRef sInvStockCodeWsName As String, _
                                                    ByRef dtblInvStockSetup As DataTable, _
                                                    ByRef dtblInvStockJV As DataTable) As Boolean
        Try
            ' Starts True and is only ever set to False. One bad row therefore fails the whole
            ' import, while the loop still goes on and logs the errors of every row.
            gf_ValidatedImportInvCodeSetupJVExcel = True

            With lExcelDataset

                ' Only the first table of the dataset is read. An empty dataset or empty table
                ' leaves the result True and adds no rows.
                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            Dim dr As System.Data.DataRow

                            ' Error entries receive iLoop + 1 as text, so the first table row is
                            ' reported as row 1.
                            For iLoop As Integer = 0 To .Rows.Count - 1

                                'Check blank and invalid Entity
                                Dim isValidated As Boolean = True
                                Dim EntityCode As String = ""
                                Dim EntityRefCode As String = ""
                                Dim Fin_Adv_StockCode As String = ""
                                Dim InvestmentJVEquity As String = ""
                                Dim ShareOfJVEquity As String = ""
                                Dim TaxOfJVEquity As String = ""

                                ' gf_ValidatedEntityRefEntity fills EntityCode and EntityRefCode.
                                ' Both are used later by the sheet duplicate check and written
                                ' into the new row.
                                If Not pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(.Rows(iLoop).Item("Entity")), EntityCode, EntityRefCode) Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iLoop + 1), sOriWsName, 25, "entity")
                                    gf_ValidatedImportInvCodeSetupJVExcel = False
                                    isValidated = False

                                End If

                                If isValidated = True Then
                                    ' An empty setup table skips this check, so any code and
                                    ' description pass it. Quotes are doubled because
                                    ' DataTable.Select takes the values as quoted string literals;
                                    ' for example, O'Neil becomes O''Neil.
                                    If dtblInvStockSetup.Rows.Count > 0 Then
                                        Dim sCodeSetup As String = Trim(.Rows(iLoop).Item("Code"))
                                        sCodeSetup = sCodeSetup.Replace("'", "''")
                                        Dim sDescSetup As String = Trim(.Rows(iLoop).Item("Description"))
                                        sDescSetup = sDescSetup.Replace("'", "''")
                                        Dim drCheck() As DataRow = dtblInvStockSetup.Select("Code = '" & sCodeSetup & "' AND Description = '" & sDescSetup & "'")
                                        If drCheck.Length = 0 Then
                                            Dim sMsg As String = "Please select inventory code setup code and description within """ & sInvStockCodeWsName & """ worksheet"
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iLoop + 1), sOriWsName, 16, sMsg)
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iLoop + 1), sOriWsName, 16, sMsg)
                                            gf_ValidatedImportInvCodeSetupJVExcel = False
                                            isValidated = False
                                        End If
                                    End If
                                End If

                                If isValidated = True Then

                                    ' The return value is ignored. An existing main record is
                                    ' detected only through Fin_Adv_StockCode becoming non-empty,
                                    ' and that skips the conflict checks below because the pair is
                                    ' already stored.
                                    gf_ValidatedInvStockCode(Trim(.Rows(iLoop).Item("Code")), Trim(.Rows(iLoop).Item("Description")), Fin_Adv_StockCode)

                                End If

                                ' This check is not guarded by isValidated, so it also runs for
                                ' rows that already failed, since Fin_Adv_StockCode stays empty
                                ' for them. For example, stored (C1, Widget) against sheet (C1,
                                ' Gadget) gives an error on column B.
                                If Fin_Adv_StockCode = "" Then

                                    If gf_ValidatedInvStockCodeDuplicated(Trim(.Rows(iLoop).Item("Code")), Trim(.Rows(iLoop).Item("Description"))) Then

                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iLoop + 1), sOriWsName, 12, "Inventoty Code Setup")
                                        gf_ValidatedImportInvCodeSetupJVExcel = False
                                        isValidated = False

                                    End If

                                End If

                                If isValidated = True Then

                                    If Fin_Adv_StockCode = "" Then
                                        ' This is the reverse of the previous check: a stored
                                        ' record holds the same description under another code.
                                        ' For example, stored (C2, Widget) against sheet (C1,
                                        ' Widget) fails column C.
                                        If gf_ValidatedInvStockCodeDescDuplicated(Trim(.Rows(iLoop).Item("Code")), Trim(.Rows(iLoop).Item("Description"))) Then

                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iLoop + 1), sOriWsName, 13, "Inventoty Code Setup")
                                            gf_ValidatedImportInvCodeSetupJVExcel = False
                                            isValidated = False

                                        End If

                                    End If

                                End If

                                If isValidated = True Then

                                    If Fin_Adv_StockCode = "" Then
                                        ' The earlier setup check has already found an exact row,
                                        ' so this looks for a second setup row that reuses the
                                        ' code with another description.
                                        If dtblInvStockSetup.Rows.Count > 0 Then
                                            Dim sCodeSetup As String = Trim(.Rows(iLoop).Item("Code"))
                                            sCodeSetup = sCodeSetup.Replace("'", "''")
                                            Dim sCodeSetupDesc As String = Trim(.Rows(iLoop).Item("Description"))
                                            sCodeSetupDesc = sCodeSetupDesc.Replace("'", "''")
                                            Dim drCheck() As DataRow = dtblInvStockSetup.Select("Code = '" & sCodeSetup & "' AND Description <> '" & sCodeSetupDesc & "'")
                                            If drCheck.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iLoop + 1), sOriWsName, 14, "Inventoty Code Setup")
                                                gf_ValidatedImportInvCodeSetupJVExcel = False
                                                isValidated = False
                                            End If
                                        End If
                                    End If

                                End If

                                If isValidated = True Then

                                    If Fin_Adv_StockCode = "" Then
                                        ' This is the same search with the roles swapped: another
                                        ' setup row holds this description under a different code.
                                        If dtblInvStockSetup.Rows.Count > 0 Then
                                            Dim sCodeSetup As String = Trim(.Rows(iLoop).Item("Code"))
                                            sCodeSetup = sCodeSetup.Replace("'", "''")
                                            Dim sCodeSetupDesc As String = Trim(.Rows(iLoop).Item("Description"))
                                            sCodeSetupDesc = sCodeSetupDesc.Replace("'", "''")
                                            Dim drCheck() As DataRow = dtblInvStockSetup.Select("Code <> '" & sCodeSetup & "' AND Description = '" & sCodeSetupDesc & "'")
                                            If drCheck.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iLoop + 1), sOriWsName, 15, "Inventoty Code Setup")
                                                gf_ValidatedImportInvCodeSetupJVExcel = False
                                                isValidated = False
                                            End If
                                        End If
                                    End If

                                End If

                                If isValidated = True Then
                                    ' Accepted rows are appended to dtblInvStockJV at the end of
                                    ' each pass, so this also catches repeats within the sheet. If
                                    ' two rows share entity, entity reference flag, code and
                                    ' description, the first goes through and the second is
                                    ' flagged on columns A to C.
                                    If dtblInvStockJV.Rows.Count > 0 Then
                                        Dim invCodeJV As String = Trim(.Rows(iLoop).Item("Code"))
                                        invCodeJV = invCodeJV.Replace("'", "''")
                                        Dim invDescJV As String = Trim(.Rows(iLoop).Item("Description"))
                                        invDescJV = invDescJV.Replace("'", "''")

                                        Dim drCheck() As DataRow = dtblInvStockJV.Select("EntityCode = '" & EntityCode & "' AND EntityReference = '" & EntityRefCode & "' AND Code = '" & invCodeJV & "' AND Description = '" & invDescJV & "'")
                                        If drCheck.Length > 0 Then

                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iLoop + 1), sOriWsName, 5, "")
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iLoop + 1), sOriWsName, 5, "")
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iLoop + 1), sOriWsName, 5, "")

                                            gf_ValidatedImportInvCodeSetupJVExcel = False
                                            isValidated = False
                                        End If
                                    End If
                                End If


                                If isValidated = True Then

                                    ' Type 9 limits the account to level-one codes from '10' to
                                    ' '20'. The matched Fin_COA_Code is placed in
                                    ' InvestmentJVEquity for the new row.
                                    If Not gf_ValidatedCOA(Trim(.Rows(iLoop).Item("InvestmentJVEquityOACode")), Trim(.Rows(iLoop).Item("InvestmentJVEquityCOADesc")), 9, InvestmentJVEquity) Then

                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(iLoop + 1), sOriWsName, 40, "")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(iLoop + 1), sOriWsName, 40, "")
                                        gf_ValidatedImportInvCodeSetupJVExcel = False
                                        isValidated = False
                                    End If
                                End If


                                If isValidated = True Then
                                    ' Type 10 allows level-one codes '93' or '95'. The result goes
                                    ' to ShareOfJVEquity.
                                    If Not gf_ValidatedCOA(Trim(.Rows(iLoop).Item("ShareOfJVEquityCOACode")), Trim(.Rows(iLoop).Item("ShareOfJVEquityCOADesc")), 10, ShareOfJVEquity) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(iLoop + 1), sOriWsName, 41, "")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(iLoop + 1), sOriWsName, 41, "")
                                        gf_ValidatedImportInvCodeSetupJVExcel = False
                                        isValidated = False

                                    End If

                                End If

                                If isValidated = True Then
                                    ' Type 11 allows only level-one code '93'. The result goes to
                                    ' TaxOfJVEquity.
                                    If Not gf_ValidatedCOA(Trim(.Rows(iLoop).Item("TaxOfJVEquityCOACode")), Trim(.Rows(iLoop).Item("TaxOfJVEquityCOADesc")), 11, TaxOfJVEquity) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", CStr(iLoop + 1), sOriWsName, 42, "")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", CStr(iLoop + 1), sOriWsName, 42, "")
                                        gf_ValidatedImportInvCodeSetupJVExcel = False
                                        isValidated = False
                                    End If

                                End If

                                'Build up all details records using interface class values
                                If isValidated = True Then
                                    ' Fin_Adv_StockCode is empty when no main record exists yet
                                    ' for the code and description. Entity keeps the trimmed sheet
                                    ' text, while EntityCode and EntityReference hold the resolved
                                    ' values.
                                    dr = dtblInvStockJV.NewRow
                                    dr.Item("Fin_Adv_StockCode") = Fin_Adv_StockCode
                                    dr.Item("Code") = Trim(.Rows(iLoop).Item("Code"))
                                    dr.Item("Description") = Trim(.Rows(iLoop).Item("Description"))
                                    dr.Item("EntityCode") = EntityCode
                                    dr.Item("Entity") = Trim(.Rows(iLoop).Item("Entity"))
                                    dr.Item("EntityReference") = EntityRefCode
                                    dr.Item("InvestmentJVEquity") = InvestmentJVEquity
                                    dr.Item("ShareOfJVEquity") = ShareOfJVEquity
                                    dr.Item("TaxOfJVEquity") = TaxOfJVEquity
                                    dtblInvStockJV.Rows.Add(dr)
                                End If

                            Next iLoop
                        End If
                    End With

                End If

            End With


        Catch ex As Exception
            ' Rows already added to dtblInvStockJV before the exception stay there, and the result
            ' becomes False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportInvCodeSetupJVExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a stored main record with exactly this code and description in the current group.
    ''' It returns True and outputs its Fin_Adv_StockCode when one exists.
    ''' </summary>
    Private Function gf_ValidatedInvStockCode(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Adv_StockCode As String) As Boolean
        Try

            gf_ValidatedInvStockCode = False
            Dim sSql As String = ""
            Dim Ds As New DataSet
            Dim sStrSQLCode As String = sCode
            sStrSQLCode = sStrSQLCode.Replace("'", "''")
            Dim sStrSQLDesc As String = sDesc
            sStrSQLDesc = sStrSQLDesc.Replace("'", "''")

            ' Only the first matching row is read. When nothing matches, sFin_Adv_StockCode is
            ' left as passed in, which is empty for the import loop.
            sSql = "SELECT Fin_Adv_StockCode FROM M_AdvInterCo_Stock_Main WITH (NOLOCK)" & _
                   " WHERE GroupCode = '" & GroupId & "' AND Code = '" & sStrSQLCode & "' AND Description = '" & sStrSQLDesc & "'"

            Ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)
            With Ds

                If .Tables.Count > 0 Then

                    With .Tables(0)


                        If .Rows.Count > 0 Then
                            sFin_Adv_StockCode = .Rows(0).Item("Fin_Adv_StockCode")
                            gf_ValidatedInvStockCode = True
                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            ' The exception is rethrown so that the Catch of gf_ValidatedImportInvCodeSetupJVExcel
            ' handles it and fails the import.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the group already stores this code with a different description.
    ''' </summary>
    Private Function gf_ValidatedInvStockCodeDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try

            gf_ValidatedInvStockCodeDuplicated = False
            Dim sSql As String = ""
            Dim Ds As New DataSet
            Dim sStrSQLCode As String = sCode
            sStrSQLCode = sStrSQLCode.Replace("'", "''")
            Dim sStrSQLDesc As String = sDesc
            sStrSQLDesc = sStrSQLDesc.Replace("'", "''")

            ' Both values are compared after doubling quotes, so a description holding an
            ' apostrophe is matched as typed.
            sSql = "SELECT * FROM M_AdvInterCo_Stock_Main WITH (NOLOCK)" & _
                   " WHERE GroupCode = '" & GroupId & "' AND Code = '" & sStrSQLCode & "' AND " & _
                   "      Description <> '" & sStrSQLDesc & "'"

            Ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)
            With Ds

                If .Tables.Count > 0 Then

                    With .Tables(0)


                        If .Rows.Count > 0 Then
                            gf_ValidatedInvStockCodeDuplicated = True
                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the group already stores this description under a different code.
    ''' </summary>
    Private Function gf_ValidatedInvStockCodeDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try

            gf_ValidatedInvStockCodeDescDuplicated = False
            Dim sSql As String = ""
            Dim Ds As New DataSet
            Dim sStrSQLCode As String = sCode
            sStrSQLCode = sStrSQLCode.Replace("'", "''")
            Dim sStrSQLDesc As String = sDesc
            sStrSQLDesc = sStrSQLDesc.Replace("'", "''")

            sSql = "SELECT * FROM M_AdvInterCo_Stock_Main WITH (NOLOCK)" & _
                   " WHERE GroupCode = '" & GroupId & "' AND Code <> '" & sStrSQLCode & "' AND " & _
                   "      Description = '" & sStrSQLDesc & "'"

            Ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)
            With Ds

                If .Tables.Count > 0 Then

                    With .Tables(0)


                        If .Rows.Count > 0 Then
                            gf_ValidatedInvStockCodeDescDuplicated = True
                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resolves an account code and level-four description to its Fin_COA_Code, but only when the
    ''' account's level-one code falls in the range chosen by iType. It returns True on a match.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef sCode As String, ByRef sDesc As String, ByRef iType As Integer, ByRef sFinCode As String) As Boolean

        Try
            gf_ValidatedCOA = False

            Dim sSql As String = ""
            Dim sCOALevel As String = ""
            Dim Ds As New DataSet
            Dim sStrSQLCode As String = sCode
            sStrSQLCode = sStrSQLCode.Replace("'", "''")
            Dim sStrSQLDesc As String = sDesc
            sStrSQLDesc = sStrSQLDesc.Replace("'", "''")

            ' The filters compare text, so BETWEEN '10' AND '20' accepts '15' but not '21'. Only
            ' types 9, 10 and 11 are used in this file.
            Select Case iType

                Case 1, 2, 4
                    sCOALevel = "COA_LevelOne_Code BETWEEN '60' AND '91'"
                Case 3, 5
                    sCOALevel = "COA_LevelOne_Code BETWEEN '10' AND '40'"

                Case 6
                    sCOALevel = "COA_LevelOne_Code = '95'"
                Case 7
                    sCOALevel = "COA_LevelOne_Code = '59'"
                Case 8
                    sCOALevel = "COA_LevelOne_Code = '97'"
                Case 9
                    sCOALevel = "COA_LevelOne_Code BETWEEN '10' AND '20'"
                Case 10
                    sCOALevel = "COA_LevelOne_Code IN ('93', '95')"
                Case 11
                    sCOALevel = "COA_LevelOne_Code = '93'"
            End Select


            ' The joins require the level-four account to link through levels three and two up to
            ' a level-one row, where the range filter applies. COA_Code and the level-four
            ' description must both match.
            sSql = "SELECT * FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                         " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                         "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                         "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code" & _
                   " WHERE A.GroupCode = '" & GroupId & "' AND " & sCOALevel & " AND " & _
                   "      COA_Code = '" & sStrSQLCode & "' AND A.Description = '" & sStrSQLDesc & "'"

            Ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)
            With Ds

                If .Tables.Count > 0 Then

                    With .Tables(0)


                        If .Rows.Count > 0 Then
                            ' When several accounts match, only the first row's Fin_COA_Code is
                            ' used.
                            sFinCode = .Rows(0).Item("Fin_COA_Code")
                            gf_ValidatedCOA = True
                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            ' A query failure is treated like an unmatched account, so the import logs a column
            ' error for that row instead of raising an exception.
            gf_ValidatedCOA = False
        End Try


    End Function

End Class
