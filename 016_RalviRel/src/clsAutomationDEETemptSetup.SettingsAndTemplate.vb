' Looks up, deletes and saves data-extract template setup records, and exports the group's whole
' template setup to an Excel workbook. gf_RetrieveRecord and gf_DeleteRecord act on one template
' identified by its Fin code, while pf_SaveCashFlowSetting and pf_SaveNTFSSetting take rows for
' that code from an in-memory DataTable and insert them through stored procedures.
' gf_ExportTemplate depends on state shared across the class: it first calls gf_ClearDatatable to
' empty and rebuild the column layout of the dtExport tables, then calls
' gf_InitializeExportDataTable, and only after that renders the report from lDSExport. Database
' errors are caught in each method and turned into a False result.
Imports System.Data.SqlClient
Imports RalviRel.GlobalModule
Imports System.Windows.Forms
Imports FMergeBusiness.clsExtended

Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData

#Region "Variable"
#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns the template's code plus its data source and data format codes and descriptions
    ''' through the ByRef arguments, for the given Fin code within the current GroupId. Both
    ''' descriptions come from joins to M_SystemParameter, each narrowed to its own ParameterType,
    ''' so a template whose DataSource or DataFormat has no matching parameter row yields no row at
    ''' all. When nothing matches, the ByRef arguments keep their incoming values and the function
    ''' still returns True; it returns False only when an exception occurs.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sDataSourceCode As String, ByRef sDataSourceDesc As String, _
                                       ByRef sDataFormatCode As String, ByRef sDataFormatDesc As String) As Boolean
        Dim dDataSet As DataSet
        Dim sSQL As String

        Try
            dDataSet = New DataSet

            ' Single quotes in GroupId and sFinCode are doubled before they are embedded, so a
            ' value like O'Neil becomes O''Neil and does not end the SQL literal early. WITH
            ' (NOLOCK) reads the three tables without taking shared locks.
            sSQL = "SELECT Code, A.Description, A.DataSource, B.Description AS DataSourceDesc, " & _
                   "       A.DataFormat, C.Description AS DataFormatDesc " & _
                   "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) " & _
                   "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                   "     A.DataSource = B.ParameterID " & _
                   "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID" & _
                   " WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND B.ParameterType = 'DataExtractExportSource' AND" & _
                   "       C.ParameterType = 'DataExtractExportDataFormat'" & _
                   " AND Fin_DataExtractExport_Tempt_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dDataSet = gf_ExecuteDataset(sSQL)

            ' Only the first row is read. Each Item value is converted to String on assignment, so
            ' a DBNull in any of these columns throws, and control goes to the Catch, which
            ' returns False.
            With dDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCode = .Rows(0).Item("Code")
                            sDataSourceCode = .Rows(0).Item("DataSource")
                            sDataSourceDesc = .Rows(0).Item("DataSourceDesc")
                            sDataFormatCode = .Rows(0).Item("DataFormat")
                            sDataFormatDesc = .Rows(0).Item("DataFormatDesc")
                        End If
                    End With
                End If
            End With

            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Passes the template code to the detail-delete stored procedure. An empty code exits before
    ''' the return value is set, so the caller gets the Boolean default False and the database is
    ''' not touched.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String) As Boolean

        Dim sStoredProcedure As String
        Dim txCode As SqlParameter

        Try

            If sFinCode = "" Then Exit Function

            ' The parameter is typed Int while the value assigned below is a String, so the code
            ' text is converted to an integer when the command is executed.
            txCode = New SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)


            txCode.Value = sFinCode


            sStoredProcedure = "Finproc_M_DataExtractExport_TemptSetup_Detail_Delete"

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, txCode)

            gf_DeleteRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False

        End Try

    End Function

    ''' <summary>
    ''' Inserts the cash-flow options for one template from dtblDEECF. Rows are chosen by template
    ''' code, and only rows whose DataFormat is one of the four listed codes are sent; each
    ''' qualifying row makes one call to the insert procedure. The result starts as True, so a
    ''' template with no matching rows, or none with a listed format, counts as success.
    ''' </summary>
    Private Function pf_SaveCashFlowSetting(ByRef sFinCode As String, ByRef dtblDEECF As DataTable) As Boolean

        Dim drRow As DataRow()
        Dim scFin_DataExtractExport_Tempt_Code, scCFMethod, scPrimaryIntercoCF1, scPrimaryIntercoCF2, scPrimaryIntercoCF3, _
            scPrimaryIntercoCF4, scPrimaryIntercoCF5, scPrimaryIntercoCF6, scPrimaryIntercoCF7, scPrimaryIntercoCF8, _
            scPrimaryIntercoCF9 As SqlParameter
        Dim i As Integer
        Dim sSQL, sStoredProcedure, sDataFormat As String

        Try

            pf_SaveCashFlowSetting = True

            ' DataTable.Select compares the code as quoted text and returns an empty array when
            ' nothing matches, in which case the loop is skipped.
            drRow = dtblDEECF.Select("Fin_DataExtractExport_Tempt_Code = '" & sFinCode & "'")
            If drRow.Length > 0 Then
                For i = 0 To drRow.Length - 1

                    ' A format outside this list is skipped without notice, so adding a cash-flow
                    ' format means adding its code here.
                    sDataFormat = drRow(i).Item("DataFormat")
                    If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then

                        sStoredProcedure = "Finproc_M_DataExtractExport_TemptSetup_CashFlow_Insert"

                        ' New parameter objects are built for every qualifying row, so no value
                        ' from one row's call carries into the next.
                        scFin_DataExtractExport_Tempt_Code = New SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)
                        scCFMethod = New SqlParameter("@CFMethod", SqlDbType.Int)
                        scPrimaryIntercoCF1 = New SqlParameter("@PrimaryIntercoCF1", SqlDbType.Bit)
                        scPrimaryIntercoCF2 = New SqlParameter("@PrimaryIntercoCF2", SqlDbType.Bit)
                        scPrimaryIntercoCF3 = New SqlParameter("@PrimaryIntercoCF3", SqlDbType.Bit)
                        scPrimaryIntercoCF4 = New SqlParameter("@PrimaryIntercoCF4", SqlDbType.Bit)
                        scPrimaryIntercoCF5 = New SqlParameter("@PrimaryIntercoCF5", SqlDbType.Bit)
                        scPrimaryIntercoCF6 = New SqlParameter("@PrimaryIntercoCF6", SqlDbType.Bit)
                        scPrimaryIntercoCF7 = New SqlParameter("@PrimaryIntercoCF7", SqlDbType.Bit)
                        scPrimaryIntercoCF8 = New SqlParameter("@PrimaryIntercoCF8", SqlDbType.Bit)
                        scPrimaryIntercoCF9 = New SqlParameter("@PrimaryIntercoCF9", SqlDbType.Bit)


                        scFin_DataExtractExport_Tempt_Code.Value = sFinCode
                        ' CFMethod is trimmed and handed to an Int parameter, so the grid must
                        ' hold whole-number text for it.
                        scCFMethod.Value = Trim(IsDBStrNull(drRow(i).Item("CFMethod")))

                        ' Each of the nine flags maps the grid text to a bit: the text "Yes" after
                        ' trimming gives 1, and anything else, such as "No" or an empty value,
                        ' gives 0.
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF1"))) = "Yes" Then
                            scPrimaryIntercoCF1.Value = 1
                        Else
                            scPrimaryIntercoCF1.Value = 0
                        End If
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF2"))) = "Yes" Then
                            scPrimaryIntercoCF2.Value = 1
                        Else
                            scPrimaryIntercoCF2.Value = 0
                        End If
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF3"))) = "Yes" Then
                            scPrimaryIntercoCF3.Value = 1
                        Else
                            scPrimaryIntercoCF3.Value = 0
                        End If
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF4"))) = "Yes" Then
                            scPrimaryIntercoCF4.Value = 1
                        Else
                            scPrimaryIntercoCF4.Value = 0
                        End If
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF5"))) = "Yes" Then
                            scPrimaryIntercoCF5.Value = 1
                        Else
                            scPrimaryIntercoCF5.Value = 0
                        End If
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF6"))) = "Yes" Then
                            scPrimaryIntercoCF6.Value = 1
                        Else
                            scPrimaryIntercoCF6.Value = 0
                        End If
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF7"))) = "Yes" Then
                            scPrimaryIntercoCF7.Value = 1
                        Else
                            scPrimaryIntercoCF7.Value = 0
                        End If
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF8"))) = "Yes" Then
                            scPrimaryIntercoCF8.Value = 1
                        Else
                            scPrimaryIntercoCF8.Value = 0
                        End If
                        If Trim(IsDBStrNull(drRow(i).Item("PrimaryIntercoCF9"))) = "Yes" Then
                            scPrimaryIntercoCF9.Value = 1
                        Else
                            scPrimaryIntercoCF9.Value = 0
                        End If

                        ' One insert per qualifying row; if two rows share this template code and
                        ' a listed format, two inserts are made with the same code.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, scFin_DataExtractExport_Tempt_Code, scCFMethod, scPrimaryIntercoCF1, _
                                                  scPrimaryIntercoCF2, scPrimaryIntercoCF3, scPrimaryIntercoCF4, scPrimaryIntercoCF5, _
                                                  scPrimaryIntercoCF6, scPrimaryIntercoCF7, scPrimaryIntercoCF8, scPrimaryIntercoCF9)

                    End If

                Next i
            End If

        Catch ex As Exception
            ' An exception ends the loop at the failing row, so later rows are not sent; it is
            ' reported through the error handler and the result becomes False.
            pf_SaveCashFlowSetting = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts note links for one template from dtblDEENTFS, following the same pattern as the
    ''' cash-flow save: rows are chosen by template code, filtered by DataFormat, and each
    ''' qualifying row sends its Fin_Notes_Code with the template code. On an exception it returns
    ''' False and shows no message itself.
    ''' </summary>
    Private Function pf_SaveNTFSSetting(ByRef sFinCode As String, ByRef dtblDEENTFS As DataTable) As Boolean

        Dim drRow As DataRow()
        Dim scFin_DataExtractExport_Tempt_Code, scFin_Notes_Code As SqlParameter
        Dim i As Integer
        Dim sSQL, sStoredProcedure, sDataFormat As String

        Try

            pf_SaveNTFSSetting = True

            drRow = dtblDEENTFS.Select("Fin_DataExtractExport_Tempt_Code = '" & sFinCode & "'")
            If drRow.Length > 0 Then
                For i = 0 To drRow.Length - 1

                    sDataFormat = drRow(i).Item("DataFormat")
                    ' Nineteen DataFormat codes qualify for notes; a row with any other format is
                    ' skipped without notice.
                    If sDataFormat = "4100" Or sDataFormat = "4220" Or _
                       sDataFormat = "4250" Or sDataFormat = "4260" Or sDataFormat = "4315" Or _
                       sDataFormat = "4335" Or sDataFormat = "4365" Or sDataFormat = "4430" Or _
                       sDataFormat = "4460" Or sDataFormat = "4480" Or sDataFormat = "4525" Or _
                       sDataFormat = "4545" Or sDataFormat = "4575" Or sDataFormat = "4620" Or _
                       sDataFormat = "4650" Or sDataFormat = "4680" Or sDataFormat = "4715" Or _
                       sDataFormat = "4765" Or sDataFormat = "4785" Then

                        sStoredProcedure = "Finproc_M_DataExtractExport_TemptSetup_Notes_Insert"

                        scFin_DataExtractExport_Tempt_Code = New SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)
                        scFin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)


                        scFin_DataExtractExport_Tempt_Code.Value = sFinCode
                        ' Fin_Notes_Code is trimmed and sent to an Int parameter, so it must hold
                        ' whole-number text.
                        scFin_Notes_Code.Value = Trim(IsDBStrNull(drRow(i).Item("Fin_Notes_Code")))

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, scFin_DataExtractExport_Tempt_Code, scFin_Notes_Code)
                    End If

                Next i
            End If

        Catch ex As Exception
            pf_SaveNTFSSetting = False
        End Try

    End Function

    ''' <summary>
    ''' Builds the output file name, asks before overwriting, resets and refills the shared export
    ''' tables, renders the RDLC report to Excel, renames the worksheet and writes an audit entry.
    ''' The result is set to True up front and becomes False when initialization fails, the audit
    ''' insert fails or an exception is caught.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Dim lyesno As DialogResult
        Dim viewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim rptDataSetName, rptFileName, rptProcName, sDefaultPath, sFileName, sParameterName As String
        Try
            gf_ExportTemplate = True

            sDefaultPath = txtDefaultLoc.Text.Trim

            ' The default name is used when the checkbox is ticked or the name box is blank. For
            ' example, with GroupName "North" it gives "DEnE_TemptSetup_Automation_ North",
            ' keeping the space after the underscore, before gs_ReplaceFileNameNotAllowSpecialChar
            ' is applied.
            If chkDefaultName.Checked Or txtFileName.Text.Trim = "" Then
                sFileName = "DEnE_TemptSetup_Automation_ " & GroupName
            Else
                sFileName = txtFileName.Text.Trim
            End If
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' The check appends .xls to the folder and name, so C:\Out with "Report" tests
            ' C:\Out\Report.xls. Any answer other than Yes shows a message and exits, and because
            ' the result was already True, the caller sees True even though nothing was written.
            If System.IO.File.Exists(sDefaultPath & "\" & sFileName & ".xls") Then
                lyesno = gclsError.gf_DialogResult("OverWriteExcel")
                If lyesno <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Exit Function
                End If
            End If
            ' The order matters: the tables are emptied and given their columns before
            ' gf_InitializeExportDataTable runs, and a False from it stops the export before any
            ' file is written.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            sParameterName = ""
            ' A new ReportViewer is created only for rendering. The three rpt names identify the
            ' dataset, the RDLC file and the procedure that gf_ExecuteExcel uses with lDSExport.
            viewer = New Microsoft.Reporting.WinForms.ReportViewer

            rptDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            rptFileName = "DEETemptSetupAutomation.rdlc"
            rptProcName = "DEE_TemptSetup_Automation"

            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, viewer, lDSExport, rptProcName, rptDataSetName, rptFileName, sFileName, "ABC", sParameterName, sDefaultPath, "")
            ' The worksheet is renamed after the workbook has been written, using the same folder
            ' and file name.
            gf_ChangeWorksheetName(sDefaultPath, sFileName)


            ' The audit entry records the form name, folder and file name with the action
            ' "Export". If the insert fails, the result becomes False even though the file already
            ' exists.
            If gf_AuditTrialInsert(sFormName, sDefaultPath, sFileName, Nothing, Nothing, _
                                   Nothing, Nothing, Nothing, Nothing, Nothing, _
                                    Nothing, Nothing, Nothing, Nothing, "Export", False, Nothing) = False Then gf_ExportTemplate = False

        Catch ex As Exception
            ' When the message contains both phrases about the file being used by another process,
            ' it is replaced with a shorter notice that the Excel file is already open. Messages
            ' with any other wording are shown unchanged.
            Dim sMessage As String
            sMessage = ex.Message
            If sMessage.Contains("The process cannot access the file") And sMessage.Contains("because it is being used by another process") Then
                sMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
        End Try
    End Function
    ''' <summary>
    ''' Empties every row and column of the thirteen shared export tables, then re-adds each table's
    ''' column layout, with every column typed String. Any exception here is caught and ignored, so
    ''' the caller goes on to gf_InitializeExportDataTable regardless.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            ' Columns are removed as well as rows, so the Columns.Add calls below do not meet
            ' names that are already present when a second export runs in the same session.
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportSourceFormat.Rows.Clear()
            dtExportSourceFormat.Columns.Clear()
            dtExportSetupOption.Rows.Clear()
            dtExportSetupOption.Columns.Clear()
            dtExportDEEBudget.Rows.Clear()
            dtExportDEEBudget.Columns.Clear()
            dtExportDEESegment.Rows.Clear()
            dtExportDEESegment.Columns.Clear()
            dtExportBizSegment.Rows.Clear()
            dtExportBizSegment.Columns.Clear()
            dtExportCustSegment.Rows.Clear()
            dtExportCustSegment.Columns.Clear()
            dtExportAssetsSegment.Rows.Clear()
            dtExportAssetsSegment.Columns.Clear()
            dtExportDEENTFS.Rows.Clear()
            dtExportDEENTFS.Columns.Clear()
            dtExportNotes.Rows.Clear()
            dtExportNotes.Columns.Clear()
            dtExportDEECF.Rows.Clear()
            dtExportDEECF.Columns.Clear()
            dtExportDEEInterCo.Rows.Clear()
            dtExportDEEInterCo.Columns.Clear()
            dtExportDEEJr.Rows.Clear()
            dtExportDEEJr.Columns.Clear()


            ' The column names added here are the ones code filling these tables must use; because
            ' every column is String, flags such as CurrentYrDataOnly and LatestOnTheLeft are held
            ' as text.
            With dtExportMain
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
                .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
                .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
                .Columns.Add("PrimaryRptGrpEntityDesc", Type.GetType("System.String"))
                .Columns.Add("SecondaryRptGrpEntityDesc", Type.GetType("System.String"))
                .Columns.Add("NoOfYrQtrPeriod", Type.GetType("System.String"))
                .Columns.Add("CurrentYrDataOnly", Type.GetType("System.String"))
                .Columns.Add("LatestOnTheLeft", Type.GetType("System.String"))
            End With

            With dtExportSourceFormat
                .Columns.Add("SourceCode", Type.GetType("System.String"))
                .Columns.Add("SourceDesc", Type.GetType("System.String"))
                .Columns.Add("FormatCode", Type.GetType("System.String"))
                .Columns.Add("FormatDesc", Type.GetType("System.String"))
            End With

            With dtExportSetupOption
                .Columns.Add("PrimaryRptGrpEntity", Type.GetType("System.String"))
                .Columns.Add("SecondaryRptGrpEntity", Type.GetType("System.String"))
                .Columns.Add("BudgetPlan", Type.GetType("System.String"))
                .Columns.Add("BudgetJrActual1", Type.GetType("System.String"))
                .Columns.Add("BudgetJrActual2", Type.GetType("System.String"))
                .Columns.Add("SegmentType", Type.GetType("System.String"))
                .Columns.Add("Segment", Type.GetType("System.String"))
                .Columns.Add("CFMethod", Type.GetType("System.String"))
            End With

            With dtExportDEEBudget
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
                .Columns.Add("BudgetPlan", Type.GetType("System.String"))
                .Columns.Add("BudgetJrActual1", Type.GetType("System.String"))
                .Columns.Add("BudgetJrActual2", Type.GetType("System.String"))
            End With

            With dtExportDEESegment
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
                .Columns.Add("SegmentType", Type.GetType("System.String"))
                .Columns.Add("Segment", Type.GetType("System.String"))
                .Columns.Add("SegmentListing", Type.GetType("System.String"))
            End With

            ' The business, customer and assets segment tables share the same three-column layout
            ' of segmentation code, segment code and description.
            With dtExportBizSegment
                .Columns.Add("Fin_SegmentationCode", Type.GetType("System.String"))
                .Columns.Add("SegmentCode", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportCustSegment
                .Columns.Add("Fin_SegmentationCode", Type.GetType("System.String"))
                .Columns.Add("SegmentCode", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportAssetsSegment
                .Columns.Add("Fin_SegmentationCode", Type.GetType("System.String"))
                .Columns.Add("SegmentCode", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportDEENTFS
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
            End With

            With dtExportNotes
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
            End With

            ' The nine PrimaryIntercoCF columns use the same names that pf_SaveCashFlowSetting
            ' reads from its grid table.
            With dtExportDEECF
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
                .Columns.Add("CFMethod", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF1", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF2", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF3", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF4", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF5", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF6", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF7", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF8", Type.GetType("System.String"))
                .Columns.Add("PrimaryIntercoCF9", Type.GetType("System.String"))
            End With

            With dtExportDEEInterCo
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
                .Columns.Add("InterCoExcludeGrpJr", Type.GetType("System.String"))
            End With

            With dtExportDEEJr
                .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
                .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
                .Columns.Add("JrChangePLDivtoRE", Type.GetType("System.String"))
                .Columns.Add("JrExcludeAutoReversal", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
