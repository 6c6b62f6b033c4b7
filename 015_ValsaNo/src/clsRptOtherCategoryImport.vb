' Drives the other category import report. gf_IntializeForm wires an entity lookup to the current
' group and loads both period lookups, and gf_Validate checks the three selections.
' gf_ProcessReport then runs Finproc_Rpt_OtherCategory_Import once for the chosen entity and
' period range and shows the result through the report viewer with the
' Rpt_OtherCategory_Import.rdlc layout. gf_ProcessReport reads the lookup values without checking
' them itself, so blank selections are caught only by gf_Validate.
Option Explicit On
Imports System.Windows.Forms
Imports FMergeBusiness
Imports DrateTix
Imports MelbeTor
Public Class clsRptOtherCategoryImport
    Inherits FMergeBusiness.clsData
    Dim gclsReport As New MelbeTor.clsReportView

#Region " Component Designer Generated Methods "
    Public pgTransactionYearType As String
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
    ''' Configures the entity lookup from separate query pieces (select, where and order by) and
    ''' points it at the shared connection. Returns True unless a step throws, in which case the
    ''' error handler runs and the result is False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboToPeriod As FMerge_LookUp, ByRef lblToPeriod As Label) As Boolean
        Try
            gf_IntializeForm = True
            pgTransactionYearType = clsData.TransactionYearType

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                ' Limits the entity list to the current group by concatenating the group id into
                ' the where clause.
                .WhereClause = "Where Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "") 'Retrieve All 
            ' Both period labels show the transaction year type read from clsData above.
            lblFromPeriod.Text = pgTransactionYearType
            clsExtended.gf_retrieveLookUpPeriod(cboToPeriod, "") 'Retrieve All 
            lblToPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clears markers from a previous run so only the current failure is shown.
            ErrorProvider.Clear()
            gf_Validate = True

            ' Checks stop at the first blank field, so only one error shows at a time. For
            ' example, with both the from period and the entity blank, only the from period is
            ' flagged and the result is False.
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If


            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception makes validation fail without reporting the error.
            gf_Validate = False
        End Try
    End Function
    Public Sub gf_ProcessReport(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef frmParentForm As Form)
        ' Reads the year type from strTransactionYearType here, not from the TransactionYearType
        ' used at form setup. This value feeds the report subtitle.
        pgTransactionYearType = clsData.strTransactionYearType
        Dim strEntityName As String
        Dim dtReport As New DataSet
        Try
            Dim sqlParameterGroupName As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlParameterEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sqlParameterFinFromPeriod As New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim sqlParameterFinToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim strStoreReport As String = "Rpt_OtherCategory_Import.rdlc"
            Dim strStoreProcedureforReport As String
            Dim strReportName As String

            strStoreProcedureforReport = "DS_Temp_Rpt_QuanliyingSummary"
            sqlParameterGroupName.Value = clsData.intGroupId
            strReportName = "OCI Import Sub Group Report"
            strEntityName = cboEntity.Text
            sqlParameterEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            sqlParameterFinToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            sqlParameterFinFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")


            ' One call covers the whole from-to range for the chosen entity, with no explicit
            ' transaction, and the returned DataSet goes straight to the viewer.
            dtReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_OtherCategory_Import", sqlParameterGroupName, sqlParameterEntityCode, sqlParameterFinFromPeriod, sqlParameterFinToPeriod)
            gclsReport.frmParentForm = frmParentForm
            ' The entity name is passed along with a subtitle made of the year type, a space and
            ' the to-period text. For example, year type FY and to period P12 give FY P12.
            clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dtReport, strReportName, strStoreProcedureforReport, strStoreReport, strEntityName, pgTransactionYearType & " " & cboToPeriod.Text))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

End Class
