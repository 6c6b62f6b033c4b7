' Validates and saves imported cash flow sub category rows and COA level two rows for a group.
' gf_ValidateSubCategory runs a fixed chain of checks on one worksheet row and logs at most one
' error through ps_ImportCOAExcelValidation. The chain first asks the database, through the query
' helpers above it, and then the in-memory dtblSubCategory. The two save functions insert rows one
' at a time through stored procedures, writing an audit entry before each insert. They then copy
' each returned id into the saved row and into the matching rows of the next-level table, so
' parent tables must be saved before child tables that need those ids. Every method targets
' clsData.GroupId unless sOtherGroupFileCode names another group.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Imports Microsoft.VisualBasic

Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.AppMessage
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports FMergeControl.clsCrystalReport
Imports DrateTix.frmArAging
Imports System.IO
Imports FMergeBusiness.clsLCIValidated
Imports GraphLibrary
Imports RalviRel.gRalviRel

Partial Public Class clsAutomationCOA
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Returns True when the group already has this sub category code stored under a different
    ''' description, meaning the code is taken by another sub category. A failed query returns
    ''' True, so an error holds the row back rather than letting it be imported.
    ''' </summary>
    Public Function gf_ValidatedCFSubCatDuplicated(ByRef sCode As String, ByRef sDesc As String, _
                                                  ByRef sOtherGroupFileCode As String) As Boolean

        '-------------------------------------------------------------------------------
        ' Description   :   to validate the duplicate of cash flow sub category     
        '-------------------------------------------------------------------------------

        Dim strSQL As String
        Dim strGroupCode As String
        Dim strSQLCode As String
        Dim strSQLDesc As String

        Try
            gf_ValidatedCFSubCatDuplicated = False
            strSQL = ""
            strGroupCode = ""

            Dim ds As New DataSet
            'to eliminates the single quote
            strSQLCode = sCode
            ' Doubling single quotes keeps each value inside its SQL literal, so O'Brien is sent
            ' as O''Brien and still matches the stored text O'Brien.
            strSQLCode = strSQLCode.Replace("'", "''")
            strSQLDesc = sDesc
            strSQLDesc = strSQLDesc.Replace("'", "''")

            ' An empty sOtherGroupFileCode means the current group from clsData.GroupId; any other
            ' value points the check at that group's data instead.
            If sOtherGroupFileCode = "" Then
                strGroupCode = FMergeBusiness.clsData.GroupId
            Else
                strGroupCode = sOtherGroupFileCode
            End If
            strGroupCode = Replace(strGroupCode, "'", "''")

            ' The same code with a different description counts as a clash. If CF01/Rent is stored
            ' and CF01/Lease arrives, a row is found and the result is True. If CF01/Rent arrives
            ' again, nothing is found and the result is False, so re-importing an identical row
            ' passes.
            strSQL = "SELECT * FROM M_CashFlow_SubCategory WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & strGroupCode & "' AND " & _
                     "SubCategoryCode = '" & strSQLCode & "' AND " & _
                     "      Description <> '" & strSQLDesc & "'"
            ds = gf_ExecuteDataset(strSQL)
            With ds
                ' No table or no rows leaves the result at False, meaning no clash was found.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCFSubCatDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCFSubCatDuplicated = True
        End Try

    End Function

    ''' <summary>
    ''' The reverse of gf_ValidatedCFSubCatDuplicated. Returns True when the group has this
    ''' description under a different code. Errors return True, as there.
    ''' </summary>
    Public Function gf_ValidatedCFSubCatDescDuplicated(ByRef sCode As String, ByRef sDesc As String, _
                                                  ByRef sOtherGroupFileCode As String) As Boolean

        '-------------------------------------------------------------------------------
        ' Description   :   to validate the duplicate of cash flow sub category desc  
        '-------------------------------------------------------------------------------

        Dim strSQL As String
        Dim strGroupCode As String
        Dim strSQLCode As String
        Dim strSQLDesc As String

        Try
            gf_ValidatedCFSubCatDescDuplicated = False
            strSQL = ""
            strGroupCode = ""

            Dim ds As New DataSet
            'to eliminates the single quote
            strSQLCode = sCode
            strSQLCode = strSQLCode.Replace("'", "''")
            strSQLDesc = sDesc
            strSQLDesc = strSQLDesc.Replace("'", "''")

            If sOtherGroupFileCode = "" Then
                strGroupCode = FMergeBusiness.clsData.GroupId
            Else
                strGroupCode = sOtherGroupFileCode
            End If
            strGroupCode = Replace(strGroupCode, "'", "''")

            ' This is the mirror of the code check. If CF02/Rent is stored and CF01/Rent arrives,
            ' a row is found and the result is True.
            strSQL = "SELECT * FROM M_CashFlow_SubCategory WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & strGroupCode & "' AND " & _
                     "SubCategoryCode <> '" & strSQLCode & "' AND " & _
                     "      Description = '" & strSQLDesc & "'"
            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCFSubCatDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCFSubCatDescDuplicated = True
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the group's sub category with this Fin_SubCategoryCode is joined to a main
    ''' category whose MainCategoryCode and Description both equal sCode and sDesc. The function has
    ''' no As clause, so it returns an Object holding a Boolean, and callers compare it with False.
    ''' Unlike the two duplicate checks, a failed query returns False here, which the validator
    ''' reads as a mismatch and rejects the row.
    ''' </summary>
    Public Function gf_ValidatedCFMCSCData(ByRef sCode As String, ByRef sDesc As String, _
                                           ByRef sFinSubCategoryCode As String, _
                                           ByRef sOtherGroupFileCode As String)

        '-------------------------------------------------------------------------------
        ' Description   :   to validate the existence of completed maincode,
        '                   subcategorycode and sub category  (FRS1)
        '-------------------------------------------------------------------------------
        Dim strSQL As String
        Dim strGroupCode As String
        Dim strSQLCode As String
        Dim strSQLDesc As String

        Try
            gf_ValidatedCFMCSCData = False
            strSQL = ""
            strGroupCode = ""

            Dim ds As New DataSet
            strSQLCode = sCode
            'to eliminates the single quote
            strSQLCode = strSQLCode.Replace("'", "''")
            strSQLDesc = sDesc
            'to eliminates the single quote
            strSQLDesc = strSQLDesc.Replace("'", "''")

            If sOtherGroupFileCode = "" Then
                strGroupCode = FMergeBusiness.clsData.GroupId
            Else
                strGroupCode = sOtherGroupFileCode
            End If
            strGroupCode = Replace(strGroupCode, "'", "''")

            ' The join follows the sub category's Fin_MainCategoryCode to its main category. Both
            ' the code and the description must match, so a sheet row that repeats the main code
            ' with another description fails.
            strSQL = "SELECT * FROM M_CashFlow_SubCategory A WITH (NOLOCK) " & _
                     "INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON " & _
                     "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
                     "WHERE A.GroupCode = '" & strGroupCode & "' AND " & _
                     "Fin_SubCategoryCode = '" & Replace(sFinSubCategoryCode, "'", "''") & "' AND " & _
                     "      MainCategoryCode = '" & strSQLCode & "' AND " & _
                     "B.Description = '" & strSQLDesc & "'"
            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCFMCSCData = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCFMCSCData = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the worksheet row may be imported. Once a check logs an error, bChecker
    ''' turns False and every later check is skipped, so each row adds at most one entry to
    ''' tblErrorLog. Any exception is passed to gclsError and the row is reported as not importable.
    ''' </summary>
    Private Function gf_ValidateSubCategory(ByRef sSubCode As String, _
                                             ByRef sSubDesc As String, _
                                             ByRef chkSubCat As CheckBox, _
                                             ByRef sFinSubCategoryCode As String, _
                                             ByRef tblErrorLog As DataTable, _
                                             ByRef iRow As Integer, _
                                             ByRef dtblSubCategory As DataTable, _
                                             ByRef sMainCode As String, _
                                             ByRef sMainDesc As String, _
                                             ByRef strColumnSubCatCodeIndex As String, _
                                             ByRef strColumnSubCatIndex As String, _
                                             ByRef sOrWorksheetName As String, _
                                             ByRef chkOther As CheckBox) As Boolean

        '-------------------------------------------------------------------------------
        ' Description   :    Validating Cash Flow Sub Category Training file data 
        '                   1. Sub category Required (FR1-M)
        '                       a. if user input a blank sub category (FRS1)
        '                   2. Cash Flow Sub Category Exist (FR2-M)
        '                       a. not exist sub category (FR2)
        '                   3. Cash Flow has different description (FR3-M)
        '                       a. not equal to master maincategory code and description (FR3)
        '-------------------------------------------------------------------------------

        Dim bInclude As Boolean
        Dim bChecker As Boolean
        Dim drDupSubCat() As DataRow
        Dim drDupSubCatDesc() As DataRow
        Dim strSubCode As String
        Dim strSubDesc As String


        Try

            ' bInclude is the value returned and bChecker gates the later checks. Both start True
            ' and fall together whenever an error is logged.
            bInclude = True
            bChecker = True

            If bChecker = True Then
                ' A row fails here only when gf_ValidatedCFSubCat returns False and chkSubCat is
                ' not ticked. With the box ticked, the row moves on to the next check instead.
                If Not gf_ValidatedCFSubCat(sSubCode, sSubDesc, sFinSubCategoryCode, "") Then
                    If Not chkSubCat.Checked Then
                        ' iRow + 1 turns the zero-based table index into the number shown in the
                        ' log, so index 0 is logged as 1. This error is logged against the code
                        ' column.
                        Call ps_ImportCOAExcelValidation(tblErrorLog, strColumnSubCatCodeIndex, CStr(iRow + 1), CStr(eCOATrain.Required), "cash flow sub category", sOrWorksheetName, chkSubCat.Text)
                        bInclude = False
                        bChecker = False
                    End If
                End If
            End If

            If bChecker = True Then
                ' With chkSubCat ticked and chkOther not ticked, a row that already carries a
                ' Fin_SubCategoryCode is rejected as already existing. A row with a blank id
                ' passes on.
                If chkSubCat.Checked And Not chkOther.Checked Then
                    If Not sFinSubCategoryCode = "" Then
                        Call ps_ImportCOAExcelValidation(tblErrorLog, strColumnSubCatCodeIndex, CStr(iRow + 1), CStr(eCOATrain.SubCategoryCodeExist), "cash flow sub category", sOrWorksheetName, "")
                        bInclude = False
                        bChecker = False
                    End If
                End If
            End If

            If bChecker = True Then
                ' From here on, every error is logged against strColumnSubCatIndex rather than the
                ' code column.
                If gf_ValidatedCFSubCatDuplicated(sSubCode, sSubDesc, "") Then
                    Call ps_ImportCOAExcelValidation(tblErrorLog, strColumnSubCatIndex, CStr(iRow + 1), CStr(eCOATrain.SubCategoryCodeExistSub), "cash flow sub category", sOrWorksheetName, "")
                    bInclude = False
                    bChecker = False
                End If
            End If

            If bChecker = True Then
                If gf_ValidatedCFSubCatDescDuplicated(sSubCode, sSubDesc, "") Then
                    Call ps_ImportCOAExcelValidation(tblErrorLog, strColumnSubCatIndex, CStr(iRow + 1), CStr(eCOATrain.DescriptionCodeExist), "cash flow sub category", sOrWorksheetName, "")
                    bInclude = False
                    bChecker = False
                End If
            End If

            If bChecker = True Then
                ' These two checks repeat the database clash rules against the rows of
                ' dtblSubCategory and are skipped when that table is empty. If the table holds
                ' CF01/Rent and the row is CF01/Lease, AnotherDescriptionCode is logged.
                If dtblSubCategory.Rows.Count > 0 Then
                    strSubCode = sSubCode
                    strSubCode = strSubCode.Replace("'", "''")
                    strSubDesc = sSubDesc
                    strSubDesc = strSubDesc.Replace("'", "''")

                    ' DataTable.Select filter strings use the same doubled-quote escaping as SQL,
                    ' so the escaped values compare against the unescaped stored text.
                    drDupSubCat = dtblSubCategory.Select("SubCategoryCode = '" & strSubCode & "' AND Description <> '" & strSubDesc & "'")
                    If drDupSubCat.Length > 0 Then
                        Call ps_ImportCOAExcelValidation(tblErrorLog, strColumnSubCatIndex, CStr(iRow + 1), CStr(eCOATrain.AnotherDescriptionCode), "cash flow sub category", sOrWorksheetName, "")
                        bInclude = False
                        bChecker = False
                    End If
                End If
            End If

            If bChecker = True Then
                If dtblSubCategory.Rows.Count > 0 Then
                    strSubCode = sSubCode
                    strSubCode = strSubCode.Replace("'", "''")
                    strSubDesc = sSubDesc
                    strSubDesc = strSubDesc.Replace("'", "''")

                    ' If the table holds CF02/Rent and the row is CF01/Rent,
                    ' AnotherCodeDescription is logged.
                    drDupSubCatDesc = dtblSubCategory.Select("SubCategoryCode <> '" & strSubCode & "' AND Description = '" & strSubDesc & "'")
                    If drDupSubCatDesc.Length > 0 Then
                        Call ps_ImportCOAExcelValidation(tblErrorLog, strColumnSubCatIndex, CStr(iRow + 1), CStr(eCOATrain.AnotherCodeDescription), "cash flow sub category", sOrWorksheetName, "")
                        bInclude = False
                        bChecker = False
                    End If
                End If
            End If

            ' Only rows that carry a Fin_SubCategoryCode are checked against the master main
            ' category; rows with a blank id skip this step.
            If sFinSubCategoryCode <> "" Then
                If bChecker = True Then
                    ' The main category code and description are passed, not the sub category
                    ' pair. Because a query error also returns False, a failed lookup logs
                    ' CODESUBCATEGORYMSTR as well.
                    If gf_ValidatedCFMCSCData(sMainCode, sMainDesc, sFinSubCategoryCode, "") = False Then
                        Call ps_ImportCOAExcelValidation(tblErrorLog, strColumnSubCatIndex, CStr(iRow + 1), CStr(eCOATrain.CODESUBCATEGORYMSTR), "cash flow sub category", sOrWorksheetName, "")
                        bInclude = False
                        bChecker = False
                    End If
                End If
            End If

            Return bInclude

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSubCategory = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each row of dtblSubCat through Finproc_M_CashFlow_SubCategoryInsert. It writes the
    ''' returned Fin_SubCategoryCode back into that row and into the matching rows of dtblLevelFour.
    ''' The first failed audit entry, failed insert or exception stops the loop and returns False,
    ''' and rows after that point are not processed.
    ''' </summary>
    Public Function gf_SaveSubCategory(ByRef dtblSubCat As DataTable, ByRef dtblLevelFour As DataTable, _
                                       ByRef sOtherGroupFileCode As String) As Boolean

        '-------------------------------------------------------------------------------
        ' Description   : For saving cash flow data
        '-------------------------------------------------------------------------------

        Dim prmGroupCode As SqlParameter
        Dim prmFinSubCategoryCode As SqlParameter
        Dim prmSubCategoryCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmFinMainCategoryCode As SqlParameter
        Dim prmShowonCashFlow As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmFinSubRetval As SqlParameter

        Dim strStoredProcedureName As String
        Dim strGroupCode As String
        Dim iRow As Integer
        Dim strSubCode As String
        Dim strSubDesc As String
        Dim drLevelFour() As DataRow
        Dim i As Integer

        Try
            gf_SaveSubCategory = True
            strGroupCode = ""

            ' The group code is not quote-escaped here because it is passed as a typed parameter,
            ' not built into SQL text.
            If sOtherGroupFileCode = "" Then
                strGroupCode = FMergeBusiness.clsData.GroupId
            Else
                strGroupCode = sOtherGroupFileCode
            End If

            ' The parameters are created once and reused for every row, and only their values
            ' change inside the loop. @Fin_SubCategoryCode stays 0 for every call.
            prmFinSubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubCategoryCode = New SqlParameter("@SubCategoryCode", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            prmFinMainCategoryCode = New SqlParameter("@Fin_MainCategoryCode", SqlDbType.Int)
            prmShowonCashFlow = New SqlParameter("@ShowOnCashFlow", SqlDbType.Bit)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmFinSubRetval = New SqlParameter("@Fin_SubCategoryCodeReturn", SqlDbType.Int)

            strStoredProcedureName = "Finproc_M_CashFlow_SubCategoryInsert"

            ' The procedure returns the new row's id through this output parameter.
            prmFinSubRetval.Direction = ParameterDirection.Output
            prmFinSubRetval.Value = ""
            prmFinSubCategoryCode.Value = 0

            With dtblSubCat

                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1

                        prmGroupCode.Value = strGroupCode
                        prmSubCategoryCode.Value = IsDBStrNull(.Rows(iRow).Item("SubCategoryCode"))
                        prmDescription.Value = IsDBStrNull(.Rows(iRow).Item("Description"))
                        prmFinMainCategoryCode.Value = IsDBNumberNull(.Rows(iRow).Item("Fin_MainCategoryCode"))
                        ' Every imported sub category is saved with ShowOnCashFlow set to 1.
                        prmShowonCashFlow.Value = 1
                        prmLoginId.Value = FMergeBusiness.clsData.LoginId

                        'Audited trailed
                        If sOtherGroupFileCode = "" Then
                            If Not gf_AuditTrialInsert("M_SubCategory", "", "", "", prmSubCategoryCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") Then
                                gf_SaveSubCategory = False
                                Exit Function
                            End If
                        Else
                            If Not gf_AuditTrialOtherGroupFileInsert("M_SubCategory", "", "", "", prmSubCategoryCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, sOtherGroupFileCode) Then
                                gf_SaveSubCategory = False
                                Exit Function
                            End If
                        End If

                        ' A result of 0 from gf_ExecuteStoredProcedure is treated as failure and
                        ' ends the whole save.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureName, prmFinSubCategoryCode, prmGroupCode, prmSubCategoryCode, prmDescription, prmFinMainCategoryCode, _
                                 prmShowonCashFlow, prmLoginId, prmFinSubRetval) = 0 Then
                            gf_SaveSubCategory = False
                            Exit Function
                        End If

                        ' The row and its children are updated only when the procedure handed back
                        ' an id.
                        If Not IsDBStrNull(prmFinSubRetval.Value) = "" Then
                            .Rows(iRow).Item("Fin_SubCategoryCode") = prmFinSubRetval.Value
                            strSubCode = prmSubCategoryCode.Value
                            strSubCode = strSubCode.Replace("'", "''")
                            strSubDesc = prmDescription.Value
                            strSubDesc = strSubDesc.Replace("'", "''")

                            ' dtblLevelFour may be Nothing or empty, and in both cases linking is
                            ' skipped.
                            If Not dtblLevelFour Is Nothing Then
                                If dtblLevelFour.Rows.Count > 0 Then
                                    ' The new id goes to child rows whose Fin_SubCategoryCode is
                                    ' still blank and whose SubCategoryCode and SubCategoryDesc
                                    ' both equal the saved row's values. If CF01/Rent is saved and
                                    ' gets id 57, every unlinked level four row with CF01/Rent
                                    ' receives 57. A CF01/Lease child is left blank, and linked
                                    ' rows no longer match the blank filter for later parents.
                                    drLevelFour = dtblLevelFour.Select("Fin_SubCategoryCode = '' AND " & _
                                                                       "SubCategoryCode = '" & strSubCode & "' AND " & _
                                                                       "SubCategoryDesc = '" & strSubDesc & "'")

                                    If drLevelFour.Length > 0 Then
                                        For i = 0 To drLevelFour.Length - 1
                                            drLevelFour(i).Item("Fin_SubCategoryCode") = prmFinSubRetval.Value
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveSubCategory = False
        End Try

    End Function


    ''' <summary>
    ''' Saves COA level two rows through Finproc_M_COA_LevelTwoInsert, following the same steps as
    ''' gf_SaveSubCategory. It writes an audit entry first, inserts the row, then stores the
    ''' returned Fin_COA_LevelTwo_Code in the row and in matching dtblLevelThree rows. The first
    ''' failure stops the loop and returns False.
    ''' </summary>
    Public Function gf_SaveLevelTwo(ByRef dtblLevelTwo As DataTable, ByRef dtblLevelThree As DataTable, _
                                    ByRef sOtherGroupFileCode As String) As Boolean

        '-------------------------------------------------------------------------------
        ' Description   : For saving COA level two data
        '-------------------------------------------------------------------------------

        Dim prmGroupCode As SqlParameter
        Dim prmFinCOALevelTwoCode As SqlParameter
        Dim prmCOALeveltwoCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmFinCOALevelOneCode As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmFinCOALeveltwoCodeRetval As SqlParameter

        Dim strStoredProcedureName As String
        Dim strGroupCode As String
        Dim iRow As Integer
        Dim strSubCode As String
        Dim strSubDesc As String
        Dim drLevelThree() As DataRow
        Dim i As Integer

        Try
            gf_SaveLevelTwo = True
            strGroupCode = ""

            If sOtherGroupFileCode = "" Then
                strGroupCode = FMergeBusiness.clsData.GroupId
            Else
                strGroupCode = sOtherGroupFileCode
            End If


            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinCOALevelTwoCode = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            prmCOALeveltwoCode = New SqlParameter("@COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            prmFinCOALevelOneCode = New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.NVarChar)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmFinCOALeveltwoCodeRetval = New SqlParameter("@Fin_COA_LevelTwo_CodeReturn", SqlDbType.Int)

            strStoredProcedureName = "Finproc_M_COA_LevelTwoInsert"

            ' The procedure returns the new level two id through this output parameter.
            prmFinCOALeveltwoCodeRetval.Direction = ParameterDirection.Output
            prmFinCOALeveltwoCodeRetval.Value = ""
            prmFinCOALevelTwoCode.Value = 0


            With dtblLevelTwo

                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1

                        ' These parameter values are reassigned for each row, while
                        ' @Fin_COA_LevelTwo_Code stays 0 for every call.
                        prmGroupCode.Value = strGroupCode
                        prmCOALeveltwoCode.Value = IsDBStrNull(.Rows(iRow).Item("COA_LevelTwo_Code"))
                        prmDescription.Value = IsDBStrNull(.Rows(iRow).Item("Description"))
                        prmFinCOALevelOneCode.Value = IsDBNumberNull(.Rows(iRow).Item("Fin_COA_LevelOne_Code"))
                        prmLoginId.Value = FMergeBusiness.clsData.LoginId

                        'Audited trailed
                        If sOtherGroupFileCode = "" Then
                            If Not gf_AuditTrialInsert("M_COA_LevelTwo", "", "", "", prmCOALeveltwoCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") Then
                                gf_SaveLevelTwo = False
                                Exit Function
                            End If
                        Else
                            If Not gf_AuditTrialOtherGroupFileInsert("M_COA_LevelTwo", "", "", "", prmCOALeveltwoCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, sOtherGroupFileCode) Then
                                gf_SaveLevelTwo = False
                                Exit Function
                            End If
                        End If

                        ' A result of 0 is treated as failure and ends the save, leaving later
                        ' rows unprocessed.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureName, prmFinCOALevelTwoCode, prmGroupCode, prmCOALeveltwoCode, prmDescription, prmFinCOALevelOneCode, _
                                 prmLoginId, prmFinCOALeveltwoCodeRetval) = 0 Then
                            gf_SaveLevelTwo = False
                            Exit Function
                        End If

                        ' The row and its level three children are updated only when an id came
                        ' back.
                        If Not IsDBStrNull(prmFinCOALeveltwoCodeRetval.Value) = "" Then
                            .Rows(iRow).Item("Fin_COA_LevelTwo_Code") = prmFinCOALeveltwoCodeRetval.Value
                            strSubCode = prmCOALeveltwoCode.Value
                            strSubCode = strSubCode.Replace("'", "''")
                            strSubDesc = prmDescription.Value
                            strSubDesc = strSubDesc.Replace("'", "''")
                            ' dtblLevelThree is used without a Nothing check, so callers must pass
                            ' a table, even an empty one.
                            If dtblLevelThree.Rows.Count > 0 Then
                                ' Unlinked level three rows are matched on COA_LevelTwo_Code and
                                ' L2Desc. If 1100/Cash is saved and gets id 12, each level three
                                ' row with code 1100 and L2Desc Cash whose Fin_COA_LevelTwo_Code
                                ' is still blank receives 12.
                                drLevelThree = dtblLevelThree.Select("Fin_COA_LevelTwo_Code = '' AND " & _
                                                                     "COA_LevelTwo_Code = '" & strSubCode & "' AND " & _
                                                                     "L2Desc = '" & strSubDesc & "'")

                                If drLevelThree.Length > 0 Then
                                    For i = 0 To drLevelThree.Length - 1
                                        drLevelThree(i).Item("Fin_COA_LevelTwo_Code") = prmFinCOALeveltwoCodeRetval.Value
                                    Next
                                End If
                            End If

                        End If

                    Next

                End If
            End With


        Catch ex As Exception
            ' Any exception is passed to gclsError and the save reports False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveLevelTwo = False
        End Try


    End Function


End Class
