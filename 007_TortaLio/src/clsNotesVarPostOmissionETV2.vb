' Builds the variance posting journal omission error tracking report for a group's entities and
' saves it as an Excel workbook. The first gf_IntializeForm overload fills the period lookup and
' an entity grid that has Progress, Status and Select columns. gf_Validate checks that a period, a
' file name and at least one entity are chosen. gf_ProcessData runs the report stored procedure
' for one entity, and gf_GenerateReportMainDataSet appends its rows to the table that the DataSet
' overload of gf_IntializeForm shapes. gf_LoadSegmentErrorReport exports that table to an .xls
' file and lays out each sheet through Excel automation, then gf_SaveExcelFile saves it, closes
' Excel and offers to open the file.
Imports System.Reflection
Imports FMergeBusiness
Imports DrateTix
Imports MelbeTor
Imports Microsoft.Reporting.WinForms

Imports FMergeControl.clsExtendedControl
Imports ValsaNo.clsValidation

Public Class clsNotesVarPostOmissionETV2
    Inherits clsData

    'Code Added in Version 7.6.3.2

    Public pgTransactionYearType As String

    ''' <summary>
    ''' Replaced by a new instance on each export in gf_LoadSegmentErrorReport.
    ''' </summary>
    Dim gclsReport As New clsReportView
    ''' <summary>
    ''' Holds the last Yes/No answer from the open-file prompt in gf_SaveExcelFile.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

    Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Overrides Function gf_IntializeForm() As Boolean

    End Function

    Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Overrides Function gf_SaveRecord() As Boolean

    End Function

    Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' The period lookup and label are filled only when they are passed, and the entity grid is
    ''' loaded only when dgvSummary is given. The grid is bound to the group's entities of the
    ''' requested type, sorted, trimmed of hidden columns and extended with three UI columns. Any
    ''' error is caught and dropped, and the function sets no result of its own.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef IEntityType As Integer, ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try

            pgTransactionYearType = TransactionYearType

            If Not cboPeriod Is Nothing Then
                clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            End If

            If lblPeriod IsNot Nothing Then
                lblPeriod.Text = TransactionYearType

            End If

            Dim sqlSelectCommParam As SqlClient.SqlParameter
            Dim sqlSelectCommParamtype As SqlClient.SqlParameter
            Dim strProcedure As String
            Dim objDataSet As DataSet
            'Loading the entity list
            If Not dgvSummary Is Nothing Then

                sqlSelectCommParam = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
                sqlSelectCommParamtype = New SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)

                strProcedure = "Finproc_M_Entity_MainSelect"
                sqlSelectCommParam.Value = GroupId
                sqlSelectCommParamtype.Value = IEntityType

                ' Passes GroupId and the requested entity type. The grid code below looks up
                ' Fin_Entity_Main_Code, Group_Code, GroupName, TrxDate,
                ' Imediate_Holding_Company_Code, IsGroup, Description and EntityType by name, so
                ' the first result table must carry them.
                objDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcedure, sqlSelectCommParam, sqlSelectCommParamtype)

                Dim lDataTable As DataTable = New DataTable
                With objDataSet
                    If .Tables.Count > 0 Then

                        lDataTable = .Tables(0).Clone
                        Dim lDataView As DataView
                        lDataView = New DataView(.Tables(0))

                        'To sort display as alphabetical order
                        lDataView.Sort = "Description, GroupName"
                        ' ToTable copies the view in its sorted order, replacing the Clone above,
                        ' so the grid shows entities ordered by Description and then GroupName.
                        lDataTable = lDataView.ToTable("")
                    End If
                End With
                ' Columns are cleared before rebinding so that columns added by an earlier call do
                ' not remain next to the new ones.
                dgvSummary.Columns.Clear()

                With dgvSummary

                    .DataSource = lDataTable

                    .Refresh()

                    .Columns("Fin_Entity_Main_Code").Visible = False
                    .Columns("Group_Code").Visible = False
                    .Columns("GroupName").Visible = False
                    .Columns("TrxDate").Visible = False
                    .Columns("Imediate_Holding_Company_Code").Visible = False
                    .Columns("IsGroup").Visible = False

                    .Columns("Description").HeaderText = "Company"

                    .Columns("EntityType").HeaderText = "Entity Type"
                    ' Widths scale with header length: "Entity Type" has 11 characters, giving 55,
                    ' and "Company" below has 7, giving 280.
                    .Columns("EntityType").Width = Len(.Columns("EntityType").HeaderText) * 5

                    .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 40

                    .Columns("Description").ReadOnly = True
                    .Columns("GroupName").ReadOnly = True
                    .Columns("EntityType").ReadOnly = True

                    ' Insert uses fixed positions 8, 9 and 10, so the bound table must supply at
                    ' least eight visible-or-hidden columns. With fewer, Insert throws and the
                    ' catch ends the setup.
                    .Columns.Insert(8, New FMerge_DataGridViewEntry.ProgressColumn())
                    .Columns(8).HeaderText = "Progress"
                    .Columns(8).Name = "Progress"
                    ' "Progress" has 8 characters, so 8 × 16 = 128; "Status" below gives 6 × 21 =
                    ' 126.
                    .Columns(8).Width = Len(.Columns(8).HeaderText) * 16
                    .Columns(8).ReadOnly = True

                    .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_TextBox())
                    .Columns(9).HeaderText = "Status"
                    .Columns(9).Name = "Status"
                    .Columns(9).Width = Len(.Columns(9).HeaderText) * 21
                    .Columns(9).ReadOnly = True

                    .Columns.Insert(10, New DataGridViewCheckBoxColumn())
                    .Columns(10).HeaderText = "Select"
                    ' Width is computed from column 8's header, "Progress", giving 8 × 15 = 120.
                    .Columns(10).Width = Len(.Columns(8).HeaderText) * 15
                    .Columns(10).Name = "Select"
                    ' Select is the only editable column added here, and gf_Validate reads it by
                    ' this name.
                    .Columns(10).ReadOnly = False

                End With
                dgvSummary.RowHeadersVisible = False

            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Replaces every table in objDataSet with one empty table whose column names match those that
    ''' gf_GenerateReportMainDataSet writes, so it must run before that method. The three amount
    ''' columns are Decimal and all the others are String.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef objDataSet As DataSet) As Boolean

        Dim ldt As DataTable

        Try
            ldt = New DataTable

            With ldt
                .Columns.Add("EntityID", GetType(String))
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityShortName", GetType(String))

                .Columns.Add("Fin_Notes_MVarianceCode", GetType(String))
                .Columns.Add("NTAVarianceDesc", GetType(String))

                .Columns.Add("Fin_Notes_Code", GetType(String))
                .Columns.Add("Notes_Main_Description", GetType(String))

                .Columns.Add("Fin_SourceNotes_SubCategory_Code", GetType(String))
                .Columns.Add("Fin_SourceNotes_SubTranx_Code", GetType(String))

                .Columns.Add("SourceCellCode", GetType(String))
                .Columns.Add("SourceCell", GetType(String))
                .Columns.Add("SourceCellDescription", GetType(String))

                .Columns.Add("Fin_TargetNotes_SubCategory_Code", GetType(String))
                .Columns.Add("Fin_TargetNotes_SubTranx_Code", GetType(String))

                .Columns.Add("TargetCellCode", GetType(String))
                .Columns.Add("TargetCell", GetType(String))
                .Columns.Add("TargetCellDescription", GetType(String))

                .Columns.Add("Forex_ImportValue", GetType(Decimal))
                .Columns.Add("VariancePostJEAmt", GetType(Decimal))
                .Columns.Add("VarianceAmt", GetType(Decimal))

                .Columns.Add("ErrorMsg", GetType(String))
            End With

            With objDataSet
                ' Clearing first puts the new table at index 0, where the report builder and the
                ' export read it.
                .Tables.Clear()
                .Tables.Add(ldt)

            End With
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Checks the period, then the file name, then the entity selection, and stops at the first
    ''' failure, so only one error shows at a time. Period and file name errors go through
    ''' ErrorProvider, while a missing selection is shown as ErrorText on the first grid row. An
    ''' exception makes the result False.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider,
                         ByRef cboPeriod As FMerge_LookUp,
                         ByRef txtFileName As TextBox,
                         ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Dim lintRowCount As Integer
        Dim lintRowIndex As Integer
        Dim lintentitySelected As Integer

        Try
            Call ErrorProvider.Clear()
            gf_Validate = True

            'Validate Period
            If Not cboPeriod Is Nothing Then
                If cboPeriod.Text.Trim = "" Then
                    Call ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'To check File Name is empty
            If txtFileName.Text.Trim = "" Then
                Call ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                gf_Validate = False
                Exit Function
            End If

            If Not dgvDetails Is Nothing Then
                lintentitySelected = 0
                With dgvDetails

                    ' A grid with zero rows skips the selection check entirely and passes.
                    If .Rows.Count > 0 Then
                        ' Counts unticked rows until a ticked one is found, then resets the count
                        ' to 0 and stops. With three rows and none ticked, the count ends at 3 and
                        ' validation fails. If row 2 is ticked, the count becomes 0 and the check
                        ' passes.
                        For lintRowIndex = 0 To .Rows.Count - 1
                            If .Rows(lintRowIndex).Cells("Select").Value = True Then
                                lintentitySelected = 0
                                Exit For
                            Else
                                lintentitySelected = lintentitySelected + 1
                            End If
                        Next

                        If lintentitySelected > 0 Then
                            .Rows(0).Cells("Select").ErrorText = resourcesError.GetString("InvalidcboEntity")
                            gf_Validate = False
                            Exit Function

                        End If

                    End If
                End With

            End If

        Catch ex As Exception

            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Runs the error tracking procedure for one entity and returns its DataSet through lDataSet.
    ''' blnContinue is only ever set to False, when the first table has no rows; otherwise the
    ''' caller's value is kept. Errors are reported through gclsError and return False.
    ''' </summary>
    Function gf_ProcessData(ByRef sEntityCode As String, _
                            ByRef cboPeriod As FMerge_LookUp, _
                            ByRef cboTemplate As FMerge_LookUp, _
                            ByRef chkAllTemplate As CheckBox, _
                            ByRef chkTemplatePlan As CheckBox, _
                            ByRef lDataSet As DataSet, _
                            ByRef blnContinue As Boolean, _
                            ByRef rdYTD As RadioButton, _
                            ByRef rdPeriod As RadioButton) As Boolean

        Try

            gf_ProcessData = True


            Dim sqlAllTemplateParam As SqlClient.SqlParameter
            Dim sqlTemplatePlanParam As SqlClient.SqlParameter
            Dim sqlFinPeriodCodeParam As SqlClient.SqlParameter
            Dim sqlEntityCodeParam As SqlClient.SqlParameter
            Dim sqlGroupCodeParam As SqlClient.SqlParameter
            Dim sqlFinTemplateCodeParam As SqlClient.SqlParameter
            Dim sqlYTDParam As SqlClient.SqlParameter
            Dim sqlPeriodParam As SqlClient.SqlParameter

            Dim strProcedure As String


            strProcedure = "Finproc_Rpt_Notes_VarPostJrOmissionErrorTrackV2"

            sqlGroupCodeParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sqlEntityCodeParam = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sqlFinPeriodCodeParam = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            sqlAllTemplateParam = New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            sqlFinTemplateCodeParam = New SqlClient.SqlParameter("@FinTemplateCode", SqlDbType.Int)
            sqlTemplatePlanParam = New SqlClient.SqlParameter("@blnTemplatePlan", SqlDbType.Bit)
            sqlYTDParam = New SqlClient.SqlParameter("@bYTD", SqlDbType.Bit)
            sqlPeriodParam = New SqlClient.SqlParameter("@bSelectedPeriod", SqlDbType.Bit)

            sqlGroupCodeParam.Value = GroupId
            sqlEntityCodeParam.Value = sEntityCode
            ' The period code is taken through the lookup's Text member with the column name
            ' Fin_Period_Code as its argument; the template codes below are read the same way.
            sqlFinPeriodCodeParam.Value = cboPeriod.Text("Fin_Period_Code")

            sqlAllTemplateParam.Value = chkAllTemplate.Checked

            ' Covers three template cases. All templates sends code 0 with plan flag 0. A single
            ' template sends its Fin_Notes_Code with flag 0. A template plan sends
            ' Fin_Notes_TemplatePlan_Code with flag 1. chkTemplatePlan is ignored when all
            ' templates is ticked.
            If chkAllTemplate.Checked = True Then
                sqlFinTemplateCodeParam.Value = 0
                sqlTemplatePlanParam.Value = 0
            Else
                If Not chkTemplatePlan.Checked = True Then
                    sqlFinTemplateCodeParam.Value = cboTemplate.Text("Fin_Notes_Code")
                    sqlTemplatePlanParam.Value = 0
                Else
                    sqlFinTemplateCodeParam.Value = cboTemplate.Text("Fin_Notes_TemplatePlan_Code")
                    sqlTemplatePlanParam.Value = 1
                End If
            End If

            ' The YTD and period flags are set as a pair. If neither radio is checked, both
            ' parameters keep no value; if both were checked, the period branch runs last and
            ' wins.
            If rdYTD.Checked = True Then
                sqlYTDParam.Value = 1
                sqlPeriodParam.Value = 0
            End If

            If rdPeriod.Checked = True Then
                sqlYTDParam.Value = 0
                sqlPeriodParam.Value = 1
            End If


            ' For a stored procedure call the parameters are matched by their names, so the order
            ' listed here does not have to follow the procedure's signature.
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcedure, sqlGroupCodeParam, sqlEntityCodeParam, sqlFinPeriodCodeParam, sqlAllTemplateParam, _
                                                                                         sqlFinTemplateCodeParam, sqlTemplatePlanParam, sqlYTDParam, sqlPeriodParam)

            With lDataSet

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        ' A result with no tables leaves blnContinue unchanged; only an empty
                        ' first table tells the caller to stop.
                        If .Rows.Count = 0 Then
                            blnContinue = False
                        End If
                    End With

                End If

            End With

        Catch ex As Exception

            gf_ProcessData = False
            Call gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Appends every row of lDataset's first table to lMainReportDataSet's first table field by
    ''' field, so it can be called once per entity and rows build up across entities. The target
    ''' must already have the columns from the DataSet overload of gf_IntializeForm. If a copy
    ''' fails, rows added before it stay and the result is False.
    ''' </summary>
    Function gf_GenerateReportMainDataSet(ByRef lMainReportDataSet As DataSet, ByRef lDataset As DataSet) As Boolean

        Dim lintRowIndex As Integer
        Dim lDataTable As DataTable
        Dim lDataRow As DataRow

        Try

            gf_GenerateReportMainDataSet = True

            With lDataset

                If .Tables.Count > 0 Then

                    lDataTable = .Tables(0)

                    For lintRowIndex = 0 To lDataTable.Rows.Count - 1
                        With lDataTable.Rows(lintRowIndex)

                            lDataRow = lMainReportDataSet.Tables(0).NewRow

                            lDataRow("EntityID") = .Item("EntityID")
                            lDataRow("Entity") = .Item("Entity")
                            lDataRow("EntityShortName") = .Item("EntityShortName")
                            lDataRow("Fin_Notes_MVarianceCode") = .Item("Fin_Notes_MVarianceCode")
                            lDataRow("NTAVarianceDesc") = .Item("NTAVarianceDesc")

                            lDataRow("Fin_Notes_Code") = .Item("Fin_Notes_Code")
                            lDataRow("Notes_Main_Description") = .Item("Notes_Main_Description")

                            lDataRow("Fin_SourceNotes_SubCategory_Code") = .Item("Fin_SourceNotes_SubCategory_Code")
                            lDataRow("Fin_SourceNotes_SubTranx_Code") = .Item("Fin_SourceNotes_SubTranx_Code")

                            lDataRow("SourceCellCode") = .Item("SourceCellCode")
                            lDataRow("SourceCell") = .Item("SourceCell")
                            lDataRow("SourceCellDescription") = .Item("SourceCellDescription")

                            lDataRow("Fin_TargetNotes_SubCategory_Code") = .Item("Fin_TargetNotes_SubCategory_Code")
                            lDataRow("Fin_TargetNotes_SubTranx_Code") = .Item("Fin_TargetNotes_SubTranx_Code")

                            lDataRow("TargetCellCode") = .Item("TargetCellCode")
                            lDataRow("TargetCell") = .Item("TargetCell")
                            lDataRow("TargetCellDescription") = .Item("TargetCellDescription")

                            ' The three amounts pass through IsDBNumberNull before landing in the
                            ' Decimal columns, while the other fields are copied as they are.
                            lDataRow("Forex_ImportValue") = IsDBNumberNull(.Item("Forex_ImportValue"))
                            lDataRow("VariancePostJEAmt") = IsDBNumberNull(.Item("VariancePostJEAmt"))
                            lDataRow("VarianceAmt") = IsDBNumberNull(.Item("VarianceAmt"))
                            lDataRow("ErrorMsg") = .Item("ErrorMsg")

                            lMainReportDataSet.Tables(0).Rows.Add(lDataRow)

                        End With

                    Next
                End If

            End With

        Catch ex As Exception

            gf_GenerateReportMainDataSet = False

        End Try

    End Function

    ''' <summary>
    ''' Exports the collected rows to sLocation\sFileName.xls through the report viewer, then
    ''' reopens the file in Excel to name and lay out each sheet before gf_SaveExcelFile saves it.
    ''' If the table has no rows, the user sees the NoErrorFound message and the result stays False.
    ''' If there is no table at all, nothing happens.
    ''' </summary>
    Function gf_LoadSegmentErrorReport(ByRef lMainReportDataSet As DataSet, ByRef sLocation As String, ByRef sFileName As String) As Boolean

        Dim oWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim oRange As Microsoft.Office.Interop.Excel.Range
        Dim oExcel As Microsoft.Office.Interop.Excel.Application
        Dim owb As Microsoft.Office.Interop.Excel.Workbook

        Dim sFileType As String = ""

        Dim lReportViewer As ReportViewer
        Dim sXMLSource As String
        Dim sReportPath As String

        Dim pid As IntPtr

        Try

            sFileType = ""

            lReportViewer = New ReportViewer

            sReportPath = ""

            gclsReport = New clsReportView
            sReportPath = "Rpt_Notes_VarPost_Jr_Omission_ETV2.rdlc"
            sXMLSource = "DS_Temp_Rpt_QuanliyingSummary"
            sFileType = "NTFS Variance Posting Entry Error Tracking Report"


            Dim strYearLabel As String
            Dim strHeaderCompany As String
            strHeaderCompany = GroupName
            strYearLabel = resourcesError.GetString("PLReportYearly")

            If lMainReportDataSet.Tables.Count > 0 Then
                If lMainReportDataSet.Tables(0).Rows.Count > 0 Then

                    ' The export runs only when the folder check passes, but the workbook below is
                    ' opened regardless of that check.
                    If CheckFolderExists(sLocation) = True Then

                        Call gclsReport.gf_ExportExcel(lReportViewer, lMainReportDataSet, sFileType, sXMLSource, sReportPath, strHeaderCompany, strYearLabel, sLocation, sFileName)

                    End If


                    oExcel = New Microsoft.Office.Interop.Excel.Application
                    ' The path is built the same way in gf_SaveExcelFile, so both refer to the
                    ' exported file.
                    owb = oExcel.Workbooks.Open(sLocation & "\" & sFileName & ".xls")
                    oExcel.Visible = False

                    Try

                        For Each oWorksheet In owb.Worksheets
                            oWorksheet.Activate()

                            oExcel.ActiveWindow.DisplayGridlines = True

                            ' Cells(2) of the one-cell range A1 is the cell below it, A2, so each
                            ' sheet is named after A2's text, and row 2 is then deleted.
                            oRange = oWorksheet.Range("A1")

                            'Rename the sheet
                            oWorksheet.Name = oRange.Cells(2).text

                            oExcel.ActiveWindow.DisplayGridlines = True

                            oWorksheet.Cells(1, 1).select()

                            oWorksheet.Range("A2", "A2").EntireRow.Delete()

                            ' Only columns A to F are left aligned.
                            oWorksheet.Columns(1).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            oWorksheet.Columns(2).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            oWorksheet.Columns(3).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            oWorksheet.Columns(4).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            oWorksheet.Columns(5).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            oWorksheet.Columns(6).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft

                            'http://support.microsoft.com/kb/306022
                            oExcel.ActiveWindow.FreezePanes = False

                            ' Unfreezing first clears any earlier split, so the new freeze point
                            ' is taken from the selection below.
                            oWorksheet.Cells(1, 1).Select()

                            'Set focus on Future, the data should be change when add remove row item in template
                            oWorksheet.Range("E5", Missing.Value).Select()
                            ' Freezing with E5 selected keeps rows 1 to 4 and columns A to D in
                            ' place while scrolling.
                            oExcel.ActiveWindow.FreezePanes = True

                        Next
                    Catch ex As Exception
                        ' On a sheet error Excel is shut down and the exception is rethrown for
                        ' the outer catch to report. oExcel is cleared so that catch does not kill
                        ' Excel a second time.
                        Call gf_KillExcelProcess(oExcel, owb)
                        oExcel = Nothing
                        Throw
                    End Try

                    ' gf_SaveExcelFile replaces oWorksheet with the first sheet, so it does not
                    ' matter which sheet the loop ended on.
                    gf_LoadSegmentErrorReport = gf_SaveExcelFile(oExcel, oWorksheet, owb, sLocation, sFileName, pid)
                Else
                    Call gclsError.gf_ErrorHandler(resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            End If


        Catch ex As Exception
            ' An IOException is shown as a plain message, any other error goes to the general
            ' error handler, and the function returns False.
            If oExcel IsNot Nothing Then Call gf_KillExcelProcess(oExcel, owb)
            ' An IOException is shown as a plain message. Any other error goes to the general
            ' error handler. The function returns False.
            If ex.GetType.ToString = "System.IO.IOException" Then
                Call gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Else
                Call gclsError.gf_ErrorHandler(ex, True)
            End If
            gf_LoadSegmentErrorReport = False
        End Try
    End Function

    ''' <summary>
    ''' Selects the first sheet so the saved workbook opens there, saves without Excel's overwrite
    ''' prompt, closes Excel, then asks the user whether to open the file. It returns True once the
    ''' prompt is handled. On error, Excel is killed, only an IOException is shown to the user, and
    ''' the result is False.
    ''' </summary>
    Function gf_SaveExcelFile(ByRef objExcel As Microsoft.Office.Interop.Excel.Application, ByRef objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef objWorkBook As Microsoft.Office.Interop.Excel.Workbook, ByRef sLocation As String, ByRef sFileName As String, ByRef processId As IntPtr) As Boolean
        Try

            objWorkSheet = objWorkBook.Sheets(1)
            objWorkSheet.Select()

            'Prevent when save, the system prompt Message for User confirmation
            objExcel.DisplayAlerts = False
            Dim sPath As String = objWorkBook.Path

            ' A workbook whose Path contains "http" is saved in place with Save. Any other
            ' workbook is written with SaveAs to sLocation\sFileName.xls, replacing the exported
            ' file.
            If Not sPath.Contains("http") Then
                objWorkBook.SaveAs(sLocation & "\" & sFileName & ".xls", True)
            Else
                objWorkBook.Save()
            End If


            'Prevent when save, the system prompt Message for User confirmation
            objExcel.DisplayAlerts = True

            ' Excel is closed before the file is offered, so this automation instance no longer
            ' holds the workbook when it is opened below.
            Call gf_KillExcelProcess(objExcel, objWorkBook)

            lngMessage = MessageBox.Show(resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            Dim ProcessStartInfo As New ProcessStartInfo
            If lngMessage = MsgBoxResult.Yes Then
                ' UseShellExecute opens the .xls with whatever program the system associates with
                ' that extension.
                ProcessStartInfo.UseShellExecute = True
                ProcessStartInfo.FileName = sLocation & "\" & sFileName & ".xls"
                Process.Start(ProcessStartInfo)
            End If
            Return True
        Catch ex As Exception
            Call gf_KillExcelProcess(objExcel, objWorkBook)
            ' Other exception types are not reported here, and the caller only sees False.
            If ex.GetType.ToString = "System.IO.IOException" Then
                Call gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If
            gf_SaveExcelFile = False
        End Try
    End Function

End Class
