' Sets up the cash flow working screen. The overloaded gf_IntializeForm points the period, group,
' entity, main category and header lookups at the database and shows the transaction year type in
' a label. Each instance creates its own cash flow, chart of accounts, period, report and
' reconciliation helper objects. It also creates several DataSets whose tables are added empty at
' construction, ready for Excel export.
Imports RalviRel.CashFlowTools
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix
Imports MelbeTor
Imports FMergeControl

Imports System.Windows.Forms

Partial Public Class clsWCashFlowWorking
    Inherits clsData

    ''' <summary>
    ''' Copied from the shared clsData.strCashFlowTransactionYearType inside gf_IntializeForm, so it
    ''' stays Nothing until that overload has run.
    ''' </summary>
    Public pgTransactionCashFlowYearType As String

    ''' <summary>
    ''' Each helper is created with the object itself, so every instance of this class holds its own
    ''' helpers rather than sharing them.
    ''' </summary>
    Private pclsCashFlowStatement As clsCashFlowStatement = New clsCashFlowStatement
    Private pclsCOA_LevelFour As clsCOA_LevelFour = New clsCOA_LevelFour
    Private pclsTrxCashFlowExtraEntry As clsTrxCashFlowExtraEntry = New clsTrxCashFlowExtraEntry
    Private gclsReport As clsReportView = New MelbeTor.clsReportView
    Private pclsPeriod As clsPeriod = New clsPeriod
    Private pclsRptCFWizardReconciliationSupporting As clsRptCFWizardReconciliationSupporting = New clsRptCFWizardReconciliationSupporting
    Private pclsRptCFEntryReconciliationSupporting As clsRptCFEntryReconciliationSupporting = New clsRptCFEntryReconciliationSupporting

    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch

    'Export To Excel
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Field initializers run in declaration order, so lDSExport must stay declared above these
    ''' tables. If it were moved below, it would still be Nothing here and Tables.Add would throw
    ''' during construction. Every table starts with no columns and no rows.
    ''' </summary>
    Private dtExportRecon As DataTable = lDSExport.Tables.Add("dtExportRecon")
    Private dtExportBegin As DataTable = lDSExport.Tables.Add("dtExportBegin")
    Private dtExportCFMov1 As DataTable = lDSExport.Tables.Add("dtExportCFMov1")
    Private dtExportCFMov2 As DataTable = lDSExport.Tables.Add("dtExportCFMov2")
    Private dtExportCFTrf1 As DataTable = lDSExport.Tables.Add("dtExportCFTrf1")
    Private dtExportCFTrf2 As DataTable = lDSExport.Tables.Add("dtExportCFTrf2")
    Private dtExportCFTrf3Grp As DataTable = lDSExport.Tables.Add("dtExportCFTrf3Grp")
    Private dtExportCFTrf3Entity As DataTable = lDSExport.Tables.Add("dtExportCFTrf3Entity")
    Private dtExportCFNonCash1 As DataTable = lDSExport.Tables.Add("dtExportCFNonCash1")
    Private dtExportCFNonCash2 As DataTable = lDSExport.Tables.Add("dtExportCFNonCash2")
    Private dtExportCFNCIAcq As DataTable = lDSExport.Tables.Add("dtExportCFNCIAcq")
    Private dtExportCFNCIMIPLGrp As DataTable = lDSExport.Tables.Add("dtExportCFNCIMIPLGrp")
    Private dtExportCFNCIMIPLEntity As DataTable = lDSExport.Tables.Add("dtExportCFNCIMIPLEntity")
    Private dtExportForex As DataTable = lDSExport.Tables.Add("dtExportForex")
    Private dtExportEnd As DataTable = lDSExport.Tables.Add("dtExportEnd")


    ''' <summary>
    ''' A separate DataSet keeps the forex adjustment summary and detail tables apart from the main
    ''' export tables.
    ''' </summary>
    Private lDSExportAdjForex As New DataSet("DsExportAdjForex")
    Private dtExportAdjForexSummary As DataTable = lDSExportAdjForex.Tables.Add("dtExportAdjForexSummary")
    Private dtExportAdjForexDetail As DataTable = lDSExportAdjForex.Tables.Add("dtExportAdjForexDetail")

    ''' <summary>
    ''' Equity forex adjustment follows the same pattern, with one summary table and one detail
    ''' table.
    ''' </summary>
    Private lDSExportAdjEquityForex As New DataSet("DsExportAdjEquityForex")
    Private dtExportAdjEquityForexSummary As DataTable = lDSExportAdjEquityForex.Tables.Add("dtExportAdjEquityForexSummary")
    Private dtExportAdjEquityForexDetail As DataTable = lDSExportAdjEquityForex.Tables.Add("dtExportAdjEquityForexDetail")

    Private lDSExportCF2 As New DataSet("lDSExportCF2")
    Private dtExportCF2EffectExRateChangeSummary As DataTable = lDSExportAdjForex.Tables.Add("dtExportCF2EffectExRateChangeSummary")
    Private dtExporCF2EffectExRateChangeDetail As DataTable = lDSExportAdjForex.Tables.Add("dtExporCF2EffectExRateChangeDetail")

#Region "Default"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

    ''' <summary>
    ''' The lookups are passed ByRef, but only their properties are set, so the caller's own
    ''' controls are the ones configured. It returns True only when every step up to the header
    ''' lookup completes.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label, _
                                     ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboMainCat As FMerge_LookUp, ByRef cboCashFlowHeader As FMerge_LookUp) As Boolean

        ' Any exception is caught and the function returns False, leaving the remaining lookups
        ' unconfigured.
        Try
            ' The field is read first so that the label shows the same year type that the field
            ' now holds.
            pgTransactionCashFlowYearType = clsData.strCashFlowTransactionYearType
            Call clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionCashFlowYearType

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' Joins entity main and details on the entity code, so each row's Description
                ' comes from M_Entity_Details.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) " & _
                                "INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                                    "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Only entities flagged IsGroup under the current clsData.GroupId are listed. The
                ' value is built into the text now, so a later change to GroupId does not reach
                ' this query.
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Reads Description directly from M_Entity_Main and lists every entity of the
                ' group, whether or not it is flagged as a group, unlike cboGroup.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"

                .WhereClause = "WHERE Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"

                ' Only this lookup is given assemblyName and AddFormName values.
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            With cboMainCat
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_MainCategoryCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK)"

                ' Main categories are limited to codes 2 through 5 within the current group.
                ' Unlike the group and entity lookups, no OrderBy is set.
                .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "' AND MainCategoryCode IN (2,3,4,5)"
                .ReturnValue = "Description"
            End With

            With cboCashFlowHeader
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_HeaderCode,HeaderCode,Description FROM M_CashFlow_Header WITH (NOLOCK)"

                ' The empty WhereClause applies no group filter, so every row of M_CashFlow_Header
                ' can appear.
                .WhereClause = ""
                .ReturnValue = "Description"
                .ReturnID("2", "Fin_HeaderCode")
            End With

            ' The header lookup is left disabled once setup finishes.
            cboCashFlowHeader.Enabled = False

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
