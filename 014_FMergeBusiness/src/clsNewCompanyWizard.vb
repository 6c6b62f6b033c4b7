' Runs the database work of the new-company wizard. gf_IntializeForm points the quarter and
' currency lookups at their tables. gf_SaveRecord loads the XML template and then creates the
' group and its records one step at a time. gf_IntializeAccLookUp fills the account lookups from
' that group's level-four accounts, and gf_UpdateGroupProfile copies the chosen currency and
' stores the chosen accounts on the group. The private field sGroupCode carries the new group's
' code from gf_SaveRecord to those two methods, so gf_SaveRecord must run before them.
Imports DrateTix
Imports System.Windows.Forms

Partial Public Class clsNewCompanyWizard
    Inherits clsData

    ''' <summary>
    ''' These base overrides have empty bodies, so each returns its type's default: False for the
    ''' Boolean ones and Nothing from gf_RetrieveRecord. The wizard's work lives in the overloads
    ''' that take its controls.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Code of the group being set up. In this file it is filled only when gf_SaveRecord passes it
    ''' ByRef to pf_CreateNewGroup. Until then it holds Nothing, and gf_UpdateGroupProfile and
    ''' gf_IntializeAccLookUp filter on it.
    ''' </summary>
    Private sGroupCode As String
    ''' <summary>
    ''' Finishes the group after its accounts exist. The method first copies the detail rows of the
    ''' chosen default currency into M_Currency for the group. It then reads back that currency's
    ''' Fin_CurrencyCode and writes it, along with the chosen account codes, to the group profile
    ''' and to the group's entities. On any exception it returns False, and any statements already
    ''' run stay done.
    ''' </summary>
    Public Function gf_UpdateGroupProfile(ByRef cboRetainEarningAcc As FMerge_LookUp, _
                                          ByRef cboCurProfitLossAcc As FMerge_LookUp, _
                                          ByRef cboCurrency As FMerge_LookUp, _
                                          ByRef ProgressBarSetup As ProgressBar, _
                                          ByRef lblStatus As Label, _
                                          ByRef cboExchange As FMerge_LookUp, _
                                          ByRef cboAcquisition As FMerge_LookUp, _
                                          ByRef cboMiscellaneous As FMerge_LookUp, _
                                          ByRef cboRealisedDisposal As FMerge_LookUp, _
                                          ByRef cboAssociateDebit As FMerge_LookUp, _
                                          ByRef cboAssociateCredit As FMerge_LookUp, _
                                          ByRef cboTaxAssociate As FMerge_LookUp, _
                                          ByRef CboOpMisc As FMerge_LookUp) As Boolean
        Dim oDs As DataSet
        Dim sCurrency, sDescription As String
        Dim sFinCurrency As String
        Try
            gf_UpdateGroupProfile = True
            ' The bar's maximum is set to 4 because four Increment calls follow, one before or
            ' after each of the four statements.
            ProgressBarSetup.Maximum = 4
            gf_UpdateGroupProfile = True

            lblStatus.Text = "Update Company ...."
            Application.DoEvents()

            '-- Create the Default Currency
            sCurrency = cboCurrency.Text("CurrencyCode")
            ' The code comes from the lookup's CurrencyCode column and the description from its
            ' displayed text. Both must match a row of M_Currency_Default_Main for the insert to
            ' copy anything.
            sDescription = cboCurrency.Text
            ' Stays "0" if the lookup after the insert finds no matching row. That "0" is then
            ' written as the currency of both the group profile and the entities.
            sFinCurrency = "0"

            ' Each quote is doubled so the value stays inside its SQL string literal; for example
            ' Dollar's becomes Dollar''s.
            sCurrency = sCurrency.Replace("'", "''")
            sDescription = sDescription.Replace("'", "''")

            Dim sSQL As String
                ' Copies every detail row of the matching default-currency header into the group's
                ' M_Currency rows, with an empty symbol and the detail's rate. The rows are
                ' inserted in detail-code order.
                sSQL = "INSERT INTO M_Currency(GroupCode, CurrencyCode, Description, CurrencySymbol, Rate)" _
                & "SELECT '" & sGroupCode & "', B.CurrencyCode, B.Description, '', Rate " _
                & "FROM M_Currency_Default_Main A WITH (NOLOCK) INNER JOIN M_Currency_Default_Detail B WITH (NOLOCK) ON " _
                & "     A.Fin_CurrencyDefult_Main_Code = B.Fin_CurrencyDefult_Main_Code " _
                & "WHERE A.CurrencyCode = '" & sCurrency & "' AND A.Description = '" & sDescription & "' " _
                & "ORDER BY Fin_CurrencyDefult_Detail_Code"
            oDs = clsConnection.gf_ExecuteDataset(sSQL)
            ProgressBarSetup.Increment(1)
            Application.DoEvents()

            ' Finds the currency row just inserted for this group by its code and description. It
            ' is taken from the copied rows rather than the default table, because the
            ' Fin_CurrencyCode written below must be the group's own.
            sSQL = "SELECT * FROM M_Currency WITH (NOLOCK) " _
                & "WHERE GroupCode = " & sGroupCode & " AND CurrencyCode = '" & sCurrency & "' " _
                & "AND Description = '" & sDescription & "'"
            oDs = clsConnection.gf_ExecuteDataset(sSQL)
            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used when several rows share the same
                            ' code and description.
                            sFinCurrency = .Rows(0).Item("Fin_CurrencyCode")
                        End If
                    End With
                End If
            End With
            ProgressBarSetup.Increment(1)
            Application.DoEvents()
            ' Each account value is the Fin_COA_Code column of the item chosen in its lookup.
            ' These are the level-four accounts that gf_IntializeAccLookUp bound to the lookups.
            sSQL = "UPDATE M_GroupProfile " _
                & "SET CurrentPL = '" & cboCurProfitLossAcc.Text("Fin_COA_Code") & "', " _
                & "RetainEarning = '" & cboRetainEarningAcc.Text("Fin_COA_Code") & "', " _
                & "CurrentPLPreAcq = " & cboAcquisition.Text("Fin_COA_Code") & ", " _
                & "DisposalRealised = " & cboRealisedDisposal.Text("Fin_COA_Code") & ", " _
                & "MiscAcc = " & cboMiscellaneous.Text("Fin_COA_Code") & ", " _
                & "ExDifference = '" & cboExchange.Text("Fin_COA_Code") & "', " _
                & "Fin_CurrencyCode = '" & sFinCurrency & "', " _
                & "AssociateDebit = '" & cboAssociateDebit.Text("Fin_COA_Code") & "', " _
                & "AssociateCredit = '" & cboAssociateCredit.Text("Fin_COA_code") & "', " _
                & "TaxOfAssociates = '" & cboTaxAssociate.Text("Fin_COA_code") & "', " _
                & "MiscAcc_Open = '" & CboOpMisc.Text("Fin_COA_code") & "'" _
                & "WHERE GroupCode='" & sGroupCode & "'"
            ProgressBarSetup.Increment(1)
            Application.DoEvents()
            oDs = clsConnection.gf_ExecuteDataset(sSQL)

            ' Gives every entity of the group the same currency as the group profile.
            sSQL = "UPDATE M_Entity_Main " _
                & "SET Fin_CurrencyCode = '" & sFinCurrency & "' " _
                & "WHERE Group_Code='" & sGroupCode & "'"
            ProgressBarSetup.Increment(1)
            Application.DoEvents()
            oDs = clsConnection.gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            gf_UpdateGroupProfile = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row for a tag. The prefix picks the code (Dis gives
    ''' DS, Una gives UNA, Unc gives UNC, Adj gives ADJ). The _Ind tags read the group's industry
    ''' code, and the _Cou tags read the country code, which is not filtered by group.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sGroupCode As String, ByRef sType As String) As String
        Dim sSQL As String
        Dim oDs As DataSet
        Try
            gf_RetrieveRecord = ""
            sSQL = ""

            Select Case sType
                Case "Dis_Ind"
                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WHERE GroupCode = '" & sGroupCode & "' AND IndustriesCode = 'DS'"
                Case "Una_Ind"
                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WHERE GroupCode = '" & sGroupCode & "' AND IndustriesCode = 'UNA'"
                Case "Unc_Ind"
                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WHERE GroupCode = '" & sGroupCode & "' AND IndustriesCode = 'UNC'"
                Case "Adj_Ind"
                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WHERE GroupCode = '" & sGroupCode & "' AND IndustriesCode = 'ADJ'"

                Case "Dis_Cou"
                    sSQL = "SELECT Fin_CountryCode FROM M_Country WHERE CountryCode = 'DS'"
                Case "Una_Cou"
                    sSQL = "SELECT Fin_CountryCode FROM M_Country WHERE CountryCode = 'UNA'"
                Case "Unc_Cou"
                    sSQL = "SELECT Fin_CountryCode FROM M_Country WHERE CountryCode = 'UNC'"
                Case "Adj_Cou"
                    sSQL = "SELECT Fin_CountryCode FROM M_Country WHERE CountryCode = 'ADJ'"

            End Select

            oDs = clsConnection.gf_ExecuteDataset(sSQL)
            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' If the query returns no rows, Rows(0) throws. The Catch then returns an
                        ' empty string after reporting the error.
                        gf_RetrieveRecord = .Rows(0).Item(0)
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets the lookups the wizard shows before the group exists: the number of quarters of each
    ''' financial year and the default currencies that gf_UpdateGroupProfile copies for the group.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboCurrentQuater As FMerge_LookUp, ByRef cboPrvQuater As FMerge_LookUp, _
                                               ByRef cboCurrency As FMerge_LookUp) As Boolean
        Try
            gf_IntializeForm = True
            ' Both quarter lookups get the same query, so each offers the system parameters of
            ' type Quater and returns their description.
            For Each cbo As FMerge_LookUp In New FMerge_LookUp() {cboCurrentQuater, cboPrvQuater}
                With cbo
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                    .WhereClause = "WHERE ParameterType = 'Quater'"
                    .ReturnValue = "Description"
                End With
            Next

            With cboCurrency
                .ConnectionString = strConnection
                ' These are the default currency headers. gf_UpdateGroupProfile later matches the
                ' chosen one by its CurrencyCode and Description.
                .SetQuerry = "SELECT Fin_CurrencyDefult_Main_Code, CurrencyCode, Description FROM M_Currency_Default_Main WITH (NOLOCK)"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills the default-account lookups with the accounts of the group gf_SaveRecord created.
    ''' </summary>
    Public Function gf_IntializeAccLookUp(ByVal ParamArray cboAcc() As FMerge_LookUp) As Boolean
        Try
            gf_IntializeAccLookUp = True
            ' The group code is sent as a parameter rather than spliced into the SQL text, so no
            ' quote handling is needed here.
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmGroupCode.Value = sGroupCode
            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = @GroupCode ORDER BY COA_Code", prmGroupCode)
            ' The query runs once, and each lookup then binds its own copy of the table. No two
            ' lookups share one DataTable instance, and the list stays in COA_Code order.
            For Each cbo As FMerge_LookUp In cboAcc
                cbo.ReturnValue = "Description"
                cbo.LookupDataBinding = ds.Tables(0).Copy
            Next
        Catch ex As Exception
            gf_IntializeAccLookUp = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Creates the company: the group, its group entity, journal prefixes, budgets, both financial
    ''' years, user access, segments, account types, cash flow categories, chart of accounts, cash
    ''' flow transactions, report and ratio templates, TB converter sheets and SOCIE categories.
    ''' Stops at the first step that fails and returns False; the steps already done stay.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef txtCompanyName As FMerge_TextBox, ByRef txtCoShName As FMerge_TextBox, _
                                            ByRef txtEntityName As FMerge_TextBox, ByRef txtEntityShortName As FMerge_TextBox, _
                                            ByRef txtEntityID As FMerge_TextBox, ByRef txtCompRegNo As FMerge_TextBox, _
                                            ByRef txtTotalShare As FMerge_NumberBox, ByRef dtpstart As DateTimePicker, _
                                            ByRef dtpEntityDate As DateTimePicker, ByRef chkShowDetail As CheckBox, _
                                            ByRef rbtnMovementRate As RadioButton, ByRef rbtnYTDRate As RadioButton, _
                                            ByRef txtJournalPrefix As FMerge_TextBox, ByRef txtRunningNo As FMerge_NumberBox, _
                                            ByRef chkIndustries As CheckBox, ByRef chkCustomerLocation As CheckBox, ByRef chkCustomerAssets As CheckBox, _
                                            ByRef txtPrevFiscalYear As FMerge_TextBox, ByRef dtpPrevStartDate As DateTimePicker, _
                                            ByRef dtpPrevEndDate As DateTimePicker, ByRef cboPrvQuater As FMerge_LookUp, _
                                            ByRef txtCurrentFiscalYear As FMerge_TextBox, ByRef dtpCurrentStartDate As DateTimePicker, _
                                            ByRef dtpCurrentEndDate As DateTimePicker, ByRef cboCurrentQuater As FMerge_LookUp, _
                                            ByRef rbtnYear As RadioButton, ByRef rbtnQuarter As RadioButton, ByRef rbtnMonth As RadioButton, _
                                            ByRef rbtnTransYear As RadioButton, ByRef rbtnTransQuarter As RadioButton, ByRef rbtnTransPeriod As RadioButton, _
                                            ByRef ProgressBarSetup As ProgressBar, ByRef lblStatus As Label) As Boolean
        Try
            ' Fourteen ps_ShowStatus calls follow, each adding one, so the bar reaches its maximum
            ' at the SOCIE step. If the template load fails, the bar stays at zero.
            ProgressBarSetup.Maximum = 14
            ProgressBarSetup.Value = 0

            ' The steps copy their rows from the template; without it nothing is created.
            If Not pf_LoadTemplate() Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Company ....")
            ' The new group's code goes into the field sGroupCode, which the later steps read.
            If Not pf_CreateNewGroup(txtCompanyName, sGroupCode, chkIndustries, chkCustomerLocation, chkCustomerAssets, rbtnYear, rbtnQuarter, rbtnMonth, _
                                     rbtnTransYear, rbtnTransQuarter, rbtnTransPeriod) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Entity ....")
            ' The group code is passed in by now, because the call above has filled sGroupCode.
            If Not pf_CreateNewEntityMain(sGroupCode, txtCompanyName, txtCoShName, txtEntityName, txtEntityShortName, dtpstart, txtTotalShare.Text, _
                                          dtpEntityDate, chkShowDetail.Checked, rbtnMovementRate, rbtnYTDRate, txtEntityID, txtCompRegNo) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Journal Prefix ....")
            If Not pf_CreateNewJournalPrefix(sGroupCode, txtJournalPrefix, txtRunningNo) Then Return False
            ' Both the journal prefix and the disposal step get the same prefix and running number
            ' boxes.
            If Not pf_CreateNewJournalDisposal(sGroupCode, txtJournalPrefix, txtRunningNo) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Budget ....")
            If Not pf_CreateDefaultBudget(sGroupCode) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Financial Period ....")
            ' The previous financial year is created before the current one. Each year is built
            ' from its own year box, dates and quarter lookup.
            If Not pf_CreateSystemPeriod(sGroupCode, txtPrevFiscalYear, dtpPrevStartDate, dtpPrevEndDate, cboPrvQuater) Then Return False
            If Not pf_CreateSystemPeriod(sGroupCode, txtCurrentFiscalYear, dtpCurrentStartDate, dtpCurrentEndDate, cboCurrentQuater) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Assign User Group ....")
            If Not pf_AssignUserGroup(sGroupCode) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Segment ....")
            If Not pf_CreateIndustries(sGroupCode) Then Return False
            If Not pf_CreateNewGroupExtra() Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Account Type ....")
            If Not pf_CreateAccountType(sGroupCode, chkIndustries, chkCustomerLocation, chkCustomerAssets) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Cash Flow Category ....")
            If Not pf_CreateMainCategory(sGroupCode) Then Return False
            If Not pf_CreateSubCategory(sGroupCode) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Chart of Accounts ....")
            ' The four chart-of-accounts levels are built in order from level one down to level
            ' four.
            If Not pf_CreateCOALevelOne(sGroupCode) Then Return False
            If Not pf_CreateCOALevelTwo(sGroupCode) Then Return False
            If Not pf_CreateCOALevelThree(sGroupCode) Then Return False
            If Not pf_CreateCOALevelFour(sGroupCode) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Cash Flow Transaction ....")
            If Not pf_CreateTransactionHeader(sGroupCode) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create Report Template ....")
            If Not pf_CustomizeMain() Then Return False
            If Not pf_RatioMain() Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create TB Converter ....")
            If Not pf_CreateTBConverterWorksheetname(sGroupCode) Then Return False

            ps_ShowStatus(ProgressBarSetup, lblStatus, "Create SOCIE Category ....")
            If Not gf_SOCIE_Category() Then Return False

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the template tables the creation steps read from NewCompanyTemplate.xml, which ships
    ''' beside the program's assemblies: one DataSet table per template field, named as the field
    ''' without its "dt".
    ''' </summary>
    Private Function pf_LoadTemplate() As Boolean
        Try
            Dim dsTemplate As New DataSet
            ' The file is looked for in the folder of the assembly that holds this class, not in
            ' the working directory. ReadSchema applies any schema written inside the file, so the
            ' tables get their typed columns.
            dsTemplate.ReadXml(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(clsNewCompanyWizard).Assembly.Location), "NewCompanyTemplate.xml"), XmlReadMode.ReadSchema)
            With dsTemplate.Tables
                ' The tables are looked up by name. Any table the file lacks leaves its field as
                ' Nothing instead of failing here. Each call replaces all fourteen fields with the
                ' tables of a freshly read DataSet.
                dtAccountType = .Item("AccountType")
                dtIndustries = .Item("Industries")
                dtCOALevelOne = .Item("COALevelOne")
                dtCOALevelTwo = .Item("COALevelTwo")
                dtCOALevelThree = .Item("COALevelThree")
                dtCOATemplate = .Item("COATemplate")
                dtCashFlowMainCat = .Item("CashFlowMainCat")
                dtSubCatTemplate = .Item("SubCatTemplate")
                dtTrxHeaderTemplate1 = .Item("TrxHeaderTemplate1")
                dtCashFlowTransactionHeaderDetail = .Item("CashFlowTransactionHeaderDetail")
                dtCustomizeReport = .Item("CustomizeReport")
                dtCustomizeReportDetail = .Item("CustomizeReportDetail")
                dtRatioReport = .Item("RatioReport")
                dtRatioReportDetail = .Item("RatioReportDetail")
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The bar is advanced before the label changes. DoEvents then processes pending window
    ''' messages, so both repaint even though the work runs on the UI thread.
    ''' </summary>
    Private Sub ps_ShowStatus(ByRef ProgressBarSetup As ProgressBar, ByRef lblStatus As Label, ByVal sStatus As String)
        ProgressBarSetup.Increment(1)
        lblStatus.Text = sStatus
        Application.DoEvents()
    End Sub
End Class
