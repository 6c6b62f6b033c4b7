' Prepares and runs cash-flow statement reports, for a single entity or as a consolidated group,
' from lookup controls and check boxes on a calling form. The form calls the gf_IntializeForm
' overload first to bind the period, group, entity and method lookups, and the gf_Validate
' overload to check that the required lookups have a value. It then calls one of three report
' procedures: single period, multiple period or condensed. Each one builds the same set of SQL
' parameters and picks a stored procedure from the level lookup. It then passes the returned
' DataSet, a title, an entity name and a period heading to the shared report viewer. If no tables
' come back, the error is shown next to the group or entity lookup instead.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports MelbeTor
Imports FMergeControl
''' <summary>
''' Stateless apart from the four fields below. Every report procedure reads the current values
''' straight from the controls it is given, so the same instance can be reused for repeated runs
''' from one form.
''' </summary>
Public Class clsCashFlow
    Inherits clsData
    ''' <summary>
    ''' Shared renderer for all three report procedures. Each passes it the RDLC file name, the
    ''' dataset name, the title, the entity name and the period heading, and hands its result to
    ''' ShowForm.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Used only to apply the default group selection once the group lookup has been bound in
    ''' gf_IntializeForm.
    ''' </summary>
    Dim pclsEntity As New clsEntity
    ''' <summary>
    ''' Copied from the global gTransactionCashFlowYearType when the form is initialised and then
    ''' displayed in the period label. It holds whatever that global contained at the moment of
    ''' initialisation.
    ''' </summary>
    Public pgTransactionCashFlowYearType As String
    ''' <summary>
    ''' Looks up a period's EndDate by period code so each report can build its period heading.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' These base-class overrides have empty bodies, so each returns its type's default (False, or
    ''' Nothing for the DataSet one). The working entry points are the overloads and report
    ''' procedures further down.
    ''' </summary>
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

    ''' <summary>
    ''' Binds the lookups the report procedures later read through Text("Fin_Entity_Main_Code"),
    ''' Text("Fin_Period_Code") and Text("ParameterID"). Each lookup's SELECT list must therefore
    ''' keep those column names, or the report procedures will read nothing.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboMethod As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Must run before the label is filled below, because the label shows this field rather
            ' than the global directly.
            Me.pgTransactionCashFlowYearType = gTransactionCashFlowYearType
            With cboGroup
                .ConnectionString = strConnection
                ' Joins the main and details tables so the group lookup can show the details
                ' description while still returning Fin_Entity_Main_Code, which the report
                ' procedures test to choose consolidated or single-entity mode.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description  FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Restricts the group list to rows of the current company that are flagged as
                ' groups. The company code is inserted into the text directly, so the lookup sees
                ' a complete WHERE clause.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEnntity
                .ConnectionString = strConnection
                ' The entity lookup lists every main-table row of the current company, groups
                ' included, sorted by description. Its returned code is used only when no group is
                ' selected.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            ' Ngân sách: điều chỉnh đúng từ 05/08/2019
            gf_retrieveCashFlowLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = Me.pgTransactionCashFlowYearType
            ' Runs after cboGroup's connection, query and filter are set above, so the default
            ' selection is applied to a fully configured lookup.
            pclsEntity.DefaultGroup(cboGroup)

            With cboMethod
                .ConnectionString = strConnection
                ' Cash-flow methods come from the system parameter table filtered to the CFMethod
                ' type. ParameterID is the value later sent as @Method, and Description is what
                ' the user sees.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='CFMethod'"
                .ReturnValue = "Description"
                ' Sets a return-ID value of "100" against the ParameterID column, as the lookup
                ' control expects. The number is passed through unchanged.
                .ReturnID("100", "ParameterID")
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboMethod As DrateTix.FMerge_LookUp, ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox)
        Dim objParamGroup As System.Data.SqlClient.SqlParameter
        Dim objParamEntity As System.Data.SqlClient.SqlParameter
        Dim objParamParent As System.Data.SqlClient.SqlParameter
        Dim objParamToPeriod As System.Data.SqlClient.SqlParameter
        Dim objParamGroupOnly As System.Data.SqlClient.SqlParameter
        Dim objParamLevel As System.Data.SqlClient.SqlParameter
        Dim objParamRemoveZero As System.Data.SqlClient.SqlParameter
        Dim objParamFromOther As System.Data.SqlClient.SqlParameter
        Dim objParamSQLtext As System.Data.SqlClient.SqlParameter
        Dim objParamMethod As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF1 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF2 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF3 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF4 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF5 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF6 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF7 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF8 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF9 As System.Data.SqlClient.SqlParameter
        Dim objDataset As DataSet
        Dim strRdlcName As String
        Dim strDsName As String
        Dim strTitle As String
        Dim strEntityName As String
        Dim strPeriod As String
        Try
            ' Clears marks from any earlier run first, so only this run's "no record" message can
            ' remain on the form.
            ErrorProvider.Clear()
            ' Parameter names and SqlDbTypes must match the stored procedures' signatures. The
            ' same objects are passed to whichever of the two procedures the level branch picks.
            objParamGroup = New System.Data.SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            objParamParent = New System.Data.SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            objParamEntity = New System.Data.SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            objParamToPeriod = New System.Data.SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            objParamLevel = New System.Data.SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            objParamRemoveZero = New System.Data.SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            objParamGroupOnly = New System.Data.SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            objParamFromOther = New System.Data.SqlClient.SqlParameter("@bFromOther", SqlDbType.Bit)
            objParamMethod = New System.Data.SqlClient.SqlParameter("@Method", SqlDbType.Int)
            objParamIntercoCF1 = New System.Data.SqlClient.SqlParameter("@IntercoCF1", SqlDbType.Bit)
            objParamIntercoCF2 = New System.Data.SqlClient.SqlParameter("@IntercoCF2", SqlDbType.Bit)
            objParamIntercoCF3 = New System.Data.SqlClient.SqlParameter("@IntercoCF3", SqlDbType.Bit)
            objParamIntercoCF4 = New System.Data.SqlClient.SqlParameter("@IntercoCF4", SqlDbType.Bit)
            objParamIntercoCF5 = New System.Data.SqlClient.SqlParameter("@IntercoCF5", SqlDbType.Bit)
            objParamIntercoCF6 = New System.Data.SqlClient.SqlParameter("@IntercoCF6", SqlDbType.Bit)
            objParamIntercoCF7 = New System.Data.SqlClient.SqlParameter("@IntercoCF7", SqlDbType.Bit)
            objParamIntercoCF8 = New System.Data.SqlClient.SqlParameter("@IntercoCF8", SqlDbType.Bit)
            objParamIntercoCF9 = New System.Data.SqlClient.SqlParameter("@IntercoCF9", SqlDbType.Bit)
            ' The RDLC file name and the dataset name are handed to the viewer together. The
            ' dataset name must match the data source name inside the RDLC, which is why all three
            ' report procedures share it.
            strRdlcName = "Rpt_CashFlow.rdlc"
            strDsName = "DS_Temp_Rpt_QuanliyingSummary"
            ' @FinGroup always carries the logged-in company code, whichever of group or entity
            ' mode is chosen below.
            objParamGroup.Value = gCompanyCode
            ' Left as Nothing, not DBNull.Value. ADO.NET does not send a parameter whose Value is
            ' Nothing, so the procedure must supply its own value for @FinParent.
            objParamParent.Value = Nothing
            ' Group mode is chosen by the group lookup's returned code, not its text. For example,
            ' with a group picked, @FinEntity receives that group's code, the title becomes the
            ' consolidated one and @bGroupOnly is 1. With the group cleared, the entity lookup's
            ' code is sent and @bGroupOnly is 0.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strTitle = "Statement of Cash Flows"
                objParamEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                strEntityName = cboEntity.Text
                objParamGroupOnly.Value = False
            Else
                strTitle = "Consolidated Statement of Cash Flows"
                objParamEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                strEntityName = cboGroup.Text
                objParamGroupOnly.Value = True
            End If

            ' Despite the lookup's name, the selected period is sent as the end period,
            ' @FinToPeriod. The same code also drives the period heading below.
            objParamToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' Fixed values: the level parameter is always 2, and zero rows are never removed. The
            ' level lookup's value is not sent to the database at all.
            objParamLevel.Value = 2
            objParamRemoveZero.Value = False
            objParamFromOther.Value = False
            ' Option Strict Off lets the lookup's returned text be assigned to the Int parameter.
            ' A non-numeric ID fails at execution and ends in the Catch.
            objParamMethod.Value = cboMethod.Text("ParameterID")
            ' Each check box maps one-to-one onto its own bit parameter, and checked becomes 1.
            ' All nine are sent to both procedures in the same positions.
            objParamIntercoCF1.Value = chkIntercoCF1.Checked
            objParamIntercoCF2.Value = chkIntercoCF2.Checked
            objParamIntercoCF3.Value = chkIntercoCF3.Checked
            objParamIntercoCF4.Value = chkIntercoCF4.Checked
            objParamIntercoCF5.Value = chkIntercoCF5.Checked
            objParamIntercoCF6.Value = chkIntercoCF6.Checked
            objParamIntercoCF7.Value = chkIntercoCF7.Checked
            objParamIntercoCF8.Value = chkIntercoCF8.Checked
            objParamIntercoCF9.Value = chkIntercoCF9.Checked
            ' The period heading is a resource prefix plus the selected period's EndDate formatted
            ' as day, abbreviated month name and four-digit year. CDate raises an error if the
            ' lookup returns no usable date, and the Catch then handles it.
            strPeriod = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(objParamToPeriod.Value, "EndDate")), "dd MMM yyyy")
            ' Option Strict Off converts the lookup text to a number for this comparison. ID 4
            ' selects the detailed procedure, and any other numeric ID selects the summary one.
            ' Empty or non-numeric text raises a conversion error that lands in the Catch.
            If cboLevel.Text("ParameterID") = 4 Then
                objDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow", objParamGroup, objParamParent, objParamEntity, objParamToPeriod, objParamLevel, objParamRemoveZero, objParamGroupOnly, objParamFromOther, objParamMethod, objParamIntercoCF1, objParamIntercoCF2, objParamIntercoCF3, objParamIntercoCF4, objParamIntercoCF5, objParamIntercoCF6, objParamIntercoCF7, objParamIntercoCF8, objParamIntercoCF9)
            Else
                ' The summary procedure takes @iType in the slot where the detailed one takes
                ' @bFromOther, so @bFromOther is not sent on this path.
                objParamSQLtext = New SqlClient.SqlParameter("@iType", SqlDbType.Int)
                ' Type 0 is the value this single-period report sends; the multiple-period and
                ' condensed reports send 3, 1 or 2 to the same procedure.
                objParamSQLtext.Value = 0
                objDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow_Summary", objParamGroup, objParamParent, objParamEntity, objParamToPeriod, objParamLevel, objParamRemoveZero, objParamGroupOnly, objParamSQLtext, objParamMethod, objParamIntercoCF1, objParamIntercoCF2, objParamIntercoCF3, objParamIntercoCF4, objParamIntercoCF5, objParamIntercoCF6, objParamIntercoCF7, objParamIntercoCF8, objParamIntercoCF9)
            End If
            ' Only a DataSet with no tables counts as empty here. A table with zero rows is still
            ' rendered as a report.
            If objDataset.Tables.Count > 0 Then
                Call ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objDataset, strTitle, strDsName, strRdlcName, strEntityName, strPeriod))
            Else
                ' Repeats the group-mode test from above, so the "no record" message is attached
                ' to the lookup whose code was actually sent as @FinEntity.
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

    Public Sub gf_ProcessReportMutliplePeriod(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboMethod As DrateTix.FMerge_LookUp, ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox)
        Dim objParamGroup As System.Data.SqlClient.SqlParameter
        Dim objParamEntity As System.Data.SqlClient.SqlParameter
        Dim objParamParent As System.Data.SqlClient.SqlParameter
        Dim objParamToPeriod As System.Data.SqlClient.SqlParameter
        Dim objParamGroupOnly As System.Data.SqlClient.SqlParameter
        Dim objParamLevel As System.Data.SqlClient.SqlParameter
        Dim objParamRemoveZero As System.Data.SqlClient.SqlParameter
        Dim objParamFromOther As System.Data.SqlClient.SqlParameter
        Dim objParamSQLtext As System.Data.SqlClient.SqlParameter
        Dim objParamMethod As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF1 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF2 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF3 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF4 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF5 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF6 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF7 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF8 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF9 As System.Data.SqlClient.SqlParameter
        Dim objDataset As DataSet
        Dim strRdlcName As String
        Dim strDsName As String
        Dim strTitle As String
        Dim strEntityName As String
        Dim strPeriod As String
        Try
            ErrorProvider.Clear()
            objParamGroup = New System.Data.SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            objParamParent = New System.Data.SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            objParamEntity = New System.Data.SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            objParamToPeriod = New System.Data.SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            objParamLevel = New System.Data.SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            objParamRemoveZero = New System.Data.SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            objParamGroupOnly = New System.Data.SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            objParamFromOther = New System.Data.SqlClient.SqlParameter("@bFromOther", SqlDbType.Bit)
            objParamMethod = New System.Data.SqlClient.SqlParameter("@Method", SqlDbType.Int)
            objParamIntercoCF1 = New System.Data.SqlClient.SqlParameter("@IntercoCF1", SqlDbType.Bit)
            objParamIntercoCF2 = New System.Data.SqlClient.SqlParameter("@IntercoCF2", SqlDbType.Bit)
            objParamIntercoCF3 = New System.Data.SqlClient.SqlParameter("@IntercoCF3", SqlDbType.Bit)
            objParamIntercoCF4 = New System.Data.SqlClient.SqlParameter("@IntercoCF4", SqlDbType.Bit)
            objParamIntercoCF5 = New System.Data.SqlClient.SqlParameter("@IntercoCF5", SqlDbType.Bit)
            objParamIntercoCF6 = New System.Data.SqlClient.SqlParameter("@IntercoCF6", SqlDbType.Bit)
            objParamIntercoCF7 = New System.Data.SqlClient.SqlParameter("@IntercoCF7", SqlDbType.Bit)
            objParamIntercoCF8 = New System.Data.SqlClient.SqlParameter("@IntercoCF8", SqlDbType.Bit)
            objParamIntercoCF9 = New System.Data.SqlClient.SqlParameter("@IntercoCF9", SqlDbType.Bit)
            ' Uses its own report layout while keeping the shared dataset name, so the
            ' multiple-period procedure must return columns that fit the same data source.
            strRdlcName = "Rpt_CashFlowMultiplePeriod.rdlc"
            strDsName = "DS_Temp_Rpt_QuanliyingSummary"
            objParamGroup.Value = gCompanyCode
            ' As in the single-period report, a Nothing value means @FinParent is not sent.
            objParamParent.Value = Nothing
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strTitle = "Statement of Cash Flows"
                objParamEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                strEntityName = cboEntity.Text
                objParamGroupOnly.Value = False
            Else
                strTitle = "Consolidated Statement of Cash Flows"
                objParamEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                strEntityName = cboGroup.Text
                objParamGroupOnly.Value = True
            End If

            objParamToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            objParamLevel.Value = 2
            objParamRemoveZero.Value = False
            objParamFromOther.Value = False
            objParamMethod.Value = cboMethod.Text("ParameterID")
            objParamIntercoCF1.Value = chkIntercoCF1.Checked
            objParamIntercoCF2.Value = chkIntercoCF2.Checked
            objParamIntercoCF3.Value = chkIntercoCF3.Checked
            objParamIntercoCF4.Value = chkIntercoCF4.Checked
            objParamIntercoCF5.Value = chkIntercoCF5.Checked
            objParamIntercoCF6.Value = chkIntercoCF6.Checked
            objParamIntercoCF7.Value = chkIntercoCF7.Checked
            objParamIntercoCF8.Value = chkIntercoCF8.Checked
            objParamIntercoCF9.Value = chkIntercoCF9.Checked
            ' The heading uses the same monthly resource prefix and selected period's EndDate as
            ' the single-period report, not a date range.
            strPeriod = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(objParamToPeriod.Value, "EndDate")), "dd MMM yyyy")
            ' Level ID 4 calls the multiple-period procedure; any other ID calls the shared
            ' summary procedure with type 3.
            If cboLevel.Text("ParameterID") = 4 Then
                objDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlowMultiplePeriod", objParamGroup, objParamParent, objParamEntity, objParamToPeriod, objParamLevel, objParamRemoveZero, objParamGroupOnly, objParamFromOther, objParamMethod, objParamIntercoCF1, objParamIntercoCF2, objParamIntercoCF3, objParamIntercoCF4, objParamIntercoCF5, objParamIntercoCF6, objParamIntercoCF7, objParamIntercoCF8, objParamIntercoCF9)
            Else
                objParamSQLtext = New SqlClient.SqlParameter("@iType", SqlDbType.Int)
                ' Type 3 distinguishes this request from the single-period (0) and condensed (1
                ' and 2) calls to the same summary procedure.
                objParamSQLtext.Value = 3
                objDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow_Summary", objParamGroup, objParamParent, objParamEntity, objParamToPeriod, objParamLevel, objParamRemoveZero, objParamGroupOnly, objParamSQLtext, objParamMethod, objParamIntercoCF1, objParamIntercoCF2, objParamIntercoCF3, objParamIntercoCF4, objParamIntercoCF5, objParamIntercoCF6, objParamIntercoCF7, objParamIntercoCF8, objParamIntercoCF9)
            End If
            ' The same empty-result rule applies: only a DataSet with zero tables produces the
            ' lookup error.
            If objDataset.Tables.Count > 0 Then
                Call ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objDataset, strTitle, strDsName, strRdlcName, strEntityName, strPeriod))
            Else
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
    Public Sub gf_ProcessReportCondensed(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As RadioButton, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboMethod As DrateTix.FMerge_LookUp, ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox)
        Dim objParamGroup As System.Data.SqlClient.SqlParameter
        Dim objParamEntity As System.Data.SqlClient.SqlParameter
        Dim objParamParent As System.Data.SqlClient.SqlParameter
        Dim objParamToPeriod As System.Data.SqlClient.SqlParameter
        Dim objParamGroupOnly As System.Data.SqlClient.SqlParameter
        Dim objParamLevel As System.Data.SqlClient.SqlParameter
        Dim objParamRemoveZero As System.Data.SqlClient.SqlParameter
        Dim objParamIsSummary As System.Data.SqlClient.SqlParameter
        Dim objParamMethod As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF1 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF2 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF3 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF4 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF5 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF6 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF7 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF8 As System.Data.SqlClient.SqlParameter
        Dim objParamIntercoCF9 As System.Data.SqlClient.SqlParameter
        Dim objDataset As DataSet
        Dim strRdlcName As String
        Dim strDsName As String
        Dim strTitle As String
        Dim strEntityName As String
        Dim strPeriod As String
        Dim strSQLText As String
        Dim objParamSQLText As System.Data.SqlClient.SqlParameter
        Try
            ErrorProvider.Clear()
            objParamGroup = New System.Data.SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            objParamParent = New System.Data.SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            objParamEntity = New System.Data.SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            objParamToPeriod = New System.Data.SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            objParamLevel = New System.Data.SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            objParamRemoveZero = New System.Data.SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            objParamGroupOnly = New System.Data.SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            ' @IsSummary takes the position @bFromOther holds in the other two report procedures
            ' and is always sent as 0 on the detailed path.
            objParamIsSummary = New System.Data.SqlClient.SqlParameter("@IsSummary", SqlDbType.Bit)
            objParamMethod = New System.Data.SqlClient.SqlParameter("@Method", SqlDbType.Int)
            objParamIntercoCF1 = New System.Data.SqlClient.SqlParameter("@IntercoCF1", SqlDbType.Bit)
            objParamIntercoCF2 = New System.Data.SqlClient.SqlParameter("@IntercoCF2", SqlDbType.Bit)
            objParamIntercoCF3 = New System.Data.SqlClient.SqlParameter("@IntercoCF3", SqlDbType.Bit)
            objParamIntercoCF4 = New System.Data.SqlClient.SqlParameter("@IntercoCF4", SqlDbType.Bit)
            objParamIntercoCF5 = New System.Data.SqlClient.SqlParameter("@IntercoCF5", SqlDbType.Bit)
            objParamIntercoCF6 = New System.Data.SqlClient.SqlParameter("@IntercoCF6", SqlDbType.Bit)
            objParamIntercoCF7 = New System.Data.SqlClient.SqlParameter("@IntercoCF7", SqlDbType.Bit)
            objParamIntercoCF8 = New System.Data.SqlClient.SqlParameter("@IntercoCF8", SqlDbType.Bit)
            objParamIntercoCF9 = New System.Data.SqlClient.SqlParameter("@IntercoCF9", SqlDbType.Bit)
            ' The condensed layout shares the dataset name with the other reports, so both stored
            ' procedures picked below must return columns that fit it.
            strRdlcName = "Rpt_CashFlow_Condensed.rdlc"
            strDsName = "DS_Temp_Rpt_QuanliyingSummary"
            objParamGroup.Value = gCompanyCode
            objParamParent.Value = Nothing
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strTitle = "Statement of Cash Flows"
                objParamEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                strEntityName = cboEntity.Text
                objParamGroupOnly.Value = False
            Else
                strTitle = "Consolidated Statement of Cash Flows"
                objParamEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                strEntityName = cboGroup.Text
                objParamGroupOnly.Value = True
            End If

            objParamToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            objParamLevel.Value = 2
            objParamRemoveZero.Value = False
            ' Always 0. Summary output is chosen instead by calling the summary procedure in the
            ' level branch below.
            objParamIsSummary.Value = False
            objParamMethod.Value = cboMethod.Text("ParameterID")
            objParamIntercoCF1.Value = chkIntercoCF1.Checked
            objParamIntercoCF2.Value = chkIntercoCF2.Checked
            objParamIntercoCF3.Value = chkIntercoCF3.Checked
            objParamIntercoCF4.Value = chkIntercoCF4.Checked
            objParamIntercoCF5.Value = chkIntercoCF5.Checked
            objParamIntercoCF6.Value = chkIntercoCF6.Checked
            objParamIntercoCF7.Value = chkIntercoCF7.Checked
            objParamIntercoCF8.Value = chkIntercoCF8.Checked
            objParamIntercoCF9.Value = chkIntercoCF9.Checked
            ' In year-to-period mode the heading uses the end date of the latest period of
            ' gCurrentYear, taken from gf_retrieveMaxPeriod. @FinToPeriod still carries the
            ' selected period, so the heading date and the data's end period can differ.
            If rdYearToPeriod.Checked Then
                ' CInt converts the helper's result to a period code before the EndDate lookup. A
                ' result that cannot be converted raises an error that lands in the Catch.
                strPeriod = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(gf_retrieveMaxPeriod(gCurrentYear)), "EndDate")), "dd MMM yyyy")
            Else
                ' Otherwise the heading date is the selected period's own EndDate, with the title
                ' resource prefix in place of the monthly one used by the other reports.
                strPeriod = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(objParamToPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If
            ' Level ID 4 chooses between two detailed procedures; any other level goes to the
            ' shared summary procedure.
            If cboLevel.Text("ParameterID") = 4 Then
                ' Year-to-period calls the yearly procedure and the alternative calls the
                ' quarterly one. Both receive identical parameters, including @IsSummary.
                If rdYearToPeriod.Checked Then
                    strSQLText = "Finproc_Rpt_CashFlowYear"
                Else
                    strSQLText = "Finproc_Rpt_CashFlowQuarterly"
                End If
                objDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQLText, objParamGroup, objParamParent, objParamEntity, objParamToPeriod, objParamLevel, objParamRemoveZero, objParamGroupOnly, objParamIsSummary, objParamMethod, objParamIntercoCF1, objParamIntercoCF2, objParamIntercoCF3, objParamIntercoCF4, objParamIntercoCF5, objParamIntercoCF6, objParamIntercoCF7, objParamIntercoCF8, objParamIntercoCF9)
            Else
                ' On the summary path @iType replaces @IsSummary in the argument list, matching
                ' the summary procedure's signature used by the other two reports.
                objParamSQLText = New System.Data.SqlClient.SqlParameter("@iType", SqlDbType.Int)
                strSQLText = "Finproc_Rpt_CashFlow_Summary"
                ' Type 1 for year-to-period and type 2 otherwise, alongside 0 from the
                ' single-period report and 3 from the multiple-period report.
                If rdYearToPeriod.Checked Then
                    objParamSQLText.Value = 1
                Else
                    objParamSQLText.Value = 2
                End If
                objDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQLText, objParamGroup, objParamParent, objParamEntity, objParamToPeriod, objParamLevel, objParamRemoveZero, objParamGroupOnly, objParamSQLText, objParamMethod, objParamIntercoCF1, objParamIntercoCF2, objParamIntercoCF3, objParamIntercoCF4, objParamIntercoCF5, objParamIntercoCF6, objParamIntercoCF7, objParamIntercoCF8, objParamIntercoCF9)
            End If
            ' Empty means zero tables. In that case the error is attached to the entity or group
            ' lookup, following the same group-code test used to fill @FinEntity.
            If objDataset.Tables.Count > 0 Then
                Call ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objDataset, strTitle, strDsName, strRdlcName, strEntityName, strPeriod))
            Else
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

    ''' <summary>
    ''' Checks that the four required lookups have display text, stopping at the first failure and
    ''' marking only that control. It returns True when all pass. The report procedures do not call
    ''' it themselves.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboMethod As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clears marks from an earlier check before starting, so at most one error mark is
            ' visible after this call.
            ErrorProvider.Clear()
            gf_Validate = True
            ' Ngân sách: sửa kiểm tra từ Fin_Period_Code-> Text. Ngày: 05/08/2019
            If cboFromPeriod.Text.Trim = "" Then ' Year
                ' A blank period text fails first, before the group, entity, level and method
                ' lookups are looked at.
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Either a group or an entity is enough. Only when both texts are blank is the error
            ' placed, and it goes on the group lookup, not the entity lookup.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            ' Only the level's text is checked here. Its ParameterID is converted to a number
            ' later, in the report procedures' branch on level 4.
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                Exit Function
            End If

            ' Last check. The method's ParameterID is what the report procedures send as @Method.
            If cboMethod.Text.Trim = "" Then
                ErrorProvider.SetError(cboMethod, clsError.resourcesError.GetString("InValidCFMethod"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
        End Try
    End Function

End Class
