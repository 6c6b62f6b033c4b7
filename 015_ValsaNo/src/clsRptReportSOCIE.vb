' Builds the Statement of Changes in Equity report from choices made on a form. gf_IntializeForm
' fills the form's lookups with groups, entities, periods and level and detail options. The
' gf_Validate overload checks those selections, and gf_ProcessReport turns them into stored
' procedure parameters and renders the result. All three work on the same lookup controls handed
' in from the form, reading selected values by column name such as Fin_Entity_Main_Code,
' ParameterID and Fin_Period_Code. A chosen group gives a consolidated report; otherwise the
' chosen entity is reported alone. The period radio button picks a monthly, quarterly or yearly
' report and the date shown in the heading.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports FMergeBusiness
Imports MelbeTor

Public Class clsRptReportSOCIE

    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Report runner shared by both report branches in gf_ProcessReport, whether the output goes to
    ''' a container form or to a viewer the caller supplies.
    ''' </summary>
    Private gclsReport As New clsReportView
    ''' <summary>
    ''' Set from clsData.TransactionYearType during form initialisation and shown as the caption
    ''' beside the period lookup.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' pclsEntity picks the default group in the group lookup; pclsPeriod looks up a period's
    ''' EndDate for the report heading.
    ''' </summary>
    Private pclsEntity As New clsEntity
    Private pclsPeriod As New clsPeriod


#Region "Other Functions"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
#End Region

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet


    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function
    ''' <summary>
    ''' Configures each lookup with a connection, query, filter, order and returned column, then
    ''' sets defaults. Errors are passed to the shared error handler rather than thrown back to the
    ''' form.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEnntity As DrateTix.FMerge_LookUp, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboDetail As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' Group lookup: only entities in the current group flagged IsGroup='True', joined
                ' to their detail rows for the description that is displayed.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                 "     M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                ' Entity lookup: every entity of the current group, with no IsGroup filter, so
                ' group entities also appear here.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "WHERE Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            'Get Default
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            ' The period label shows the transaction year type read just above.
            lblFromPeriod.Text = pgTransactionYearType
            With cboLevel
                .ConnectionString = clsConnection.strConnection
                ' Level choices come from system parameters of type SOCIERptLevel; the selected
                ' ParameterID is later sent as @intLevel.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='SOCIERptLevel'"
                .ReturnValue = "Description"
            End With
            ' The default group is applied only after the group lookup's query is configured
            ' above.
            pclsEntity.DefaultGroup(cboGroup)
            ' Preselects the level whose ParameterID is 4, so the level check in gf_Validate
            ' passes unless the user clears it.
            cboLevel.ReturnID("4", "ParameterID")

            With cboDetail
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='SOCIERptDetail'"
                .ReturnValue = "Description"
            End With
            ' Detail (view) also defaults to ParameterID 4; its value is later sent as @iView.
            cboDetail.ReturnID("4", "ParameterID")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Checks the selections in a fixed order and returns False at the first failure, marking only
    ''' that control on the ErrorProvider. Earlier marks are cleared first.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                 ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                  ByRef cboDetails As DrateTix.FMerge_LookUp, _
                                  ByRef blnIsWithTBAmt As Boolean, ByRef chkHideAdjBalBf As System.Windows.Forms.CheckBox, _
                                  ByRef chkHidePYA As System.Windows.Forms.CheckBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' A group or an entity is needed, but not both. When both are blank, the error goes on
            ' the entity lookup if blnIsWithTBAmt is True and on the group lookup otherwise.
            If cboGroup.Text.Trim() = "" Then
                If cboEntity.Text.Trim() = "" Then
                    If Not blnIsWithTBAmt Then
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    Else
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                    End If
                    Return False
                End If
            End If

            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                Return False
            End If
            If cboDetails.Text.Trim = "" Then
                ErrorProvider.SetError(cboDetails, clsError.resourcesError.GetString("InvalidView"))
                Return False
            End If
            ' Hiding the adjusted balance brought forward and hiding PYA together is rejected, and
            ' both check boxes get the same message.
            If chkHideAdjBalBf.Checked And chkHidePYA.Checked Then
                ErrorProvider.SetError(chkHideAdjBalBf, clsError.resourcesError.GetString("ErrHideAdjBalBFHidePYA"))
                ErrorProvider.SetError(chkHidePYA, clsError.resourcesError.GetString("ErrHideAdjBalBFHidePYA"))
                Return False
            End If
        Catch ex As Exception
            ' Any exception during checking counts as a failed validation.
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Builds the parameters for Finproc_Rpt_SOCIE from the form's selections and renders the
    ''' returned dataset. Errors from the queries or the rendering go to the error handler.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef Rpt_Container As Rpt_Container, _
                              ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                               ByRef cboGroup As DrateTix.FMerge_LookUp, _
                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                               ByRef cboLevel As DrateTix.FMerge_LookUp, _
                               ByRef cboDetails As DrateTix.FMerge_LookUp, _
                               ByRef rdYearToPeriod As RadioButton, _
                               ByRef chkRemoveZero As CheckBox, _
                               ByRef chkShowDetail As CheckBox, _
                               ByRef chkOCIAbovePL As CheckBox, _
                               ByRef chkHideAdjBalBf As CheckBox, _
                               ByRef chkHidePYA As CheckBox, _
                               ByRef chkHideOCI As CheckBox, _
                               ByRef chkHideOwnerTranx As CheckBox, _
                               ByRef chkVariance As CheckBox, Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try

            Dim strAccountType As String
            Dim strTemp As String = ""

            ' The parameter names must match those declared by the stored procedure; the order
            ' here is also the order passed in the call below.
            Dim prmGroupCode As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmViewID As New SqlParameter("@iView", SqlDbType.Int)
            Dim prmEntityGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmReportType As New SqlParameter("@iReportType", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim prmShowDetail As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim prmbOCIAboveRE As New SqlParameter("@OCIAbovePL", SqlDbType.Bit)
            Dim prmHideAdjBalBf As New SqlParameter("@HideAdjBalBF", SqlDbType.Bit)
            Dim prmHidePYA As New SqlParameter("@HidePYA", SqlDbType.Bit)
            Dim prmHideOCIE As New SqlParameter("@HideOCIE", SqlDbType.Bit)
            Dim prmHideOwnerTranx As New SqlParameter("@HideOwnerTranx", SqlDbType.Bit)
            Dim prmHideVariance As New SqlParameter("@HideVariance", SqlDbType.Bit)

            ' Report definition file and the dataset name that the report binds the returned data
            ' to.
            Dim strReportFile As String = "Rpt_SOCIE.rdlc"
            Dim strDataSetName As String = "DS_Temp_Rpt_QuanliyingSummary"

            Dim strReportName As String

            prmGroupCode.Value = clsData.GroupId
            ' The parent is left as Nothing, and @CashFlow is always False further down; neither
            ' comes from the form.
            prmFinParent.Value = Nothing

            ' An empty group code means an individual report. The entity code is sent as
            ' @FinEntity with @bGroupOnly True. Otherwise the group's code is sent with
            ' @bGroupOnly False and the report title says Consolidated.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                ' individual report parameter
                prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                strReportName = "Statement of Changes in Equity"

                prmEntityGroupOnly.Value = True
                strAccountType = cboEntity.Text

            Else
                'group report peremeter
                strReportName = "Consolidated Statement of Changes in Equity"
                prmEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmEntityGroupOnly.Value = False
                strAccountType = cboGroup.Text
            End If

            ' The period code, level ID and view ID are read from the selected rows of their
            ' lookups by column name.
            prmFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmViewID.Value = cboDetails.Text("ParameterID") ' list or  report


            prmRemoveZero.Value = chkRemoveZero.Checked
            prmCashFlow.Value = False
            prmShowDetail.Value = chkShowDetail.Checked
            prmbOCIAboveRE.Value = chkOCIAbovePL.Checked
            prmHideAdjBalBf.Value = chkHideAdjBalBf.Checked
            prmHidePYA.Value = chkHidePYA.Checked
            prmHideOCIE.Value = chkHideOCI.Checked
            prmHideOwnerTranx.Value = chkHideOwnerTranx.Checked
            prmHideVariance.Value = chkVariance.Checked

            ' Report types: 1 means quarterly (the checked button is named rdYearToQuarter), 0
            ' means monthly (any other checked button), and 2 means yearly (button unchecked). The
            ' heading text is a resource label plus an end date in dd MMM yyyy form.
            If rdYearToPeriod.Checked Then
                Dim strSQL As String
                Dim dstPeriod As DataSet
                Dim strPeriod As String = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    ' Lists the current fiscal year's periods in the chosen quarter, latest first.
                    ' The quarter code is taken from the period lookup's displayed text.
                    strSQL = "SELECT FiscalPeriod, A.EndDate " & _
                                  "FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON A.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                                  "WHERE M_Year.FiscalYear=@FiscalYear" & _
                                  " AND Fin_Quater_Code=@QuarterCode AND       A.GroupCode=@GroupCode" & _
                                  " ORDER BY FiscalPeriod DESC "
                    Dim prmFiscalYear As New SqlParameter("@FiscalYear", SqlDbType.NVarChar)
                    prmFiscalYear.Value = clsData.CurrentYear
                    Dim prmQuarterCode As New SqlParameter("@QuarterCode", SqlDbType.NVarChar)
                    prmQuarterCode.Value = cboFromPeriod.Text
                    Dim prmQuarterGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
                    prmQuarterGroup.Value = clsData.GroupId
                    dstPeriod = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, prmFiscalYear, prmQuarterCode, prmQuarterGroup)
                    ' Because rows are sorted descending, row 0 is the latest period. For example,
                    ' if periods 9, 8 and 7 come back, the range runs from 7 to 9 and the heading
                    ' uses period 9's end date.
                    If dstPeriod.Tables(0).Rows.Count > 0 Then
                        strPeriod = " BETWEEN '" & dstPeriod.Tables(0).Rows(dstPeriod.Tables(0).Rows.Count - 1)("FiscalPeriod") & "' " & _
                       " AND '" & dstPeriod.Tables(0).Rows(0)("FiscalPeriod") & "'"
                    End If
                    ' If the quarter query returns no rows, reading row 0 raises an exception,
                    ' which ends up in the catch below.
                    strTemp = clsError.resourcesError.GetString("PLReportQuarterly") & " " & (Format(CDate(dstPeriod.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy"))
                    prmReportType.Value = 1
                End If
                ' Monthly reports, and yearly reports in the else branch, take the heading date
                ' from the selected period's EndDate through pclsPeriod.
                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    strTemp = clsError.resourcesError.GetString("PLReportMonthly") & " " & (Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinToPeriod.Value, "EndDate")), "dd MMM yyyy"))
                    prmReportType.Value = 0
                End If

            Else
                strTemp = clsError.resourcesError.GetString("PLReportYearly") & " " & (Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinToPeriod.Value, "EndDate")), "dd MMM yyyy"))
                prmReportType.Value = 2
            End If

            ' The dataset is rendered whatever the number of rows.
            Dim ds As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_SOCIE", prmGroupCode, prmFinParent, prmEntityCode, prmFinToPeriod, prmLevel, prmViewID, prmEntityGroupOnly, prmReportType, prmRemoveZero, prmCashFlow, prmShowDetail, prmbOCIAboveRE, prmHideAdjBalBf, prmHidePYA, prmHideOCIE, prmHideOwnerTranx, prmHideVariance)
            'Show Report
            If rptViewer Is Nothing Then
                ' Without a viewer, the report is rendered into Rpt_Container and that form is
                ' shown.
                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, strReportName, strDataSetName, strReportFile, strAccountType, strTemp))
            Else
                ' With a viewer supplied, the report is rendered straight into it and no form is
                ' opened.
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, strReportName, strDataSetName, strReportFile, strAccountType, strTemp)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
