' Checks that a group has data in both the level-four chart-of-accounts table and the mapping
' table, then writes two Excel exports and records the export in the audit trail. Callers run the
' public gf_Validate first, which queries each table and passes the result to the private DataSet
' overload for the row check. ExportData confirms the target folder exists and then calls
' gf_LoadReport, which runs two queries and hands each result to gclsReport.gf_ExecuteExcel with
' its own ReportViewer. Each method catches its own exceptions, reports them through
' gclsError.gf_ErrorHandler and returns False.
Imports FMergeBusiness
Imports DrateTix
Public Class clsTMappingExport
    ''' <summary>
    ''' Replaced with a new report view object on every gf_LoadReport call, so it only holds the
    ''' object from the most recent export.
    ''' </summary>
    Public gclsReport As MelbeTor.clsReportView

    ''' <summary>
    ''' Checks run in order and stop at the first failure: an empty file name marks the text box and
    ''' skips both queries. A group with rows in M_COA_LevelFour but none in Trx_COAMapping fails at
    ''' the second check. Single quotes in the group code are doubled before it is placed in the SQL
    ''' text.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef btnBrowse As Button, ByRef sGroupCode As String, ByRef txtFileName As FMerge_TextBox) As Boolean
        Dim ldataSet As DataSet
        Dim lstrSQLCommand As String
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            'Check if Filename is empty
            If txtFileName.Text = "" Then
                ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                gf_Validate = False
                Exit Function
            End If
            'Pull Data From M_COA_LevelFour for validation
            lstrSQLCommand = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & Replace(sGroupCode, "'", "''") & "'"

            ldataSet = clsConnection.gf_ExecuteDataset(lstrSQLCommand)
            ' On failure the error is already set on btnBrowse by the overload, so the second
            ' query never runs.
            If Not gf_Validate(ErrorProvider, btnBrowse, ldataSet) Then gf_Validate = False : Exit Function

            'Pull Data From Trx_COAMapping for validation
            lstrSQLCommand = "SELECT * FROM Trx_COAMapping WITH (NOLOCK) WHERE GroupCode = '" & Replace(sGroupCode, "'", "''") & "'"
            ldataSet.Dispose()
            ldataSet = clsConnection.gf_ExecuteDataset(lstrSQLCommand)
            If Not gf_Validate(ErrorProvider, btnBrowse, ldataSet) Then gf_Validate = False : Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' A result with no tables and a result whose first table has zero rows are handled the same
    ''' way. Both mark btnBrowse with NoDataExport and return False. Only Tables(0) is examined. A
    ''' Nothing dataset throws inside the With block and ends in the Catch, which also returns
    ''' False.
    ''' </summary>
    Private Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef btnBrowse As Button, ByRef ldataSet As DataSet) As Boolean
        Try
            gf_Validate = True
            With ldataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            ErrorProvider.SetError(btnBrowse, clsError.resourcesError.GetString("NoDataExport"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                Else
                    ErrorProvider.SetError(btnBrowse, clsError.resourcesError.GetString("NoDataExport"))
                    gf_Validate = False
                    Exit Function
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' When CheckFolderExists returns False, nothing is exported and the function still returns
    ''' True. Only a False from gf_LoadReport or an exception gives False.
    ''' </summary>
    Public Function ExportData(ByRef txtExportLocation As FMerge_TextBox, ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef sEntityDesc As String, ByRef txtFileName As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Try

            ExportData = True
            If clsExtended.CheckFolderExists(txtExportLocation.Text) Then
                If Not gf_LoadReport(sGroupCode, sEntityCode, sEntityDesc, txtExportLocation.Text, txtFileName, sFormName) Then ExportData = False : Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ExportData = False
        End Try
    End Function


    ''' <summary>
    ''' Both exports share the same dataset name and group name. The audit entry is written only
    ''' after both exports return without an exception.
    ''' </summary>
    Public Function gf_LoadReport(ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef sEntityDesc As String, ByRef strLocation As String, ByRef txtFileName As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Dim lstrMsg As String
        Try
            gf_LoadReport = True

            Dim _Report As New Microsoft.Reporting.WinForms.ReportViewer
            gclsReport = New MelbeTor.clsReportView
            'Report for RPT & EXCEL
            Dim lstrReportName As String
            Dim lstrDataSetName As String
            Dim lstrGroupName As String
            Dim lstrSheetname As String
            Dim lstrEntityCodeName As String
            Dim lstrSQLCommand As String
            Dim ldatasource As DataSet

            'Report: COA.rdlc
            lstrReportName = "COA.rdlc"
            lstrDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            lstrGroupName = "COA"
            lstrSheetname = sEntityDesc
            lstrEntityCodeName = ""
            ' The LEFT JOIN keeps mapping rows with no matching level-four code, and ISNULL turns
            ' their COA_Code and Description into empty strings. Rows are filtered by entity code,
            ' not group code.
            lstrSQLCommand = "SELECT DISTINCT ISNULL(AccSource,'') AS AccSource, ISNULL(Trx_COAMapping.Description,'') AS AccSouceDesc, " & _
                "       ISNULL(COA_Code,'') AS COA_Code, ISNULL(M_COA_LevelFour.Description,'') AS Description" & _
                " FROM Trx_COAMapping WITH (NOLOCK) LEFT JOIN M_COA_LevelFour WITH (NOLOCK) ON  " & _
                "    Trx_COAMapping.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code WHERE EntityCode = '" & Replace(sEntityCode, "'", "''") & "' ORDER BY AccSource"
            ldatasource = clsConnection.gf_ExecuteDataset(lstrSQLCommand)

            gclsReport.gf_ExecuteExcel(True, _Report, ldatasource, lstrGroupName, lstrDataSetName, lstrReportName, lstrSheetname, lstrEntityCodeName, strLocation, txtFileName.Text)

            lstrReportName = "COA_Level4.rdlc"
            lstrDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            lstrGroupName = "COA"
            lstrSheetname = sEntityDesc
            lstrEntityCodeName = ""
            ' The RIGHT JOIN keeps every level-three row of the group. For example, a level-three
            ' code with no level-four children still yields one row with COA_Code '' and its
            ' L3COA_Code filled. The blank AccSource columns give the same column shape as the
            ' first query.
            lstrSQLCommand = " SELECT DISTINCT '' as  AccSource,'' AS AccSouceDesc ," & _
                "ISNULL(M_COA_LevelFour.COA_Code,'') as COA_Code,  " & _
                " ISNULL(M_COA_LevelFour.Description,'') AS Description , " & _
                "ISNULL(M_COA_LevelThree.COA_LevelThree_Code,'') as L3COA_Code,  " & _
                " ISNULL(M_COA_LevelThree.Description,'') AS L3Description " & _
                " FROM M_COA_LevelFour WITH (NOLOCK) RIGHT JOIN M_COA_LevelThree WITH (NOLOCK)  ON M_COA_LevelFour.Fin_COA_LevelThree_Code " & _
                "= M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                " WHERE M_COA_LevelThree.GroupCode= '" & Replace(sGroupCode, "'", "''") & "' ORDER BY COA_Code,L3COA_Code "
            ldatasource = Nothing
            ldatasource = clsConnection.gf_ExecuteDataset(lstrSQLCommand)
            _Report = New Microsoft.Reporting.WinForms.ReportViewer
            ' The second file name is fixed as "Level4" and does not come from txtFileName.
            gclsReport.gf_ExecuteExcel(True, _Report, ldatasource, lstrGroupName, lstrDataSetName, lstrReportName, lstrSheetname, lstrEntityCodeName, strLocation, "Level4")
            'Record the export in the audit trail
            If Not clsExtended.gf_AuditTrialInsert(sFormName, strLocation, txtFileName.Text, "", "", "", "", "", sEntityDesc, "", "", "", "", "", "Export", False) Then gf_LoadReport = False : Exit Function
        Catch ex As Exception
            ' The exact type-name match means types derived from IOException go to the generic
            ' handler below.
            If ex.GetType.ToString = "System.IO.IOException" Then
                lstrMsg = ex.Message
                ' The message is replaced only when both phrases appear. Any other IOException
                ' message is shown unchanged with an exclamation icon.
                If lstrMsg.Contains("The process cannot access the file") And lstrMsg.Contains("because it is being used by another process") Then
                    lstrMsg = "The process cannot access to the Excel file because it is already open"
                End If
                gclsError.gf_ErrorHandler(lstrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Else
                gclsError.gf_ErrorHandler(ex, True)
            End If
            gf_LoadReport = False
        End Try
    End Function
End Class
