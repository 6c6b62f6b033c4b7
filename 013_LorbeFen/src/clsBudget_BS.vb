' Sets up, validates and runs the budget financial-position report. The two setup overloads point
' the form's lookups at SQL queries filtered by the current group, and fill a grid of custom
' report formats from a stored procedure with the first row ticked. The validation overloads check
' the chosen controls, and the main one returns the single ticked format's key through
' intCustomize. gf_ProcessReport and gf_ProcessReportCondensed read the same controls, pick an
' .rdlc layout from the view code and three comparison checkboxes, run one of two stored
' procedures and pass the DataSet to clsReportView. They expect setup first, then validation,
' because they read lookup values without checking them.
Option Explicit On
Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports System.Text
Imports DrateTix.FMerge_LookUp
Imports FMergeBusiness.clsError
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports MelbeTor
''' <summary>
''' Derives from clsData. The parameterless overrides in this class are empty or return Nothing, so
''' they yield False or Nothing, and callers use the overloads that take the form's controls.
''' </summary>
Public Class clsBudget_BS
    Inherits clsData
    ''' <summary>
    ''' Report runner shared by both processing methods. It turns the loaded DataSet, layout name,
    ''' title and captions into a displayed report.
    ''' </summary>
    Dim gclsReport As New clsReportView
    ''' <summary>
    ''' Used only by the first setup overload, to put the default group into the group lookup.
    ''' </summary>
    Dim pclsEntity As New clsEntity
    ''' <summary>
    ''' Filled during form setup and shown in the period label. It is public so the calling form can
    ''' read the year type after setup.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Period lookup helper. Both processing methods use it to fetch the EndDate of the chosen
    ''' period for the report caption.
    ''' </summary>
    Private pclsPeriod As New clsPeriod

    ''' <summary>
    ''' Empty override. It returns the Boolean default, False.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function


    ''' <summary>
    ''' Prepares the criteria screen by giving each lookup a connection, a query, a filter, a sort
    ''' and a return column. The period lookup and its label are filled from the transaction year
    ''' type, and the level starts at 4. The result is never assigned, so it stays False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, _
        ByRef cboGroup As FMerge_LookUp, _
        ByRef cboEnntity As FMerge_LookUp, _
        ByRef chkJournal As CheckBox, _
        ByRef chkShowDetail As CheckBox, _
ByRef cboLevel As FMerge_LookUp, _
ByRef cboPlan As FMerge_LookUp, _
ByRef lblFromPeriod As Label) As Boolean
        Try
            'Retrieve the year type 
            pgTransactionYearType = TransactionYearType

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' The group lookup joins the entity main and detail tables so it can show the
                ' detail description for each entity code.
                .SetQuerry() = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description  FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK)  ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Only entities flagged IsGroup='True' in the current GroupId are listed here,
                ' whereas cboEntity lists every entity of the group. The processing methods rely
                ' on this split when they choose between group and entity mode.
                .WhereClause() = "Where M_Entity_Main.Group_Code='" & GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy() = "ORDER BY M_Entity_Details.Description"
                .ReturnValue() = "Description"
            End With

            'Customize the entity objects
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                ' The entity lookup reads M_Entity_Main alone. Fin_Entity_Main_Code is later read
                ' from it for @FinEntity and @FinParent.
                .SetQuerry() = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause() = "Where Group_Code='" & GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue() = "Description"
            End With

            'Customize the period
            gf_retrieveLookUpPeriod(cboFromPeriod, "")
            ' Shows the year type that was captured at the start of this method.
            lblFromPeriod.Text = pgTransactionYearType

            'Customize the Level text

            With cboLevel

                .ConnectionString = clsConnection.strConnection
                ' The level choices come from system parameters. The processing methods read the
                ' ParameterID column of this lookup into @intLevel.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "Where ParameterType='Level'"
                ' Returns ParameterID rather than Description, which is why the numeric default of
                ' 4 below is meaningful.
                .ReturnValue = "ParameterID"
            End With

            With cboPlan
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BudgetPlan_Code,Code,Description FROM M_BudgetPlan WITH (NOLOCK) "
                ' This filter uses intGroupId converted to text, while the other lookups use
                ' GroupId. The plan's Fin_BudgetPlan_Code column is later sent as @intBudgetType.
                .WhereClause = "Where GroupCode='" + CStr(intGroupId) + "'"
                .ReturnValue = "Description"
            End With

            'Set the default group
            pclsEntity.DefaultGroup(cboGroup)

            ' Placed after the level lookup is configured so that the level starts at 4.
            cboLevel.Text = 4

        Catch ex As Exception
            ' Any failure while configuring a lookup goes to the shared error handler, and the
            ' remaining lookups are left as they were.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Points the view lookup at the BudgetView system parameters and passes 100 with the
    ''' ParameterID column to ReturnID. Code 100 is the view that the processing methods resolve
    ''' through the three comparison checkboxes.
    ''' </summary>
    Public Function gf_IntializeCboView(ByRef cboView As FMerge_LookUp) As Boolean

        Try
            cboView.ConnectionString = clsConnection.strConnection
            cboView.SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
            cboView.WhereClause = "Where ParameterType='BudgetView'"
            cboView.ReturnValue = "Description"
            cboView.ReturnID("100", "ParameterID")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Second setup overload for the screen that lists custom report formats. It fills the format
    ''' grid from a stored procedure, adds a tick column and configures the budget reporting-group
    ''' lookup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As FMerge_DataGridViewEntry, ByRef cboGroup As FMerge_LookUp) As Boolean
        Try

            ' An unbound two-state checkbox column. The main gf_Validate finds ticked rows through
            ' its name "Select", so both places must use the same name.
            Dim chkSelect As New DataGridViewCheckBoxColumn()
            With chkSelect
                .HeaderText() = ""
                .Name() = "Select"
                .ThreeState() = False
                .ReadOnly() = False
            End With
            ' The procedure receives the group code and the report type "BBS". It returns the
            ' custom formats for this report, with the column names hidden or relabelled below.
            Dim sql_spSelect As String = "Finproc_Trx_Custom_Report_MainSelect"
            Dim SP_Parameters_GroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim SP_Parameters_RptType As New SqlClient.SqlParameter("@RptType", SqlDbType.NVarChar, 20)
            SP_Parameters_GroupCode.Value() = GroupId
            SP_Parameters_RptType.Value() = "BBS"
            Dim dataTables As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sql_spSelect, SP_Parameters_GroupCode, SP_Parameters_RptType)

            'Populate the datagridview
            With dgObject
                ' Binds to the first table. Every column lookup by name below expects the
                ' procedure to return that column, otherwise an exception goes to the catch.
                .DataSource() = dataTables.Tables(0)
                .Columns("Fin_CustomReport").Visible() = False
                .Columns("GroupCode").Visible() = False
                .Columns("Custom_Rpt_Code").Visible() = False
                .Columns("Custom_Rpt_Group").Visible() = False
                .Columns("Custom_Rpt_Type").Visible() = False
                .Columns("Custom_Rpt_Publish").Visible() = False
                .Columns("AssemblyName").Visible() = False
                .Columns("LoginId").Visible() = False
                .Columns("Fin_UpdateTimeStamp").Visible() = False
                .Columns("Custom_Rpt_Name").HeaderText() = "Name"
                ' The name column gets a header but is hidden, leaving the read-only description
                ' as the visible text beside the tick box.
                .Columns("Custom_Rpt_Name").Visible() = False
                .Columns("Custom_Rpt_Description").HeaderText() = "Description"
                .Columns("Custom_Rpt_Description").Width() = 200
                .Columns("Custom_Rpt_Description").ReadOnly() = True
                ' Added after DataSource is set, so the tick column follows the bound columns.
                .Columns.Add(chkSelect)
                .Columns("Select").Width() = 30



                ' Ticks the first format so that, by default, exactly one row is selected, which
                ' is what validation requires. An empty grid stays unticked.
                If .RowCount() > 0 Then
                    .Rows(0).Cells("Select").Value() = True
                End If
            End With

            'Customize the group lookup
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' Lists budget reporting groups of the current group. Fin_BudgetReportingCode is
                ' the column the processing methods test to choose group mode over entity mode.
                .SetQuerry() = "SELECT Fin_BudgetReportingCode, ReportingGroupCode AS RptCode, Description AS RptDesc FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "

                .WhereClause() = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy() = "ORDER BY ReportingGroupCode"
                .ReturnValue() = "RptDesc"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Empty override. It returns False.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Checks the view options. The adjustment group is required only while its lookup is visible
    ''' and "actual equals budget" is unchecked, and the view is always required. The method stops
    ''' at the first failure and marks that control.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboAdjustemntGroup As FMerge_LookUp, _
                                ByRef chkActualEqualBudget As CheckBox, ByRef cboView As FMerge_LookUp) As Boolean
        Try
            ' Clears markers from an earlier run so that only the current failure is flagged.
            ErrorProvider.Clear()
            gf_Validate = True
            If cboAdjustemntGroup.Visible Then
                If chkActualEqualBudget.Checked = False Then
                    'Validate the Group 
                    If cboAdjustemntGroup.Text.Trim() = "" Then
                        ErrorProvider.SetError(cboAdjustemntGroup, resourcesError.GetString("InvalidGroup"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            'Validate the View 
            If cboView.Text.Trim() = "" Then
                ErrorProvider.SetError(cboView, resourcesError.GetString("InvalidView"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' An exception makes the result False without setting any marker or calling the error
            ' handler.
            gf_Validate = False

        End Try
    End Function

    ''' <summary>
    ''' Builds the full report. It maps the controls to nineteen stored-procedure parameters, loads
    ''' the data from Finproc_Rpt_Budget_BS and renders it. When rptViewer is supplied the report
    ''' goes into that viewer, otherwise into Rpt_Container shown through ShowForm.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form,
                                ByRef Rpt_Container As MelbeTor.Rpt_Container,
                                ByRef cboFromPeriod As FMerge_LookUp,
                                ByRef cboGroup As FMerge_LookUp,
                                ByRef cboEntity As FMerge_LookUp,
                                ByRef chkRemoveZero As CheckBox,
                                ByRef chkShowDetail As CheckBox,
                                ByRef cboLevel As FMerge_LookUp,
                                ByRef intCustomize As Integer,
                                ByRef chkPriorYear As CheckBox,
                                ByRef chkPercentage As CheckBox,
                                ByRef chkPreviousM As CheckBox,
                                ByRef intBudgetType As FMerge_LookUp,
                                ByRef rdYearToPeriod As RadioButton,
                                ByRef cboAdjustemntGroup As FMerge_LookUp,
                                ByRef chkActualEqualBudget As CheckBox,
                                ByRef chkCustomDetailTotalOnly As CheckBox,
                                ByRef cboView As FMerge_LookUp,
                                Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing
                                )


        ' Any failure in building parameters, loading data or opening the report ends the method
        ' with no report and is passed to the error handler.
        Try

            Dim dtsData As DataSet
            Dim sTargetName As String

            Dim sReportName As String = ""
            Dim strReportTitle As String
            Dim sDateRange As String
            Dim sSelGroup As String
            Dim strView As String = ""

            'Create the parameters
            Dim SP_Parameters_GroupCode As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            ' Left unset here and assigned Nothing below. The condensed variant sends the entity
            ' code through this parameter instead.
            Dim SP_Parameters_ParentCode As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim SP_Parameters_EntityCode As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim SP_Parameters_ToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim SP_Parameters_Level As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim SP_Parameters_RemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim SP_Parameters_GroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim SP_Parameters_CashFlow As New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim SP_Parameters_ShowAcc As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim SP_Parameters_intCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim SP_Parameters_Plan As New SqlParameter("@intBudgetType", SqlDbType.Int)
            Dim SP_Parameters_BudgetRptGrp As New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            ' These three flags are declared as Int parameters, yet they are given the Checked
            ' Booleans of their checkboxes.
            Dim SP_Parameters_PriorYear As New SqlParameter("@bPriorYear", SqlDbType.Int)
            Dim SP_Parameters_Percentage As New SqlParameter("@bPercentage", SqlDbType.Int)
            Dim SP_Parameters_PreviousData As New SqlParameter("@bPreviousData", SqlDbType.Int)
            Dim SP_Parameters_ReportType As New SqlParameter("@intReportType", SqlDbType.Int)
            Dim SP_Parameters_minus As New SqlParameter("@ActualGroupCode", SqlDbType.Int)
            Dim SP_Parameters_minusOthers As New SqlParameter("@bActualEqualBudget", SqlDbType.Bit)
            Dim SP_Params_CustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)


            sReportName = ""

            ' The view code decides the layout: 100 picks from six layouts through the checkboxes,
            ' 300 is actual only and 500 is budget only. Any other code leaves sReportName empty.
            strView = cboView.Text("ParameterID")

            'Populate the report name based on the select criteia
            Select Case strView
                Case "100"


                    ' All three comparison boxes unchecked gives the plain budget layout.
                    If chkPriorYear.Checked = False And chkPercentage.Checked = False And chkPreviousM.Checked = False Then
                        sReportName = "Rpt_Budget.rdlc"
                    ElseIf (chkPriorYear.Checked = True And chkPercentage.Checked = True And chkPreviousM.Checked = False) Or (chkPriorYear.Checked = False And chkPercentage.Checked = True And chkPreviousM.Checked = True) Then
                        sReportName = "Rpt_BudgetMix.rdlc"
                    ElseIf (chkPriorYear.Checked = True And chkPercentage.Checked = False And chkPreviousM.Checked = True) Then
                        sReportName = "Rpt_BudgetPP.rdlc"
                    ElseIf (chkPriorYear.Checked = True And chkPercentage.Checked = True And chkPreviousM.Checked = True) Then
                        sReportName = "Rpt_Budget_Advanced.rdlc"
                    ElseIf (chkPriorYear.Checked = False And chkPercentage.Checked = True And chkPreviousM.Checked = False) Then
                        sReportName = "Rpt_Budget_Percent.rdlc"
                    Else
                        sReportName = "Rpt_Budget_Single.rdlc"
                    End If

                Case "300"
                    sReportName = "Rpt_BudgetActualOnly.rdlc"
                Case "500"
                    sReportName = "Rpt_BudgetOnly.rdlc"
            End Select

            ' The same dataset target name is passed for every layout in both processing methods.
            sTargetName = "DS_Temp_Rpt_QuanliyingSummary"

            'Assig the SP parameters
            SP_Parameters_GroupCode.Value() = GroupId
            SP_Parameters_ParentCode.Value() = Nothing

            ' An empty reporting-group code means entity mode, which sends the entity's code as
            ' @FinEntity, 0 as @intBudgetRptGrp and the entity as the caption. Otherwise group
            ' mode sends @FinEntity 0 and the group's code. For example, group code 7 gives
            ' @FinEntity 0 and @intBudgetRptGrp 7.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                SP_Parameters_EntityCode.Value() = cboEntity.Text("Fin_Entity_Main_Code")
                strReportTitle = "Entity Financial Position Variance Analysis"
                sSelGroup = cboEntity.Text
                SP_Parameters_BudgetRptGrp.Value() = 0
            Else
                strReportTitle = "Group Financial Position Variance Analysis"
                SP_Parameters_EntityCode.Value() = 0
                sSelGroup = cboGroup.Text
                SP_Parameters_BudgetRptGrp.Value() = cboGroup.Text("Fin_BudgetReportingCode")
            End If
            ' Group-only and cash-flow are always off for this report, whatever the form shows.
            SP_Parameters_GroupOnly.Value() = False
            SP_Parameters_ToPeriod.Value() = cboFromPeriod.Text("Fin_Period_Code")
            SP_Parameters_Level.Value() = cboLevel.Text("ParameterID")
            SP_Parameters_RemoveZero.Value() = chkRemoveZero.Checked
            SP_Parameters_CashFlow.Value() = False
            SP_Parameters_ShowAcc.Value() = chkShowDetail.Checked
            SP_Parameters_intCustomize.Value() = intCustomize
            SP_Parameters_Plan.Value() = intBudgetType.Text("Fin_BudgetPlan_Code")
            SP_Parameters_PriorYear.Value() = chkPriorYear.Checked
            SP_Parameters_Percentage.Value() = chkPercentage.Checked
            SP_Parameters_PreviousData.Value() = chkPreviousM.Checked
            ' The choice rests on the Name of the radio button passed in, not on its Checked
            ' state. The caller must pass the button that stands for the chosen option:
            ' "rdYearToDate" sends 0, and any other name sends 1.
            If rdYearToPeriod.Name() = "rdYearToDate" Then
                SP_Parameters_ReportType.Value() = "0" 'Year to date
            Else
                SP_Parameters_ReportType.Value() = "1" 'Year to Period
            End If
            ' A blank adjustment group sends 0 for @ActualGroupCode. Otherwise it sends the entity
            ' code of the chosen adjustment group.
            If cboAdjustemntGroup.Text.Trim() <> "" Then
                SP_Parameters_minus.Value() = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                SP_Parameters_minus.Value() = 0
            End If
            SP_Parameters_minusOthers.Value() = chkActualEqualBudget.Checked

            SP_Params_CustomDetailTotalOnly.Value() = chkCustomDetailTotalOnly.Checked
            ' The caption joins the BSReportTitle resource and the chosen period's EndDate,
            ' formatted as day, full month name and four-digit year. It depends on the period
            ' lookup's Fin_Period_Code already being copied into @FinToPeriod above.
            sDateRange = clsError.resourcesError.GetString("BSReportTitle") + " " + Format(CDate(pclsPeriod.gf_RetrieveRecord(SP_Parameters_ToPeriod.Value(), "EndDate")), "dd MMMM yyyy")

            Dim sql_spSelect As String
            'Retrieve the data from the table
            sql_spSelect = "Finproc_Rpt_Budget_BS"
            ' Runs the report procedure with all nineteen parameters and keeps the whole DataSet
            ' for the report runner.
            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sql_spSelect, _
                                                                     SP_Parameters_GroupCode, _
                                                                      SP_Parameters_ParentCode, _
                                                                      SP_Parameters_EntityCode, _
                                                                      SP_Parameters_ToPeriod, _
                                                                      SP_Parameters_Level, _
                                                                      SP_Parameters_RemoveZero, _
                                                                      SP_Parameters_GroupOnly, _
                                                                      SP_Parameters_CashFlow, _
                                                                      SP_Parameters_ShowAcc, _
                                                                      SP_Parameters_intCustomize, _
                                                                      SP_Parameters_Plan, _
                                                                      SP_Parameters_BudgetRptGrp, _
                                                                      SP_Parameters_PriorYear, _
                                                                      SP_Parameters_Percentage, _
                                                                      SP_Parameters_PreviousData, _
                                                                      SP_Parameters_ReportType, _
                                                                      SP_Parameters_minus, _
                                                                      SP_Parameters_minusOthers, _
                                                                      SP_Params_CustomDetailTotalOnly)

            ' The suffix is added only for views 300 and 500, so view 100 keeps the plain entity
            ' or group title.
            If strView = "300" Then
                strReportTitle = strReportTitle & " - Actual Only"
            End If
            If strView = "500" Then
                strReportTitle = strReportTitle & " - Budget Only"
            End If

            ' A supplied viewer is filled in place and nothing else is shown. Without one, the
            ' container returned by the report runner is shown through ShowForm.
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dtsData, strReportTitle, sTargetName, sReportName, sSelGroup, sDateRange))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, dtsData, strReportTitle, sTargetName, sReportName, sSelGroup, sDateRange)
            End If
        Catch ex As Exception
            ' Errors from reading lookups, converting the period date, the procedure or rendering
            ' all end here, with no report shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub


    Public Sub gf_ProcessReportCondensed(ByRef MdiMain As Form,
                            ByRef Rpt_Container As MelbeTor.Rpt_Container,
                            ByRef cboFromPeriod As FMerge_LookUp,
                            ByRef cboGroup As FMerge_LookUp,
                            ByRef cboEntity As FMerge_LookUp,
                            ByRef chkRemoveZero As CheckBox,
                            ByRef chkShowDetail As CheckBox,
                            ByRef cboLevel As FMerge_LookUp,
                            ByRef intCustomize As Integer,
                            ByRef chkPriorYear As CheckBox,
                            ByRef chkPercentage As CheckBox,
                            ByRef chkPreviousM As CheckBox,
                            ByRef intBudgetType As FMerge_LookUp,
                            ByRef rdYearToPeriod As RadioButton,
                            ByRef cboAdjustemntGroup As FMerge_LookUp,
                            ByRef chkActualEqualBudget As CheckBox,
                            ByRef chkCustomDetailTotalOnly As CheckBox,
                            ByRef cboView As FMerge_LookUp
                            )


        Try

            Dim dtsData As DataSet
            Dim sTargetName As String

            Dim sReportName As String = ""
            Dim strReportTitle As String
            Dim sDateRange As String
            Dim sSelGroup As String

            'Create the parameters

            Dim SP_Parameters_GroupCode As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim SP_Parameters_ParentCode As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim SP_Parameters_EntityCode As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim SP_Parameters_ToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim SP_Parameters_Level As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim SP_Parameters_RemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim SP_Parameters_GroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim SP_Parameters_CashFlow As New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim SP_Parameters_ShowAcc As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim SP_Parameters_intCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim SP_Parameters_Plan As New SqlParameter("@intBudgetType", SqlDbType.Int)
            Dim SP_Parameters_BudgetRptGrp As New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            Dim SP_Parameters_PriorYear As New SqlParameter("@bPriorYear", SqlDbType.Int)
            Dim SP_Parameters_Percentage As New SqlParameter("@bPercentage", SqlDbType.Int)
            Dim SP_Parameters_PreviousData As New SqlParameter("@bPreviousData", SqlDbType.Int)
            Dim SP_Parameters_ReportType As New SqlParameter("@intReportType", SqlDbType.Int)
            Dim SP_Parameters_minus As New SqlParameter("@ActualGroupCode", SqlDbType.Int)
            Dim SP_Parameters_minusOthers As New SqlParameter("@bActualEqualBudget", SqlDbType.Bit)
            Dim SP_Params_CustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)
            Dim strBudgetView As String

            ' Same view codes as in gf_ProcessReport: 100, 300 and 500. Any other code leaves the
            ' layout name empty.
            strBudgetView = cboView.Text("ParameterID")


            sReportName = ""
            'Populate the report name based on the select criteia
            Select Case strBudgetView
                Case "100"


                    ' Same checkbox rules as the full report. For example, PriorYear, Percentage
                    ' and PreviousM all on select Rpt_Budget_Advanced.
                    If chkPriorYear.Checked = False And chkPercentage.Checked = False And chkPreviousM.Checked = False Then
                        sReportName = "Rpt_Budget.rdlc"
                    ElseIf (chkPriorYear.Checked = True And chkPercentage.Checked = True And chkPreviousM.Checked = False) Or (chkPriorYear.Checked = False And chkPercentage.Checked = True And chkPreviousM.Checked = True) Then
                        sReportName = "Rpt_BudgetMix.rdlc"
                    ElseIf (chkPriorYear.Checked = True And chkPercentage.Checked = False And chkPreviousM.Checked = True) Then
                        sReportName = "Rpt_BudgetPP.rdlc"
                    ElseIf (chkPriorYear.Checked = True And chkPercentage.Checked = True And chkPreviousM.Checked = True) Then
                        sReportName = "Rpt_Budget_Advanced.rdlc"
                    ElseIf (chkPriorYear.Checked = False And chkPercentage.Checked = True And chkPreviousM.Checked = False) Then
                        sReportName = "Rpt_Budget_Percent.rdlc"
                    Else
                        sReportName = "Rpt_Budget_Single.rdlc"
                    End If

                Case "300"
                    sReportName = "Rpt_BudgetActualOnly.rdlc"

                Case "500"
                    sReportName = "Rpt_BudgetOnly.rdlc"
            End Select

            ' Same dataset target name as the full report, so both procedures feed one report data
            ' source name.
            sTargetName = "DS_Temp_Rpt_QuanliyingSummary"

            'Assig the SP parameters
            SP_Parameters_GroupCode.Value() = intGroupId
            ' An empty reporting-group code selects entity mode, which sets the entity title and
            ' uses the entity lookup's text as the selection caption.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then

                strReportTitle = "Entity Financial Position Variance Analysis"
                sSelGroup = cboEntity.Text

                ' In the condensed report @FinEntity is the chosen entity's code when no reporting
                ' group is chosen, otherwise the reporting group code, which also goes to
                ' @intBudgetRptGrp.
                SP_Parameters_EntityCode.Value() = cboEntity.Text("Fin_Entity_Main_Code")
                SP_Parameters_BudgetRptGrp.Value() = 0
            Else

                strReportTitle = "Group Financial Position Variance Analysis"
                sSelGroup = cboGroup.Text

                SP_Parameters_EntityCode.Value() = cboGroup.Text("Fin_BudgetReportingCode")
                SP_Parameters_BudgetRptGrp.Value() = cboGroup.Text("Fin_BudgetReportingCode")
            End If
            ' Always the entity lookup's code, even in group mode. gf_ProcessReport instead leaves
            ' @FinParent as Nothing.
            SP_Parameters_ParentCode.Value() = cboEntity.Text("Fin_Entity_Main_Code")
            SP_Parameters_GroupOnly.Value() = False
            SP_Parameters_ToPeriod.Value() = cboFromPeriod.Text("Fin_Period_Code")
            SP_Parameters_Level.Value() = cboLevel.Text("ParameterID")
            SP_Parameters_RemoveZero.Value() = chkRemoveZero.Checked
            SP_Parameters_CashFlow.Value() = False
            SP_Parameters_ShowAcc.Value() = chkShowDetail.Checked
            SP_Parameters_intCustomize.Value() = intCustomize
            SP_Parameters_Plan.Value() = intBudgetType.Text("Fin_BudgetPlan_Code")
            SP_Parameters_PriorYear.Value() = chkPriorYear.Checked
            SP_Parameters_Percentage.Value() = chkPercentage.Checked
            SP_Parameters_PreviousData.Value() = chkPreviousM.Checked

            ' This variant treats a radio named "rdAnalysisYearly" as year to date (0). Any other
            ' name gives 1, so the caller must pass the button matching the chosen option.
            If rdYearToPeriod.Name() = "rdAnalysisYearly" Then
                SP_Parameters_ReportType.Value() = "0" 'Year to date
            Else
                SP_Parameters_ReportType.Value() = "1" 'Year to Period
            End If

            ' A blank adjustment group sends 0. Otherwise it sends the adjustment group's entity
            ' code.
            If cboAdjustemntGroup.Text.Trim() <> "" Then
                SP_Parameters_minus.Value() = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                SP_Parameters_minus.Value() = 0
            End If
            SP_Parameters_minusOthers.Value() = chkActualEqualBudget.Checked

            SP_Params_CustomDetailTotalOnly.Value() = chkCustomDetailTotalOnly.Checked
            ' The condensed caption uses the BSReportTitle resource and the end date of the
            ' period chosen in cboFromPeriod.
            sDateRange = clsError.resourcesError.GetString("BSReportTitle") + " " + Format(CDate(pclsPeriod.gf_RetrieveRecord(SP_Parameters_ToPeriod.Value(), "EndDate")), "dd MMMM yyyy")

            ' Here the title suffix is added before the data is loaded. The order has no effect on
            ' the result, because the title is only used when rendering.
            If strBudgetView = "300" Then
                strReportTitle = strReportTitle & " - Actual Only"
            End If
            If strBudgetView = "500" Then
                strReportTitle = strReportTitle & " - Budget Only"
            End If
            Dim sql_spSelect As String
            'Retrieve the data from the table
            sql_spSelect = "Finproc_Rpt_Budget_BS_Condensed"
            ' Same nineteen parameters as the full report, sent to the condensed procedure.
            dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sql_spSelect, _
                                                                    SP_Parameters_GroupCode, _
                                                                     SP_Parameters_ParentCode, _
                                                                     SP_Parameters_EntityCode, _
                                                                     SP_Parameters_ToPeriod, _
                                                                     SP_Parameters_Level, _
                                                                     SP_Parameters_RemoveZero, _
                                                                     SP_Parameters_GroupOnly, _
                                                                     SP_Parameters_CashFlow, _
                                                                     SP_Parameters_ShowAcc, _
                                                                     SP_Parameters_intCustomize, _
                                                                     SP_Parameters_Plan, _
                                                                     SP_Parameters_BudgetRptGrp, _
                                                                     SP_Parameters_PriorYear, _
                                                                     SP_Parameters_Percentage, _
                                                                     SP_Parameters_PreviousData, _
                                                                     SP_Parameters_ReportType, _
                                                                     SP_Parameters_minus, _
                                                                     SP_Parameters_minusOthers, _
                                                                     SP_Params_CustomDetailTotalOnly)

            ' There is no viewer option in this variant. The result is always shown through
            ' ShowForm.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dtsData, strReportTitle, sTargetName, sReportName, sSelGroup, sDateRange))


        Catch ex As Exception
            ' Any failure ends the method through the shared handler, with no report shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing. Data for this class is loaded by the processing methods instead.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    ''' <summary>
    ''' Main criteria check. It requires a period, then a group or an entity, then a level, then a
    ''' plan, and finally exactly one ticked format row. The key of the ticked row is returned
    ''' through intCustomize. It stops at the first failure and marks that control or row.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, _
                               ByRef cboGroup As FMerge_LookUp, _
                               ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboLevel As FMerge_LookUp, _
                                 ByRef cboPlan As FMerge_LookUp, _
                                 Optional ByVal dgReportList As FMerge_DataGridViewEntry = Nothing,
                                  Optional ByRef intCustomize As Integer = 0) As Boolean

        Try
            Dim iRow As Integer
            Dim iReportSelectCount As Integer
            ' Clears markers left by an earlier run before any new ones are set.
            ErrorProvider.Clear()
            gf_Validate = True
            'Validate the period
            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            'Validate the Group or Entity
            If cboGroup.Text.Trim() = "" Then
                'Validate the Entity
                If cboEntity.Text.Trim() = "" Then
                    ' When both group and entity are blank, the marker is put on the group lookup,
                    ' not the entity lookup.
                    ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            'Validate the level
            If cboLevel.Text.Trim() = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                Exit Function
            End If

            If cboPlan.Text.Trim() = "" Then
                ErrorProvider.SetError(cboPlan, resourcesError.GetString("PlanBlank"))
                gf_Validate = False
                Exit Function
            End If


            ' Counts ticked rows. Each tick overwrites intCustomize, so with exactly one tick it
            ' holds that row's Fin_CustomReport key.
            iReportSelectCount = 0
            'Validate the report format 
            For iRow = 0 To dgReportList.RowCount() - 1
                ' An untouched checkbox cell holds Nothing, and CBool of Nothing is False, so such
                ' a row counts as unticked.
                If CBool(dgReportList.Rows(iRow).Cells("Select").Value()) = True Then
                    iReportSelectCount = iReportSelectCount + 1
                    intCustomize = CInt(dgReportList.Rows(iRow).Cells("Fin_CustomReport").Value())
                End If
                ' Clears any old format error on every row, so only a new failure leaves text
                ' behind.
                dgReportList.Rows(iRow).Cells("Custom_Rpt_Description").ErrorText() = ""
            Next

            ' Zero or two or more ticks fail, with the message placed on the first row. For
            ' example, with two ticks intCustomize already holds the second row's key, but the
            ' result is False, so callers must check the result before using it.
            If iReportSelectCount > 1 Or iReportSelectCount = 0 Then
                dgReportList.Rows(0).Cells("Custom_Rpt_Description").ErrorText() = resourcesError.GetString("InvalidReportFormat")
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' An exception, such as no grid being passed, makes the result False without any
            ' marker.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Empty override. It returns False.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Empty override. It returns False, and callers use the overloads that take controls.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function

End Class
