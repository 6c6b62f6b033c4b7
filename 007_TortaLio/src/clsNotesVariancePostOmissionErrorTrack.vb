' Builds and exports an error-tracking report on variance posting entries, and prepares the entity
' selection grid for it. The form is set up by the first gf_IntializeForm overload, checked by
' gf_Validate, and the report table schema is created by the DataSet overload of gf_IntializeForm.
' For each entity, gf_ProcessData runs the tracking stored procedure and
' gf_GenerateReportMainDataSet appends its rows to that table. gf_LoadSegmentErrorReport then
' exports the table to an .xls file through the report viewer, reformats every sheet through Excel
' automation, and hands the workbook to gf_SaveExcelFile, which saves it and offers to open it.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData
Imports System.Reflection
Imports System.Text
Imports DrateTix
Imports Excel = Microsoft.Office.Interop.Excel
Imports FmergeReport.clsReportView

''' <summary>
''' Inherits the data-access helpers it calls, such as gf_ExecuteStoredProcedureDataSet, GroupId and
''' GroupName, from FMergeBusiness.clsData.
''' </summary>
Public Class clsNotesVariancePostOmissionErrorTrack
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Filled from TransactionYearType each time the grid overload of gf_IntializeForm runs, so it
    ''' holds the value seen at the last form setup.
    ''' </summary>
    Public pgTransactionYearType As String
    Dim gclsError As New FMergeBusiness.clsError
    ''' <summary>
    ''' Replaced by a new instance at the start of every gf_LoadSegmentErrorReport call, so no
    ''' report state carries over between exports.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Holds the user's answer to the open-file prompt in gf_SaveExcelFile.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

#Region "Methods"

    ''' <summary>
    ''' The five overrides below have empty bodies and return the type's default: False for the
    ''' Boolean ones and Nothing for gf_RetrieveRecord.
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
    ''' Each control argument may be Nothing, and that part of the setup is then skipped. Exceptions
    ''' are reported and the function returns False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef IEntityType As Integer, ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        ' Nothing is assigned to the ByRef arguments themselves; only the controls they refer to
        ' are changed.
        Try
            pgTransactionYearType = TransactionYearType

            If Not (cboPeriod Is Nothing) Then
                gf_retrieveLookUpPeriod(cboPeriod, "")

            End If

            If Not (lblPeriod Is Nothing) Then
                lblPeriod.Text = TransactionYearType

            End If

            If Not (dgvSummary Is Nothing) Then

                'Entity Grid
                Dim Sql_Param_1 As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
                Dim Sql_Param_2 As New SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)

                Dim strSprocName As String = "Finproc_M_Entity_MainSelect"

                Sql_Param_1.Value = GroupId
                Sql_Param_2.Value = IEntityType

                ' Group_Code comes from the current GroupId, so the grid lists only that group's
                ' entities of the requested type.
                Dim objDataSet As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSprocName, Sql_Param_1, Sql_Param_2)

                Dim objDataTable As New DataTable
                With objDataSet
                    If .Tables.Count > 0 Then
                        ' Clone copies only the schema. It is replaced by the sorted copy on the
                        ' next lines, so when the procedure returns no table, objDataTable stays
                        ' an empty table with no columns. The column lookups below then find
                        ' nothing and throw, and the Catch returns False.
                        objDataTable = .Tables(0).Clone

                        'To Add default display sorting in view
                        Dim dataView As New DataView(.Tables(0))
                        ' Ascending by company description, then by group name for equal
                        ' descriptions.
                        dataView.Sort = "Description, GroupName"
                        objDataTable = dataView.ToTable("")
                    End If
                End With

                ' Clearing first lets a repeated call rebuild the grid from the new table instead
                ' of keeping the Progress, Status and Select columns inserted last time.
                dgvSummary.Columns.Clear()
                With dgvSummary
                    .DataSource = objDataTable
                    .Refresh()
                    ' These columns must exist in the procedure's result. A missing name gives
                    ' Nothing here, and the property access then throws.
                    .Columns("Fin_Entity_Main_Code").Visible = False
                    .Columns("Group_Code").Visible = False
                    .Columns("GroupName").Visible = False
                    .Columns("TrxDate").Visible = False
                    .Columns("Imediate_Holding_Company_Code").Visible = False
                    .Columns("IsGroup").Visible = False

                    .Columns("Description").HeaderText = "Company"
                    .Columns("EntityType").HeaderText = "Entity Type"
                    ' Widths scale with the header length: "Entity Type" has 11 characters, giving
                    ' 55, and "Company" has 7, giving 280.
                    .Columns("EntityType").Width = Len(.Columns("EntityType").HeaderText) * 5
                    .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 40
                    .Columns("Description").ReadOnly = True
                    .Columns("GroupName").ReadOnly = True
                    .Columns("EntityType").ReadOnly = True

                    ' Inserting at index 8 needs at least eight columns already bound, or Insert
                    ' throws. The unbound Progress, Status and Select columns then sit at 8, 9 and
                    ' 10.
                    .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                    .Columns(8).HeaderText = "Progress"
                    .Columns(8).Name = "Progress"
                    ' "Progress" has 8 characters, giving a width of 128; "Status" on the next
                    ' block gives 6 × 21 = 126.
                    .Columns(8).Width = Len(.Columns(8).HeaderText) * 16
                    .Columns(8).ReadOnly = True

                    .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                    .Columns(9).HeaderText = "Status"
                    .Columns(9).Name = "Status"
                    .Columns(9).Width = Len(.Columns(9).HeaderText) * 21
                    .Columns(9).ReadOnly = True

                    .Columns.Insert(10, New DataGridViewCheckBoxColumn())
                    .Columns(10).HeaderText = "Select"
                    ' The width uses column 8's header, "Progress", rather than this column's own,
                    ' giving 8 × 15 = 120.
                    .Columns(10).Width = Len(.Columns(8).HeaderText) * 15
                    ' gf_Validate looks this column up by the name "Select", so the name must not
                    ' change.
                    .Columns(10).Name = "Select"
                    .Columns(10).ReadOnly = False
                End With

                dgvSummary.RowHeadersVisible = False

            End If
            gf_IntializeForm = True
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Replaces every table in the caller's DataSet with one empty table. Its 19 column names must
    ''' match the names gf_GenerateReportMainDataSet writes, and the three Decimal columns hold the
    ''' amounts.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef objDataSet As DataSet) As Boolean

        Try
            Dim objDataTable As New DataTable()

            With objDataTable
                .Columns.Add("EntityID", GetType(String)) '0
                .Columns.Add("Entity", GetType(String)) '1
                .Columns.Add("EntityShortName", GetType(String)) '2
                .Columns.Add("Fin_NTAVarianceCode", GetType(String)) '3
                .Columns.Add("NTAVarianceDesc", GetType(String)) '4
                .Columns.Add("Fin_Note", GetType(String)) '5
                .Columns.Add("Notes_Main_Description", GetType(String)) '6
                .Columns.Add("SourceColumn_Code", GetType(String)) '7
                .Columns.Add("SourceRow_Code", GetType(String)) '8
                .Columns.Add("SourceCell", GetType(String)) '9
                .Columns.Add("SourceCellDescription", GetType(String)) '10
                .Columns.Add("TargetColumn_Code", GetType(String)) '11
                .Columns.Add("TargetRow_Code", GetType(String)) '12
                .Columns.Add("TargetCell", GetType(String)) '13
                .Columns.Add("TargetCellDescription", GetType(String)) '14
                .Columns.Add("Forex_ImportValue", GetType(Decimal)) '15
                .Columns.Add("VariancePostJEAmt", GetType(Decimal)) '16
                .Columns.Add("VarianceAmt", GetType(Decimal)) '17
                .Columns.Add("ErrorMsg", GetType(String)) '18

            End With

            'Add new table to objDataSet
            With objDataSet
                ' Clearing first guarantees the new table is Tables(0), which
                ' gf_GenerateReportMainDataSet and gf_LoadSegmentErrorReport both read.
                .Tables.Clear()
                .Tables.Add(objDataTable)
            End With

        Catch ex As Exception


        End Try

    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As FMerge_LookUp, ByRef txtFileName As TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            ' Validation stops at the first failure, so at most one error is shown at a time:
            ' period first, then file name, then grid selection.
            ErrorProvider.Clear()
            gf_Validate = True

            If Not (cboPeriod Is Nothing) Then
                If cboPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod")) '"Period Cannot be blank."
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Unlike the other two controls, txtFileName is not checked for Nothing. A missing
            ' text box throws, and the Catch returns False.
            If txtFileName.Text.Trim = "" Then
                ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName")) '"File Name cannot be blank."
                gf_Validate = False
                Exit Function

            End If

            If Not (dgvDetails Is Nothing) Then
                Dim i As Integer
                Dim intEntityCount As Integer = 0

                With dgvDetails
                    'To check validation.
                    If .Rows.Count > 0 Then
                        ' Counts rows until the first ticked Select cell. One ticked row resets
                        ' the count to 0 and passes. With 3 rows and none ticked, the count ends
                        ' at 3, and the error is shown on the first row.
                        Dim iTotalRowCount As Integer = .Rows.Count - 1
                        For i = 0 To iTotalRowCount
                            ' An unticked check box cell may hold Nothing or False. Either way the
                            ' comparison fails, so the row is counted as unselected.
                            If .Rows(i).Cells("Select").Value = True Then
                                intEntityCount = 0
                                Exit For
                            End If

                            intEntityCount = intEntityCount + 1
                        Next

                        If intEntityCount > 0 Then
                            .Rows(0).Cells("Select").ErrorText = resourcesError.GetString("InvalidcboEntity") 'Select one Entity from gridview.
                            Return False
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            ' Exceptions are not reported here; the caller only sees False.
            gf_Validate = False

        End Try
    End Function


    ''' <summary>
    ''' sEntityCode goes to an Int parameter, so it must hold a whole number when the procedure
    ''' runs. lDataSet is replaced with the procedure's result.
    ''' </summary>
    Public Function gf_ProcessData(ByRef sEntityCode As String, _
                                   ByRef cboPeriod As FMerge_LookUp, _
                                   ByRef cboTemplate As FMerge_LookUp, _
                                   ByRef chkAllTemplate As CheckBox, _
                                   ByRef chkTemplatePlan As CheckBox, _
                                   ByRef lDataSet As DataSet, _
                                   ByRef blnContinue As Boolean) As Boolean

        Try
            gf_ProcessData = True
            Dim sSprocName = "Finproc_Rpt_Notes_VariancePostJournalOmissionErrorTrack"

            Dim Sql_Param1 As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim Sql_Param2 As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim Sql_Param3 As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim Sql_Param4 As New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            Dim Sql_Param5 As New SqlClient.SqlParameter("@FinTemplateCode", SqlDbType.Int)
            Dim Sql_Param6 As New SqlClient.SqlParameter("@blnTemplatePlan", SqlDbType.Bit)


            Sql_Param1.Value = GroupId
            Sql_Param2.Value = sEntityCode
            ' Reads the Fin_Period_Code column from the period lookup, following the same pattern
            ' as the template lookups below.
            Sql_Param3.Value = cboPeriod.Text("Fin_Period_Code")
            Sql_Param4.Value = chkAllTemplate.Checked

            ' Three cases. All templates sends 0 and 0. One note template sends its Fin_Note and
            ' 0. A template plan sends its Fin_TemplatePlanCode and 1, so the procedure can tell
            ' which kind of code @FinTemplateCode holds.
            If chkAllTemplate.Checked = True Then
                Sql_Param5.Value = 0
                Sql_Param6.Value = 0
            Else
                If chkTemplatePlan.Checked = False Then
                    Sql_Param5.Value = cboTemplate.Text("Fin_Note")
                    Sql_Param6.Value = 0
                Else
                    Sql_Param5.Value = cboTemplate.Text("Fin_TemplatePlanCode")
                    Sql_Param6.Value = 1
                End If

            End If

            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSprocName, Sql_Param1, Sql_Param2, Sql_Param3, Sql_Param4, _
                                                        Sql_Param5, Sql_Param6)

            ' blnContinue is only ever set to False here, when the first table comes back empty.
            ' The caller must set it to True beforehand, and a result with no tables leaves it
            ' unchanged.
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            blnContinue = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ProcessData = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Appends every row of lDataset's first table to the report table built by the DataSet
    ''' overload of gf_IntializeForm, without clearing it first, so calls for several entities add
    ''' up into one report.
    ''' </summary>
    Public Function gf_GenerateReportMainDataSet(ByRef lMainReportDataSet As DataSet, ByRef lDataset As DataSet) As Boolean
        Dim iLoopMain As Integer

        Try
            gf_GenerateReportMainDataSet = True

            Dim drCachedRow As DataRow

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        For iLoopMain = 0 To .Rows.Count - 1
                            Dim drRow As DataRow = .Rows(iLoopMain)
                            ' NewRow gives a row with the report table's schema; it only becomes
                            ' part of the table at the Rows.Add below.
                            drCachedRow = lMainReportDataSet.Tables(0).NewRow()

                            drCachedRow("EntityID") = drRow("EntityID")
                            drCachedRow("Entity") = drRow("Entity")
                            drCachedRow("EntityShortName") = drRow("EntityShortName")
                            drCachedRow("Fin_NTAVarianceCode") = drRow("Fin_NTAVarianceCode")
                            drCachedRow("NTAVarianceDesc") = drRow("NTAVarianceDesc")
                            drCachedRow("Fin_Note") = drRow("Fin_Note")
                            drCachedRow("Notes_Main_Description") = drRow("Notes_Main_Description")
                            drCachedRow("SourceColumn_Code") = drRow("SourceColumn_Code")
                            drCachedRow("SourceRow_Code") = drRow("SourceRow_Code")
                            drCachedRow("SourceCell") = drRow("SourceCell")
                            drCachedRow("SourceCellDescription") = drRow("SourceCellDescription")
                            drCachedRow("TargetColumn_Code") = drRow("TargetColumn_Code")
                            drCachedRow("TargetRow_Code") = drRow("TargetRow_Code")
                            drCachedRow("TargetCell") = drRow("TargetCell")
                            drCachedRow("TargetCellDescription") = drRow("TargetCellDescription")
                            ' The three amounts go through clsExtended.IsDBNumberNull before being
                            ' stored in the Decimal columns. The text columns are copied as they
                            ' are.
                            drCachedRow("Forex_ImportValue") = clsExtended.IsDBNumberNull(drRow("Forex_ImportValue"))
                            drCachedRow("VariancePostJEAmt") = clsExtended.IsDBNumberNull(drRow("VariancePostJEAmt"))
                            drCachedRow("VarianceAmt") = clsExtended.IsDBNumberNull(drRow("VarianceAmt"))
                            drCachedRow("ErrorMsg") = drRow("ErrorMsg")
                            lMainReportDataSet.Tables(0).Rows.Add(drCachedRow)
                        Next

                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception stops the loop, but rows already added stay in the report table.
            gf_GenerateReportMainDataSet = False

        End Try
    End Function


    ''' <summary>
    ''' Returns True only when the export, the reformatting and the save all succeed. An empty
    ''' report table shows NoErrorFound and returns False. A missing folder returns False with no
    ''' message.
    ''' </summary>
    Public Function gf_LoadSegmentErrorReport(ByRef lMainReportDataSet As DataSet, ByRef sLocation As String, ByRef sFileName As String) As Boolean
        Try
            Dim lstrReportHeader As String = ""
            Dim rvReportview As New Microsoft.Reporting.WinForms.ReportViewer
            Dim sReportPath As String
            Dim sDataSetName As String
            Dim sCompanyName As String = ""
            Dim sReportName As String
            gclsReport = New MelbeTor.clsReportView
            sCompanyName = GroupName
            sReportName = resourcesError.GetString("PLReportYearly")

            Dim objApp As Excel.Application
            Dim objExcelWorkBook As Excel.Workbook
            Dim objExcelWorkSheet As Excel.Worksheet

            sReportPath = "Rpt_Notes_VariancePost_Journal_Omission_ErrorTrack.rdlc"
            ' The data set name and report path must match those declared in the .rdlc file, or
            ' the report viewer cannot bind lMainReportDataSet.
            sDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            lstrReportHeader = "NTFS Variance Posting Entry Error Tracking Report"


            With lMainReportDataSet
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' The folder is checked before exporting because the .xls is written to
                        ' sLocation and reopened from the same path below.
                        If clsExtended.CheckFolderExists(sLocation) Then
                            gclsReport.gf_ExportExcel(rvReportview, lMainReportDataSet, lstrReportHeader, sDataSetName, sReportPath, sCompanyName, sReportName, sLocation, sFileName)
                        Else
                            Return False
                        End If

                        ' The exported file is reopened in a separate Excel instance so that its
                        ' sheets can be renamed and formatted.
                        objApp = New Excel.ApplicationClass
                        Try
                            objExcelWorkBook = objApp.Workbooks.Open(sLocation & "\" & sFileName & ".xls")
                        Catch
                            objApp.Quit()
                            ' When opening fails, the Excel instance is closed and its COM
                            ' reference released before the exception goes to the outer Catch.
                            ' Otherwise a hidden Excel process would remain.
                            If System.Runtime.InteropServices.Marshal.IsComObject(objApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objApp)
                            Throw
                        End Try
                        objApp.Visible = False

                        Try
                            ' Activate comes first because the gridline and freeze-pane settings
                            ' apply to ActiveWindow, which shows the active sheet.
                            For Each objExcelWorkSheet In objExcelWorkBook.Worksheets
                                objExcelWorkSheet.Activate()
                                objApp.ActiveWindow.DisplayGridlines = True  'Displaying gridline
                                Dim crRangeHeaderText As Excel.Range = objExcelWorkSheet.Range("A1", "A1500")
                                ' Cells(2) of the A1:A1500 range is A2, so each sheet takes its
                                ' name from A2. This must happen before the next steps, which
                                ' delete row 2.
                                objExcelWorkSheet.Name = crRangeHeaderText.Cells(2).text
                                objApp.ActiveWindow.DisplayGridlines = True 'Displaying gridline
                                objExcelWorkSheet.Cells(1, 1).select
                                objExcelWorkSheet.Range("A2", "A2").EntireRow.Delete
                                objExcelWorkSheet.Columns(1).HorizontalAlignment = Excel.Constants.xlLeft
                                objExcelWorkSheet.Columns(2).HorizontalAlignment = Excel.Constants.xlLeft
                                objExcelWorkSheet.Columns(3).HorizontalAlignment = Excel.Constants.xlLeft
                                objExcelWorkSheet.Columns(4).HorizontalAlignment = Excel.Constants.xlLeft
                                objExcelWorkSheet.Columns(5).HorizontalAlignment = Excel.Constants.xlLeft
                                objExcelWorkSheet.Columns(6).HorizontalAlignment = Excel.Constants.xlLeft

                                ' Freezing at G5 keeps rows 1 to 4 and columns A to F in view. It
                                ' is unfrozen first so that the new position replaces any earlier
                                ' one.
                                objApp.ActiveWindow.FreezePanes = False
                                objExcelWorkSheet.Range("G5").Select()
                                objApp.ActiveWindow.FreezePanes = True
                            Next
                        Catch IOEx As Exception
                            ' On a formatting error, Excel is shut down through
                            ' gf_KillExcelProcess and the error is reported here, so the outer
                            ' Catch is not reached.
                            gf_KillExcelProcess(objApp, objExcelWorkBook)
                            gclsError.gf_ErrorHandler(IOEx, True)
                            Return False
                        End Try

                        Dim processId As IntPtr
                        ' objExcelWorkSheet is passed ByRef and is reassigned to the first sheet
                        ' inside gf_SaveExcelFile.
                        gf_LoadSegmentErrorReport = gf_SaveExcelFile(objApp, objExcelWorkSheet, objExcelWorkBook, sLocation, sFileName, processId)
                    Else
                        gclsError.gf_ErrorHandler(resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    End If
                End If
            End With
        Catch IOEx As Exception
            ' Only an IOException, such as the file being locked, is shown to the user; other
            ' exceptions just give False.
            If IOEx.GetType.ToString = "System.IO.IOException" Then
                gclsError.gf_ErrorHandler(IOEx.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If

            gf_LoadSegmentErrorReport = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the workbook over the same path the export wrote, then closes Excel before asking
    ''' whether to open the file. The file is therefore no longer held by this instance when it is
    ''' opened.
    ''' </summary>
    Public Function gf_SaveExcelFile(ByRef objExcel As Excel.Application, ByRef objWorkSheet As Excel.Worksheet, ByRef objWorkBook As Excel.Workbook, ByRef sLocation As String, ByRef sFileName As String, ByRef processId As IntPtr) As Boolean
        Try
            gf_SaveExcelFile = True
            ' The first sheet is selected before saving so that the file opens on it.
            objWorkSheet = objWorkBook.Sheets(1)
            objWorkSheet.Select()
            ' With alerts off, SaveAs replaces the existing file without asking for confirmation.
            ' Alerts are turned back on right after the save.
            objExcel.DisplayAlerts = False
            objWorkBook.SaveAs(sLocation & "\" & sFileName & ".xls", True, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Excel.XlSaveAsAccessMode.xlNoChange, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value)
            objExcel.DisplayAlerts = True
            gf_KillExcelProcess(objExcel, objWorkBook)
            lngMessage = MessageBox.Show(resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            Dim startInfo As New ProcessStartInfo

            'Open file into work sheet to view
            If lngMessage = MsgBoxResult.Yes Then
                ' UseShellExecute opens the .xls with whatever program the system has associated
                ' with that file type.
                startInfo.UseShellExecute = True
                startInfo.FileName = sLocation & "\" & sFileName & ".xls"
                Diagnostics.Process.Start(startInfo)
            End If

        Catch IOEx As Exception
            ' Excel is closed on every failure path, so no hidden instance is left behind after an
            ' error.
            gf_KillExcelProcess(objExcel, objWorkBook)
            If IOEx.GetType.ToString = "System.IO.IOException" Then
                gclsError.gf_ErrorHandler(IOEx.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If

            gf_SaveExcelFile = False
        End Try
    End Function


#End Region
End Class
