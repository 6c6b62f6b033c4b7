' Saves XBRL item rows to the database through a stored procedure and exports an Excel template of
' those items. The save path walks a DataTable row by row, writing an audit entry and then calling
' the insert procedure for each row. The export path picks a file name and confirms any overwrite.
' It then rebuilds the shared export tables, fills them through gf_InitializeExportDataTable,
' renders the report to Excel and renames the worksheets. Both functions return True on success
' and False when a step fails or an exception is caught.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class clsAutomationXBRLItem
    Inherits clsData

    ''' <summary>
    ''' The parameter objects are created once and reused for every row, with their values
    ''' overwritten on each pass. An empty table skips the loop and returns True. The first failing
    ''' row ends the function with False, and rows already sent earlier are not undone here.
    ''' </summary>
    Private Function gf_SaveXBRLItem(ByRef dtblXBRLItem As DataTable, ByRef cboXBRLSet As FMerge_LookUp) As Boolean
        Dim ls_SQL As String
        Dim cmd_XBRLItemCode As New SqlClient.SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)
        Dim cmd_GroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim cmd_XBRLItem As New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
        Dim cmd_XBRLItemDescription As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
        Dim cmd_XBRLSecCode As New SqlClient.SqlParameter("@Fin_XBRL_Section_Code", SqlDbType.Int)
        Dim cmd_XBRLElementID As New SqlClient.SqlParameter("@ElementID", SqlDbType.NVarChar, 255)
        Dim cmd_XBRLElementLabel As New SqlClient.SqlParameter("@ElementLabel", SqlDbType.NVarChar, 255)
        Dim cmd_Remarks As New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
        Dim cmd_AmountType As New SqlClient.SqlParameter("@AmountType", SqlDbType.Int)
        Dim cmd_ValueType As New SqlClient.SqlParameter("@ValueType", SqlDbType.Int)
        Dim cmd_XBRLItemCodeReturn As New SqlClient.SqlParameter("@Fin_XBRL_Item_CodeReturn", SqlDbType.Int)
        Dim iRowLoop As Integer
        Try
            gf_SaveXBRLItem = True
            ls_SQL = "Finproc_M_XBRL_ItemInsert"
            With dtblXBRLItem
                If .Rows.Count > 0 Then
                    For iRowLoop = 0 To .Rows.Count - 1
                        ' The item code input is 0 on every row. The output parameter is set back
                        ' to Output direction and reset on each pass before the call.
                        cmd_XBRLItemCodeReturn.Direction = ParameterDirection.Output : cmd_XBRLItemCodeReturn.Value = "" : cmd_XBRLItemCode.Value = 0
                        ' GroupId is read from the class, so every row in one call is saved under
                        ' the same group.
                        cmd_GroupCode.Value = GroupId : cmd_XBRLItem.Value = clsExtended.IsDBStrNull(.Rows(iRowLoop)("Code"))
                        cmd_XBRLItemDescription.Value = clsExtended.IsDBStrNull(.Rows(iRowLoop)("Description")) : cmd_XBRLSecCode.Value = clsExtended.IsDBStrNull(.Rows(iRowLoop)("Fin_XBRL_Section_Code"))
                        cmd_XBRLElementID.Value = clsExtended.IsDBStrNull(.Rows(iRowLoop)("ElementID"))
                        cmd_XBRLElementLabel.Value = clsExtended.IsDBStrNull(.Rows(iRowLoop)("ElementLabel"))
                        cmd_Remarks.Value = clsExtended.IsDBStrNull(.Rows(iRowLoop)("Remarks"))
                        ' When the AmountType cell reads as an empty string, 0 is sent; otherwise
                        ' the raw cell value is passed. For example, a blank cell gives 0 and a
                        ' cell holding 2 gives 2.
                        If clsExtended.IsDBStrNull(.Rows(iRowLoop)("AmountType")) = "" Then cmd_AmountType.Value = 0 Else cmd_AmountType.Value = .Rows(iRowLoop)("AmountType")
                        cmd_ValueType.Value = clsExtended.IsDBStrNull(.Rows(iRowLoop)("ValueType"))
                        ''Audit Trail
                        If clsExtended.gf_AuditTrialInsert("M_XBRL_Item", "", "", "", cmd_XBRLItem.Value _
                                                         , "", "", "", "" _
                                                         , cboXBRLSet.Text("Code"), clsExtended.IsDBStrNull(.Rows(iRowLoop)("SectionCode")), "", "" _
                                                         , "", "Insert", True, "") = False Then
                            ' The audit entry is written before the insert, so a failed audit
                            ' stops this row and all later rows from being inserted.
                            gf_SaveXBRLItem = False
                            Exit Function
                        End If
                        ' A zero result from gf_ExecuteStoredProcedure counts as a failed insert
                        ' for this row.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, ls_SQL, cmd_XBRLItemCode, cmd_GroupCode _
                                                     , cmd_XBRLItem, cmd_XBRLItemDescription, cmd_XBRLSecCode, cmd_XBRLElementID, cmd_XBRLElementLabel _
                                                     , cmd_Remarks, cmd_AmountType, cmd_ValueType, cmd_XBRLItemCodeReturn) = 0 Then
                            gf_SaveXBRLItem = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Errors are reported through the shared handler, and the function then returns False
            ' instead of rethrowing.
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveXBRLItem = False
        End Try
    End Function
    ''' <summary>
    ''' sFileName holds the target folder taken from txtDefaultLoc, and sModuleName holds the file
    ''' name without its extension. The steps must run in order: choose the name, check for an
    ''' overwrite, initialize, rebuild the tables, fill them, write Excel, rename the worksheets,
    ''' then audit.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, ByRef cboXBRLSet As FMerge_LookUp, ByRef txtFileName As FMerge_TextBox _
                                      , ByRef chkDefaultName As CheckBox, ByRef chkWithRecord As CheckBox, ByRef sFormName As String) As Boolean
        Dim dsResult As DialogResult
        Dim sRpClass, sDataSetName, sFileName As String
        Dim sUniqueColumn As String
        Dim sExcludedWS As String
        Try
            gf_ExportTemplate = True
            sFileName = txtDefaultLoc.Text.Trim()
            ' Both values start as "0" and are handed to gf_IntializeForm before
            ' gf_InitializeExportDataTable receives them.
            Dim sTitleInRange As String = "0"
            Dim sBlankLineCount As String = "0"
            ''For select file name and location
            Dim sModuleName As String
            ' The generated name is used when the checkbox is ticked or the name box is blank. For
            ' example, set text "FY" and group "G1" give "XBRLItem_AutomationTemplate_FY G1",
            ' which is then passed through the special-character replacement.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then sModuleName = "XBRLItem_AutomationTemplate_" & cboXBRLSet.Text & " " & GroupName Else sModuleName = txtFileName.Text.Trim()
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sModuleName)
            ''Check if file already exists
            If System.IO.File.Exists(sFileName & "\" & sModuleName & ".xls") = True Then
                ' Any answer other than Yes shows a notice and returns False before any table is
                ' touched.
                dsResult = gclsError.gf_DialogResult("OverWriteExcel")
                If dsResult <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If
            gf_IntializeForm(cboXBRLSet, sTitleInRange, sBlankLineCount)
            ''Initialize default value to datatable 
            gf_ClearDatatable()
            ' Filling must come after gf_ClearDatatable, because that call has just rebuilt the
            ' columns the rows are written into.
            If gf_InitializeExportDataTable(chkWithRecord, cboXBRLSet, sTitleInRange, sBlankLineCount) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If
            ''Excel setting
            sExcludedWS = ""
            Dim rpDocument As New Microsoft.Reporting.WinForms.ReportViewer
            sRpClass = "XBRLItemAutomation.rdlc"
            sDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            sUniqueColumn = "XBRLAutomation"
            Const sProtectPassword As String = "ABC"
            ' Renders the rdlc report from lDSExport into an .xls file named sModuleName inside
            ' the sFileName folder.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rpDocument, lDSExport, sUniqueColumn, sDataSetName, sRpClass, sModuleName, sProtectPassword, sExcludedWS, sFileName, "")
            ' Worksheet names are changed only after the file has been written, because this call
            ' works on the saved file.
            gf_ChangeWorksheetName(sFileName, sModuleName)
            ''Audit trail
            If clsExtended.gf_AuditTrialInsert(sFormName, sFileName, sModuleName, "", "", "", "", "", "", "" _
                                            , "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False : Exit Function
            End If
        Catch ex As Exception
            Dim sExexMessage As String = ex.Message
            ' The message is rewritten only when both phrases of the file-in-use text appear. A
            ' template that is already open in Excel then gives a shorter warning.
            If sExexMessage.Contains("The process cannot access the file") And sExexMessage.Contains("because it is being used by another process") Then sExexMessage = "The process cannot access to the Excel file because it is already open"
            gclsError.gf_ErrorHandler(sExexMessage, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False : Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Removes the rows and columns of all eleven export tables, then re-adds their schemas. The
    ''' eight statement tables get the ten-column detail layout, and the three lookup tables get
    ''' ParameterID and Description. The columns must be cleared first, because adding a column name
    ''' that already exists throws.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            ''Clear table before fill value
            dtExportBSCuNonCu.Rows.Clear() : dtExportBSCuNonCu.Columns.Clear()
            dtExportBSOL.Rows.Clear() : dtExportBSOL.Columns.Clear()
            dtExportPLFunction.Rows.Clear() : dtExportPLFunction.Columns.Clear()
            dtExportPLNature.Rows.Clear() : dtExportPLNature.Columns.Clear()
            dtExportSOCI.Rows.Clear() : dtExportSOCI.Columns.Clear()
            dtExportSOCF.Rows.Clear() : dtExportSOCF.Columns.Clear()
            dtExportSOCIE.Rows.Clear() : dtExportSOCIE.Columns.Clear()
            dtExportNotes.Rows.Clear() : dtExportNotes.Columns.Clear()

            ' The lookup tables are cleared as well, so repeated exports do not keep stale
            ' choices.
            dtExportFinSource.Rows.Clear() : dtExportFinSource.Columns.Clear()
            dtExportAmountType.Rows.Clear() : dtExportAmountType.Columns.Clear()
            dtExportValueType.Rows.Clear() : dtExportValueType.Columns.Clear()
            gf_ClearDatatableDetail(dtExportBSCuNonCu)
            gf_ClearDatatableDetail(dtExportBSOL)
            gf_ClearDatatableDetail(dtExportPLFunction)
            gf_ClearDatatableDetail(dtExportPLNature)
            gf_ClearDatatableDetail(dtExportSOCI)
            gf_ClearDatatableDetail(dtExportSOCF)
            gf_ClearDatatableDetail(dtExportSOCIE)
            gf_ClearDatatableDetail(dtExportNotes)
            With dtExportFinSource
                .Columns.Add("ParameterID", System.Type.GetType("System.String")) : .Columns.Add("Description", System.Type.GetType("System.String"))
            End With
            With dtExportAmountType
                .Columns.Add("ParameterID", System.Type.GetType("System.String")) : .Columns.Add("Description", System.Type.GetType("System.String"))
            End With
            With dtExportValueType
                .Columns.Add("ParameterID", System.Type.GetType("System.String")) : .Columns.Add("Description", System.Type.GetType("System.String"))
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds ten string columns in a fixed order to a table that must have no columns yet. Every
    ''' statement table shares this layout.
    ''' </summary>
    Private Sub gf_ClearDatatableDetail(ByRef dtObj As DataTable)
        Try
            With dtObj
                .Columns.Add("SectionCode", System.Type.GetType("System.String"))
                .Columns.Add("Section", System.Type.GetType("System.String"))
                .Columns.Add("ObreRixSource", System.Type.GetType("System.String"))
                .Columns.Add("ItemCode", System.Type.GetType("System.String"))
                .Columns.Add("Item", System.Type.GetType("System.String"))
                .Columns.Add("ElementText", System.Type.GetType("System.String"))
                .Columns.Add("ElementID", System.Type.GetType("System.String"))
                .Columns.Add("AmountType", System.Type.GetType("System.String"))
                .Columns.Add("Remarks", System.Type.GetType("System.String"))
                .Columns.Add("ValueType", System.Type.GetType("System.String"))
            End With
        Catch ex As Exception
        End Try
    End Sub
End Class
