' Builds the intercompany matrix report for one interco type and one period. gf_IntializeForm sets
' up the type lookup, period lookup and year-type label. gf_Validate requires a type and a period.
' gf_ProcessReport sends the type code, group and period to Finproc_Rpt_Interco_Matrix and hands
' the DataSet to the report view. Unlike the details report, no entity, threshold or show-all
' choice is involved.
Imports DrateTix
Imports MelbeTor
Imports System.Windows.Forms

''' <summary>
''' The clsData overrides below return fixed values; report work goes through the Overloads members
''' that take form controls.
''' </summary>
Public Class clsRptIntercoMatrix
    Inherits clsData

#Region " Declarations "

    '-- Report viewer control object variables
    Private gclsReport As New clsReportView

    Public pgTransactionYearType As String

    Private pclsEntity As New clsEntity
    Private pclsPeriod As New clsPeriod

#End Region

#Region " Public Function gf_DeleteRecord() As Boolean Implements Interface methods  "
    Public Overrides Function gf_DeleteRecord() As Boolean

        Return False

    End Function
#End Region

#Region " Public Function gf_IntializeForm() As Boolean Implements Interface methods  "
    Public Overrides Function gf_IntializeForm() As Boolean

        Return False

    End Function
#End Region

#Region " Public Function gf_RetrieveRecord() As DataSet Implements Interface methods  "
    Public Overrides Function gf_RetrieveRecord() As DataSet

        Return Nothing

    End Function
#End Region

#Region " Public Function gf_SaveRecord() As Boolean Implements Interface methods  "
    Public Overrides Function gf_SaveRecord() As Boolean

        Return False

    End Function
#End Region

#Region " Public Function gf_Validate() As Boolean Implements Interface methods  "
    Public Overrides Function gf_Validate() As Boolean

        Return False

    End Function
#End Region

#Region " Public Function gf_IntializeForm() As Boolean Implements Interface methods  "
    ''' <summary>
    ''' Points the type lookup at the group's interco types, loads the periods and shows the year
    ''' type in the label. An exception is passed to the shared error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, _
                                               ByRef lblFromPeriod As Label, ByRef cboType As FMerge_LookUp) As Boolean

        Try
            '-- Retrieve the Group's Year Type. Possible values Annual or Quarterly.
            '-- Based of these value initialize the forms controls accordingly.  
            pgTransactionYearType = gTransactionYearType

            With cboType
                .ConnectionString = clsConnection.strConnection
                'Warning.  This cannot be change. the connection is with custom select statement 
                .SetQuerry = "SELECT Fin_Interco_Code,Fin_Interco_Description FROM Trx_Interco_Main"
                ' Single quotes in the company code are doubled so the value stays a single SQL
                ' string literal.
                .WhereClause = "WHERE Groupcode='" & Replace(gCompanyCode, "'", "''") & "'"
                .OrderBy = "ORDER BY Fin_Interco_Description"
                .ReturnValue = "Fin_Interco_Description"

            End With

            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")

            lblFromPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region "Public Function gf_ProcessReport() As Boolean Implements Interface methods  "
    ''' <summary>
    ''' Builds the matrix report. The header is the selected type's description, and the subtitle is
    ''' the period text. Parameters are passed in the order type code, group, period. The report
    ''' opens only when the procedure returns at least one table; otherwise nothing is shown.
    ''' </summary>
    Public Overloads Sub gf_ProcessReport(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                                                   ByRef MdiMain As Windows.Forms.Form, _
                                                     ByRef Rpt_Container As Rpt_Container, _
                                                       ByRef cboFromPeriod As FMerge_LookUp, _
                                                         ByRef cboType As FMerge_LookUp, _
                                                        ByRef ReportName As String)

        Dim objReport As DataSet
        Dim ParaMTypeCode As SqlClient.SqlParameter
        Dim ParaMGroup As SqlClient.SqlParameter
        Dim ParamFromPeriod As SqlClient.SqlParameter
        Dim strTempTable As String
        Dim strReportPath As String
        Dim strReportTitle As String
        Dim strReportHeader As String
        Dim strReportSubTitle As String

        Try

            ErrorProvider.Clear()

            '-- prepare report caption 
            strReportTitle = "Interco Report - Matrix"
            ' Uses the type's description column for the header, where the details report uses the
            ' lookup text.
            strReportHeader = cboType.Text("Fin_Interco_Description")
            '-- Prepare report path
            strReportPath = "Rpt_Interco_Matrix.rdlc"

            '-- Prepare parameters for store procedure
            ParaMTypeCode = New SqlClient.SqlParameter("@sInterCoCode", SqlDbType.NVarChar, 100)
            ' The group parameter is named @FinGroup here, not @GroupCode as in the details
            ' report, so the name must match this procedure.
            ParaMGroup = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            ParamFromPeriod = New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)

            '-- the temporary table that contains the result.
            strTempTable = "DS_Temp_Rpt_QuanliyingSummary"

            '-- Pass values to parameters.
            ParaMTypeCode.Value = cboType.Text("Fin_Interco_Code")
            ParaMGroup.Value = gCompanyCode
            ParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            '-- the report subtitle
            strReportSubTitle = "Period " & cboFromPeriod.Text


            objReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                         "Finproc_Rpt_Interco_Matrix", _
                                                         ParaMTypeCode, _
                                                         ParaMGroup, _
                                                         ParamFromPeriod)


            '-- Show report
            If objReport.Tables.Count > 0 Then
                ' Reached only when the DataSet has at least one table.
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objReport, strReportHeader, strTempTable, strReportPath, strReportTitle, strReportSubTitle))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

#Region " Public function gf_Validate() As Boolean  "
    ''' <summary>
    ''' Checks the interco type and then the period. At the first empty one it sets that control's
    ''' error and returns False, so only one error shows at a time; otherwise it returns True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                                       ByRef cboFromPeriod As FMerge_LookUp, _
                                       ByRef cboType As FMerge_LookUp) As Boolean

        Try
            '-- Initialise error provider and assume that the validation passes
            ErrorProvider.Clear()
            gf_Validate = True

            '-- Check the interco type
            If cboType.Text.Trim() = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("InvalidCategory"))
                gf_Validate = False
                Exit Function
            End If

            '-- check value date (fromperiod ) 
            If cboFromPeriod.Text.Trim() = "" Then

                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception

        End Try

    End Function
#End Region

End Class
