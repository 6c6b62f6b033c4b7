' Builds financial position reports. It sets up the form's lookups and a grid of custom report
' layouts, checks the user's choices, turns the chosen control values into stored procedure
' parameters, runs the procedure and passes the resulting DataSet to a report renderer. The
' expected order is: both gf_IntializeForm overloads when the form loads, then gf_Validate before
' any run, then one gf_Process* routine. gf_Validate writes the ticked layout id back through
' intCustomize, and the report routines send that value as @intCustomize. Every report routine
' follows one pattern: build eleven or twelve named SqlParameters, choose single entity or
' consolidated group, make a date heading from a period's end date, execute, and display through
' the shared renderer field.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Reporting.WinForms
Imports DrateTix

''' <summary>
''' Report controller for the financial position forms, derived from clsData. Its override members
''' are empty bodies, and all of its working logic is in the overloads and gf_Process* routines
''' below.
''' </summary>
Public Class clsBalanceSheet
    Inherits clsData
    ''' <summary>
    ''' Renderer used by every gf_Process* routine. gf_ExecuteReport either builds a report inside a
    ''' container that ShowForm then displays, or draws it into a viewer the caller supplies.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Used only once, at initialisation, to preselect a default entry in the group lookup.
    ''' </summary>
    Dim pclsEntity As New clsEntity
    ''' <summary>
    ''' Copied from globalModule.gTransactionYearType during initialisation and shown in the period
    ''' label. It is public so the owning form can read it too.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Period helper. Each report asks it for the EndDate of a period code to build the heading
    ''' text passed to the renderer.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod

#Region " Function and subroutine created "
    ''' <summary>
    ''' Empty override. A Boolean function with no assignment returns False.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    ''' <summary>
    ''' Empty override returning False. The form uses the overloads with parameters below.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function
    ''' <summary>
    ''' Always returns Nothing, so this class provides no DataSet through the base retrieval entry
    ''' point.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function
    ''' <summary>
    ''' Empty override returning False. This class never saves records.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function
    ''' <summary>
    ''' Empty override returning False. Validation is done by the overload with ErrorProvider
    ''' further down.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean
    End Function
    ''' <summary>
    ''' Prepares the criteria form. It binds the group, entity and level lookups to their SQL, loads
    ''' periods into cboFromPeriod, shows the year type, then applies a default group and a default
    ''' level of 4. chkJournal and chkShowDetail are accepted but left as they are.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEnntity As FMerge_LookUp, ByRef chkJournal As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        Try
            'Retrieve data from Setup 
            pgTransactionYearType = globalModule.gTransactionYearType

            ''GROUP CODE
            With cboGroup
                ' Each lookup is given a connection string, a select, a where clause, an order and
                ' a return column. The group list joins the main entity table to its details table
                ' to get the description.
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                             " ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Only rows for the current gCompanyCode whose IsGroup column is 'True' are
                ' offered as groups.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' The return column is Description, which is why the report routines use the plain
                ' Text as the display ReportPath and read the code by name with
                ' Text("Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With


            'Entity Code
            With cboEnntity
                ' The entity lookup has no IsGroup filter, so it lists every entity row under the
                ' company code, group rows included.
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                ' Same company scoping as the group list, applied through gCompanyCode
                ' concatenated into the where clause.
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"

            End With

            'Retrieve From Period 
            Call gf_retrieveLookUpPeriod(cboFromPeriod, "")
            ' Shows the year type that was read from setup at the top of this method.
            lblFromPeriod.Text = pgTransactionYearType


            ''Level
            With cboLevel
                ' Level choices come from system parameter rows whose ParameterType is 'Level'.
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter"
                .WhereClause = "Where ParameterType='Level'"
                ' ParameterID is the return column. The report routines read the same column name
                ' and send it as @intLevel.
                .ReturnValue = "ParameterID"
            End With

            ' Preselects a group through the entity helper. While a group is chosen, the report
            ' routines take their consolidated branch rather than the single entity one.
            pclsEntity.DefaultGroup(cboGroup)
            ' Starting level is 4, so a report can be run without touching the level picker;
            ' gf_Validate would reject a blank level.
            cboLevel.Text = 4
        Catch ex As Exception
            ' A setup failure goes to the shared handler, and the function then returns False
            ' because no result was assigned.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the layout grid. It calls Finproc_Trx_Custom_Report_MainSelect with the current group
    ''' id and report type "BS", hides the bookkeeping columns, and appends a check box column used
    ''' to choose exactly one layout.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strSPCommand As String
            Dim pCmdParam() As SqlParameter
            Dim prmGroupCode, prmrpttype As SqlParameter
            Dim dsSPResults As DataSet

            'Group Code
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)

            'Format
            prmrpttype = New SqlParameter("@RptType", SqlDbType.NVarChar, 20)

            ' Editable two-state column named "Select". gf_Validate reads cells by this name, so
            ' both places must use the same spelling.
            Dim dgCheckCol As New DataGridViewCheckBoxColumn

            With dgCheckCol
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With


            'RetrieveDetail
            strSPCommand = "Finproc_Trx_Custom_Report_MainSelect"

            ' Populate Parameter
            prmGroupCode.Value = clsData.GroupId
            ' Fixed report type, so only layouts of this kind are listed. The group parameter here
            ' comes from clsData.GroupId, whereas the report routines send gCompanyCode.
            prmrpttype.Value = "BS"


            ' ReDim with upper bound 1 gives two slots, one for each parameter.
            ReDim pCmdParam(1)

            pCmdParam(0) = prmGroupCode
            pCmdParam(1) = prmrpttype

            ' Call SP
            dsSPResults = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPCommand, pCmdParam)

            With dgObject
                ' Binds the first result table. Every column named below must exist in it,
                ' otherwise Columns(name) yields nothing, the property access throws and the Catch
                ' handles it.
                .DataSource = dsSPResults.Tables(0)
                ' Hidden, but gf_Validate still reads it as the id of the chosen layout.
                .Columns("Fin_CustomReport").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Custom_Rpt_Code").Visible = False
                .Columns("Custom_Rpt_Group").Visible = False
                .Columns("Custom_Rpt_Type").Visible = False
                .Columns("Custom_Rpt_Publish").Visible = False
                .Columns("AssemblyName").Visible = False
                .Columns("LoginId").Visible = False
                .Columns("Fin_UpdateTimeStamp").Visible = False
                .Columns("Custom_Rpt_Name").HeaderText = "Name"
                ' Name receives a header but is then hidden, leaving Description as the only
                ' visible text column beside the check box.
                .Columns("Custom_Rpt_Name").Visible = False
                .Columns("Custom_Rpt_Description").HeaderText = "Description"
                .Columns("Custom_Rpt_Description").Width = 200
                .Columns("Custom_Rpt_Description").ReadOnly = True
                ' The check box column is unbound and added after binding, so it appears after the
                ' data columns and is not stored in the table.
                .Columns.Add(dgCheckCol)
                .Columns("Select").Width = 30
                ' Ticks the first layout so the form opens with exactly one selection, which is
                ' the count gf_Validate accepts. An empty result leaves nothing ticked.
                If .RowCount > 0 Then
                    .Rows(0).Cells("Select").Value = True
                End If
            End With
        Catch ex As Exception
            ' Failures, such as a missing column, are reported here and the function returns
            ' False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Standard statement for one entity or a consolidated group as at the chosen period. It runs
    ''' Finproc_Rpt_BalanceSheet and renders Rpt_BalanceSheet.rdlc. intCustomize should already hold
    ''' the layout id set by gf_Validate. MdiMain is not read in the body.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As FMerge_LookUp, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As CheckBox, _
                                Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            ' Eleven parameters. A stored procedure command matches them by their @ names, so each
            ' name must match the procedure's own parameter names.
            Dim prmGroupCode, prmParent, prmEntity, prmPeriodFrom, prmLevel, prmRemove, prmGroup, _
                prmShow, prmProof, prmCustomize, prmCustomDetailTotalOnly As SqlParameter
            Dim DS_Temp_Rpt_QuanliyingSummary As DataSet
            Dim Dsname, ReportPath, strSPCommand, ReportName, ReportTitle, DateRange As String

            ' Set up parameter object

            'Group Code
            prmGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)

            'Parent
            prmParent = New SqlParameter("@FinParent", SqlDbType.Int)

            'Entity
            prmEntity = New SqlParameter("@FinEntity", SqlDbType.Int)

            'Period From
            prmPeriodFrom = New SqlParameter("@FinToPeriod", SqlDbType.Int)

            'Level
            prmLevel = New SqlParameter("@intLevel", SqlDbType.Int)

            'Remove Zero
            prmRemove = New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            'Group Only
            prmGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)

            'Account
            prmShow = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            'Proof of MI
            prmProof = New SqlParameter("@ProofOfMI", SqlDbType.Bit)

            'Customize
            prmCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)

            'Customize Detail Total Only
            prmCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' Local report definition passed to the renderer together with the data source name on
            ' the next line.
            ReportName = "Rpt_BalanceSheet.rdlc"

            ' Name under which the renderer is given the result DataSet. The .rdlc data source is
            ' expected to use the same name.
            Dsname = "DS_Temp_Rpt_QuanliyingSummary"

            ' @FinGroup takes the company code, not the value selected in the group lookup.
            prmGroupCode.Value = gCompanyCode
            ' Left as Nothing rather than DBNull.Value, so the parameter carries no value.
            prmParent.Value = Nothing

            ' check if its single entity only show combine else its consolidated show group share
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                ' Single entity branch, taken when the group lookup yields an empty code. The
                ' entity code becomes @FinEntity, @bGroupOnly is True, and the entity's display
                ' text becomes ReportPath.
                ReportTitle = "Statement of Financial Position"
                prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmGroup.Value = True
                ReportPath = cboEntity.Text
            Else
                ' Consolidated branch. A chosen group takes priority over any entity selection,
                ' and @bGroupOnly is False.
                ReportTitle = "Consolidated Statement of Financial Position"
                prmEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroup.Value = False
                ReportPath = cboGroup.Text
            End If

            ' Period code of the selection. It is both @FinToPeriod and the key for the end date
            ' used in the heading below.
            prmPeriodFrom.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' Level is read from the ParameterID column configured during initialisation.
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemove.Value = chkRemoveZero.Checked
            ' Always False in this routine.
            prmProof.Value = False
            prmShow.Value = chkShowDetail.Checked
            prmCustomize.Value = intCustomize
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Heading text is the resource string "BSReportTitle", a space, and then the period's
            ' EndDate formatted as day, full month name and four-digit year.
            DateRange = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmPeriodFrom.Value, "EndDate")), "dd MMMM yyyy")

            strSPCommand = "Finproc_Rpt_BalanceSheet"
            ' Upper bound 10 gives eleven slots, one for each parameter built above.
            Dim pSqlCommandParam(10) As SqlParameter
            pSqlCommandParam(0) = prmGroupCode
            pSqlCommandParam(1) = prmParent
            pSqlCommandParam(2) = prmEntity
            pSqlCommandParam(3) = prmPeriodFrom
            pSqlCommandParam(4) = prmLevel
            pSqlCommandParam(5) = prmRemove
            pSqlCommandParam(6) = prmGroup
            pSqlCommandParam(7) = prmShow
            pSqlCommandParam(8) = prmProof
            pSqlCommandParam(9) = prmCustomize
            pSqlCommandParam(10) = prmCustomDetailTotalOnly

            ' The whole result DataSet goes to the renderer. Nothing in it is filtered or reshaped
            ' here.
            DS_Temp_Rpt_QuanliyingSummary = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPCommand, pSqlCommandParam)

            ' With no viewer, the renderer fills Rpt_Container and ShowForm displays the result.
            ' With a viewer, the report is drawn into it and no form is shown.
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange)
            End If

        Catch ex As Exception
            ' Any failure in reading lookups, retrieving the period, running the procedure or
            ' rendering ends here, and no report is shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Condensed variant. Its parameters and entity/group choice match gf_ProcessReport, but
    ''' rdYearToPeriod selects the year or quarterly condensed procedure and also changes the
    ''' heading date. It has no viewer option and always displays the report through ShowForm.
    ''' </summary>
    Public Sub gf_ProcessReportCondensed(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As FMerge_LookUp, ByRef rdYearToPeriod As RadioButton, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As CheckBox)
        Try
            Dim prmGroupCode, prmParent, prmEntity, prmPeriodFrom, prmLevel, prmRemove, prmGroup, _
                prmShow, prmProof, prmCustomize, prmCustomDetailTotalOnly As SqlParameter
            Dim DS_Temp_Rpt_QuanliyingSummary As DataSet
            Dim Dsname, ReportPath, strSPCommand, ReportName, ReportTitle, DateRange As String

            ' Set up parameter object

            'Group Code
            prmGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)

            'Parent
            prmParent = New SqlParameter("@FinParent", SqlDbType.Int)

            'Entity
            prmEntity = New SqlParameter("@FinEntity", SqlDbType.Int)

            'Period From
            prmPeriodFrom = New SqlParameter("@FinToPeriod", SqlDbType.Int)

            'Level
            prmLevel = New SqlParameter("@intLevel", SqlDbType.Int)

            'Remove Zero
            prmRemove = New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            'Group Only
            prmGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)

            'Account
            prmShow = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            'Proof of MI
            prmProof = New SqlParameter("@ProofOfMI", SqlDbType.Bit)

            'Customize
            prmCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)

            'Customize Detail Total Only
            prmCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ReportName = "Rpt_BalanceSheet.rdlc"

            Dsname = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroupCode.Value = gCompanyCode
            prmParent.Value = Nothing

            ' check if its single entity only show combine else its consolidated show group share
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                ' Single entity when no group code is selected, using the same rule as
                ' gf_ProcessReport.
                ReportTitle = "Statement of Financial Position"
                prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmGroup.Value = True
                ReportPath = cboEntity.Text
            Else
                ' Consolidated case: the group code is sent and @bGroupOnly is False.
                ReportTitle = "Consolidated Statement of Financial Position"
                prmEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroup.Value = False
                ReportPath = cboGroup.Text
            End If

            prmPeriodFrom.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemove.Value = chkRemoveZero.Checked
            ' Always False here as well.
            prmProof.Value = False
            prmShow.Value = chkShowDetail.Checked
            prmCustomize.Value = intCustomize
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Year-to-period: the heading uses the end date of gf_retrieveMaxPeriod(gCurrentYear),
            ' while @FinToPeriod still carries the period picked on the form.
            If rdYearToPeriod.Checked Then
                strSPCommand = "Finproc_Rpt_BalanceSheetCondensedYear"
                DateRange = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(gf_retrieveMaxPeriod(gCurrentYear), "EndDate")), "dd MMMM yyyy")
            Else
                ' Quarterly: the heading uses the chosen period's own end date, as in the standard
                ' report.
                strSPCommand = "Finproc_Rpt_BalanceSheetCondensedQuarterly"
                DateRange = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboFromPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
            End If
            ' Eleven slots in the same order as the standard report, whichever procedure was
            ' chosen.
            Dim pSqlCommandParam(10) As SqlParameter
            pSqlCommandParam(0) = prmGroupCode
            pSqlCommandParam(1) = prmParent
            pSqlCommandParam(2) = prmEntity
            pSqlCommandParam(3) = prmPeriodFrom
            pSqlCommandParam(4) = prmLevel
            pSqlCommandParam(5) = prmRemove
            pSqlCommandParam(6) = prmGroup
            pSqlCommandParam(7) = prmShow
            pSqlCommandParam(8) = prmProof
            pSqlCommandParam(9) = prmCustomize
            pSqlCommandParam(10) = prmCustomDetailTotalOnly

            DS_Temp_Rpt_QuanliyingSummary = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPCommand, pSqlCommandParam)

            ' The report is always displayed as a separate form through the container.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange))
        Catch ex As Exception
            ' Errors are reported through the shared handler and nothing is displayed.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Multiple period variant. Its inputs and flow are identical to gf_ProcessReport, but it calls
    ''' Finproc_Rpt_BalanceSheetMultiplePeriod. The optional blnGroup is not read in the body.
    ''' </summary>
    Public Sub gf_ProcessReportMutiplePeriod(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                               ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                               ByRef cboEntity As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                               ByRef cboLevel As FMerge_LookUp, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As CheckBox, _
                               Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing, Optional ByVal blnGroup As Boolean = False)
        Try
            Dim prmGroupCode, prmParent, prmEntity, prmPeriodFrom, prmLevel, prmRemove, prmGroup, _
                prmShow, prmProof, prmCustomize, prmCustomDetailTotalOnly As SqlParameter
            Dim DS_Temp_Rpt_QuanliyingSummary As DataSet
            Dim Dsname, ReportPath, strSPCommand, ReportName, ReportTitle, DateRange As String

            ' Set up parameter object

            'Group Code
            prmGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)

            'Parent
            prmParent = New SqlParameter("@FinParent", SqlDbType.Int)

            'Entity
            prmEntity = New SqlParameter("@FinEntity", SqlDbType.Int)

            'Period From
            prmPeriodFrom = New SqlParameter("@FinToPeriod", SqlDbType.Int)

            'Level
            prmLevel = New SqlParameter("@intLevel", SqlDbType.Int)

            'Remove Zero
            prmRemove = New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            'Group Only
            prmGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)

            'Account
            prmShow = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            'Proof of MI
            prmProof = New SqlParameter("@ProofOfMI", SqlDbType.Bit)

            'Customize
            prmCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)

            'Customize Detail Total Only
            prmCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ReportName = "Rpt_BalanceSheet.rdlc"

            Dsname = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroupCode.Value = gCompanyCode
            prmParent.Value = Nothing

            ' check if its single entity only show combine else its consolidated show group share
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                ' Single entity case: @bGroupOnly is True and the entity text is used as
                ' ReportPath.
                ReportTitle = "Statement of Financial Position"
                prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmGroup.Value = True
                ReportPath = cboEntity.Text
            Else
                ' Consolidated case: the group code goes to @FinEntity.
                ReportTitle = "Consolidated Statement of Financial Position"
                prmEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroup.Value = False
                ReportPath = cboGroup.Text
            End If

            prmPeriodFrom.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemove.Value = chkRemoveZero.Checked
            prmProof.Value = False
            prmShow.Value = chkShowDetail.Checked
            prmCustomize.Value = intCustomize
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Heading is built from the selected period's EndDate, in the same format as the
            ' standard report.
            DateRange = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmPeriodFrom.Value, "EndDate")), "dd MMMM yyyy")

            ' Only the procedure name differs from gf_ProcessReport. The report definition and
            ' data source name are the same.
            strSPCommand = "Finproc_Rpt_BalanceSheetMultiplePeriod"
            Dim pSqlCommandParam(10) As SqlParameter
            pSqlCommandParam(0) = prmGroupCode
            pSqlCommandParam(1) = prmParent
            pSqlCommandParam(2) = prmEntity
            pSqlCommandParam(3) = prmPeriodFrom
            pSqlCommandParam(4) = prmLevel
            pSqlCommandParam(5) = prmRemove
            pSqlCommandParam(6) = prmGroup
            pSqlCommandParam(7) = prmShow
            pSqlCommandParam(8) = prmProof
            pSqlCommandParam(9) = prmCustomize
            pSqlCommandParam(10) = prmCustomDetailTotalOnly

            DS_Temp_Rpt_QuanliyingSummary = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPCommand, pSqlCommandParam)

            ' Same viewer-or-container choice as the standard report.
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Sub gf_ProcessReportGroup(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                               ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                               ByRef cboEntity As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                               ByRef cboLevel As FMerge_LookUp, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As CheckBox, _
                               Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing, Optional ByVal blnMutiple As Boolean = False)
        Try
            Dim prmGroupCode, prmParent, prmEntity, prmPeriodFrom, prmLevel, prmRemove, prmGroup, _
                prmShow, prmProof, prmCustomize, prmCustomDetailTotalOnly, prmMultiplePeriod As SqlParameter
            Dim DS_Temp_Rpt_QuanliyingSummary As DataSet
            Dim Dsname, ReportPath, strSPCommand, ReportName, ReportTitle, DateRange As String

            ' Set up parameter object

            'Group Code
            prmGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)

            'Parent
            prmParent = New SqlParameter("@FinParent", SqlDbType.Int)

            'Entity
            prmEntity = New SqlParameter("@FinEntity", SqlDbType.Int)

            'Period From
            prmPeriodFrom = New SqlParameter("@FinToPeriod", SqlDbType.Int)

            'Level
            prmLevel = New SqlParameter("@intLevel", SqlDbType.Int)

            'Remove Zero
            prmRemove = New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            'Group Only
            prmGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)

            'Account
            prmShow = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            'Proof of MI
            prmProof = New SqlParameter("@ProofOfMI", SqlDbType.Bit)

            'Customize
            prmCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)

            'Multiple Period
            prmMultiplePeriod = New SqlParameter("@intMutiplePeriod", SqlDbType.Int)

            'Customize Detail Total Only
            prmCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' Same report definition as the other non-forex routines.
            ReportName = "Rpt_BalanceSheet.rdlc"

            Dsname = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroupCode.Value = gCompanyCode
            prmParent.Value = Nothing

            ' Picks the entity or group code for @FinEntity. Only the title and ReportPath differ
            ' between the branches, because @bGroupOnly is False either way.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                ReportTitle = "Statement of Financial Position"
                prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmGroup.Value = False
                ReportPath = cboEntity.Text
            Else
                ReportTitle = "Consolidated Statement of Financial Position"
                prmEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroup.Value = False
                ReportPath = cboGroup.Text
            End If

            prmPeriodFrom.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemove.Value = chkRemoveZero.Checked
            prmProof.Value = False
            prmShow.Value = chkShowDetail.Checked
            prmCustomize.Value = intCustomize
            ' The Boolean flag is stored directly as the Value of the Int-typed parameter.
            prmMultiplePeriod.Value = blnMutiple
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Heading comes from the selected period's end date.
            DateRange = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmPeriodFrom.Value, "EndDate")), "dd MMMM yyyy")

            strSPCommand = "Finproc_Rpt_BalanceSheet_Group"
            ' Upper bound 11 gives twelve slots. The multiple period flag sits before the
            ' detail-total flag.
            Dim pSqlCommandParam(11) As SqlParameter
            pSqlCommandParam(0) = prmGroupCode
            pSqlCommandParam(1) = prmParent
            pSqlCommandParam(2) = prmEntity
            pSqlCommandParam(3) = prmPeriodFrom
            pSqlCommandParam(4) = prmLevel
            pSqlCommandParam(5) = prmRemove
            pSqlCommandParam(6) = prmGroup
            pSqlCommandParam(7) = prmShow
            pSqlCommandParam(8) = prmProof
            pSqlCommandParam(9) = prmCustomize
            pSqlCommandParam(10) = prmMultiplePeriod
            pSqlCommandParam(11) = prmCustomDetailTotalOnly

            DS_Temp_Rpt_QuanliyingSummary = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPCommand, pSqlCommandParam)

            ' Same viewer-or-container choice as the other routines.
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Sub gf_ProcessForexReport(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                               ByRef cboFromPeriod As FMerge_LookUp, _
                               ByRef cboEntity As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                               ByRef cboLevel As FMerge_LookUp, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As CheckBox, _
                               Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim prmGroupCode, prmParent, prmEntity, prmPeriodFrom, prmLevel, prmRemove, prmGroup, _
                prmShow, prmProof, prmCustomize, prmCustomDetailTotalOnly As SqlParameter
            Dim DS_Temp_Rpt_QuanliyingSummary As DataSet
            Dim Dsname, ReportPath, strSPCommand, ReportName, ReportTitle, DateRange As String

            ' Set up parameter object

            'Group Code
            prmGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)

            'Parent
            prmParent = New SqlParameter("@FinParent", SqlDbType.Int)

            'Entity
            prmEntity = New SqlParameter("@FinEntity", SqlDbType.Int)

            'Period From
            prmPeriodFrom = New SqlParameter("@FinToPeriod", SqlDbType.Int)

            'Level
            prmLevel = New SqlParameter("@intLevel", SqlDbType.Int)

            'Remove Zero
            prmRemove = New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            'Group Only
            prmGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)

            'Account
            prmShow = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            'Proof of MI
            prmProof = New SqlParameter("@ProofOfMI", SqlDbType.Bit)

            'Customize
            prmCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)

            'Customize Detail Total Only
            prmCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' Separate report definition from the non-forex routines, but the same data source
            ' name.
            ReportName = "Rpt_BalanceSheetForex.rdlc"

            Dsname = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroupCode.Value = gCompanyCode
            prmParent.Value = Nothing

            ' Fixed title and single entity settings, because this routine has no group input.
            ReportTitle = "Statement of Financial Position with TB amount"
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmGroup.Value = True
            ReportPath = cboEntity.Text

            prmPeriodFrom.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemove.Value = chkRemoveZero.Checked
            prmProof.Value = False
            prmShow.Value = chkShowDetail.Checked
            prmCustomize.Value = intCustomize
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Heading is taken from the selected period's end date.
            DateRange = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmPeriodFrom.Value, "EndDate")), "dd MMMM yyyy")

            strSPCommand = "Finproc_Rpt_BalanceSheetForexMain"
            Dim pSqlCommandParam(10) As SqlParameter
            pSqlCommandParam(0) = prmGroupCode
            pSqlCommandParam(1) = prmParent
            pSqlCommandParam(2) = prmEntity
            pSqlCommandParam(3) = prmPeriodFrom
            pSqlCommandParam(4) = prmLevel
            pSqlCommandParam(5) = prmRemove
            pSqlCommandParam(6) = prmGroup
            pSqlCommandParam(7) = prmShow
            pSqlCommandParam(8) = prmProof
            pSqlCommandParam(9) = prmCustomize
            pSqlCommandParam(10) = prmCustomDetailTotalOnly

            DS_Temp_Rpt_QuanliyingSummary = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPCommand, pSqlCommandParam)

            ' Same viewer-or-container choice as the standard report.
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Condensed entity-only version with the forex report definition. Year-to-period runs
    ''' Finproc_Rpt_BalanceSheetCondensedYearForex. The quarterly choice runs
    ''' Finproc_Rpt_BalanceSheetCondensedQuarterly, the same procedure as the non-forex condensed
    ''' report, so only the .rdlc differs in that case.
    ''' </summary>
    Public Sub gf_ProcessForexReportCondensed(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                               ByRef cboFromPeriod As FMerge_LookUp, _
                               ByRef cboEntity As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                               ByRef cboLevel As FMerge_LookUp, ByRef rdYearToPeriod As RadioButton, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As CheckBox)
        Try
            Dim prmGroupCode, prmParent, prmEntity, prmPeriodFrom, prmLevel, prmRemove, prmGroup, _
                prmShow, prmProof, prmCustomize, prmCustomDetailTotalOnly As SqlParameter
            Dim DS_Temp_Rpt_QuanliyingSummary As DataSet
            Dim Dsname, ReportPath, strSPCommand, ReportName, ReportTitle, DateRange As String

            ' Set up parameter object

            'Group Code
            prmGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)

            'Parent
            prmParent = New SqlParameter("@FinParent", SqlDbType.Int)

            'Entity
            prmEntity = New SqlParameter("@FinEntity", SqlDbType.Int)

            'Period From
            prmPeriodFrom = New SqlParameter("@FinToPeriod", SqlDbType.Int)

            'Level
            prmLevel = New SqlParameter("@intLevel", SqlDbType.Int)

            'Remove Zero
            prmRemove = New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            'Group Only
            prmGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)

            'Account
            prmShow = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            'Proof of MI
            prmProof = New SqlParameter("@ProofOfMI", SqlDbType.Bit)

            'Customize
            prmCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)

            'Customize Detail Total Only
            prmCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ReportName = "Rpt_BalanceSheetForex.rdlc"

            Dsname = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroupCode.Value = gCompanyCode
            prmParent.Value = Nothing

            ' Plain title here, unlike the with TB amount title of gf_ProcessForexReport.
            ReportTitle = "Statement of Financial Position"
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmGroup.Value = True
            ReportPath = cboEntity.Text

            prmPeriodFrom.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemove.Value = chkRemoveZero.Checked
            prmProof.Value = False
            prmShow.Value = chkShowDetail.Checked
            prmCustomize.Value = intCustomize
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Year-to-period heading uses the last period of gCurrentYear, while @FinToPeriod
            ' stays the selected period.
            If rdYearToPeriod.Checked Then
                strSPCommand = "Finproc_Rpt_BalanceSheetCondensedYearForex"
                DateRange = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(gf_retrieveMaxPeriod(gCurrentYear), "EndDate")), "dd MMMM yyyy")
            Else
                ' Quarterly heading uses the chosen period's own end date.
                strSPCommand = "Finproc_Rpt_BalanceSheetCondensedQuarterly"
                DateRange = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboFromPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
            End If
            Dim pSqlCommandParam(10) As SqlParameter
            pSqlCommandParam(0) = prmGroupCode
            pSqlCommandParam(1) = prmParent
            pSqlCommandParam(2) = prmEntity
            pSqlCommandParam(3) = prmPeriodFrom
            pSqlCommandParam(4) = prmLevel
            pSqlCommandParam(5) = prmRemove
            pSqlCommandParam(6) = prmGroup
            pSqlCommandParam(7) = prmShow
            pSqlCommandParam(8) = prmProof
            pSqlCommandParam(9) = prmCustomize
            pSqlCommandParam(10) = prmCustomDetailTotalOnly

            DS_Temp_Rpt_QuanliyingSummary = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPCommand, pSqlCommandParam)

            ' No viewer option: the report is always displayed through ShowForm.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS_Temp_Rpt_QuanliyingSummary, ReportTitle, Dsname, ReportName, ReportPath, DateRange))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, Optional ByVal dgReportList As FMerge_DataGridViewEntry = Nothing, _
                                Optional ByRef intCustomize As Integer = 0, Optional ByRef blnIsWithForeignAmt As Boolean = False) As Boolean
        Try
            Dim i As Integer = 0
            Dim counter As Integer = 0


            'Clear ErrorProvider
            ErrorProvider.Clear()

            ' Starts as True after the markers from any earlier attempt have been cleared. Each
            ' failed check sets False and leaves at once.
            gf_Validate = True

            ' Tests the display text, so a blank period picker fails whatever its code column
            ' holds.
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Either a group or an entity is enough, and the check fails only when both are blank.
            ' The marker goes on the entity box when blnIsWithForeignAmt is True, and on the group
            ' box otherwise.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    If Not blnIsWithForeignAmt Then
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    Else
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                    End If
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The default level 4 set during initialisation passes this check unless the user
            ' clears it.
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                Exit Function
            End If

            ' validate selected customize report
            counter = 0
            ' Counts ticked rows and keeps the Fin_CustomReport of the last ticked one. For
            ' example, three rows with only row 1 ticked give counter 1 and intCustomize taken
            ' from row 1. Each row's description error text is cleared as the loop passes.
            For i = 0 To dgReportList.RowCount - 1
                'Select
                If CBool(dgReportList.Rows(i).Cells("Select").Value) Then
                    counter = counter + 1
                    ' With several ticks this keeps the last one, but the count check below then
                    ' rejects the selection anyway.
                    intCustomize = dgReportList.Rows(i).Cells("Fin_CustomReport").Value
                End If
                dgReportList.Rows(i).Cells("Custom_Rpt_Description").ErrorText = ""
            Next

            ' Zero ticks or two or more ticks fail, and the message is placed on the first row's
            ' description cell. With an empty grid, counter is 0 and Rows(0) raises, so the Catch
            ' returns False instead.
            If counter > 1 Or counter = 0 Then
                dgReportList.Rows(0).Cells("Custom_Rpt_Description").ErrorText = clsError.resourcesError.GetString("InvalidReportFormat")
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception, including an unknown column name, makes validation fail before the
            ' handler reports it.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

End Class
