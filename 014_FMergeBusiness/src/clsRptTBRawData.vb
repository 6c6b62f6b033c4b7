' Runs a trial balance "raw data" report, and an opening-balance variant, for one entity. The form
' first calls gf_IntializeForm to set up the entity, period and level lookups. It then calls
' gf_Validate to check the user's choices. Last, gf_ProcessReport or gf_ProcessOBTBReport reads
' codes from those lookups, runs a stored procedure and passes the DataSet to the shared
' gclsReport viewer. The only state kept between these calls is pgTransactionYearType and
' gclsReport.
Imports DrateTix
Imports MelbeTor
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsRptTBRawData
    Inherits clsData

    ''' <summary>
    ''' One report helper per instance, shared by both report methods; each run builds a new viewer
    ''' form through gf_ExecuteReport.
    ''' </summary>
    Private gclsReport As New clsReportView
    ''' <summary>
    ''' Copied from the global gTransactionYearType in gf_IntializeForm and used only to label the
    ''' period captions, such as "From " plus its value.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Dim dssTarget As DataSet = Nothing

        ' Return dataset
        Return dssTarget
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function
    Public Overrides Function gf_Validate() As Boolean
    End Function
    ''' <summary>
    ''' Validate input data on form before save
    ''' </summary>
    ''' <returns>True if validate sucessful</returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp) As Boolean
        Dim blnResult As Boolean
        Dim sText As String = ""
        Dim sCode As String = ""
        Dim sFromDate As String = ""
        Dim sToDate As String = ""

        Try
            ' Clear all errors currently being displayed by the error provider
            ErrorProvider.Clear()
            ' Validation starts out passing. Each failed check sets False and uses Exit Try, so
            ' the first failure ends the checks and only that one control shows an error icon.
            blnResult = True

            ' Validate
            ' fromperiod
            If Not cboFromPeriod Is Nothing And Not cboToPeriod Is Nothing Then
                If cboFromPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    blnResult = False
                    Exit Try
                End If
                If cboToPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    blnResult = False
                    Exit Try
                End If

                sCode = "0"
                sText = "0"
                sFromDate = ""
                sToDate = ""
                ' The period codes are read from the lookups by their Fin_Period_Code column; the
                ' "0" defaults above are always overwritten here.
                sCode = cboFromPeriod.Text("Fin_Period_Code")
                sText = cboToPeriod.Text("Fin_Period_Code")
                ' pf_GetPeriodDate first resets the output to "", so an empty result afterwards
                ' means no M_Period row matched that code.
                pf_GetPeriodDate(sCode, sFromDate)
                pf_GetPeriodDate(sText, sToDate)
                If sFromDate <> "" And sToDate <> "" Then
                    ' The two periods are ordered by start date. If the From period starts later
                    ' than the To period, the error goes on the From lookup. Equal start dates, as
                    ' when the same period is picked twice, pass.
                    If CDate(sFromDate) > CDate(sToDate) Then
                        ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("EndDateErr"))
                        blnResult = False
                        Exit Try
                    End If
                Else
                    ' Reached when one or both start dates were not found. The From lookup is
                    ' reported first, so if both are missing, only From gets the PeriodBlank
                    ' error.
                    If sFromDate = "" Then
                        ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("PeriodBlank"))
                        blnResult = False
                        Exit Try
                    End If
                    If sToDate = "" Then
                        ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("PeriodBlank"))
                        blnResult = False
                        Exit Try
                    End If
                End If

            End If

            ' entity
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                blnResult = False
                Exit Try
            End If
            'level
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                blnResult = False
                Exit Try
            End If
        Catch ex As Exception
            ' Any exception during validation counts as a failure and is reported through
            ' gclsError, so the form gets False instead of an exception.
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function
    ''' <summary>
    ''' Looks up the start date of a financial period within the current GroupId and returns it by
    ''' reference as text, formatted by SQL Server's CONVERT style 106 so that CDate can parse it
    ''' for the ordering check in gf_Validate.
    ''' </summary>
    Private Function pf_GetPeriodDate(ByRef sPeriodCode As String, ByRef sDate As String) As Boolean
        Dim dstTemp As New DataSet
        Dim strSql As String
        sDate = ""
        ' Single quotes in the period code are doubled before the code is placed into the SQL
        ' literal, so a quote in the code cannot end the string early.
        strSql = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), StartDate, 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "'"
        dstTemp = gf_ExecuteDataset(strSql)
        With dstTemp
            ' Only the first column of the first row is used; when the table or its rows are
            ' missing, sDate stays "".
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        sDate = .Rows(0).Item(0)
                    End If
                End With
            End If
        End With
    End Function
    ''' <summary>
    ''' Show master data on form
    ''' </summary>
    ''' <returns>True if load sucessful</returns>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, ByRef cboEnntity As FMerge_LookUp, _
                                     ByRef lblFromPeriod As Label, ByRef lblToPeriod As Label, ByRef cboLevel As FMerge_LookUp) As Boolean
        Try
            ' Saved on the instance so the labels below use the same year type that was in effect
            ' when the form was set up.
            pgTransactionYearType = gTransactionYearType
            ' entity
            With cboEnntity
                .ConnectionString = strConnection
                ' The entity lookup lists the main entities whose Group_Code matches gCompanyCode,
                ' sorted by description. gf_ProcessReport later reads Fin_Entity_Main_Code from
                ' it.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            ' from period and to period
            If Not cboFromPeriod Is Nothing Then
                ' Each period lookup is filled only if the caller passed it, in line with the
                ' Nothing check in gf_Validate.
                gf_retrieveLookUpPeriod(cboFromPeriod, "")
            End If
            If Not cboToPeriod Is Nothing Then
                gf_retrieveLookUpPeriod(cboToPeriod, "")
            End If
            If Not lblFromPeriod Is Nothing Then
                lblFromPeriod.Text = "From " & pgTransactionYearType
            End If
            If Not lblToPeriod Is Nothing Then
                lblToPeriod.Text = "To " & pgTransactionYearType
            End If
            With cboLevel
                .ConnectionString = strConnection
                ' The level choices are the M_SystemParameter rows of type RptTBRawData, listed in
                ' ParameterID order. Their ParameterID becomes the @intLevel argument of both
                ' report procedures.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='RptTBRawData'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                .ReturnID("100", "ParameterID")
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Public Sub gf_ProcessReport(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef cboLevel As FMerge_LookUp)

        Dim dss As DataSet
        Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
        Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
        Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
        Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
        Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
        Dim prmRegister As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
        Dim sReportName As String
        Dim sRPTFile As String
        Dim sDataset As String

        Try
            sReportName = "TB Raw Data Report"
            sRPTFile = "Rpt_TBRawData.rdlc"
            sDataset = "DS_Temp_Rpt_QuanliyingSummary"
            ' declare
            ' assign value
            prmGroup.Value = gCompanyCode
            ' The codes read from the lookups are given to Int parameters. Text that cannot
            ' convert raises an exception, which the Catch below reports, and then no report form
            ' is shown.
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRegister.Value = chkRemoveZero.Checked
            ' The stored procedure gets, in order, the group, entity, from period, to period,
            ' level and the remove-zero flag. Its DataSet is bound to the report unchanged.
            dss = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_TBRawData", prmGroup, prmEntity, prmFromPeriod, prmToPeriod, prmLevel, prmRegister)
            ' The entity text is passed to the viewer together with the report name, dataset name
            ' and RDLC file; ShowForm displays the form it returns.
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dss, sReportName, sDataset, sRPTFile, cboEntity.Text, ""))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as gf_ProcessReport, but it has no period range, so validating this report needs
    ''' only the entity and level lookups.
    ''' </summary>
    Public Sub gf_ProcessOBTBReport(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As Rpt_Container, ByRef cboEntity As FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, ByRef cboLevel As FMerge_LookUp)

        Dim dss As DataSet
        Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
        Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
        Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
        Dim prmRegister As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
        Dim sReportName As String
        Dim sRPTFile As String
        Dim sDataset As String

        Try
            sReportName = "Opening TB Raw Data Report"
            sRPTFile = "Rpt_TBRawData.rdlc"
            ' It reuses the RDLC file and dataset name of the full report, so
            ' Finproc_Rpt_OBTBRawData must return columns that fit that same report dataset.
            sDataset = "DS_Temp_Rpt_QuanliyingSummary"
            ' declare
            ' assign value
            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRegister.Value = chkRemoveZero.Checked
            ' Only the group, entity, level and remove-zero parameters are sent; the procedure
            ' decides for itself which balances count as opening balances.
            dss = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_OBTBRawData", prmGroup, prmEntity, prmLevel, prmRegister)
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dss, sReportName, sDataset, sRPTFile, cboEntity.Text, ""))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
