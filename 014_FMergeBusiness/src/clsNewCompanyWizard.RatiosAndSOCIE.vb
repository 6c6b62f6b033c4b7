' Copies a template's ratio report setup into a new group and seeds the group's default TB
' worksheet name and SOCIE categories, all through stored procedure calls. pf_RatioMain walks
' dtRatioReport and inserts each header. For each header that succeeds it calls pf_RatioDetail,
' passing the new key from the output parameter with the row's source key so matching
' dtRatioReportDetail rows are re-parented. gf_SOCIE_Category chains three steps in a fixed order:
' gf_SaveSOCIEMainCat, then gf_SaveSOCIESubCat for the retained earnings and non-controlling
' interest categories, then gf_SaveSOCIETranSetting, which needs both sub-category keys. The ratio
' and SOCIE code reads the group code from the class member sGroupCode, and the SOCIE saves take
' the login from gLoginId.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class clsNewCompanyWizard
    Inherits clsData


    ''' <summary>
    ''' Ratio report header rows to copy; pf_RatioMain reads the code, name, description, sequence,
    ''' formula, group, type, LoginId and Fin_RatioReport columns from each row, so it must be
    ''' filled before that call.
    ''' </summary>
    Private dtRatioReport As DataTable
    ''' <summary>
    ''' Ratio formula rows for every header in dtRatioReport; pf_RatioDetail picks the ones whose
    ''' Fin_RatioReport equals the source header key.
    ''' </summary>
    Private dtRatioReportDetail As DataTable

    '-------------------------------------------------------------------------------
    '   Configuration | Ratio | Ratio Report     
    '-------------------------------------------------------------------------------
    Private Function pf_RatioMain() As Boolean
        ' The result starts True and a failed detail copy only flips it to False, so later headers
        ' are still copied; an exception ends the loop at the row where it occurred.
        Try
            Dim prmToFin_RatioReport As SqlParameter
            Dim prmToRatioGroup As SqlParameter
            Dim prmToRatio_Rpt_Code As SqlParameter
            Dim prmToRatio_Rpt_Name As SqlParameter
            Dim prmToRatio_Rpt_Description As SqlParameter
            Dim prmToRatio_Rpt_Sequence As SqlParameter
            Dim prmToRatio_Rpt_Formula As SqlParameter
            Dim prmToRatio_Rpt_Group As SqlParameter
            Dim prmToRatio_Rpt_Type As SqlParameter
            Dim prmToLoginId As SqlParameter
            Dim prmToFin_RatioReportReturn As SqlParameter

            Dim sSQLstring As String
            Dim sStoredProcedure As String
            Dim oParam() As SqlParameter

            pf_RatioMain = True

            sStoredProcedure = "Finproc_Trx_Ratio_Main_Insert"

            sSQLstring = ""

            ' The parameter objects are built once and reused for every row; each pass overwrites
            ' all input values before the call.
            prmToFin_RatioReport = New SqlParameter("@FinRatioReport", SqlDbType.Int)
            prmToRatioGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmToRatio_Rpt_Code = New SqlParameter("@Ratio_Rpt_Code", SqlDbType.NVarChar, 100)
            prmToRatio_Rpt_Name = New SqlParameter("@Ratio_Rpt_Name", SqlDbType.NVarChar, 100)
            prmToRatio_Rpt_Description = New SqlParameter("@Ratio_Rpt_Description", SqlDbType.NVarChar, 100)
            prmToRatio_Rpt_Sequence = New SqlParameter("@Ratio_Rpt_Sequence", SqlDbType.NVarChar, 20)
            prmToRatio_Rpt_Formula = New SqlParameter("@Ratio_Rpt_Formula", SqlDbType.NVarChar, 100)
            prmToRatio_Rpt_Group = New SqlParameter("@Ratio_Rpt_Group", SqlDbType.NVarChar, 100)
            prmToRatio_Rpt_Type = New SqlParameter("@Ratio_Rpt_Type", SqlDbType.NVarChar, 50)
            prmToLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmToFin_RatioReportReturn = New SqlParameter("@Fin_RatioReportReturn", SqlDbType.Int)

            For i = 0 To dtRatioReport.Rows.Count - 1

                ' Zero is sent as the report key on every row, and the key of the inserted header
                ' is read back from @Fin_RatioReportReturn.
                prmToFin_RatioReport.Value = 0
                prmToRatioGroup.Value = sGroupCode

                prmToRatio_Rpt_Code.Value = IsDBStrNull(dtRatioReport.Rows(i).Item("Ratio_Rpt_Code"))
                prmToRatio_Rpt_Name.Value = IsDBStrNull(dtRatioReport.Rows(i).Item("Ratio_Rpt_Name"))
                prmToRatio_Rpt_Description.Value = IsDBStrNull(dtRatioReport.Rows(i).Item("Ratio_Rpt_Description"))
                prmToRatio_Rpt_Sequence.Value = IsDBStrNull(dtRatioReport.Rows(i).Item("Ratio_Rpt_Sequence"))
                ' Formula and group are assigned without the IsDBStrNull wrapper used on the other
                ' text columns, so the column value goes to the parameter as it stands.
                prmToRatio_Rpt_Formula.Value = dtRatioReport.Rows(i).Item("Ratio_Rpt_Formula")
                prmToRatio_Rpt_Group.Value = dtRatioReport.Rows(i).Item("Ratio_Rpt_Group")
                prmToRatio_Rpt_Type.Value = IsDBStrNull(dtRatioReport.Rows(i).Item("Ratio_Rpt_Type"))
                prmToLoginId.Value = IsDBNumberNull(dtRatioReport.Rows(i).Item("LoginId"))

                prmToFin_RatioReportReturn.Direction = Data.ParameterDirection.Output

                ' The array lists group before formula, which differs from the declaration order;
                ' with CommandType.StoredProcedure, SqlClient matches parameters by name, not by
                ' position.
                oParam = New SqlParameter(10) {prmToFin_RatioReport, prmToRatioGroup, prmToRatio_Rpt_Code, prmToRatio_Rpt_Name, prmToRatio_Rpt_Description, prmToRatio_Rpt_Sequence, prmToRatio_Rpt_Group, prmToRatio_Rpt_Formula, prmToRatio_Rpt_Type, prmToLoginId, prmToFin_RatioReportReturn}

                ' Detail rows are copied only when the insert returns a positive result; otherwise
                ' the header is skipped silently and the result stays True.
                If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, oParam) > 0 Then
                    ' Example: a source row with Fin_RatioReport 7 whose insert returns 120 makes
                    ' every detail row tagged 7 be inserted under header 120.
                    If Not pf_RatioDetail(prmToFin_RatioReportReturn.Value, dtRatioReport.Rows(i).Item("Fin_RatioReport")) Then
                        pf_RatioMain = False
                    End If
                End If
            Next
        Catch ex As Exception
            pf_RatioMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '------------------------------------------------------------------------------------
    '   Configuration | Ratio | Ratio Report  | Formula [ratio item, prepayments etc.]    
    '------------------------------------------------------------------------------------
    Private Function pf_RatioDetail(ByVal sFinCustomReport As Integer, ByVal TempCodexml As Integer) As Boolean
        ' sFinCustomReport carries the newly created header key written to each detail row, and
        ' TempCodexml is the source key used to select rows; the result is True when nothing
        ' matches or the table is empty.
        Try
            Dim prmToFin_RatioReport As SqlParameter
            Dim prmToRatioGroup As SqlParameter
            Dim prmToRatioDescription As SqlParameter
            Dim prmToFromCOA As SqlParameter
            Dim prmToToCOA As SqlParameter
            Dim prmToLoginId As SqlParameter

            Dim sStoredProcedure As String
            Dim oParam() As SqlParameter


            pf_RatioDetail = True

            sStoredProcedure = "Finproc_Trx_Ratio_Detail_Insert"

            ' As in pf_RatioMain, one set of parameters is reused for every matching row.
            prmToFin_RatioReport = New SqlParameter("@Fin_RatioReport", SqlDbType.Int)
            prmToRatioGroup = New SqlParameter("@RatioGroup", SqlDbType.Int)
            prmToRatioDescription = New SqlParameter("@RatioDescription", SqlDbType.NVarChar, 100)
            prmToFromCOA = New SqlParameter("@FromCOA", SqlDbType.NVarChar, 20)
            prmToToCOA = New SqlParameter("@ToCOA", SqlDbType.NVarChar, 20)
            prmToLoginId = New SqlParameter("@LoginId", SqlDbType.Int)


            If dtRatioReportDetail.Rows.Count > 0 Then
                For i = 0 To dtRatioReportDetail.Rows.Count - 1


                    ' Every detail row is scanned for each header, so the work grows with header
                    ' count times detail count.
                    If TempCodexml = dtRatioReportDetail.Rows(i).Item("Fin_RatioReport") Then

                        ' The source key is replaced by the new header key so the copied formula
                        ' belongs to the new report.
                        prmToFin_RatioReport.Value = sFinCustomReport
                        prmToRatioGroup.Value = dtRatioReportDetail.Rows(i).Item("RatioGroup")
                        prmToRatioDescription.Value = dtRatioReportDetail.Rows(i).Item("RatioDescription")
                        prmToFromCOA.Value = dtRatioReportDetail.Rows(i).Item("FromCOA")
                        prmToToCOA.Value = dtRatioReportDetail.Rows(i).Item("ToCOA")
                        prmToLoginId.Value = IsDBNumberNull(dtRatioReportDetail.Rows(i).Item("LoginId"))

                        oParam = New SqlParameter(5) {prmToFin_RatioReport, prmToRatioGroup, prmToRatioDescription, prmToFromCOA, prmToToCOA, prmToLoginId}

                        ' A zero result stops the copy at once and returns False, leaving the
                        ' remaining matching rows uninserted while rows already inserted stay.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, oParam) = 0 Then
                            pf_RatioDetail = False
                            Exit Function
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            pf_RatioDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one worksheet name entry for the given group, code TB0001 with description TB and
    ''' not shown on summary. The procedure's result and its output key are never read, so the
    ''' function returns True unless an exception is raised.
    ''' </summary>
    Private Function pf_CreateTBConverterWorksheetname(ByRef sGroupCode As String) As Boolean
        Try
            Dim sStoredProcedure As String
            Dim prmToFin_WorksheetNameCode As SqlParameter
            Dim prmToGroupCode As SqlParameter
            Dim prmToFin_WorksheetNameCodeReturn As SqlParameter

            Dim prmToWorksheetNameCode As SqlParameter
            Dim prmToWorksheetDescription As SqlParameter
            Dim prmToShowOnSummary As SqlParameter


            sStoredProcedure = "Finproc_M_ConvertingRule_WorksheetNameInsert"

            prmToGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmToFin_WorksheetNameCode = New SqlParameter("@Fin_WorksheetNameCode", SqlDbType.Int)
            prmToWorksheetNameCode = New SqlParameter("@WorksheetNameCode", SqlDbType.NChar, 20)
            prmToWorksheetDescription = New SqlParameter("@WorksheetDescription", SqlDbType.NVarChar, 100)
            prmToShowOnSummary = New SqlParameter("@ShowOnSummary", SqlDbType.Bit)
            prmToFin_WorksheetNameCodeReturn = New SqlParameter("@Fin_WorksheetNameCodeReturn", SqlDbType.Int)
            ' The output parameter is registered so the procedure can return its key, but nothing
            ' reads it after the call.
            prmToFin_WorksheetNameCodeReturn.Direction = Data.ParameterDirection.Output
            prmToFin_WorksheetNameCodeReturn.Value = ""

            prmToFin_WorksheetNameCode.Value = 0
            ' The group code arrives as a string and goes into an Int parameter, so it must hold a
            ' whole number for the call to run.
            prmToGroupCode.Value = sGroupCode
            prmToWorksheetNameCode.Value = "TB0001"
            prmToWorksheetDescription.Value = "TB"
            prmToShowOnSummary.Value = False


            Dim params() As SqlParameter = {prmToFin_WorksheetNameCode, prmToGroupCode, prmToWorksheetNameCode, prmToWorksheetDescription, prmToShowOnSummary, prmToFin_WorksheetNameCodeReturn}

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, params)

            pf_CreateTBConverterWorksheetname = True

        Catch ex As Exception

            pf_CreateTBConverterWorksheetname = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Builds the two default SOCIE sub-categories, retained earnings and non-controlling
    ''' interests, each under its own new main category. It then writes the transaction setting that
    ''' links them. Any failed step returns False at once, leaving earlier inserts in place.
    ''' </summary>
    Private Function gf_SOCIE_Category() As Boolean
        Try
            gf_SOCIE_Category = True
            Dim sSQL As String
            Dim ds As New DataSet
            Dim sRetainedEarningsMainCatCode As String
            Dim sRetainedEarningsSubCatCode As String
            Dim sNCISubCatCode As String
            Dim sCreateSOCIEbyGroupTemplate As String

            sRetainedEarningsMainCatCode = ""
            sCreateSOCIEbyGroupTemplate = ""
            sRetainedEarningsSubCatCode = ""
            sNCISubCatCode = ""

            ' One single-column table of chart-of-account keys is reused for both categories and
            ' emptied between them.
            Dim dtAcc As New DataTable

            dtAcc.Columns.Add("Fin_COA_Code", GetType(String))

            'MAIN CATEGORY 
            If gf_SaveSOCIEMainCat(sGroupCode, "981", "Retained Earnings", "269", sRetainedEarningsMainCatCode) Then

                ' Single quotes in the group code are doubled so the value stays inside the SQL
                ' string literal; accounts with level-one code 51 or 52 are taken, ordered by
                ' COA_Code.
                sSQL = "SELECT Fin_COA_Code FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & Replace(sGroupCode, "'", "''") & "' AND COA_LevelOne_Code IN ('51', '52') ORDER BY COA_Code"

                ds = gf_ExecuteDataset(sSQL)

                With ds
                    ' With no table or no rows, dtAcc stays empty and the sub-category is still
                    ' created, just with no accounts attached.
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim dr As DataRow
                                For i As Integer = 0 To .Rows.Count - 1
                                    dr = dtAcc.NewRow
                                    dr("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                                    dtAcc.Rows.Add(dr)
                                Next
                            End If
                        End With
                    End If
                End With


                ' The sub-category is tied to the main category key from the previous step, and
                ' its own key comes back in sCreateSOCIEbyGroupTemplate.
                If gf_SaveSOCIESubCat(sGroupCode, "2616", "Retained Earnings", sRetainedEarningsMainCatCode, sCreateSOCIEbyGroupTemplate, dtAcc) Then
                    sRetainedEarningsSubCatCode = sCreateSOCIEbyGroupTemplate
                Else
                    gf_SOCIE_Category = False
                    Exit Function
                End If

            Else
                gf_SOCIE_Category = False
                Exit Function
            End If

            ' The retained earnings sub-category key is already kept in
            ' sRetainedEarningsSubCatCode, so these resets only prepare the variables and dtAcc
            ' for the second pass.
            sRetainedEarningsMainCatCode = ""
            sCreateSOCIEbyGroupTemplate = ""
            ' Clearing the rows keeps the retained earnings accounts out of the non-controlling
            ' interest sub-category.
            dtAcc.Rows.Clear()

            'NON-CONTROLLING INTERESTS CATEGORY 
            If gf_SaveSOCIEMainCat(sGroupCode, "551", "Non-Controlling Interests", "372", sRetainedEarningsMainCatCode) Then

                ' Only accounts with level-one code 59 are linked to this category.
                sSQL = "SELECT Fin_COA_Code FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & Replace(sGroupCode, "'", "''") & "' AND COA_LevelOne_Code = '59' ORDER BY COA_Code"

                ds = gf_ExecuteDataset(sSQL)

                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim dr As DataRow
                                For i As Integer = 0 To .Rows.Count - 1
                                    dr = dtAcc.NewRow
                                    dr("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                                    dtAcc.Rows.Add(dr)
                                Next
                            End If
                        End With
                    End If
                End With


                If gf_SaveSOCIESubCat(sGroupCode, "3587", "Non-Controlling Interests", sRetainedEarningsMainCatCode, sCreateSOCIEbyGroupTemplate, dtAcc) Then
                    sNCISubCatCode = sCreateSOCIEbyGroupTemplate
                Else
                    gf_SOCIE_Category = False
                    Exit Function
                End If

            Else
                gf_SOCIE_Category = False
                Exit Function
            End If


            'FOR TRANSACTION SETTING 
            If Not gf_SaveSOCIETranSetting(sGroupCode, sRetainedEarningsSubCatCode, sNCISubCatCode) Then
                gf_SOCIE_Category = False
                Exit Function
            End If

        Catch ex As Exception
            ' Exceptions here only set the result to False; unlike the other methods, this catch
            ' does not call the error handler.
            gf_SOCIE_Category = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one default SOCIE main category for the group and returns its new key through
    ''' sMainCatReturnCode. The procedure's return value is not checked, so success means only that
    ''' no exception was raised.
    ''' </summary>
    Private Function gf_SaveSOCIEMainCat(ByRef sGroupCode As String, ByRef sCode As String, ByRef sDescription As String, ByRef sType As String, ByRef sMainCatReturnCode As String) As Boolean
        Try
            gf_SaveSOCIEMainCat = True

            Dim prmToFin_SOCIE_MainCategoryCode As SqlParameter
            Dim prmToGroupCode As SqlParameter
            Dim prmToCode As SqlParameter
            Dim prmToDescription As SqlParameter
            Dim prmToSOCIECategoryType As SqlParameter
            Dim prmToIsDefault As SqlParameter
            Dim prmToLoginID As SqlParameter
            Dim prmToFin_SOCIE_MainCategoryCodeReturn As SqlParameter
            Dim sStoredProcedure As String

            prmToFin_SOCIE_MainCategoryCode = New SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
            prmToGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmToCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmToDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmToSOCIECategoryType = New SqlParameter("@Fin_SOCIE_CategoryType", SqlDbType.NVarChar, 20)
            prmToIsDefault = New SqlParameter("@IsDefault", SqlDbType.Bit)
            prmToLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            prmToFin_SOCIE_MainCategoryCodeReturn = New SqlParameter("@Fin_SOCIE_MainCategoryCodeReturn", SqlDbType.Int)

            sStoredProcedure = "Finproc_M_SOCIE_MainCategoryInsert"

            prmToFin_SOCIE_MainCategoryCodeReturn.Direction = Data.ParameterDirection.Output
            ' Output direction means this empty value is not what the procedure receives; the
            ' parameter is read only after the call.
            prmToFin_SOCIE_MainCategoryCodeReturn.Value = ""

            prmToFin_SOCIE_MainCategoryCode.Value = 0
            prmToGroupCode.Value = sGroupCode
            prmToCode.Value = sCode
            prmToDescription.Value = sDescription
            prmToSOCIECategoryType.Value = sType
            prmToIsDefault.Value = True
            prmToLoginID.Value = gLoginId

            Dim params() As SqlParameter = {prmToFin_SOCIE_MainCategoryCode, prmToGroupCode, prmToCode, prmToDescription, prmToSOCIECategoryType, prmToIsDefault, prmToLoginID, prmToFin_SOCIE_MainCategoryCodeReturn}

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, params)

            ' The Int output becomes a string through late binding, since Option Strict is Off.
            sMainCatReturnCode = prmToFin_SOCIE_MainCategoryCodeReturn.Value


        Catch ex As Exception
            gClsError.gf_ErrorHandler(ex, True)
            gf_SaveSOCIEMainCat = False
        End Try
    End Function

    ''' <summary>
    ''' Works in two stages. First it inserts the sub-category header under sMainCategoty and reads
    ''' its new key; then it inserts one detail row per account in dtblAcc using that key. Example:
    ''' key 45 and three accounts give three detail calls, each sending 45 and one account key.
    ''' </summary>
    Private Function gf_SaveSOCIESubCat(ByRef sGroupCode As String, ByRef sCode As String, ByRef sDescription As String, ByRef sMainCategoty As String, ByRef sSubCatReturnCode As String, ByRef dtblAcc As DataTable) As Boolean
        Try
            gf_SaveSOCIESubCat = True

            Dim prmToFin_SOCIE_SubCategoryCodeReturn As SqlParameter
            Dim prmToFin_SOCIE_SubCategoryCode As SqlParameter
            Dim prmToGroupCode As SqlParameter
            Dim prmToCode As SqlParameter
            Dim prmToDescription As SqlParameter
            Dim prmToFin_SOCIE_MainCategoryCode As SqlParameter
            Dim prmToIsDefault As SqlParameter
            Dim prmToLoginID As SqlParameter
            Dim sStoredProcedure As String

            prmToFin_SOCIE_SubCategoryCode = New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)
            prmToGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmToCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmToDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmToFin_SOCIE_MainCategoryCode = New SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
            prmToIsDefault = New SqlParameter("@IsDefault", SqlDbType.Bit)
            prmToLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            ' The output parameter is named @Fin_SOCIE_SubCategoryReturn, without Code, and that
            ' name must match the procedure's.
            prmToFin_SOCIE_SubCategoryCodeReturn = New SqlParameter("@Fin_SOCIE_SubCategoryReturn", SqlDbType.Int)

            sStoredProcedure = "Finproc_M_SOCIE_SubCategory_MainInsert"

            prmToFin_SOCIE_SubCategoryCodeReturn.Direction = Data.ParameterDirection.Output
            prmToFin_SOCIE_SubCategoryCodeReturn.Value = ""

            prmToFin_SOCIE_SubCategoryCode.Value = 0
            prmToGroupCode.Value = sGroupCode
            prmToCode.Value = sCode
            prmToDescription.Value = sDescription
            prmToFin_SOCIE_MainCategoryCode.Value = sMainCategoty
            prmToIsDefault.Value = True
            prmToLoginID.Value = gLoginId

            Dim params() As SqlParameter = {prmToFin_SOCIE_SubCategoryCode, prmToGroupCode, prmToCode, prmToDescription, prmToFin_SOCIE_MainCategoryCode, prmToIsDefault, prmToLoginID, prmToFin_SOCIE_SubCategoryCodeReturn}

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, params)

            ' The key from the header insert is written into the input parameter, which is then
            ' reused as the first argument of every detail insert.
            prmToFin_SOCIE_SubCategoryCode.Value = prmToFin_SOCIE_SubCategoryCodeReturn.Value
            sSubCatReturnCode = prmToFin_SOCIE_SubCategoryCodeReturn.Value
            sStoredProcedure = "Finproc_M_SOCIE_SubCategory_DetailInsert"

            Dim prmToFin_COA_Code As SqlParameter

            ' dtAcc stores account keys as strings, so each value is converted to Int when the
            ' call runs and must be numeric.
            prmToFin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            With dtblAcc
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        prmToFin_COA_Code.Value = .Rows(i)("Fin_COA_Code")
                        ' A fresh two-element array is built each pass around the same two
                        ' parameter objects, with only the account key changed.
                        params = {prmToFin_SOCIE_SubCategoryCode, prmToFin_COA_Code}
                        ' Each detail call's result is ignored, so the function returns False only
                        ' when an exception is raised.
                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, params)
                    Next
                End If
            End With

        Catch ex As Exception
            gf_SaveSOCIESubCat = False
            gClsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Writes the single SOCIE transaction setting row for the group, pointing the retained
    ''' earnings slot and the first non-controlling interest slot at the sub-categories created
    ''' earlier. Slots two and three are sent disabled with key 0.
    ''' </summary>
    Private Function gf_SaveSOCIETranSetting(ByRef sGroupCode As String, ByRef sRESubCatReturnCode As String, ByRef sNCISubCatReturnCode As String) As Boolean
        Try
            gf_SaveSOCIETranSetting = True
            Dim prmToGroupCode As SqlParameter
            Dim prmToFin_RE_SOCIE_SubCategoryCode As SqlParameter
            Dim prmToREAllCode60to97 As SqlParameter
            Dim prmToNCI1Enable As SqlParameter
            Dim prmToFin_NCI1_SOCIE_SubCategoryCode As SqlParameter
            Dim prmToNCI1AllCode97 As SqlParameter
            Dim prmToNCI2Enable As SqlParameter
            Dim prmToFin_NCI2_SOCIE_SubCategoryCode As SqlParameter
            Dim prmToNCI2AllCode97 As SqlParameter
            Dim prmToNCI3Enable As SqlParameter
            Dim prmToFin_NCI3_SOCIE_SubCategoryCode As SqlParameter
            Dim prmToNCI3AllCode97 As SqlParameter
            Dim prmToLoginID As SqlParameter
            Dim sStoredProcedure As String

            prmToGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmToFin_RE_SOCIE_SubCategoryCode = New SqlParameter("@Fin_RE_SOCIE_SubCategoryCode", SqlDbType.Int)
            prmToREAllCode60to97 = New SqlParameter("@REAllCode60to97", SqlDbType.Bit)
            prmToNCI1Enable = New SqlParameter("@NCI1Enable", SqlDbType.Bit)
            prmToFin_NCI1_SOCIE_SubCategoryCode = New SqlParameter("@Fin_NCI1_SOCIE_SubCategoryCode", SqlDbType.Int)
            prmToNCI1AllCode97 = New SqlParameter("@NCI1AllCode97", SqlDbType.Bit)
            prmToNCI2Enable = New SqlParameter("@NCI2Enable", SqlDbType.Bit)
            prmToFin_NCI2_SOCIE_SubCategoryCode = New SqlParameter("@Fin_NCI2_SOCIE_SubCategoryCode", SqlDbType.Int)
            prmToNCI2AllCode97 = New SqlParameter("@NCI2AllCode97", SqlDbType.Bit)
            prmToNCI3Enable = New SqlParameter("@NCI3Enable", SqlDbType.Bit)
            prmToFin_NCI3_SOCIE_SubCategoryCode = New SqlParameter("@Fin_NCI3_SOCIE_SubCategoryCode", SqlDbType.Int)
            prmToNCI3AllCode97 = New SqlParameter("@NCI3AllCode97", SqlDbType.Bit)
            prmToLoginID = New SqlParameter("@LoginID", SqlDbType.Int)

            sStoredProcedure = "Finproc_M_SOCIE_Tranx_Setting_MainInsert"

            prmToGroupCode.Value = sGroupCode
            ' Both sub-category keys arrive as strings and are converted to Int when sent, so each
            ' must hold the numeric key returned by gf_SaveSOCIESubCat.
            prmToFin_RE_SOCIE_SubCategoryCode.Value = sRESubCatReturnCode
            prmToREAllCode60to97.Value = True
            prmToNCI1Enable.Value = True
            prmToFin_NCI1_SOCIE_SubCategoryCode.Value = sNCISubCatReturnCode
            prmToNCI1AllCode97.Value = True
            prmToNCI2Enable.Value = False
            ' Zero is sent as the sub-category key for the disabled slots, together with their
            ' enable and AllCode97 flags set to False.
            prmToFin_NCI2_SOCIE_SubCategoryCode.Value = 0
            prmToNCI2AllCode97.Value = False
            prmToNCI3Enable.Value = False
            prmToFin_NCI3_SOCIE_SubCategoryCode.Value = 0
            prmToNCI3AllCode97.Value = False
            prmToLoginID.Value = gLoginId

            Dim params() As SqlParameter = {prmToGroupCode, prmToFin_RE_SOCIE_SubCategoryCode, prmToREAllCode60to97, prmToNCI1Enable, prmToFin_NCI1_SOCIE_SubCategoryCode, prmToNCI1AllCode97, prmToNCI2Enable, prmToFin_NCI2_SOCIE_SubCategoryCode, prmToNCI2AllCode97, prmToNCI3Enable, prmToFin_NCI3_SOCIE_SubCategoryCode, prmToNCI3AllCode97, prmToLoginID}

            ' The procedure result is not checked, so this returns True whenever no exception is
            ' raised.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, params)

        Catch ex As Exception
            gf_SaveSOCIETranSetting = False
            gClsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
