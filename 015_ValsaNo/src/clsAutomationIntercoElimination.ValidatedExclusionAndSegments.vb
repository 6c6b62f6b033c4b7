' Validates uploaded Excel sheets for interco elimination setup against reference tables and the
' database, and prepares the empty tables used for export. The two import validators walk the
' first table of the imported DataSet row by row. Each problem is logged through
' ps_ImportIntercoEliminationExcelValidation_Error with a sheet column letter and a 1-based row
' number, and only clean rows are copied into the caller's table; the result is False if any row
' failed. Both validators check accounts through gf_ValidatedCOA, which turns a code and
' description pair into a Fin_COA_Code. The segment lookups turn a displayed description into a
' stored code, and gf_ClearDatatable rebuilds the class's export tables using the column names the
' validators read back.
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel.clsWorkSheet
Imports RalviRel.clsCell
Imports RalviRel.clsPatterns
Imports RalviRel.clsFont
Imports RalviRel.clsIndent
Imports RalviRel.clsOrientation
Imports RalviRel.clsHorizontalAlignment
Imports RalviRel.clsVerticalAlignment
Imports RalviRel.ExcelVariables
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class clsAutomationIntercoElimination
    Inherits clsData

#Region "Global Variable"

#End Region

#Region "Function"

#Region "Import Excel Upload Validation"

    ''' <summary>
    ''' Checks each sheet row that names an entity pair plus either an exclude-all flag or one
    ''' account. A row passes only if both entities resolve and are in dtblEntitySelection. When the
    ''' row does not exclude all, its account must also resolve and its Fin_COA_Code must appear in
    ''' dtblEntityAcc or dtblControlLedgerAcc. Most later checks for a row run only while bValidated
    ''' is still True. The loop always goes on to the next row, so one upload reports every bad row
    ''' at once.
    ''' </summary>
    Private Function gf_ValidatedImportEntityAccExclusionExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef tblTable As DataTable, ByRef dtblEntitySelection As DataTable, ByRef dtblEntityAcc As DataTable, ByRef dtblControlLedgerAcc As DataTable) As Boolean
        '   Purpose     :   This function validate the datatable imported from excel.
        '
        '   Inputs      :   ByRef lExcelDataset             As DataSet
        '                   ByRef tblErrorLog               As DataTable 
        '                   ByRef sOrWorksheetName          As String    
        '                   ByRef tblTable                  As DataTable 
        '                   ByRef dtblEntitySelection       As DataTable 
        '                   ByRef dtblEntityAcc             As DataTable 
        '                   ByRef dtblControlLedgerAcc      As DataTable 
        '
        '   Outputs     :   Boolean - Checks whether data correct or not
        Dim cCount As Integer, cIndex As Integer
        Dim bValidated As Boolean
        Dim sEntityCode As String, sEntityReference As String, sEntity As String
        Dim sEntityCode_II As String, sEntityReference_II As String, sEntity_II As String
        Dim sExcludeAll As String, sAccCode As String, sAccDesc As String
        Dim sFinCode As String
        Dim dr() As DataRow
        Dim dr_EntityAcc() As DataRow
        Dim drControlLedgerAcc() As DataRow
        Dim cCountEntityAcc As Integer, cCountControlLedgerAcc As Integer
        Dim drAdd As DataRow

        Try
            ' Starts as True and is only ever set to False, so the result is True only if every
            ' row passed. An empty or table-less DataSet returns True and adds nothing.
            gf_ValidatedImportEntityAccExclusionExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For cIndex = 0 To .Rows.Count - 1

                                ' The same variables are reused on every pass, so they are reset
                                ' here. Without the reset, an exclude-all row would carry the
                                ' previous row's account code, description and Fin_COA_Code into
                                ' tblTable.
                                bValidated = True
                                sEntityCode = ""
                                sEntity = ""
                                sEntityReference = ""
                                sEntityCode_II = ""
                                sEntity_II = ""
                                sEntityReference_II = ""
                                sExcludeAll = ""
                                sAccCode = ""
                                sAccDesc = ""
                                sFinCode = ""

                                ' Column A. The empty code and reference strings are handed to the
                                ' helper and are then used as its results in the selection filter
                                ' below.
                                sEntity = Trim(.Rows(cIndex).Item("EntityI"))
                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(sEntity, sEntityCode, sEntityReference) = False Then
                                    ' The row passed is cIndex + 1, so the first data row is
                                    ' reported as row 1. The column letters A to E follow the
                                    ' template order EntityI, EntityII, ExcludeAll, AccCode,
                                    ' AccDesc.
                                    Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.EntityICode, "entity I", sOrWorksheetName, "")
                                    gf_ValidatedImportEntityAccExclusionExcel = False
                                    bValidated = False
                                End If

                                If bValidated = True Then
                                    ' The entity must be one the user has already selected. Both
                                    ' its code and its reference entity must match the same row of
                                    ' dtblEntitySelection, so the same code under another
                                    ' reference fails.
                                    dr = dtblEntitySelection.Select("EntityCode = '" & sEntityCode & "' AND ReferenceEntity = '" & sEntityReference & "'")
                                    If dr.Length = 0 Then
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.EntityNotInSelection, "", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityAccExclusionExcel = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated = True Then
                                    sEntity_II = Trim(.Rows(cIndex).Item("EntityII"))
                                    If pclsCommonUseCode.gf_ValidatedEntityRefEntity(sEntity_II, sEntityCode_II, sEntityReference_II) = False Then
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.EntityICode, "entity II", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityAccExclusionExcel = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated = True Then
                                    dr = dtblEntitySelection.Select("EntityCode = '" & sEntityCode_II & "' AND ReferenceEntity = '" & sEntityReference_II & "'")
                                    If dr.Length = 0 Then
                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.EntityNotInSelection, "", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityAccExclusionExcel = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated = True Then
                                    ' Any non-empty text from IsDBStrNull marks the row as
                                    ' exclude-all, whatever that text is. Such a row skips the
                                    ' account checks and is stored with empty account fields.
                                    If IsDBStrNull(.Rows(cIndex).Item("ExcludeAll")) <> "" Then
                                        sExcludeAll = "Yes"
                                    Else
                                        sExcludeAll = "No"

                                        sAccCode = Trim(.Rows(cIndex).Item("AccCode"))
                                        sAccDesc = Trim(.Rows(cIndex).Item("AccDesc"))

                                        ' Code and description are matched as one pair, so a
                                        ' failure is logged against both D and E, since either
                                        ' cell may be the wrong one.
                                        If gf_ValidatedCOA(sAccCode, sAccDesc, sFinCode) = False Then
                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.NotFound, "account", sOrWorksheetName, "")
                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "E", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.NotFound, "account", sOrWorksheetName, "")
                                            gf_ValidatedImportEntityAccExclusionExcel = False
                                            gf_ValidatedImportEntityAccExclusionExcel = False
                                            bValidated = False
                                        End If

                                        cCountEntityAcc = 0
                                        cCountControlLedgerAcc = 0
                                        ' Both lookups filter by Fin_COA_Code only, so the account
                                        ' passes if it appears in either table. Example: an
                                        ' account found only in dtblControlLedgerAcc gives counts
                                        ' 0 and 1 and is accepted.
                                        dr_EntityAcc = dtblEntityAcc.Select("Fin_COA_Code = '" & sFinCode & "'")
                                        cCountEntityAcc = dr_EntityAcc.Length

                                        drControlLedgerAcc = dtblControlLedgerAcc.Select("Fin_COA_Code = '" & sFinCode & "'")
                                        cCountControlLedgerAcc = drControlLedgerAcc.Length

                                        If cCountEntityAcc = 0 And cCountControlLedgerAcc = 0 Then
                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.AccNotBelongedToEntityI, "", sOrWorksheetName, "")
                                            Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "E", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.AccNotBelongedToEntityI, "", sOrWorksheetName, "")
                                            gf_ValidatedImportEntityAccExclusionExcel = False
                                            bValidated = False
                                        End If
                                    End If
                                End If

                                ' Only exclude-all rows are compared with earlier rows. An earlier
                                ' row with the same pair in either order counts as a clash,
                                ' compared on trimmed sheet text whether or not that earlier row
                                ' passed. Example: row 1 holds A and B, and row 4 holds B and A
                                ' with ExcludeAll set, so row 4 gets a WrongDirection error in
                                ' column C.
                                If bValidated = True Then
                                    If sExcludeAll = "Yes" Then
                                        If cIndex <> 0 Then
                                            ' The loop does not stop at the first match, so one
                                            ' row logs this error once for each earlier row that
                                            ' clashes.
                                            For cCount = 0 To cIndex - 1
                                                If sEntity = Trim(.Rows(cCount).Item("EntityI")) Then
                                                    If sEntity_II = Trim(.Rows(cCount).Item("EntityII")) Then
                                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.WrongDirection, "", sOrWorksheetName, "")
                                                        gf_ValidatedImportEntityAccExclusionExcel = False
                                                        bValidated = False
                                                    End If
                                                End If
                                                If sEntity = Trim(.Rows(cCount).Item("EntityII")) Then
                                                    If sEntity_II = Trim(.Rows(cCount).Item("EntityI")) Then
                                                        Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", cIndex + 1, c_AutomationIntercoElimination_EntityAccExclusion_ER.WrongDirection, "", sOrWorksheetName, "")
                                                        gf_ValidatedImportEntityAccExclusionExcel = False
                                                        bValidated = False
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If

                                ' Only fully validated rows reach tblTable. The caller's table
                                ' must already have these ten columns, or Item throws and the
                                ' catch turns the whole upload False.
                                If bValidated = True Then
                                    ' Add record into temp table
                                    drAdd = tblTable.NewRow
                                    drAdd.Item("EntityICode") = sEntityCode
                                    drAdd.Item("EntityI") = sEntity
                                    drAdd.Item("EntityIReference") = sEntityReference
                                    drAdd.Item("EntityIICode") = sEntityCode_II
                                    drAdd.Item("EntityII") = sEntity_II
                                    drAdd.Item("EntityIIReference") = sEntityReference_II
                                    drAdd.Item("ExcludeAll") = sExcludeAll
                                    drAdd.Item("Fin_COA_Code") = sFinCode
                                    drAdd.Item("COA_Code") = sAccCode
                                    drAdd.Item("Description") = sAccDesc
                                    tblTable.Rows.Add(drAdd)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Log into error file
            gclsError.gf_ErrorHandler(ex, False)
            ' An unexpected error, such as a sheet table missing one of the read column names, is
            ' logged and makes the result False. Rows already added to tblTable stay there.
            gf_ValidatedImportEntityAccExclusionExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the AdjVarAcc sheet. Each row needs an account code and description that resolve
    ''' through gf_ValidatedCOA, and it receives Debit and Credit strings. There is no entity or
    ''' duplicate check, so the same account may appear on several rows.
    ''' </summary>
    Public Function gf_ValidatedImportAdjVarAccExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef tblTable As DataTable) As Boolean
        '       Purpose     :    This function validate the datatable imported from excel
        '
        '       Inputs   :   ByRef lExcelDataset             As DataSet
        '                    ByRef tblErrorLog               As DataTable 
        '                    ByRef sOrWorksheetName          As String    
        '                    ByRef tblTable                  As DataTable 
        '
        '       Outputs  :   Boolean - Checks whether data correct or not
        Dim cIndex As Integer
        Dim bValidated As Boolean
        Dim sAccCode As String, sAccDesc As String, sDebit As String, sCredit As String
        Dim sFinCode As String
        Dim drAdd As DataRow


        Try
            gf_ValidatedImportAdjVarAccExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For cIndex = 0 To .Rows.Count - 1

                                bValidated = True
                                sFinCode = ""
                                sAccCode = ""
                                sAccDesc = ""
                                sDebit = ""
                                sCredit = ""

                                sAccCode = Trim(.Rows(cIndex).Item("AccCode"))
                                sAccDesc = Trim(.Rows(cIndex).Item("AccDesc"))

                                ' The lookup matches code and description as a pair, so a failure
                                ' is logged against both column A and column B.
                                If gf_ValidatedCOA(sAccCode, sAccDesc, sFinCode) = False Then
                                    Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", cIndex + 1, c_AutomationIntercoElimination_AdjVarAcc_ER.NotFound, "account", sOrWorksheetName, "")
                                    Call ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", cIndex + 1, c_AutomationIntercoElimination_AdjVarAcc_ER.NotFound, "account", sOrWorksheetName, "")
                                    gf_ValidatedImportAdjVarAccExcel = False
                                    gf_ValidatedImportAdjVarAccExcel = False
                                    bValidated = False
                                End If

                                If bValidated = True Then
                                    ' A blank Debit cell is stored as "0" rather than left empty.
                                    ' A filled cell passes through IsDBNumberNull and
                                    ' gf_NumBoxFormatNumber, so the stored text follows that
                                    ' formatter rather than the sheet's own format.
                                    If IsDBStrNull(.Rows(cIndex).Item("Debit")) <> "" Then
                                        sDebit = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(cIndex).Item("Debit")))
                                    Else
                                        sDebit = "0"
                                    End If
                                End If

                                If bValidated = True Then
                                    If IsDBStrNull(.Rows(cIndex).Item("Credit")) <> "" Then
                                        sCredit = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(cIndex).Item("Credit")))
                                    Else
                                        sCredit = "0"
                                    End If
                                End If

                                If bValidated = True Then
                                    ' Add record into temp table
                                    drAdd = tblTable.NewRow
                                    drAdd.Item("Fin_COA_Code") = sFinCode
                                    drAdd.Item("COA_Code") = sAccCode
                                    drAdd.Item("Description") = sAccDesc
                                    ' Debit and Credit are written as formatted text, so
                                    ' tblTable's columns must accept strings.
                                    drAdd.Item("Debit") = sDebit
                                    drAdd.Item("Credit") = sCredit
                                    tblTable.Rows.Add(drAdd)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Log into error file
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportAdjVarAccExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a segment allocation description to its ParameterID among M_SystemParameter rows of
    ''' type IntercoSegment. sSegmentAllocation is written only on a match, so on False it keeps the
    ''' caller's value.
    ''' </summary>
    Public Function gf_ValidatedSegmentAllocation(ByRef sValidate As String, ByRef sSegmentAllocation As String) As Boolean
        '       Purpose :   To check whether segment allocation existed or not 
        '       Inputs  :   ByRef sValidate                 As String        -   segment allocation to be validate
        '                   ByRef sSegmentAllocation        As String        -   existed segment allocation
        '
        '       Outputs  :   Boolean - Checks whether data correct or not
        Dim dsTemp As DataSet
        Dim sSql As String, sValidateReplaced As String

        Try
            gf_ValidatedSegmentAllocation = False
            dsTemp = New DataSet

            sValidateReplaced = sValidate
            ' Doubling single quotes keeps an apostrophe inside the SQL literal; for example,
            ' Men's Wear becomes Men''s Wear.
            sValidateReplaced = sValidateReplaced.Replace("'", "''")

            sSql = "SELECT ParameterID, Description " & _
                "FROM M_SystemParameter WITH (NOLOCK) " & _
                "WHERE ParameterType = 'IntercoSegment' AND Description = '" & sValidateReplaced & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSql)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several parameters share the description, the first row returned
                            ' is used. The query has no ORDER BY, so which row comes first is not
                            ' fixed.
                            gf_ValidatedSegmentAllocation = True
                            sSegmentAllocation = .Rows(0).Item("ParameterID")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are logged here. The caller only sees False, the same as for "not found".
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedSegmentAllocation = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Resolves a description to an entity code by one of two rules. With a sub-group code, the
    ''' description must belong to an entity that the hierarchy procedure returns for that
    ''' sub-group. With an entity code, it must be that entity's own description or the group's ADJ
    ''' industry description. If both codes are given, both blocks run and the result is True if
    ''' either matched. A later block that fails only writes sMsg, so the caller can get True
    ''' together with a message. With neither code, the result is False and sMsg is untouched.
    ''' </summary>
    Public Function gf_ValidatedSegmentAllocationAdjVarCode(ByRef sValidate As String, ByRef sSubGroupCode As String, ByRef sSubGroup As String, ByRef sEntityCode As String, ByRef sEntity As String, ByRef sSegmentAllocationAdjVarCode As String, ByRef sMsg As String) As Boolean
        '       Purpose :   To check whether segment allocation existed or not 
        '       Inputs  :   ByRef sValidate                         As String        -   segment allocation to be validate
        '                   ByRef sSubGroupCode                     As String        -   sub-group code
        '                   ByRef sSubGroup                         As String        -   sub-group
        '                   ByRef sEntityCode                       As String        -   entity code
        '                   ByRef sEntity                           As String        -   entity
        '                   ByRef sSegmentAllocationAdjVarCode      As String        -   existed segment allocation
        '                   ByRef sMsg                              As String        -   value to store error message header
        '
        '       Outputs  :   Boolean - Checks whether data correct or not
        Dim dsTemp As DataSet
        Dim sSql As String, sValidateReplaced As String
        Dim dr() As DataRow

        Try
            gf_ValidatedSegmentAllocationAdjVarCode = False
            dsTemp = New DataSet

            sValidateReplaced = sValidate
            sValidateReplaced = sValidateReplaced.Replace("'", "''")

            If sSubGroupCode <> "" Then
                sSql = "EXEC Finproc_Trx_Hierachy_IntercoSegment " & GroupId & ", '" & sSubGroupCode.Replace("'", "''") & "', 'True'"
                dsTemp = clsConnection.gf_ExecuteDataset(sSql)

                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            ' Matching is done in memory on the procedure's result, reusing the
                            ' already escaped value, because a DataTable.Select expression also
                            ' writes a quote as two quotes.
                            dr = .Select("Description = '" & sValidateReplaced & "'")
                            If dr.Length > 0 Then
                                gf_ValidatedSegmentAllocationAdjVarCode = True
                                ' The first matching row's code is taken. sSubGroup only feeds the
                                ' message text and plays no part in the lookup.
                                sSegmentAllocationAdjVarCode = dr(0).Item("Fin_Entity_Main_Code")
                            Else
                                '-- error message : <Value> + " is not in " + <sub-group>
                                sMsg = "The selected entity is not in """ & sSubGroup & """"
                            End If
                        End With
                    End If
                End With
            End If

            If sEntityCode <> "" Then
                '-- check whether the entity is the entity selected (@ID) or is 'Adjustment'.
                sSql = _
                    ";WITH tblTemp(Fin_Entity_Main_Code, SubGroup_Code, Description) AS " & _
                      "  (" & _
                      "       SELECT Fin_Entity_Main_Code, 0, Description FROM M_Entity_Main WITH (NOLOCK) " & _
                      "      WHERE Fin_Entity_Main_Code = '" & sEntityCode.Replace("'", "''") & "' " & _
                      "      UNION ALL " & _
                      "      SELECT '999999991', 0, Description FROM M_Industries WITH (NOLOCK) " & _
                      "      WHERE GroupCode = '" & GroupId & "' AND IndustriesCode = 'ADJ' " & _
                      "  ) SELECT * " & _
                      "FROM tblTemp WHERE Description = '" & sValidateReplaced & "'"
                ' The leading semicolon ends any earlier statement, as SQL Server requires before
                ' a WITH clause. The CTE joins the entity's rows with the group's ADJ industry
                ' rows, and the outer filter keeps only rows whose description equals the input.
                ' So an input equal to the entity's own description returns sEntityCode itself.
                dsTemp = clsConnection.gf_ExecuteDataset(sSql)

                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                gf_ValidatedSegmentAllocationAdjVarCode = True
                                ' The matched code is returned in sSegmentAllocationAdjVarCode,
                                ' so on success the caller gets 999999991 back for the 'ADJ' row.
                                sSegmentAllocationAdjVarCode = .Rows(0).Item("Fin_Entity_Main_Code")
                            Else
                                '-- error message : You are only allowed to selected " + <value-of-entity> + " or <value-of-industries-'ADJ'> for this field
                                sMsg = "Based on setup, you are only allowed to selected """ & sEntity & """ or ""Adjustment"" for this field"
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedSegmentAllocationAdjVarCode = False
            ' An exception is logged and returns False. sMsg and the code output keep whatever the
            ' earlier block wrote.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Resolves an account to its Fin_COA_Code within the current group. Code and description must
    ''' both match the same M_COA_LevelFour row. The row whose Fin_COA_Code equals gCurrentPL is
    ''' left out, so that account is reported as not found. sFinCode is written only on success, and
    ''' both import validators set it to an empty string first.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        '       Purpose :   To check whether COA existed or not 
        '       Inputs  :   ByRef sCode     As String
        '                   ByRef sDesc     As String
        '                   ByRef sFinCode  As String
        '
        '       Outputs  :   Boolean - Checks whether data correct or not
        Dim sSql As String, sCodeReplaced As String, sDescReplaced As String
        Dim dsTemp As DataSet

        Try
            gf_ValidatedCOA = False
            sSql = ""
            dsTemp = New DataSet

            sCodeReplaced = sCode
            ' Code and description are escaped separately; GroupId and gCurrentPL are inserted as
            ' they stand.
            sCodeReplaced = sCodeReplaced.Replace("'", "''")
            sDescReplaced = sDesc
            sDescReplaced = sDescReplaced.Replace("'", "''")

            sSql = "SELECT Fin_COA_Code FROM M_COA_LevelFour WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' AND Fin_COA_Code <> '" & gCurrentPL & "' AND " & _
                   "      COA_Code = '" & sCodeReplaced & "' AND Description = '" & sDescReplaced & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSql)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When more than one row matches, the first one returned is used.
                            sFinCode = .Rows(0).Item("Fin_COA_Code")
                            gf_ValidatedCOA = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedCOA = False
            Exit Function

        End Try
    End Function

#End Region

#Region "Export Function"

    ''' <summary>
    ''' Resets every export DataTable to a fixed layout. Each table loses its rows and columns and
    ''' is then given its columns again, all typed as String. The EntityI, EntityII, ExcludeAll,
    ''' AccCode, AccDesc, Debit and Credit names are the ones the import validators read back.
    ''' Renaming one here therefore breaks re-import unless the validators change as well.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        '   Purpose  :   This function clear all the datatables
        '
        '   Inputs   :   NA
        '
        '   Outputs  :   NA
        Try
            ' Clear all datatables
            dtExportMain.Rows.Clear()
            ' Columns are cleared as well as rows so that a repeat call does not throw a duplicate
            ' column name error when the Add calls below run again.
            dtExportMain.Columns.Clear()
            dtExportSubGroupList.Rows.Clear()
            dtExportSubGroupList.Columns.Clear()
            dtExportActualEntityList.Rows.Clear()
            dtExportActualEntityList.Columns.Clear()
            dtExportSegmentList.Rows.Clear()
            dtExportSegmentList.Columns.Clear()
            dtExportSegmentAdjVarEntityList.Rows.Clear()
            dtExportSegmentAdjVarEntityList.Columns.Clear()
            dtExportEntity.Rows.Clear()
            dtExportEntity.Columns.Clear()
            dtExportEntityAcc.Rows.Clear()
            dtExportEntityAcc.Columns.Clear()
            dtExportControlLedgerAcc.Rows.Clear()
            dtExportControlLedgerAcc.Columns.Clear()
            dtExportEntityAccExclusion.Rows.Clear()
            dtExportEntityAccExclusion.Columns.Clear()
            dtExportAdjVarAcc.Rows.Clear()
            dtExportAdjVarAcc.Columns.Clear()
            dtExportEntityList.Rows.Clear()
            dtExportEntityList.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()

            ' The order of these Add calls sets the column order of dtExportMain.
            dtExportMain.Columns.Add("Description", GetType(String))
            dtExportMain.Columns.Add("Group", GetType(String))
            dtExportMain.Columns.Add("Entity", GetType(String))
            dtExportMain.Columns.Add("AggregateCode_Group", GetType(String))
            dtExportMain.Columns.Add("AggregateCode_Entity", GetType(String))
            dtExportMain.Columns.Add("PercentageElimination", GetType(String))
            dtExportMain.Columns.Add("SegmentAllocation", GetType(String))
            dtExportMain.Columns.Add("RevenueEntitySegment", GetType(String))
            dtExportMain.Columns.Add("AggregateCode2", GetType(String))
            dtExportMain.Columns.Add("Threshold", GetType(String))
            dtExportMain.Columns.Add("InterIntraSegment", GetType(String))
            dtExportMain.Columns.Add("ReversalReminder", GetType(String))
            dtExportMain.Columns.Add("AutoReversal1", GetType(String))
            dtExportMain.Columns.Add("AutoReversal2", GetType(String))
            dtExportMain.Columns.Add("SegmentAllocationAdjVarCode", GetType(String))
            dtExportMain.Columns.Add("Remarks", GetType(String))

            dtExportSubGroupList.Columns.Add("SubGroup", GetType(String))
            dtExportActualEntityList.Columns.Add("Entity", GetType(String))
            dtExportSegmentList.Columns.Add("SegmentAllocation", GetType(String))
            dtExportSegmentAdjVarEntityList.Columns.Add("Entity", GetType(String))
            dtExportEntity.Columns.Add("Entity", GetType(String))
            dtExportEntityAcc.Columns.Add("Entity", GetType(String))
            dtExportEntityAcc.Columns.Add("AccCode", GetType(String))
            dtExportEntityAcc.Columns.Add("AccDesc", GetType(String))
            dtExportControlLedgerAcc.Columns.Add("AccCode", GetType(String))
            dtExportControlLedgerAcc.Columns.Add("AccDesc", GetType(String))
            dtExportEntityAccExclusion.Columns.Add("EntityI", GetType(String))
            dtExportEntityAccExclusion.Columns.Add("EntityII", GetType(String))
            dtExportEntityAccExclusion.Columns.Add("ExcludeAll", GetType(String))
            dtExportEntityAccExclusion.Columns.Add("AccCode", GetType(String))
            dtExportEntityAccExclusion.Columns.Add("AccDesc", GetType(String))
            dtExportAdjVarAcc.Columns.Add("AccCode", GetType(String))
            dtExportAdjVarAcc.Columns.Add("AccDesc", GetType(String))
            ' Debit and Credit are text columns here too, in line with the formatted strings the
            ' AdjVarAcc validator produces.
            dtExportAdjVarAcc.Columns.Add("Debit", GetType(String))
            dtExportAdjVarAcc.Columns.Add("Credit", GetType(String))
            ' These lists pair each entity with its reference and each account code with its
            ' description, the same pairs the validators require to match together.
            dtExportEntityList.Columns.Add("Entity", GetType(String))
            dtExportEntityList.Columns.Add("EntityReference", GetType(String))
            dtExportCOAList.Columns.Add("AccCode", GetType(String))
            dtExportCOAList.Columns.Add("AccDesc", GetType(String))

        Catch ex As Exception
            ' Unlike the validators, this sub does not log an exception; it just returns, and
            ' tables after the failing step keep their previous rows and columns.
            Exit Sub
        End Try
    End Sub

#End Region

#End Region

End Class
