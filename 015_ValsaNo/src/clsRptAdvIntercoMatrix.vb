' Sets up, checks and runs the interco matrix report for one type and one period. The initialiser
' configures the type lookup from the group's elimination rows and loads the period list.
' gf_Validate requires a type and a period. gf_ProcessReport sends the type code, group id and
' period code to Finproc_Rpt_AdvInterco_Matrix and shows the result with a fixed layout.
Imports FMergeBusiness
Public Class clsRptAdvIntercoMatrix
    Inherits clsData
    Private gclsReport As New MelbeTor.clsReportView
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

    ''' <summary>
    ''' Unlike the details form, there are no entity or level lookups here, only type and period.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As System.Windows.Forms.Label, ByRef cboType As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType
            With cboType
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_AdvInterco_Code, Fin_Interco_Description FROM M_AdvInterco_Elimination_Main WITH (NOLOCK)"
                .WhereClause = ("WHERE Groupcode='" & FMergeBusiness.clsData.GroupId & "'")
                .OrderBy = "ORDER BY Fin_Interco_Description"
                .ReturnValue = "Fin_Interco_Description"
            End With

            '@list the Financial Period
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                 ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp)

        Try
            Dim sSQL As System.Data.SqlClient.SqlParameter
            Dim sSQLEntityCode As System.Data.SqlClient.SqlParameter
            Dim sFinPeriod As System.Data.SqlClient.SqlParameter
            Dim DS As DataSet


            Dim ReportTitle As String
            Dim strDataSetName As String
            Dim strReportFilename As String
            Dim Filter As String
            Dim Projection As String


            ErrorProvider.Clear()

            ReportTitle = "Interco Report - Matrix"

            ' The type's description is the report's header text, in the slot the details form
            ' fills with the entity text.
            Projection = cboType.Text("Fin_Interco_Description")

            strReportFilename = "Rpt_AdvInterco_Matrix.rdlc"
            sSQL = New SqlClient.SqlParameter("@FinAdvIntercoCode", SqlDbType.Int)
            ' Despite the variable name, this parameter carries the group id for @FinGroup.
            sSQLEntityCode = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            sFinPeriod = New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)


            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            ' Assign values
            sSQL.Value = cboType.Text("Fin_AdvInterco_Code")
            sSQLEntityCode.Value = FMergeBusiness.clsData.GroupId
            sFinPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            ' Subheading shown as "Period " followed by the selected period's text.
            Filter = "Period " & cboFromPeriod.Text

            Dim sParam() As System.Data.SqlClient.SqlParameter = {sSQL, sSQLEntityCode, sFinPeriod}

            'Execute the SQL query
            DS = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_Matrix", sParam)


            ' A dataset with no tables shows no report and raises no message.
            If DS.Tables.Count > 0 Then
                FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS, Projection, strDataSetName, strReportFilename, ReportTitle, Filter))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Checks type first, then period. It sets the error on the first empty one and returns False;
    ''' otherwise it returns True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, FMergeBusiness.clsError.resourcesError.GetString("InvalidCategory"))
                gf_Validate = False
                Exit Function
            End If

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As System.Exception

        End Try
    End Function

End Class
