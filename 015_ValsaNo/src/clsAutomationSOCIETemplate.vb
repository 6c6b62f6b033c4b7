' Exports a SOCIE template workbook for one group or entity. It sets up the group and entity
' lookups, validates the export form, then fills a shared DataSet of nine tables and writes that
' DataSet to an .xls file through a report viewer. gf_ExportSOCIETemplate runs the steps in a
' fixed order: resolve the code, choose the file name, confirm any overwrite, clear and rebuild
' the table schemas, fill the tables, render the workbook, rename its sheets and write an audit
' record. The DataSet and its tables are fields, so their schemas are dropped and added again on
' every export instead of being created once. The public methods pass exceptions to gclsError,
' while the two schema helpers swallow theirs.
Partial Public Class clsAutomationSOCIETemplate
    Inherits FMergeBusiness.clsData

    ' Which column gf_ValidatedSOCIETempCodeDesc looks the value up in: 1 the code, else the description.
    Enum SearchCodeDesc
        SOCIETempCode = 1
        SOCIETempDesc = 2
    End Enum

    ''' <summary>
    ''' Used by gf_IntializeForm to preselect the default group once the group lookup's query is in
    ''' place.
    ''' </summary>
    Private pclsEntity As New FMergeBusiness.clsEntity
    ''' <summary>
    ''' Provides gf_ExecuteExcel, which renders lDSExport through an RDLC report into the chosen
    ''' .xls file.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Private pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Private pclsAutomationCFTemplate As New clsAutomationCFTemplate
    Private pclsTrxSOCIEEntry As New clsTrxSOCIEEntry
    Private pclsTrxSOCIEEntryTemplate As New clsTrxSOCIEEntryTemplate

    ''' <summary>
    ''' These nine sheet names match the nine export tables declared below, one for one and in the
    ''' same order.
    ''' </summary>
    Private sWs1 As String = "SOCIE_Tempt"
    Private sWs2 As String = "SOCIE_Cate_List"
    Private sWs3 As String = "OCI_Data_Link"
    Private sWs4 As String = "OCI_Tranx_List"
    Private sWs5 As String = "SOCIETranx"
    Private sWs6 As String = "PYAdj"
    Private sWs7 As String = "Transfer"
    Private sWs8 As String = "SOCIE_Tranx_List"
    Private sWs9 As String = "COA_L4(Equity)"

    Private strErrorWsNme As String = "ErrorLog"

    'Declare dataset
    Dim lDSExport As New DataSet("DsExport")

    'Declare Datatable
    Dim dtExportSOCIETempt As DataTable = lDSExport.Tables.Add("dtExportSOCIETempt")
    ''' <summary>
    ''' Field initializers run in the order they are written, so lDSExport must be declared above
    ''' these tables. If it were moved below them, Tables.Add would be called on Nothing when the
    ''' class is constructed. Every table lives for the life of the instance and is reused by each
    ''' export.
    ''' </summary>
    Dim dtExportCateList As DataTable = lDSExport.Tables.Add("dtExportCateList")
    Dim dtExportOCIDataLink As DataTable = lDSExport.Tables.Add("dtExportOCIDataLink")
    Dim dtExportOCITranxList As DataTable = lDSExport.Tables.Add("dtExportOCITranxList")
    Dim dtExportSOCIETranx As DataTable = lDSExport.Tables.Add("dtExportSOCIETranx")
    Dim dtExportPYAdj As DataTable = lDSExport.Tables.Add("dtExportPYAdj")
    Dim dtExportTransfer As DataTable = lDSExport.Tables.Add("dtExportTransfer")
    Dim dtExportSOCIETranxList As DataTable = lDSExport.Tables.Add("dtExportSOCIETranxList")
    Dim dtExportL4Equity As DataTable = lDSExport.Tables.Add("dtExportL4Equity")

    ''' <summary>
    ''' These overrides assign nothing, so each Boolean one returns False, its default value.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Points both lookups at the same connection and limits both to the current group. The group
    ''' lookup joins the entity details and keeps only rows with IsGroup='True'. The entity lookup
    ''' lists every entity in the group. Nothing is assigned to the function's result, so it returns
    ''' False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try

            'Get the Entity List 
            With cboGroup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN " & _
                             "M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Doubling single quotes keeps a GroupId that contains an apostrophe inside the
                ' SQL literal, so O'X is sent as O''X.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & CStr(FMergeBusiness.clsData.GroupId).Replace("'", "''") & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' Text shows the description. The export later reads the entity code separately
                ' through Text(_IsCode:="Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & CStr(FMergeBusiness.clsData.GroupId).Replace("'", "''") & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            'Default Group
            pclsEntity.DefaultGroup(cboGroup)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' The checks run in order and stop at the first failure, so at most one field shows an error,
    ''' after ErrorProvider.Clear removes any earlier marks. A filled group or a filled entity
    ''' satisfies the first check, and the error goes on the group box only when both are blank. A
    ''' location is always required. A file name is needed only when exporting (blnImport False) and
    ''' the default name box is unchecked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean

        Try

            gf_Validate = True
            ErrorProvider.Clear()

            If cboGroup.Text.Trim = "" Then '<-- have to empty for enity to lookup
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, FMergeBusiness.clsError.resourcesError.GetString("InvalidGroup"))
                    Return False
                End If
            End If

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                Return False
            End If

            If blnImport = False Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, FMergeBusiness.clsError.resourcesError.GetString("InvalidFileName"))
                    Return False
                End If
            End If

        Catch ex As Exception
            ' An exception counts as a failed validation, so the caller does not go on with a
            ' half-checked form.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Nothing is written if the user declines the overwrite or the export tables cannot be filled,
    ''' because both checks run before the Excel file is produced. The sheet rename and the audit
    ''' insert happen only after the file exists.
    ''' </summary>
    Public Function gf_ExportSOCIETemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, _
                                      ByRef sFormName As String) As Boolean

        Try

            ' Starts as True. Only the cancelled overwrite, a failed sheet rename, a failed audit
            ' insert or an exception turn it to False.
            gf_ExportSOCIETemplate = True

            Dim sLocation As String = txtDefaultLoc.Text.Trim
            Dim sCode As String = ""
            Dim blnGrp As Boolean

            ' The group takes priority: when both lookups have text, the entity is ignored. sCode
            ' starts as the displayed description and is replaced by the entity code for each
            ' selected item, so each pass gives the same value. With an empty SelectionList, sCode
            ' stays the description and blnGrp keeps its default, False, even in the group branch.
            If cboGroup.Text.Trim <> "" Then
                sCode = cboGroup.Text
                For SelectionList_count As Integer = 0 To cboGroup.SelectionList.Count - 1
                    sCode = cboGroup.Text(_IsCode:="Fin_Entity_Main_Code")
                    blnGrp = True
                Next
            Else
                sCode = cboEntity.Text
                For SelectionList_count As Integer = 0 To cboEntity.SelectionList.Count - 1
                    sCode = cboEntity.Text(_IsCode:="Fin_Entity_Main_Code")
                    blnGrp = False
                Next
            End If

            Dim sFileName As String
            ' A checked default box or a blank name gives "SOCIETemplate_" plus the code, so code
            ' G01 yields SOCIETemplate_G01.
            If chkDefaultName.Checked Or txtFileName.Text.Trim = "" Then
                sFileName = "SOCIETemplate_" & sCode
            Else
                sFileName = txtFileName.Text.Trim
            End If

            'Replace the name to be able to save as Excel with some name is not allow => / : * ? " < > |,.,_
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' The check uses the same location\name.xls path the export writes to. Any answer
            ' other than Yes shows an information message and stops before any tables are touched.
            If IO.File.Exists(sLocation & "\" & sFileName & ".xls") Then
                Dim lResult As DialogResult = gclsError.gf_DialogResult("OverWriteExcel")
                If lResult <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Return False
                End If
            End If

            'Clear the table
            gf_ClearDatatable()

            'Build the table
            gf_BuildDatatable()

            'Initial table for export 
            If gf_InitializeExportDataTable(blnGrp, sCode) = False Then
                Return False
            End If

            'Save to excel
            Dim rptView As New Microsoft.Reporting.WinForms.ReportViewer
            ' The report file name and the dataset name are passed to gf_ExecuteExcel together
            ' with the whole lDSExport, so every table travels in a single call.
            Dim RptName As String = "SOCIE_Template_Trans.rdlc"
            Dim DataSetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strTitle As String = "SOCIE Template Automation"
            Dim strCurrency As String = "ABC" '<-- not maintain currency
            Dim strCriteria As String = ""

            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptView, lDSExport, strTitle, DataSetName, RptName, sFileName, strCurrency, strCriteria, sLocation)

            'Replace the Worksheet name
            If gf_ChangeWorksheetName(sLocation, sFileName) = False Then Return False

            'Return True, into Audit Trial
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sLocation, sFileName, "", "", "", "", cboGroup.Text.Trim, cboEntity.Text.Trim, "", "", "", "", "", "Export", False, "") = False Then
                Return False
            End If

        Catch ex As Exception
            gf_ExportSOCIETemplate = False
            Dim strError As String = ex.Message
            ' Both phrases must appear before the message is replaced. This is the case of a
            ' workbook that is already open elsewhere, which then gets a plainer message.
            If strError.Contains("The process cannot access the file") And strError.Contains("because it is being used by another process") Then
                strError = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)

        End Try
    End Function

    ''' <summary>
    ''' Each table loses its rows first and then its columns, so gf_BuildDatatable starts from empty
    ''' schemas. The empty Catch means a failure here does not stop the export.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportSOCIETempt.Rows.Clear()
            dtExportSOCIETempt.Columns.Clear()
            dtExportCateList.Rows.Clear()
            dtExportCateList.Columns.Clear()
            dtExportOCIDataLink.Rows.Clear()
            dtExportOCIDataLink.Columns.Clear()
            dtExportOCITranxList.Rows.Clear()
            dtExportOCITranxList.Columns.Clear()
            dtExportSOCIETranx.Rows.Clear()
            dtExportSOCIETranx.Columns.Clear()
            dtExportPYAdj.Rows.Clear()
            dtExportPYAdj.Columns.Clear()
            dtExportTransfer.Rows.Clear()
            dtExportTransfer.Columns.Clear()
            dtExportSOCIETranxList.Rows.Clear()
            dtExportSOCIETranxList.Columns.Clear()
            dtExportL4Equity.Rows.Clear()
            dtExportL4Equity.Columns.Clear()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Text fields are String columns, and only the Amount columns are Double. The category and
    ''' transaction column names repeat across tables, so a rename here must be made in every table
    ''' that shares the name.
    ''' </summary>
    Private Sub gf_BuildDatatable()
        Try
            With dtExportSOCIETempt.Columns
                .Add("SOCIE_Template_Code", System.Type.GetType("System.String"))
                .Add("Description", System.Type.GetType("System.String"))
                .Add("MainCategoryCode", System.Type.GetType("System.String"))
                .Add("MainCategory", System.Type.GetType("System.String"))
                .Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Add("SubCategory", System.Type.GetType("System.String"))
            End With

            With dtExportCateList.Columns
                .Add("ParameterID", System.Type.GetType("System.String"))
                .Add("CategoryType", System.Type.GetType("System.String"))
                .Add("MainCategoryCode", System.Type.GetType("System.String"))
                .Add("MainCategory", System.Type.GetType("System.String"))
                .Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Add("SubCategory", System.Type.GetType("System.String"))
            End With

            With dtExportOCIDataLink.Columns
                .Add("MainCategoryCode", System.Type.GetType("System.String"))
                .Add("MainCategory", System.Type.GetType("System.String"))
                .Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Add("SubCategory", System.Type.GetType("System.String"))
                .Add("OCIMainTranxCode", System.Type.GetType("System.String"))
                .Add("OCIMainTranx", System.Type.GetType("System.String"))
                .Add("OCISubTranxCode", System.Type.GetType("System.String"))
                .Add("OCISubTranx", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
            End With

            With dtExportOCITranxList.Columns
                .Add("TranxType", System.Type.GetType("System.String"))
                .Add("OCIMainTranxCode", System.Type.GetType("System.String"))
                .Add("OCIMainTranx", System.Type.GetType("System.String"))
                .Add("OCISubTranxCode", System.Type.GetType("System.String"))
                .Add("OCISubTranx", System.Type.GetType("System.String"))
            End With

            With dtExportSOCIETranx.Columns
                .Add("MainCategoryCode", System.Type.GetType("System.String"))
                .Add("MainCategory", System.Type.GetType("System.String"))
                .Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Add("SubCategory", System.Type.GetType("System.String"))
                .Add("Section", System.Type.GetType("System.String"))
                .Add("MainTranxCode", System.Type.GetType("System.String"))
                .Add("MainTranx", System.Type.GetType("System.String"))
                .Add("SubTranxCode", System.Type.GetType("System.String"))
                .Add("SubTranx", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
            End With

            With dtExportPYAdj.Columns
                .Add("MainCategoryCode", System.Type.GetType("System.String"))
                .Add("MainCategory", System.Type.GetType("System.String"))
                .Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Add("SubCategory", System.Type.GetType("System.String"))
                .Add("MainTranxCode", System.Type.GetType("System.String"))
                .Add("MainTranx", System.Type.GetType("System.String"))
                .Add("SubTranxCode", System.Type.GetType("System.String"))
                .Add("SubTranx", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("IncludeInBF", System.Type.GetType("System.String"))
            End With

            With dtExportTransfer.Columns
                .Add("MainCategoryCode", System.Type.GetType("System.String"))
                .Add("MainCategory", System.Type.GetType("System.String"))
                .Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Add("SubCategory", System.Type.GetType("System.String"))
                .Add("MainTranxCode", System.Type.GetType("System.String"))
                .Add("MainTranx", System.Type.GetType("System.String"))
                .Add("SubTranxCode", System.Type.GetType("System.String"))
                .Add("SubTranx", System.Type.GetType("System.String"))
                .Add("DrAccCode", System.Type.GetType("System.String"))
                .Add("DrAccDesc", System.Type.GetType("System.String"))
                .Add("CrAccCode", System.Type.GetType("System.String"))
                .Add("CrAccDesc", System.Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
            End With

            With dtExportSOCIETranxList.Columns
                .Add("ParameterID", System.Type.GetType("System.String"))
                .Add("Section", System.Type.GetType("System.String"))
                .Add("MainTranxCode", System.Type.GetType("System.String"))
                .Add("MainTranx", System.Type.GetType("System.String"))
                .Add("SubTranxCode", System.Type.GetType("System.String"))
                .Add("SubTranx", System.Type.GetType("System.String"))
            End With

            ' Only the equity chart-of-accounts list has two columns: the account code and its
            ' level-4 text.
            With dtExportL4Equity.Columns
                .Add("COA_Code", System.Type.GetType("System.String"))
                .Add("Level4", System.Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

End Class
