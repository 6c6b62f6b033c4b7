' Imports a hierarchy of OCI lookup data (main categories, subcategories with their detail rows,
' descriptions and profile settings) from a source DataSet into the database, and stages
' other-income rows for a server-side restore. Each importer copies a named table from the DataSet
' into a shared class field. It then calls an insert stored procedure once per row and writes the
' code returned in the output parameter back into a new "Fin_New_..." column on that row. Later
' stages translate old codes into new ones by searching those shared tables with
' pf_OCIMainCategoryCode and pf_OCISubCategoryCode. For this reason gf_OCIMainCategory must run
' before gf_OCISubcategory, and gf_OCISubcategory before gf_OCIDescription and gf_OtherProfile.
' Every importer returns False and stops at the first failed call, and rows already inserted are
' left in place.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Math
Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Translates a COA map code from the source data into the matching code in the target group.
    ''' It reads the source row's AccSource, SubGroupCode and EntityCode from dtCOAMap, then looks
    ''' up a Trx_COAMAP row under gCompanyCode with the same three values. The result is "0" for
    ''' empty input, no source row, no target row, or any exception.
    ''' </summary>
    Private Function pf_COAMapCode(ByRef sCOAMapCode As String) As String
        Try
            Dim sSQL, sAccSource As String
            Dim dr As DataRow()
            Dim dsTemp As DataSet = New DataSet
            ' "0" is the shared "not mapped" value returned by every failure path below.
            If sCOAMapCode = "" Then Return "0"

            If dtCOAMap.Rows.Count > 0 Then
                ' Only the first matching source row is used, even if the code appears in several
                ' rows.
                dr = dtCOAMap.Select("COAMap_Code = '" & sCOAMapCode & "'")
                If dr.Length > 0 Then
                    sAccSource = dr(0)("AccSource")
                    ' Each nullable integer is compared through ISNULL(...,0) on both sides. For
                    ' example, a DBNull SubGroupCode becomes the literal NULL, so ISNULL(NULL,0)=0
                    ' matches target rows whose SubGroupCode is either NULL or 0.
                    sSQL = "SELECT COAMap_Code FROM Trx_COAMAP WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND AccSource = '" & sAccSource.Replace("'", "''") & "' AND " & _
                           "      ISNULL(SubGroupCode,0) = ISNULL(" & pf_SqlIntLiteral(dr(0)("SubGroupCode")) & ",0) AND " & _
                           "      ISNULL(EntityCode,0) = ISNULL(" & pf_SqlIntLiteral(dr(0)("EntityCode")) & ",0)"
                    dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
                End If
            End If
            ' When dtCOAMap is empty or has no match, dsTemp is still the fresh DataSet with no
            ' tables, so control reaches the final Return "0".
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' With Option Strict Off, the column value is converted implicitly to
                            ' the String return type.
                            Return .Rows(0)("COAMap_Code")
                        Else
                            Return "0"
                        End If
                    End With
                Else
                    Return "0"
                End If
            End With
        Catch ex As Exception
            ' The function's result is set before the handler runs, so the caller still receives
            ' "0" after an error.
            pf_COAMapCode = "0"
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Renders a value as a SQL integer literal for concatenation into a query: Nothing or DBNull
    ''' gives "NULL", and 5 gives "5". A value that CLng cannot convert throws, and pf_COAMapCode
    ''' catches it and returns "0".
    ''' </summary>
    Private Function pf_SqlIntLiteral(ByVal oValue As Object) As String
        If oValue Is Nothing OrElse IsDBNull(oValue) Then Return "NULL"
        ' Invariant culture keeps the text free of locale-specific formatting, so the SQL parses
        ' the same on every machine.
        Return CLng(oValue).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Inserts each row of Trx_OtherCategory through Finproc_Trx_OtherCategoryInsert and records
    ''' the new code in column Fin_New_OtherCategoryCode. pf_OCIMainCategoryCode reads that column
    ''' when later stages remap category references.
    ''' </summary>
    Private Function gf_OCIMainCategory(ByRef lDataSet As DataSet) As Boolean
        Try
            Dim sStoredProc As String
            Dim sParamNewOtherCategoryCode As SqlParameter
            Dim sParamOtherCategoryCode As SqlParameter
            Dim sParamOldOtherCateogryCode As SqlParameter
            Dim sParamDescription As SqlParameter
            Dim sParamTransType As SqlParameter
            Dim iCount As Integer

            Dim dtTmp As DataTable
            Dim Dr As DataRow

            gf_OCIMainCategory = True
            sStoredProc = "Finproc_Trx_OtherCategoryInsert"

            ' If the DataSet has no tables, dtOtherCategory keeps whatever it held before this
            ' call.
            If lDataSet.Tables.Count > 0 Then dtOtherCategory = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_OtherCategory"))

            ' One set of parameter objects is reused for every row; only their Value properties
            ' change in each pass of the loop.
            sParamNewOtherCategoryCode = New SqlParameter("@Fin_OtherCategoryCode", SqlDbType.Int)
            sParamOtherCategoryCode = New SqlParameter("@CompanyCode", SqlDbType.Int)
            sParamOldOtherCateogryCode = New SqlParameter("@OtherCategoryCode", SqlDbType.NVarChar, 20)
            sParamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            sParamTransType = New SqlParameter("@TransType", SqlDbType.NVarChar, 20)

            Dim sParamReturnOtherCategory As SqlParameter = New SqlParameter("@Fin_OtherCategoryCodeReturn", SqlDbType.Int)

            dtTmp = dtOtherCategory
            ' dtTmp is the same object as dtOtherCategory, so the new column is visible through
            ' the shared field. Adding a column that already exists throws, so a second run on the
            ' same table lands in the Catch and returns False.
            dtTmp.Columns.Add("Fin_New_OtherCategoryCode", GetType(Integer))
            With dtTmp
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        Dr = .Rows(iCount)

                        ' The input code is always sent as 0, and the real new code comes back in
                        ' @Fin_OtherCategoryCodeReturn.
                        sParamNewOtherCategoryCode.Value = 0
                        sParamOtherCategoryCode.Value = gCompanyCode
                        sParamOldOtherCateogryCode.Value = clsExtended.IsDBStrNull(Dr("OtherCategoryCode"))
                        sParamDescription.Value = clsExtended.IsDBStrNull(Dr("Description"))
                        sParamTransType.Value = clsExtended.IsDBStrNull(Dr("TransType"))
                        sParamReturnOtherCategory.Direction = ParameterDirection.Output

                        ' A zero result from gf_ExecuteStoredProcedure is treated as failure. The
                        ' import stops there and leaves earlier rows inserted.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProc, sParamNewOtherCategoryCode, sParamOtherCategoryCode, sParamOldOtherCateogryCode, sParamDescription, sParamTransType, sParamReturnOtherCategory) = 0 Then
                            gf_OCIMainCategory = False
                            Exit Function
                        End If

                        ' The output value is saved on the source row, so old-to-new lookups are
                        ' possible from this table once the loop completes.
                        Dr("Fin_New_OtherCategoryCode") = sParamReturnOtherCategory.Value
                    Next
                End If
            End With

        Catch ex As Exception
            gf_OCIMainCategory = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Inserts each Trx_OtherSubCategory row under its remapped parent category. Straight after
    ''' each insert, it inserts that subcategory's detail rows, so details are always written with
    ''' the new subcategory code.
    ''' </summary>
    Private Function gf_OCISubcategory(ByRef lDataSet As DataSet) As Boolean
        Dim iCount As Integer

        Dim sStoredProc As String

        Dim sParamNewOtherSubCategoryCode As SqlParameter
        Dim sParamOtherCategoryCode As SqlParameter
        Dim sParamOldOtherSubCategoryCode As SqlParameter
        Dim sParamDescription As SqlParameter
        Dim sParamFinOtherCategoryCode As SqlParameter
        Dim sParamFinCOACode As SqlParameter

        Dim dtTmp As DataTable
        Dim Dr As DataRow
        Dim sTmp As String
        Try

            gf_OCISubcategory = True
            sStoredProc = "Finproc_Trx_OtherSubCategoryInsert"
            With lDataSet
                If .Tables.Count > 0 Then
                    ' Both tables are kept in class fields because gf_OCISubcategoryDetail and
                    ' pf_OCISubCategoryCode read them outside this method.
                    dtOtherSubCategory = .Tables(.Tables.IndexOf("Trx_OtherSubCategory"))
                    dtOtherSubCategoryDetail = .Tables(.Tables.IndexOf("Trx_OtherSubCategoryDetail"))
                End If
            End With

            sParamNewOtherSubCategoryCode = New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            sParamOtherCategoryCode = New SqlParameter("@CompanyCode", SqlDbType.Int)
            sParamOldOtherSubCategoryCode = New SqlParameter("@OtherSubCategoryCode", SqlDbType.NVarChar, 20)
            sParamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            sParamFinOtherCategoryCode = New SqlParameter("@Fin_OtherCategoryCode", SqlDbType.Int)

            Dim sParamFinOtherSubCategoryCodeReturn As New SqlParameter("@FinOtherSubCategoryCodeReturn", SqlDbType.Int)

            sParamFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            dtTmp = dtOtherSubCategory

            ' Holds each row's returned code, which pf_OCISubCategoryCode later uses to remap
            ' descriptions and profile settings.
            dtTmp.Columns.Add("Fin_New_OtherSubCategoryCode", GetType(Integer))

            With dtTmp
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1

                        Dr = .Rows(iCount)


                        sParamNewOtherSubCategoryCode.Value = 0
                        sParamOtherCategoryCode.Value = gCompanyCode
                        sParamOldOtherSubCategoryCode.Value = clsExtended.IsDBStrNull(Dr("OtherSubCategoryCode"))
                        sParamDescription.Value = clsExtended.IsDBStrNull(Dr("Description"))
                        ' The row's old parent code is translated into the code returned by
                        ' gf_OCIMainCategory; an unknown parent yields 0.
                        sTmp = clsExtended.IsDBNumberNothing(Dr("Fin_OtherCategoryCode"))
                        sParamFinOtherCategoryCode.Value = pf_OCIMainCategoryCode(sTmp)

                        sParamFinOtherSubCategoryCodeReturn.Direction = ParameterDirection.Output

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProc, sParamNewOtherSubCategoryCode, _
                                                     sParamOtherCategoryCode, sParamOldOtherSubCategoryCode, sParamDescription, _
                                                     sParamFinOtherCategoryCode, sParamFinOtherSubCategoryCodeReturn) = 0 Then
                            gf_OCISubcategory = False
                            Exit Function
                        End If

                        Dr("Fin_New_OtherSubCategoryCode") = sParamFinOtherSubCategoryCodeReturn.Value
                        ' The old Fin_OtherSubCategoryCode links detail rows to this subcategory,
                        ' while the new returned code is what gets stored with them.
                        sTmp = clsExtended.IsDBNumberNothing(Dr("Fin_OtherSubCategoryCode"))
                        If gf_OCISubcategoryDetail(sTmp, sParamFinOtherSubCategoryCodeReturn.Value) = False Then
                            gf_OCISubcategory = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_OCISubcategory = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts the detail rows of one subcategory through Finproc_Trx_OtherSubCategoryDetailInsert.
    ''' It selects rows by the old subcategory code and stores them under the new one. It returns
    ''' True when no detail rows match, and False on the first failed call or on an exception.
    ''' </summary>
    Private Function gf_OCISubcategoryDetail(ByRef sFinOtherSubCategoryCode As String, ByRef sNewFinOtherSubCategoryCode As String) As Boolean
        Try
            Dim sStoredProc As String

            Dim sParamFinCOACode As SqlParameter
            Dim sParamFinOtherSubCategoryCode As SqlParameter
            Dim dRows As DataRow()
            Dim iCount As Integer

            Dim sTmp As String

            gf_OCISubcategoryDetail = True
            sStoredProc = "Finproc_Trx_OtherSubCategoryDetailInsert"

            sParamFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            sParamFinOtherSubCategoryCode = New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            With dtOtherSubCategory
                ' This guard tests the subcategory table, not the detail table; it is non-empty
                ' whenever the loop in gf_OCISubcategory calls this method.
                If .Rows.Count > 0 Then
                    ' The old code is quoted in the filter text, and the DataTable expression
                    ' engine converts it when comparing it with the column.
                    dRows = dtOtherSubCategoryDetail.Select("Fin_OtherSubCategoryCode = '" & sFinOtherSubCategoryCode & "'")
                    If dRows.Length > 0 Then
                        For iCount = 0 To dRows.Length - 1
                            sParamFinOtherSubCategoryCode.Value = sNewFinOtherSubCategoryCode

                            sTmp = clsExtended.IsDBNumberNothing(dRows(iCount)("Fin_COA_Code"))
                            ' Each detail's COA code is passed through pf_COA4 before insertion,
                            ' so the stored value is the mapped code rather than the source one.
                            sParamFinCOACode.Value = pf_COA4(sTmp)
                            If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProc, sParamFinOtherSubCategoryCode, sParamFinCOACode) = 0 Then
                                gf_OCISubcategoryDetail = False
                                Exit Function
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_OCISubcategoryDetail = False
        End Try
    End Function
    ''' <summary>
    ''' Maps an old Fin_OtherCategoryCode to the new code recorded by gf_OCIMainCategory. It returns
    ''' 0 when the table is empty, no row matches, the stored new code evaluates to 0, or an
    ''' exception occurs.
    ''' </summary>
    Private Function pf_OCIMainCategoryCode(ByRef sFinOtherCategoryCode As String) As Integer
        Try
            Dim Dr As DataRow()

            pf_OCIMainCategoryCode = 0

            With dtOtherCategory

                If .Rows.Count > 0 Then
                    ' For example, if category 7 was inserted and the procedure returned 42, then
                    ' looking up "7" finds that row and returns 42.
                    Dr = .Select("Fin_OtherCategoryCode = '" & sFinOtherCategoryCode & "'")
                    If Dr.Length > 0 Then
                        If clsExtended.IsDBNumberNothing(Dr(0)("Fin_New_OtherCategoryCode")) = 0 Then
                            pf_OCIMainCategoryCode = 0
                        Else
                            pf_OCIMainCategoryCode = Dr(0)("Fin_New_OtherCategoryCode")
                        End If
                    Else
                        pf_OCIMainCategoryCode = 0
                    End If

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_OCIMainCategoryCode = 0
        End Try
    End Function
    ''' <summary>
    ''' Inserts each Trx_OtherDescription row through Finproc_Trx_OtherDescriptionInsert, linking it
    ''' to the new subcategory code, and records its returned code in Fin_New_OtherDescriptionCode.
    ''' It needs gf_OCISubcategory to have filled dtOtherSubCategory first.
    ''' </summary>
    Private Function gf_OCIDescription(ByRef lDataSet As DataSet) As Boolean
        Dim iCount As Integer


        Dim sStoredProc As String

        Dim sParamNewOtherDescriptionCode As SqlParameter
        Dim sParamGroupCode As SqlParameter
        Dim sParamOldOtherDescriptionCode As SqlParameter
        Dim sParamDescription As SqlParameter
        Dim sParamFinOtherSubCategoryCode As SqlParameter


        Dim dtTmp As DataTable
        Dim Dr As DataRow
        Dim sTmp As String

        Try
            gf_OCIDescription = True

            sStoredProc = "Finproc_Trx_OtherDescriptionInsert"

            If lDataSet.Tables.Count > 0 Then dtOtherDescription = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_OtherDescription"))
            sParamNewOtherDescriptionCode = New SqlParameter("@Fin_OtherDescriptionCode", SqlDbType.Int)
            ' The procedure names this parameter @GroupCode, but it receives the same gCompanyCode
            ' value that other procedures take as @CompanyCode.
            sParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParamOldOtherDescriptionCode = New SqlParameter("@OtherDescriptionCode", SqlDbType.NVarChar, 20)
            sParamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)

            sParamFinOtherSubCategoryCode = New SqlParameter("@FinOtherSubCategoryCode", SqlDbType.Int)

            Dim sParamReturnOtherDescriptionCodeReturn As SqlParameter = New SqlParameter("@Fin_OtherDescriptionReturn", SqlDbType.Int)

            dtTmp = dtOtherDescription
            dtTmp.Columns.Add("Fin_New_OtherDescriptionCode", GetType(Integer))
            With dtTmp
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        Dr = .Rows(iCount)
                        sParamNewOtherDescriptionCode.Value = 0
                        sParamGroupCode.Value = gCompanyCode
                        sParamOldOtherDescriptionCode.Value = clsExtended.IsDBStrNull(Dr("OtherDescriptionCode"))
                        sParamDescription.Value = clsExtended.IsDBStrNull(Dr("Description"))

                        ' A description whose subcategory cannot be found is inserted with
                        ' subcategory code 0.
                        sTmp = clsExtended.IsDBNumberNothing(Dr("Fin_OtherSubCategoryCode"))
                        sParamFinOtherSubCategoryCode.Value = pf_OCISubCategoryCode(sTmp)

                        sParamReturnOtherDescriptionCodeReturn.Direction = ParameterDirection.Output

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProc, sParamNewOtherDescriptionCode, sParamGroupCode, _
                                                     sParamOldOtherDescriptionCode, sParamDescription, sParamFinOtherSubCategoryCode, sParamReturnOtherDescriptionCodeReturn) = 0 Then
                            gf_OCIDescription = False
                            Exit Function
                        End If

                        Dr("Fin_New_OtherDescriptionCode") = sParamReturnOtherDescriptionCodeReturn.Value
                    Next
                End If
            End With
        Catch ex As Exception
            gf_OCIDescription = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Maps an old Fin_OtherSubCategoryCode to the new code recorded by gf_OCISubcategory. It is
    ''' shared by gf_OCIDescription and gf_OtherProfile, and returns 0 for empty input, no match, a
    ''' zero stored code, or an error.
    ''' </summary>
    Private Function pf_OCISubCategoryCode(ByRef sFinOtherSubCategoryCode As String) As Integer
        Try
            Dim Dr As DataRow()

            pf_OCISubCategoryCode = 0

            ' An empty code skips the table search and returns 0 straight away.
            If sFinOtherSubCategoryCode = "" Then Exit Function
            With dtOtherSubCategory
                If .Rows.Count > 0 Then
                    Dr = .Select("Fin_OtherSubCategoryCode = '" & sFinOtherSubCategoryCode & "'")
                    If Dr.Length > 0 Then
                        If clsExtended.IsDBNumberNothing(Dr(0)("Fin_New_OtherSubCategoryCode")) = 0 Then
                            pf_OCISubCategoryCode = 0
                        Else
                            pf_OCISubCategoryCode = Dr(0)("Fin_New_OtherSubCategoryCode")
                        End If

                    Else
                        pf_OCISubCategoryCode = 0
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_OCISubCategoryCode = 0
        End Try
    End Function
    ''' <summary>
    ''' Writes each M_OtherProfile row through Finproc_M_OtherProfileInsert. The row's OCI_MI and
    ''' OCI_Forex subcategory references are translated to their new codes first. Nothing is written
    ''' back to the rows.
    ''' </summary>
    Private Function gf_OtherProfile(ByRef ldataSet As DataSet) As Boolean
        Try
            Dim sStoredProc As String

            Dim sParamGroupCode As SqlParameter
            Dim sParamMI As SqlParameter
            Dim sParamForex As SqlParameter
            Dim sTmp As String
            Dim iCount As Integer

            Dim dtTmp As DataTable
            Dim Dr As DataRow

            gf_OtherProfile = True
            sStoredProc = "Finproc_M_OtherProfileInsert"

            If ldataSet.Tables.Count > 0 Then dtOtherProfile = ldataSet.Tables(ldataSet.Tables.IndexOf("M_OtherProfile"))
            sParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParamMI = New SqlParameter("@MI", SqlDbType.Int)
            sParamForex = New SqlParameter("@Forex", SqlDbType.Int)

            dtTmp = dtOtherProfile
            With dtTmp
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        Dr = .Rows(iCount)
                        sParamGroupCode.Value = gCompanyCode

                        ' OCI_MI and OCI_Forex hold old subcategory codes; each is remapped
                        ' separately and becomes 0 when it has no match.
                        sTmp = clsExtended.IsDBNumberNull(Dr("OCI_MI"))
                        sParamMI.Value = pf_OCISubCategoryCode(sTmp)

                        sTmp = clsExtended.IsDBNumberNull(Dr("OCI_Forex"))
                        sParamForex.Value = pf_OCISubCategoryCode(sTmp)

                        ' A zero result stops the remaining profile rows and reports failure.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProc, sParamGroupCode, sParamMI, sParamForex) = 0 Then
                            gf_OtherProfile = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_OtherProfile = False
        End Try
    End Function

    ''' <summary>
    ''' Loads other-income main rows, entities and periods into three staging tables named with a
    ''' "_Restore" suffix. It then runs Finproc_Trx_OtherIncome_MainRestoreInsert with the group
    ''' code to copy them into place on the server. dtEntity and dtPeriod must already be filled
    ''' before this call.
    ''' </summary>
    Private Function gf_OCIOtherIncomeMain(ByRef ldataset As DataSet) As Boolean
        Dim sSQL, sStoredProc As String
        Dim sParamGroupCode As SqlParameter
        Dim dsTemp As DataSet
        Dim iCount As Integer
        Try
            Dim dtTable As DataTable

            gf_OCIOtherIncomeMain = True
            sStoredProc = "Finproc_Trx_OtherIncome_MainRestoreInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    dtOtherIncomeMain = .Tables(.Tables.IndexOf("Trx_OtherIncome_Main"))
                    dtOtherIncomeDetail = .Tables(.Tables.IndexOf("Trx_OtherIncome_Detail"))
                End If
            End With

            ' Staging tables left over from an earlier run are dropped first, so each CREATE TABLE
            ' below starts from nothing.
            sSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_OtherIncome_Main_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore')"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsTemp)

            ' The staging table's columns are built from dtOtherIncomeMain's column names, so a
            ' bulk copy by column name lines up with the table.
            sSQL = "CREATE TABLE Trx_OtherIncome_Main_Restore("
            dtTable = dtOtherIncomeMain
            With dtTable
                For iCount = 0 To .Columns.Count - 1
                    sSQL = sSQL & .Columns(iCount).ColumnName
                    ' Only the names listed in these branches receive a type and a trailing ", ".
                    ' Key and code columns use Fin_Code_Int, flags use BIT, and the rest get the
                    ' types named in each branch.
                    If .Columns(iCount).ColumnName = "Fin_OtherIncomeCode" Or
                       .Columns(iCount).ColumnName = "GroupCode" Or
                       .Columns(iCount).ColumnName = "SubGroupCode" Or
                       .Columns(iCount).ColumnName = "EntityCode" Or
                       .Columns(iCount).ColumnName = "InvestingEntity" Or
                       .Columns(iCount).ColumnName = "Fin_Period_code" Or
                       .Columns(iCount).ColumnName = "Fin_ParentOtherIncomeCode" Or
                       .Columns(iCount).ColumnName = "LoginId" Then
                        sSQL = sSQL & " Fin_Code_Int NULL, "
                    ElseIf .Columns(iCount).ColumnName = "TransactionUpload" Or
                            .Columns(iCount).ColumnName = "Allow_Overwrite" Or
                            .Columns(iCount).ColumnName = "AllowUpdate" Then
                        sSQL = sSQL & " BIT NULL, "
                    ElseIf .Columns(iCount).ColumnName = "ShareholdingPercentage" Or
                             .Columns(iCount).ColumnName = "AggregateCode" Then
                        sSQL = sSQL & " NVARCHAR(255) NULL, "
                    ElseIf .Columns(iCount).ColumnName = "Remarks" Then
                        sSQL = sSQL & " NVARCHAR(500) NULL, "
                    ElseIf .Columns(iCount).ColumnName = "CurrencyRate" Then
                        sSQL = sSQL & " Fin_Currency NULL, "
                    ElseIf .Columns(iCount).ColumnName = "OtherIncomeNo" Then
                        sSQL = sSQL & " Fin_Code_NvarChar NULL, "
                    ElseIf .Columns(iCount).ColumnName = "OCI_Type" Then
                        sSQL = sSQL & " Fin_Description NULL, "
                    ElseIf .Columns(iCount).ColumnName = "Fin_UpdateTimeStamp" Then
                        sSQL = sSQL & " TimeStamp NULL, "
                    End If
                Next
            End With

            ' This step removes the final ", " and closes the statement. For example, with columns
            ' GroupCode and Remarks, "...(GroupCode Fin_Code_Int NULL, Remarks NVARCHAR(500) NULL,
            ' " becomes "...(GroupCode Fin_Code_Int NULL, Remarks NVARCHAR(500) NULL)".
            sSQL = sSQL.Remove(sSQL.Length - 2, 2) & ")"

            clsConnection.gf_ExecuteDataset(sSQL)

            ' The DDL is run through gf_ExecuteDataset, and the staging table is then filled from
            ' the in-memory rows.
            If gf_BulkCopy("Trx_OtherIncome_Main_Restore", dtOtherIncomeMain) = False Then
                gf_OCIOtherIncomeMain = False
                Exit Function
            End If

            ' sSQL is passed to gf_CreateCommonTblStr and the string left in it is executed next,
            ' after which the bulk copy targets M_Entity_Main_Restore.
            gf_CreateCommonTblStr("M_Entity_Main", sSQL)
            clsConnection.gf_ExecuteDataset(sSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_OCIOtherIncomeMain = False
                Exit Function
            End If

            ' The period table is staged the same way, from the shared dtPeriod table.
            gf_CreateCommonTblStr("M_Period", sSQL)
            clsConnection.gf_ExecuteDataset(sSQL)
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                gf_OCIOtherIncomeMain = False
                Exit Function
            End If

            sParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParamGroupCode.Value = gCompanyCode

            ' The restore procedure runs only when there are main rows to restore, so an empty
            ' import still succeeds.
            If dtOtherIncomeMain.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProc, sParamGroupCode) = 0 Then
                    ' On a failed restore, all three staging tables are dropped before returning
                    ' False.
                    sSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_OtherIncome_Main_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore')"
                    dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
                    gf_DropData(dsTemp)
                    gf_OCIOtherIncomeMain = False
                    Exit Function
                End If
            End If
            ' On success, only M_Entity_Main_Restore is dropped; Trx_OtherIncome_Main_Restore and
            ' M_Period_Restore stay in the database.
            sSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_Entity_Main_Restore')"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsTemp)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' After an exception, the same cleanup query drops whichever of the three staging
            ' tables exist.
            sSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_OtherIncome_Main_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore')"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsTemp)
            gf_OCIOtherIncomeMain = False
        End Try
    End Function

End Class
