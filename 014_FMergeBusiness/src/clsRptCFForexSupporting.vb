' Supports a cash flow forex supporting schedule report screen: it fills the main category lookup,
' checks the user's selections, reads stored forex adjustment values, and runs a stored procedure
' whose results go to the report viewer. It comes in two pairs of overloads. The entry pair reads
' Trx_CashFlow_Main and its COA detail list. The wizard pair reads Trx_CashFlow_Working_Main. In
' each pair, the ByRef outputs of gf_RetrieveRecord match the trailing parameters of the
' gf_ProcessReport beside it, so the values read are the ones the procedure receives. Every method
' picks group or entity level by whether cboGroup's text is blank, and all queries filter on the
' global gCompanyCode.
Imports DrateTix
Imports MelbeTor

Public Class clsRptCFForexSupporting : Inherits clsData

    ''' <summary>
    ''' One report view instance per object, shared by both gf_ProcessReport overloads to render the
    ''' chosen .rdlc file.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView

    ''' <summary>
    ''' The base-class overrides with no parameters do nothing here; the screen works through the
    ''' Overloads versions that take its controls.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        'No Implementation
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        'No Implementation
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        'No Implementation
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'No Implementation
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'No Implementation
    End Function

    'This method is use to initialize the form.
    Public Overloads Function gf_IntializeForm(ByRef cboMainCategory As FMerge_LookUp) As Boolean
        ' Any exception while configuring the lookup is passed to gclsError.gf_ErrorHandler with
        ' True, so the caller never sees it thrown.
        Try
            With cboMainCategory
                ' The lookup runs its own query, so it needs the connection string, base query,
                ' filter and return column set before it is used.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_MainCategoryCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK)"
                ' Single quotes in gCompanyCode are doubled so the value stays inside the SQL
                ' literal. The list is limited to this group's rows with MainCategoryCode 2, 3, 4
                ' or 5.
                .WhereClause = "WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND MainCategoryCode IN (2,3,4,5)"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'This method is use to validate the record.
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
    ByRef cboFromPeriod As FMerge_LookUp, _
    ByRef cboGroup As FMerge_LookUp, _
    ByRef cboEntity As FMerge_LookUp, _
    ByRef cboMainCategory As FMerge_LookUp, _
    ByRef cboSubCategory As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            ' Starts as True and is only changed by an early Return False, so the result is True
            ' when every selection check passes.
            gf_Validate = True

            '---Check if from period is not selected---
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
                Return False
            End If

            '---Check if group or entity is not selected---
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                Return False
            End If

            '---Check if main category is not selected---
            If cboMainCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCategory, clsError.resourcesError.GetString("InvalidCFMainCat"))
                Return False
            End If

            '---Check if sub category is not selected---
            If cboSubCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboSubCategory, clsError.resourcesError.GetString("InvalidCFSubCat"))
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function

    'This method is use to get the Cash Flow record record.
    Public Overloads Function gf_RetrieveRecord(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                        ByRef cboSubCategory As FMerge_LookUp, ByRef blnIsManualCashFlowForex As Boolean, ByRef numManualCashFlowAmt As Double, ByRef sFinCOACode As String) As Boolean
        Try
            ' Defaults to "0" so the COA query below still has a code to match when no cash flow
            ' header row is found.
            Dim lStrFinCashFlowCode As String = "0"
            Dim lStrSelectStatement As String
            Dim lDataSet As New DataSet
            Dim lDataTable As DataTable

            ' The header row is matched on company, period code and sub category code. The WHERE
            ' clause ends with a trailing AND, which the group or entity branch below completes.
            lStrSelectStatement = "SELECT Fin_CashFlowCode, ISNULL(CashFlowForexEdit,0) AS CashFlowForexEdit, CashFlowForexDifference " & _
                                "FROM Trx_CashFlow_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Period_Code = '" & _
                                Replace(cboFromPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                                "      Fin_SubCategoryCode = '" & Replace(cboSubCategory.Text("Fin_SubCategoryCode"), "'", "''") & "' AND "
            'Group/Entity
            If cboGroup.Text.Trim <> "" Then
                ' A non-blank group text selects group level and filters on SubGroup_Code.
                ' Otherwise the entity's Fin_Entity_Main_Code filters Entity_Code.
                lStrSelectStatement = lStrSelectStatement & "SubGroup_Code = '" & Replace(cboGroup.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
            Else
                lStrSelectStatement = lStrSelectStatement & "Entity_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
            End If

            lDataSet = clsConnection.gf_ExecuteDataset(lStrSelectStatement)
            With lDataSet
                If .Tables.Count > 0 Then
                    lDataTable = .Tables(0)
                    With lDataTable
                        ' When no header row matches, blnIsManualCashFlowForex and
                        ' numManualCashFlowAmt keep whatever values the caller passed in. Only the
                        ' first matching row is read.
                        If .Rows.Count > 0 Then
                            lStrFinCashFlowCode = CStr(.Rows(0)("Fin_CashFlowCode"))
                            ' CashFlowForexEdit comes back through ISNULL(...,0), so a NULL flag
                            ' reads as False instead of failing CBool.
                            blnIsManualCashFlowForex = CBool(.Rows(0)("CashFlowForexEdit"))
                            numManualCashFlowAmt = clsExtended.IsDBNumberNull(.Rows(0)("CashFlowForexDifference"))
                        End If
                    End With
                End If
            End With

            'COA List
            lStrSelectStatement = "SELECT Fin_COA_Code FROM Trx_CashFlow_Details_IncomeExpenditure WITH (NOLOCK) WHERE Fin_CashFlowCode = '" & Replace(lStrFinCashFlowCode, "'", "''") & "'"

            ' Disposes the header result before the variable is reused for the COA detail query.
            lDataSet.Dispose()
            lDataSet = clsConnection.gf_ExecuteDataset(lStrSelectStatement)

            ' The detail rows are turned into a comma-separated code list that gf_ProcessReport
            ' later sends as @FinCOACode.
            sFinCOACode = pf_GetInClause(lDataSet, "Fin_COA_Code")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Joins one column of the first table into a comma-separated string. Each value is first
    ''' passed through clsExtended.IsDBNumberNull and then CStr. For example, rows 101, 205 and 37
    ''' give "101,205,37".
    ''' </summary>
    Private Function pf_GetInClause(ByRef lDataSet As DataSet, _
    ByRef sColumnName As String) As String
        Try
            pf_GetInClause = ""
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCount As Integer = 0 To .Rows.Count - 1
                                ' The last row is appended without a trailing comma, so the list
                                ' never ends in ",". A single row such as 42 gives just "42".
                                If iCount = .Rows.Count - 1 Then
                                    pf_GetInClause = pf_GetInClause & CStr(clsExtended.IsDBNumberNull(.Rows(iCount).Item(sColumnName)))
                                Else
                                    pf_GetInClause = pf_GetInClause & CStr(clsExtended.IsDBNumberNull(.Rows(iCount).Item(sColumnName))) & ","
                                End If

                            Next
                        Else
                            ' An empty result gives "0", so callers always receive at least one
                            ' code.
                            pf_GetInClause = "0"
                        End If
                    End With
                Else
                    pf_GetInClause = "0"
                End If
            End With
        Catch ex As Exception
            ' On any error the method also returns "0", the same value as for an empty result.
            Return "0"
        End Try
    End Function

    'This method is used to process the report.
    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef Rpt_Container As Rpt_Container, _
                                ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboSubCategory As FMerge_LookUp, _
                                ByRef blnIsManualCashFlowForex As Boolean, ByRef numManualCashFlowAmt As Double, ByRef sFinCOACode As String)
        Dim lDataSet As DataSet
        Dim sCrysReportName As String
        Dim sProcedureName As String
        Dim slblTitle As String
        Dim slblGroup As String
        Dim sDataSet As String
        Dim sSelectionFormula As String

        Dim sparGroupCode As SqlClient.SqlParameter
        Dim sparGroupSub As SqlClient.SqlParameter
        Dim sparFinPeriodCode As SqlClient.SqlParameter
        Dim sparFin_SubCategoryCode As SqlClient.SqlParameter
        Dim sparFinCOACode As SqlClient.SqlParameter
        Dim sparIsManualCashFlowForex As SqlClient.SqlParameter
        Dim sparManualCashFlowAmt As SqlClient.SqlParameter

        Try
            'Setting
            ErrorProvider.Clear()

            slblTitle = ""
            sProcedureName = ""
            sCrysReportName = ""
            slblGroup = ""

            ' The same dataset name is passed to the report viewer by both gf_ProcessReport
            ' overloads, whichever .rdlc file is chosen.
            sDataSet = "DS_Temp_Rpt_QuanliyingSummary"

            ' The SQL types are fixed here. The values assigned later from the lookups and ByRef
            ' arguments must convert to Int, NVarChar, Bit and Decimal, or the call fails and is
            ' handled by the Catch below.
            sparGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sparGroupSub = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            sparFinPeriodCode = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            sparFin_SubCategoryCode = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            sparFinCOACode = New SqlClient.SqlParameter("@FinCOACode", SqlDbType.NVarChar)
            sparIsManualCashFlowForex = New SqlClient.SqlParameter("@IsManualCashFlowForex", SqlDbType.Bit)
            sparManualCashFlowAmt = New SqlClient.SqlParameter("@ManualCashFlowAmt", SqlDbType.Decimal)

            sparGroupCode.Value = gCompanyCode
            ' Group level is chosen whenever cboGroup has text, even if an entity is also
            ' selected. This mirrors gf_RetrieveRecord and gf_Validate.
            If cboGroup.Text.Trim <> "" Then
                '-----Group Level-----
                sparGroupSub = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
                ' The parameter is recreated so its name matches the level. Group level sends
                ' @SubGroupCode, and entity level below sends @EntityCode instead, so the two
                ' procedures expect different parameter names.
                sparGroupSub.Value = cboGroup.Text("Fin_Entity_Main_Code")
                slblTitle = "Cash Flow (Entry) Forex Supporting Schedule Report"
                slblGroup = cboGroup.Text
                'Sub Group Code

                sProcedureName = "Finproc_Rpt_CashFlowForex_SupportingReport"
                sCrysReportName = "Rpt_CashFlowForex_SupportingReport.rdlc"
            Else
                '-----Entity Level-----
                sparGroupSub = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                sparGroupSub.Value = cboEntity.Text("Fin_Entity_Main_Code")
                slblTitle = "Cash Flow (Entry) Forex Supporting Schedule Report - Entity"
                slblGroup = cboEntity.Text
                'Entity Code

                sProcedureName = "Finproc_Rpt_CashFlowForex_Entity_SupportingReport"
                sCrysReportName = "Rpt_CashFlowForex_Entity_SupportingReport.rdlc"
            End If

            sparFinPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            sparFin_SubCategoryCode.Value = cboSubCategory.Text("Fin_SubCategoryCode")
            ' These three values come from the entry gf_RetrieveRecord overload. If no header row
            ' was found they are the caller's own values, and the COA list is "0".
            sparFinCOACode.Value = sFinCOACode
            sparIsManualCashFlowForex.Value = blnIsManualCashFlowForex
            ' Parameters are passed in a fixed array order: company, group or entity, period, sub
            ' category, COA list, manual flag, manual amount.
            sparManualCashFlowAmt.Value = numManualCashFlowAmt


            '-----Get record-----
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                          sProcedureName, _
                                                                          New SqlClient.SqlParameter() _
                                                                          {sparGroupCode, _
                                                                          sparGroupSub, _
                                                                          sparFinPeriodCode, _
                                                                          sparFin_SubCategoryCode, _
                                                                          sparFinCOACode, _
                                                                          sparIsManualCashFlowForex, _
                                                                          sparManualCashFlowAmt})

            'Show the date time range at from date to to date
            sSelectionFormula = cboSubCategory.Text & " (Period " & cboFromPeriod.Text & " - Current Period)"

            ' Only the presence of a result table is checked. A table with no rows is still sent
            ' to the viewer.
            If lDataSet.Tables.Count > 0 Then
                'Call clsReportView class to display report.
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, lDataSet, slblTitle, sDataSet, sCrysReportName, slblGroup, sSelectionFormula))
            Else
                ' When no table comes back, the message goes on the entity control if the group
                ' lookup has no Fin_Entity_Main_Code, and on the group control otherwise.
                If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rptEntityNoRecord"))
                Else
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("rptGroupNoRecord"))
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    'This method is use to get the Cash Flow record record.
    Public Overloads Function gf_RetrieveRecord(ByRef cboFromPeriod As FMerge_LookUp, _
                                      ByRef cboGroup As FMerge_LookUp, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef cboSubCategory As FMerge_LookUp, _
                                      ByRef sFin_CashFlow_Working_Code As String, _
                                      ByRef numAdjCFForexDiffManual As Double) As Boolean

        Try
            ' The level that is not selected stays "0" and is compared against ISNULL(column,0).
            ' For example, with group 12 chosen, the row must have SubGroupCode 12 and EntityCode
            ' NULL or 0.
            Dim lstrSubGroupCode As String = "0"
            Dim lstrEntityCode As String = "0"
            Dim lStrSelectStatement As String
            Dim lDataSet As New DataSet
            Dim lDataTable As DataTable

            If cboGroup.Text.Trim <> "" Then
                '-----Group Level-----
                lstrSubGroupCode = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                '-----Entity Level-----
                lstrEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            ' Each value is quoted with single quotes doubled. The working row is matched on
            ' company, period, sub category and both level columns, so group and entity rows for
            ' the same period never match each other.
            lStrSelectStatement = "SELECT Fin_CashFlow_Working_Code, AdjCFForexDiffManual " & _
                                  "FROM Trx_CashFlow_Working_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Period_Code = '" & _
                                  Replace(cboFromPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                                  "      Fin_SubCategoryCode = '" & Replace(cboSubCategory.Text("Fin_SubCategoryCode"), "'", "''") & "' AND " & _
                                  "      ISNULL(SubGroupCode,0) = '" & Replace(lstrSubGroupCode, "'", "''") & "' AND ISNULL(EntityCode,0) = '" & Replace(lstrEntityCode, "'", "''") & "'"

            ' Only the first returned row is read. When none match, sFin_CashFlow_Working_Code and
            ' numAdjCFForexDiffManual are left as the caller passed them.
            lDataSet = clsConnection.gf_ExecuteDataset(lStrSelectStatement)

            With lDataSet
                If .Tables.Count > 0 Then
                    lDataTable = .Tables(0)
                    With lDataTable
                        ' The working code is read with CStr, so a NULL in
                        ' Fin_CashFlow_Working_Code would raise an error that goes to
                        ' gf_ErrorHandler instead of returning.
                        If .Rows.Count > 0 Then
                            sFin_CashFlow_Working_Code = CStr(.Rows(0)("Fin_CashFlow_Working_Code"))
                            numAdjCFForexDiffManual = clsExtended.IsDBNumberNull(.Rows(0)("AdjCFForexDiffManual"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'This method is used to process the report.
    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef Rpt_Container As Rpt_Container, _
                                ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboSubCategory As FMerge_LookUp, _
                                ByRef sFin_CashFlow_Working_Code As String, _
                                ByRef numAdjCFForexDiffManual As Double)
        Dim lDataSet As DataSet
        Dim sCrysReportName As String
        Dim sProcedureName As String
        Dim slblTitle As String
        Dim slblGroup As String
        Dim sDataSet As String
        Dim sSelectionFormula As String

        Dim sparGroupCode As SqlClient.SqlParameter
        Dim sparGroupSub As SqlClient.SqlParameter
        Dim sparFinPeriodCode As SqlClient.SqlParameter
        Dim sparFin_SubCategoryCode As SqlClient.SqlParameter
        Dim sparFin_CashFlow_Working_Code As SqlClient.SqlParameter
        Dim sparAdjCFForexDiffManual As SqlClient.SqlParameter


        Try
            'Setting
            ErrorProvider.Clear()

            slblTitle = ""
            sProcedureName = ""
            sCrysReportName = ""
            slblGroup = ""

            ' Uses the same dataset name as the entry report, so the wizard .rdlc files are bound
            ' through the same name.
            sDataSet = "DS_Temp_Rpt_QuanliyingSummary"

            sparGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sparGroupSub = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            sparFinPeriodCode = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            sparFin_SubCategoryCode = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            ' The working code travels as NVarChar because it is held as a String by the wizard
            ' gf_RetrieveRecord overload.
            sparFin_CashFlow_Working_Code = New SqlClient.SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.NVarChar)
            sparAdjCFForexDiffManual = New SqlClient.SqlParameter("@AdjCFForexDiffManual", SqlDbType.Decimal)

            sparGroupCode.Value = gCompanyCode
            ' The same group-or-entity rule as the entry report applies, but it selects the wizard
            ' procedures and report files.
            If cboGroup.Text.Trim <> "" Then
                '-----Group Level-----
                sparGroupSub = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
                sparGroupSub.Value = cboGroup.Text("Fin_Entity_Main_Code")
                slblTitle = "Cash Flow (Wizard) Forex Supporting Schedule Report"
                slblGroup = cboGroup.Text
                'Sub Group Code
                sProcedureName = "Finproc_Rpt_CashFlowForex_Wizard_Supporting"
                sCrysReportName = "Rpt_CashFlowForex_Wizard_Supporting.rdlc"
            Else
                '-----Entity Level-----
                sparGroupSub = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                sparGroupSub.Value = cboEntity.Text("Fin_Entity_Main_Code")
                slblTitle = "Cash Flow (Wizard) Forex Supporting Schedule Report - Entity"
                slblGroup = cboEntity.Text
                'Entity Code

                sProcedureName = "Finproc_Rpt_CashFlowForex_Wizard_Entity_Supporting"
                sCrysReportName = "Rpt_CashFlowForex_Wizard_Entity_Supporting.rdlc"
            End If

            sparFinPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            sparFin_SubCategoryCode.Value = cboSubCategory.Text("Fin_SubCategoryCode")
            ' These values come from the wizard gf_RetrieveRecord overload, or keep the caller's
            ' own values when no working row matched.
            sparFin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
            sparAdjCFForexDiffManual.Value = numAdjCFForexDiffManual


            '-----Get record-----
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                          sProcedureName, _
                                                                          New SqlClient.SqlParameter() _
                                                                          {sparGroupCode, _
                                                                          sparGroupSub, _
                                                                          sparFinPeriodCode, _
                                                                          sparFin_SubCategoryCode, _
                                                                          sparFin_CashFlow_Working_Code, _
                                                                          sparAdjCFForexDiffManual})

            'Show the date time range at from date to to date
            sSelectionFormula = cboSubCategory.Text & " (Period " & cboFromPeriod.Text & " - Current Period)"

            ' As in the entry report, the viewer is opened whenever any table comes back, whether
            ' or not it holds rows.
            If lDataSet.Tables.Count > 0 Then
                'Call clsReportView class to display report.
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, lDataSet, slblTitle, sDataSet, sCrysReportName, slblGroup, sSelectionFormula))
            Else
                ' With no result table, the same group-or-entity test as the entry report chooses
                ' which control shows the no-record message.
                If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rptEntityNoRecord"))
                Else
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("rptGroupNoRecord"))
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
