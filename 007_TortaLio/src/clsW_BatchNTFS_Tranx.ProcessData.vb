' Exports notes-to-financial-statements template data for one entity and period to an Excel
' workbook. gf_ProcessData fills a caller-supplied DataSet from the
' Movement_Export_NTFSTemplateExcel stored procedure, with template filters taken from two
' checkboxes. gf_ChangeDataSetTableName gives the three result tables fixed names. gf_ExportReport
' renders an RDLC report to Excel and then hands the same file details to gf_ChangeWorksheetName.
' Each function reports success as a flag. The two export functions show caught exceptions to the
' user, while the renaming function fails silently.
Imports FMergeBusiness.clsData
Imports RalviRel.clsText
Imports DrateTix
Imports DrateTix.ExcelXmlReader
Imports ValsaNo.ExcelExtension
Imports ValsaNo.ProgressBar
Imports excel = Microsoft.Office.Interop.Excel
Imports FMergeBusiness


Partial Public Class clsW_BatchNTFS_Tranx
    Inherits clsData

#Region "..::Variables Declartions::.."

    ''' <summary>
    ''' Replaces the ByRef lDataSet with the procedure's result, so the caller reads the data
    ''' through that argument. Returns False only when an exception is caught, so a query that
    ''' returns no tables still yields True.
    ''' </summary>
    Private Function gf_ProcessData(ByRef cboPeriod As FMerge_LookUp, ByRef sEntity As String, ByRef iPreviousOption As Integer,
                                    ByRef cboTemplate As FMerge_LookUp, ByRef chkAllTemplate As CheckBox,
                                    ByRef chkTemplatePlan As CheckBox, ByRef lDataSet As DataSet) As Boolean
        Dim bRtn As Boolean
        Dim sqlparam_Group As SqlClient.SqlParameter
        Dim sqlparam_EntityCode As SqlClient.SqlParameter
        Dim sqlparam_FinPeriodCode As SqlClient.SqlParameter
        Dim sqlparam_previousoption As SqlClient.SqlParameter
        Dim sqlparam_Fin_Pre_Period As SqlClient.SqlParameter

        Dim sqlparam_AllTemplate As SqlClient.SqlParameter
        Dim sqlparam_TemplatePlan As SqlClient.SqlParameter
        Dim sqlparam_Template As SqlClient.SqlParameter

        Try
            bRtn = True

            sqlparam_Group = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sqlparam_EntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sqlparam_FinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            sqlparam_previousoption = New SqlClient.SqlParameter("@PreviousOption", SqlDbType.Int)
            sqlparam_Fin_Pre_Period = New SqlClient.SqlParameter("@Fin_Pre_Period", SqlDbType.Int)

            sqlparam_AllTemplate = New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            sqlparam_TemplatePlan = New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)
            sqlparam_Template = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            sqlparam_Group.Value = clsData.GroupId
            ' sEntity is a String bound to an Int parameter, so it must hold an integer. Otherwise
            ' the conversion fails when the command runs and is caught below.
            sqlparam_EntityCode.Value = sEntity
            sqlparam_FinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            sqlparam_previousoption.Value = 2
            ' The previous period is derived from the selected period by another class rather than
            ' passed in by the caller.
            sqlparam_Fin_Pre_Period.Value = pclsW_BatchNotesToAccount.gf_RetrievePrevPeriod(cboPeriod)

            ' The all-templates box takes precedence over the plan box, and the filter not in use
            ' is sent as 0. For example, with all unchecked and plan checked, the procedure gets
            ' AllTemplate False, the combo's plan code, and Fin_Notes_Code 0.
            If chkAllTemplate.Checked = True Then
                sqlparam_AllTemplate.Value = True
                sqlparam_TemplatePlan.Value = 0
                sqlparam_Template.Value = 0
            Else
                If chkTemplatePlan.Checked = True Then
                    sqlparam_AllTemplate.Value = False
                    sqlparam_TemplatePlan.Value = cboTemplate.Text("Fin_Notes_TemplatePlan_Code")
                    sqlparam_Template.Value = 0
                Else
                    sqlparam_AllTemplate.Value = False
                    sqlparam_TemplatePlan.Value = 0
                    sqlparam_Template.Value = cboTemplate.Text("Fin_Notes_Code")
                End If
            End If
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(Data.CommandType.StoredProcedure,
                    "Movement_Export_NTFSTemplateExcel",
                    New SqlClient.SqlParameter() {sqlparam_Group, sqlparam_EntityCode, sqlparam_FinPeriodCode, sqlparam_previousoption,
                    sqlparam_Fin_Pre_Period, sqlparam_AllTemplate, sqlparam_TemplatePlan, sqlparam_Template}) ' Retrive From Stored Produce

        Catch ex As Exception
            ' The message is shown to the user before returning False, so callers need not report
            ' the error again.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            bRtn = False
        End Try

        Return bRtn

    End Function

    ''' <summary>
    ''' Renames the result tables so later code can refer to them by name. It requires exactly three
    ''' tables; any other count, including zero, returns False and leaves the names unchanged.
    ''' Exceptions are swallowed without a message.
    ''' </summary>
    Private Function gf_ChangeDataSetTableName(ByRef lDataSet As DataSet) As Boolean
        Dim bRtn As Boolean
        Dim i As Integer

        Try
            bRtn = True
            With lDataSet
                If .Tables.Count > 0 Then
                    If .Tables.Count = 3 Then
                        ' Index decides the name: 0 becomes dtExportMain, 1 becomes
                        ' dtExportWorking and 2 becomes dtExportSpecial.
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then
                                .Tables(i).TableName = "dtExportMain"
                            End If

                            If i = 1 Then
                                .Tables(i).TableName = "dtExportWorking"
                            End If

                            If i = 2 Then
                                .Tables(i).TableName = "dtExportSpecial"
                            End If

                        Next

                    Else
                        bRtn = False
                        Exit Try
                    End If

                Else
                    bRtn = False
                    Exit Try
                End If
            End With

        Catch ex As Exception
            bRtn = False
        End Try

        Return bRtn
    End Function

    ''' <summary>
    ''' Returns an Object that holds a Boolean, True on success. A new ReportViewer is created for
    ''' each call and passed to the shared Excel rendering routine.
    ''' </summary>
    Public Function gf_ExportReport(ByRef sLocation As String, ByRef strFileName As String, ByRef strPrevOrOpening As String,
                                    ByRef sPreviousPeriodColumnDesc As String, ByRef bProtected As Boolean, ByRef sPassword As String,
                                    ByRef lDSExport As DataSet, ByRef sFormulaOption As String) As Object
        Dim bRtn As Object
        Dim objReportWord As Microsoft.Reporting.WinForms.ReportViewer
        Dim SheetName As String
        Dim sMainDataSetName As String
        Dim sWorkingDataSetName As String
        Dim sReportName As String
        Dim sFilename As String

        Try
            bRtn = True
            sFilename = ""
            objReportWord = New Microsoft.Reporting.WinForms.ReportViewer
            sReportName = "NTFSExcelTemplate.rdlc"
            SheetName = "DS_Temp_Rpt_QuanliyingSummary"
            sMainDataSetName = "NTFSAutomation"
            sWorkingDataSetName = "ABC"

            ' Renders NTFSExcelTemplate.rdlc with lDSExport into sLocation under strFileName;
            ' sFilename is passed as an empty string.
            Call pclsWNTATemplateSetup.gf_ExecuteExcel(True, objReportWord, lDSExport, sMainDataSetName, SheetName, sReportName, strFileName, sWorkingDataSetName, sFilename,
                                                     sLocation)

            ' The worksheet step gets the same location and file name as the render above, plus
            ' the protection and formula options. If it returns False, the whole export reports
            ' False without a message here.
            If gf_ChangeWorksheetName(sLocation, strFileName, strPrevOrOpening, sPreviousPeriodColumnDesc, bProtected, sPassword, lDSExport, sFormulaOption) = False Then
                bRtn = False
                Exit Try
            End If

        Catch ex As Exception
            ' Covers exceptions from both the rendering and the worksheet step, which are shown to
            ' the user before returning False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            bRtn = False
        End Try

        Return bRtn

    End Function

#End Region

End Class
