' Drives the OCI minority share of profit report screen. gf_IntializeForm points the group and
' investing-company lookups at entity queries scoped to the current group and fills both period
' lookups. gf_Validate checks that all four selections are non-empty, and gf_ProcessReport turns
' those selections into integer parameters for a stored procedure and hands the returned DataSet
' to the report viewer. The parameterless overrides from clsData do no work here; the behaviour is
' in the overloads that take the screen's controls. pgTransactionYearType is shared between
' initialisation, which shows it in the period labels, and report processing, which reloads it and
' puts it in the report header.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class clsOCIMinorityShareofprofit
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Report viewer reused by every gf_ProcessReport call on this instance; its parent form is set
    ''' just before each report is run.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Year-type caption shown beside the period lookups and put in front of the report header;
    ''' gf_IntializeForm and gf_ProcessReport each overwrite it from clsData before using it.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    ''' Returns Nothing, so a caller using the base retrieval path gets no data from this class.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' To intialise the form.
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp _
                                     , ByRef cboInvestingCo As DrateTix.FMerge_LookUp _
                                     , ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                                     , ByRef lblFromPeriod As Windows.Forms.Label _
                                     , ByRef cboToPeriod As DrateTix.FMerge_LookUp _
                                     , ByRef lblToPeriod As Windows.Forms.Label) As Boolean
        Try
            ' Set to True first so the function reports success unless the Catch block runs and
            ' resets it to False.
            gf_IntializeForm = True
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            With cboGroup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' The group lookup lists entity descriptions joined from the main and detail
                ' tables; the where clause limits them to the current GroupId, and Description is
                ' the value the control returns.
                .SetQuerry = "SELECT M_Entity_Details.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Details WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " _
                                & "     M_Entity_Details.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code "

                .WhereClause = "Where Group_Code='" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            With cboInvestingCo
                .ConnectionString = FMergeBusiness.clsConnection.strConnection

                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " _
                                & " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Uses the same join as the group lookup but also requires IsGroup='True', so only
                ' entities flagged as groups can be picked as the investing company.
                .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND IsGroup='True' "

                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' Both period lookups are filled by the shared helper with an empty second argument,
            ' and each label shows the year type so the user sees which year basis the periods
            ' belong to.
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboToPeriod, "")
            lblToPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_IntializeForm = False
        End Try
    End Function

    ''' <summary>
    ''' To validate. 
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clearing first removes marks left by an earlier attempt. The checks run in the order
            ' group, investing company, from period, to period, and each one exits at the first
            ' empty field, so at most one control is flagged per call.
            ErrorProvider.Clear()
            gf_Validate = True

            If cboGroup.Text.Trim() = "" Then
                ErrorProvider.SetError(cboGroup, FMergeBusiness.clsError.resourcesError.GetString("InvalidGroup"))
                gf_Validate = False
                Exit Function
            End If

            If cboInvestingCo.Text.Trim() = "" Then
                ErrorProvider.SetError(cboInvestingCo, FMergeBusiness.clsError.resourcesError.GetString("InvalidcboInvest"))
                gf_Validate = False
                Exit Function
            End If

            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If cboToPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboToPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' An exception here is not passed to the error handler; the caller only sees False.
            gf_Validate = False
        End Try
    End Function
    
    ''' <summary>
    ''' To genrate the report based on the data given. 
    ''' </summary>
    ''' <param name="MdiMain">Mdimain form</param>
    ''' <param name="Rpt_Container">item Contianer</param>
    Public Sub gf_ProcessReport(ByRef MdiMain As Windows.Forms.Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                ByRef frmParentForm As Windows.Forms.Form)

        ' Reloaded from strTransactionYearType rather than the TransactionYearType used during
        ' initialisation; this value goes into the header passed to the viewer.
        pgTransactionYearType = FMergeBusiness.clsData.strTransactionYearType

        Dim strNameDoc As String
        Dim strCompany As String
        Dim strDocName As String
        Dim strTempTable As String
        Dim dsRptQuery As DataSet
        Dim sqlprmGroupCode As SqlParameter
        Dim sqlprmSubGroupCode As SqlParameter
        Dim sqlprmFinFromPeriod As SqlParameter
        Dim sqlprmFinToPeriod As SqlParameter
        Dim sqlprmInvestingCo As SqlParameter

        Try
            ' All five procedure parameters are typed Int, so the codes read from the lookups must
            ' be convertible to integers, or the run fails and the Catch block reports it.
            sqlprmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlprmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sqlprmFinFromPeriod = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            sqlprmFinToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            sqlprmInvestingCo = New SqlParameter("@InvestingCo", SqlDbType.Int)

            strDocName = "Rpt_OCIMinorrityShareofProfit.rdlc"

            strTempTable = "DS_Temp_Rpt_QuanliyingSummary"
            ' The group code comes from clsData.intGroupId, not from a lookup; the entity chosen
            ' in cboGroup is sent as @SubGroupCode instead.
            sqlprmGroupCode.Value = FMergeBusiness.clsData.intGroupId

            strNameDoc = "OCI Sub Group Report"

            strCompany = cboGroup.Text

            ' Text indexed by a column name supplies the code behind each selection: entity codes
            ' for the investing company and sub-group, and period codes for the two periods.
            sqlprmInvestingCo.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            sqlprmSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            sqlprmFinToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            sqlprmFinFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")


            dsRptQuery = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure _
                                                                                        , "Finproc_Rpt_OCI_MinorityShareOfProfit", New SqlParameter() {sqlprmGroupCode, sqlprmSubGroupCode, sqlprmInvestingCo, sqlprmFinFromPeriod, sqlprmFinToPeriod})
            gclsReport.frmParentForm = frmParentForm
            ' The last argument joins the year type and the to-period text with a space, so year
            ' type "Fiscal" and period "Mar" give "Fiscal Mar". The form returned by
            ' gf_ExecuteReport is then displayed through clsData.ShowForm.
            FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, _
                                                                        Rpt_Container, _
                                                                        dsRptQuery, _
                                                                        strNameDoc, _
                                                                        strTempTable, _
                                                                        strDocName, _
                                                                        strCompany, _
                                                                        pgTransactionYearType & " " & cboToPeriod.Text))
        Catch ex As Exception
            ' A failure while reading selections, running the procedure or building the report
            ' goes to the shared error handler, and no report is shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
