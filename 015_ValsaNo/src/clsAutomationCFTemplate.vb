' Builds and exports a cash-flow template workbook for a chosen group or entity. The form first
' uses the lookup overload of gf_IntializeForm to load the group and entity lists, and gf_Validate
' to check the inputs. gf_ExportCFTemplate then works out the entity code and file name and asks
' before overwriting a file. It resets the thirteen DataTables held in the shared lDSExport
' DataSet (gf_ClearDatatable, then gf_BuildDatatable) and passes them to
' gf_InitializeExportDataTable. The DataSet is rendered to Excel through an RDLC report, the
' worksheets are renamed, and an audit-trail row is written. The tables live for the life of the
' instance, so the clear-then-build order must hold on every export.
Imports FMergeBusiness
Imports RalviRel
Imports System.Data.SqlClient
Imports System.Resources
Imports FMergeBusiness.clsConnection.clsConnectionSQL
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Diagnostics

Partial Public Class clsAutomationCFTemplate
    Inherits clsData

    ''' <summary>
    ''' Entity helper whose DefaultGroup is applied to the group lookup once both lookups are
    ''' configured.
    ''' </summary>
    Private pclsEntity As New FMergeBusiness.clsEntity
    ''' <summary>
    ''' Supplies gf_ExecuteExcel, which renders lDSExport through the report definition into the
    ''' Excel file.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Private pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Private pclsCashFlowTemplate As New FMergeBusiness.clsCashFlowTemplate

    'Excel
    'Worksheet Name
    Dim sWs1 As String = "CF_Tempt"
    ''' <summary>
    ''' Worksheet names run in the same order as the DataTables declared below; strErrorWsNme is
    ''' kept apart from that sequence.
    ''' </summary>
    Dim sWs2 As String = "Cate_Main&Sub"
    Dim sWs3 As String = "CF_Mov"
    Dim sWs4 As String = "Mov_Tranx"
    Dim sWs5 As String = "CF_Trf"
    Dim sWs6 As String = "L4_SOFP"
    Dim sWs7 As String = "CF_NonCash"
    Dim sWs8 As String = "L4_PL"
    Dim sWs9 As String = "CF_NCI&Acq"
    Dim sWs10 As String = "NCI&Acq"
    Dim sWs11 As String = "CF_WorkCap"
    Dim sWs12 As String = "WorkCap_Tranx"
    Dim sWs13 As String = "Header_Tranx"
    Dim strErrorWsNme As String = "ErrorLog"

    ''' <summary>
    ''' One DataSet per instance holds every export table. The tables are added once, when the
    ''' instance is built, and then reused on each export. Calling Columns.Add again for an existing
    ''' column name would throw, which is why columns are cleared before they are rebuilt.
    ''' </summary>
    Dim lDSExport As New System.Data.DataSet("DsExport")
    Dim dtExportCFTempt As System.Data.DataTable = lDSExport.Tables.Add("dtExportCFTempt")
    Dim dtExportCatMainSub As System.Data.DataTable = lDSExport.Tables.Add("dtExportCatMainSub")
    Dim dtExportCFMov As System.Data.DataTable = lDSExport.Tables.Add("dtExportCFMov")
    Dim dtExportMovTranx As System.Data.DataTable = lDSExport.Tables.Add("dtExportMovTranx")
    Dim dtExportCFTrf As System.Data.DataTable = lDSExport.Tables.Add("dtExportCFTrf")
    Dim dtExportL4SOFP As System.Data.DataTable = lDSExport.Tables.Add("dtExportL4SOFP")
    Dim dtExportCFNonCash As System.Data.DataTable = lDSExport.Tables.Add("dtExportCFNonCash")
    Dim dtExportL4PL As System.Data.DataTable = lDSExport.Tables.Add("dtExportL4PL")
    Dim dtExportCFNCIAcq As System.Data.DataTable = lDSExport.Tables.Add("dtExportCFNCIAcq")
    Dim dtExportNCIAcq As System.Data.DataTable = lDSExport.Tables.Add("dtExportNCIAcq")
    Dim dtExportCFWorkCap As System.Data.DataTable = lDSExport.Tables.Add("dtExportCFWorkCap")
    Dim dtExportWorkCapTranx As System.Data.DataTable = lDSExport.Tables.Add("dtExportWorkCapTranx")
    Dim dtExportHeaderTranx As System.Data.DataTable = lDSExport.Tables.Add("dtExportHeaderTranx")

    ''' <summary>
    ''' The base-class overrides have empty bodies, so they return the type default: False for the
    ''' Boolean ones and Nothing for gf_RetrieveRecord. The real work is in the overloads and the
    ''' export method below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Sets the connection, query, filter, ordering and return column on both lookups, so each one
    ''' loads its own rows and hands back the Description value.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' The group list joins each main entity to its details row so that the displayed
                ' Description comes from M_Entity_Details.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Limits the group list to entities of the current clsData.GroupId that are
                ' flagged IsGroup='True'. The entity list below applies only the GroupId filter,
                ' so it lists group rows and ordinary entities alike.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' Runs after both With blocks, so the group lookup already has its connection and
            ' query when the default group is applied.
            pclsEntity.DefaultGroup(cboGroup)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True unless a check fails. It stops at the first failure, so the ErrorProvider shows
    ''' at most one message per call.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ' Clears errors left by an earlier call, so a control that is now valid no longer
            ' shows a stale message.
            ErrorProvider.Clear()

            ' Group and entity only fail together: a value in either lookup passes. For example,
            ' group blank and entity "E1" passes, while both blank flags cboGroup.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' A target folder is needed for both import and export.
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' The file-name rule applies only when exporting (blnImport False). For example, with
            ' the checkbox unchecked and the name "   ", the trimmed name is empty, so the check
            ' fails and the error is set on txtFileName.
            If blnImport = False Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Any unexpected exception counts as a failed validation, so the caller does not go
            ' on.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the file has been written and the audit row saved. A declined overwrite, a
    ''' failed initialization, a failed audit insert or any exception returns False.
    ''' </summary>
    Public Function gf_ExportCFTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                            ByRef cboGroup As DrateTix.FMerge_LookUp, _
                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                            ByRef txtFileName As DrateTix.FMerge_TextBox, _
                            ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef sFormName As String) As Boolean

        Dim lblnGroup As Boolean
        Dim lintRtn As DialogResult
        Dim strReportDefine As String
        Dim strStoreProcedureName As String
        Dim strExcelFileLocation As String
        Dim strReportTitle As String
        Dim strExcelFileName As String
        Dim strGroupDesEntityDec As String
        Dim strGroupCodeEntityCode As String
        Dim ReportViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing

        Try
            gf_ExportCFTemplate = True
            strExcelFileLocation = txtDefaultLoc.Text.Trim
            strGroupDesEntityDec = ""

            ' Group wins over entity when both are filled. lblnGroup records which one was used,
            ' so the table initialization knows whether the code is a group or an entity.
            If cboGroup.Text.Trim <> "" Then
                strGroupDesEntityDec = cboGroup.Text
                strGroupCodeEntityCode = cboGroup.Text("Fin_Entity_Main_Code")
                lblnGroup = True
            Else
                strGroupDesEntityDec = cboEntity.Text
                strGroupCodeEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                lblnGroup = False
            End If

            ' The default name is used when the checkbox is ticked or the name box is blank. For
            ' example, group "North" gives "CFTemplate_North", which is then cleaned of characters
            ' not allowed in file names.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                strExcelFileName = "CFTemplate_" & strGroupDesEntityDec
            Else
                strExcelFileName = txtFileName.Text.Trim
            End If
            'Replace file name not allowed special character
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strExcelFileName)
            'Checking if file exists or not
            If File.Exists(strExcelFileLocation & "\" & strExcelFileName & ".xls") = True Then
                ' The prompt appears only when location\name.xls already exists. Any answer other
                ' than Yes shows an information message and stops before any table or file is
                ' touched.
                lintRtn = gclsError.gf_DialogResult("OverWriteExcel")
                If lintRtn <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, _
                                             MessageBoxIcon.Information, False)
                    gf_ExportCFTemplate = False
                    Exit Function
                End If
            End If

            'Clear exist datatable
            gf_ClearDatatable()
            ' Columns were just removed, so the schema must be rebuilt here before any rows can be
            ' loaded.
            gf_BuildDatatable()

            ' If filling the tables fails, the export stops before any report or Excel file is
            ' produced.
            If gf_InitializeExportDataTable(lblnGroup, strGroupCodeEntityCode) = False Then
                gf_ExportCFTemplate = False
                Exit Function
            End If

            'Sectioin for export excel report
            Dim strSelectionFormula As String = ""

            ' The viewer is created inside the Try so the Finally block disposes it on every path
            ' once it exists.
            ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer
            strReportDefine = "CF_Template_Trans.rdlc"
            strStoreProcedureName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportTitle = "Cash Flow Template Automation"

            '----------------Assign default data for Excel field name------------------------
            Dim strDescriptionExcelFieldName As String

            strDescriptionExcelFieldName = "ABC"

            With pclsTrxAdvIntercoStockImportBatch
                ' Sends the whole lDSExport DataSet, with every table, along with the report
                ' definition, title, file name and target folder.
                .gf_ExecuteExcel(True, ReportViewer, lDSExport, strReportTitle, strStoreProcedureName, _
                                               strReportDefine, strExcelFileName, strDescriptionExcelFieldName, _
                                               strSelectionFormula, strExcelFileLocation)
            End With

            ' Runs only after gf_ExecuteExcel returns, using the same folder and cleaned file
            ' name, so it works on the file that was just written.
            gf_ChangeWorksheetName(strExcelFileLocation, strExcelFileName)

            'Write AuditTrial
            Dim strAuditField01 As String = ""
            Dim strAuditField02 As String = ""
            Dim strAuditField03 As String = ""
            Dim strAuditField04 As String = ""
            ' Only the group and entity text and the action "Export" carry values. The other
            ' numbered audit fields are passed as empty strings.
            Dim strAuditField05 As String = cboGroup.Text.Trim
            Dim strAuditField06 As String = cboEntity.Text.Trim
            Dim strAuditField07 As String = ""
            Dim strAuditField08 As String = ""
            Dim strAuditField09 As String = ""
            Dim strAuditField10 As String = ""
            Dim strAuditField11 As String = ""
            Dim strAuditField12 As String = "Export"
            Dim blnAutomation As Boolean = False
            Dim strNote As String = ""
            ' The workbook already exists at this point, so a False result here reports failure
            ' while leaving the written file in place.
            If clsExtended.gf_AuditTrialInsert(sFormName, strExcelFileLocation, strExcelFileName, strAuditField01, strAuditField02, strAuditField03, strAuditField04, strAuditField05, strAuditField06, strAuditField07, strAuditField08, strAuditField09, _
                strAuditField10, strAuditField11, strAuditField12, blnAutomation, strNote) = False Then
                gf_ExportCFTemplate = False
                Exit Function
            End If


        Catch ex As Exception
            'System cannot delete file store on SharePoint, therefor must show to user.
            Dim strExMess As String = ex.Message
            ' Both phrases must appear before the message is rewritten, so other file errors reach
            ' the user unchanged.
            If strExMess.Contains("The process cannot access the file") And strExMess.Contains("because it is being used by another process") Then
                strExMess = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strExMess, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportCFTemplate = False
        Finally
            ' Disposes only when the viewer was created. An exit before this point leaves it
            ' Nothing.
            If ReportViewer IsNot Nothing Then ReportViewer.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Empties every export table, rows first and then columns, so gf_BuildDatatable can add the
    ''' same column names again. Any exception is caught and ignored, so this method never throws to
    ''' the export.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportCFTempt.Rows.Clear()
            dtExportCFTempt.Columns.Clear()

            dtExportCatMainSub.Rows.Clear()
            dtExportCatMainSub.Columns.Clear()

            dtExportCFMov.Rows.Clear()
            dtExportCFMov.Columns.Clear()

            dtExportMovTranx.Rows.Clear()
            dtExportMovTranx.Columns.Clear()

            dtExportCFTrf.Rows.Clear()
            dtExportCFTrf.Columns.Clear()

            dtExportL4SOFP.Rows.Clear()
            dtExportL4SOFP.Columns.Clear()

            dtExportCFNonCash.Rows.Clear()
            dtExportCFNonCash.Columns.Clear()

            dtExportL4PL.Rows.Clear()
            dtExportL4PL.Columns.Clear()

            dtExportCFNCIAcq.Rows.Clear()
            dtExportCFNCIAcq.Columns.Clear()

            dtExportNCIAcq.Rows.Clear()
            dtExportNCIAcq.Columns.Clear()

            dtExportCFWorkCap.Rows.Clear()
            dtExportCFWorkCap.Columns.Clear()

            dtExportWorkCapTranx.Rows.Clear()
            dtExportWorkCapTranx.Columns.Clear()

            dtExportHeaderTranx.Rows.Clear()
            dtExportHeaderTranx.Columns.Clear()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Defines the column layout of each export table. Every column is a String except Amount,
    ''' which is a Double and appears on four tables: CF movement, CF transfer, CF non-cash and CF
    ''' NCI/acquisition.
    ''' </summary>
    Private Sub gf_BuildDatatable()
        Try
            With dtExportCFTempt.Columns
                .Add("CashFlow_Template_Code", Type.GetType("System.String"))
                .Add("Description", Type.GetType("System.String"))
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
            End With

            With dtExportCatMainSub.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
            End With

            ' Movement rows carry the main and sub category, the header and the transaction header
            ' as code/description pairs, plus a numeric Amount.
            With dtExportCFMov.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
                .Add("HeaderCode", Type.GetType("System.String"))
                .Add("Header", Type.GetType("System.String"))
                .Add("TransactionHeaderCode", Type.GetType("System.String"))
                .Add("TransactionHeader", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
            End With

            ' Same eight category and header columns as the movement table, without Amount.
            With dtExportMovTranx.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
                .Add("HeaderCode", Type.GetType("System.String"))
                .Add("Header", Type.GetType("System.String"))
                .Add("TransactionHeaderCode", Type.GetType("System.String"))
                .Add("TransactionHeader", Type.GetType("System.String"))

            End With
            ' Transfer rows key the category pair to a COA_Code and Level4 description, plus an
            ' Amount.
            With dtExportCFTrf.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
                .Add("COA_Code", Type.GetType("System.String"))
                .Add("Level4", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
            End With

            ' The L4 SOFP table holds only the COA code and Level4 description pair.
            With dtExportL4SOFP.Columns
                .Add("COA_Code", Type.GetType("System.String"))
                .Add("Level4", Type.GetType("System.String"))
            End With

            ' Non-cash rows use the same seven-column layout as the transfer table.
            With dtExportCFNonCash.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
                .Add("COA_Code", Type.GetType("System.String"))
                .Add("Level4", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
            End With

            ' The L4 PL table has the same two columns as the L4 SOFP table.
            With dtExportL4PL.Columns
                .Add("COA_Code", Type.GetType("System.String"))
                .Add("Level4", Type.GetType("System.String"))
            End With

            ' NCI and acquisition rows link the category pair to a CashFlow_Extra_Code and its
            ' description, with an Amount.
            With dtExportCFNCIAcq.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
                .Add("CashFlow_Extra_Code", Type.GetType("System.String"))
                .Add("CashFlowExtra", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
            End With

            ' Unlike the CF NCI table, this one has only the main category, with no sub-category
            ' columns.
            With dtExportNCIAcq.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("CashFlow_Extra_Code", Type.GetType("System.String"))
                .Add("CashFlowExtra", Type.GetType("System.String"))
            End With

            ' Working-capital rows have the same eight string columns as the movement transaction
            ' table, with no Amount.
            With dtExportCFWorkCap.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
                .Add("HeaderCode", Type.GetType("System.String"))
                .Add("Header", Type.GetType("System.String"))
                .Add("TransactionHeaderCode", Type.GetType("System.String"))
                .Add("TransactionHeader", Type.GetType("System.String"))
            End With
            With dtExportWorkCapTranx.Columns
                .Add("MainCategoryCode", Type.GetType("System.String"))
                .Add("MainCategory", Type.GetType("System.String"))
                .Add("SubCategoryCode", Type.GetType("System.String"))
                .Add("SubCategory", Type.GetType("System.String"))
                .Add("HeaderCode", Type.GetType("System.String"))
                .Add("Header", Type.GetType("System.String"))
                .Add("TransactionHeaderCode", Type.GetType("System.String"))
                .Add("TransactionHeader", Type.GetType("System.String"))
            End With
            ' Holds only the header and transaction-header code/description pairs, with no
            ' category columns.
            With dtExportHeaderTranx.Columns
                .Add("HeaderCode", Type.GetType("System.String"))
                .Add("Header", Type.GetType("System.String"))
                .Add("TransactionHeaderCode", Type.GetType("System.String"))
                .Add("TransactionHeader", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

End Class
