' Imports an Excel workbook of XBRL notes linkage data into the database for the chosen XBRL set.
' The workbook must contain the three sheets X_NoteLink, X_CateExcept and X_ElemExcept. An Excel
' instance opened here checks that those sheets exist, finds their last rows and removes an old
' error sheet, and is then closed before each sheet is read into a DataSet through a connection on
' the file path. Two validation passes follow, and either one writes its errors back into an
' ErrorList sheet and stops the import. Rows that pass are held in tables whose columns come from
' gf_BuildImportDataTable, then saved with an audit entry inside one database transaction.
Imports DrateTix.FMerge_TextBox
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.IO
Imports System
Imports System.Object
Imports FMergeBusiness

Partial Public Class clsAutomationXBRLNotes
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Helper instances reused by the import: the COA helper finds last rows, opens sheet
    ''' connections and deletes the error sheet, the entity reference helper writes the error sheet,
    ''' and the XBRL COA helper validates the element exception sheet.
    ''' </summary>
    Private pclsAutomationXBRLCOA As New clsAutomationXBRLCOA
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationEntReference As New clsAutomationEntReference
    Private pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl
    'Import Error
    Private strDataTableTypeError As String = "Error"

    ''' <summary>
    ''' Name of the sheet that receives import errors; the same name is used both to delete an old
    ''' copy and to write a new one, so changing it here keeps the two steps in step.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' Required sheet names, compared against the workbook's sheet names without regard to case, so
    ''' a sheet named "x_notelink" also matches.
    ''' </summary>
    Private strAddXBRLTaxonomyNotesLinkageWSName As String = "X_NoteLink"
    Private strAddXBRLExceptionCatWSName As String = "X_CateExcept"
    Private strAddXBRLExceptionElementWSName As String = "X_ElemExcept"

    ''' <summary>
    ''' Each table field below is created by adding a named table to lDSExport when the instance is
    ''' constructed, so all of them belong to that one DataSet.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportColException As DataTable = lDSExport.Tables.Add("dtExportColException")
    Private dtExportRowException As DataTable = lDSExport.Tables.Add("dtExportRowException")

    Private dtExportObreRixSource As DataTable = lDSExport.Tables.Add("dtExportObreRixSource")
    Private dtExportNotes As DataTable = lDSExport.Tables.Add("dtExportNotes")
    Private dtExportNotesSubCat As DataTable = lDSExport.Tables.Add("dtExportNotesSubCat")
    Private dtExportNotesSubTranx As DataTable = lDSExport.Tables.Add("dtExportNotesSubTranx")
    Private dtExportTaxonomyCat As DataTable = lDSExport.Tables.Add("dtExportTaxonomyCat")
    Private dtExportTaxonomyItem As DataTable = lDSExport.Tables.Add("dtExportTaxonomyItem")
    Private dtExportNature As DataTable = lDSExport.Tables.Add("dtExportNature")
    Private dtExportValueType As DataTable = lDSExport.Tables.Add("dtExportValueType")
    Private dtExportEntity As DataTable = lDSExport.Tables.Add("dtExportEntity")

    'DELETE
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    'INITIALIZE
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    'RETRIEVE
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    'SAVE
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    'VALIDATE
    Public Overrides Function gf_Validate() As Boolean

    End Function


    'IMPORT

    Public Function gf_ImportXBRLLinkageNotes(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                            ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                            ByRef ErrorProvider As ErrorProvider, _
                                            ByRef ProgressBar As ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean

        ' Starts as True; every failure path sets it to False and leaves through Exit Try, which
        ' jumps straight to the Return at the end.
        Dim lblnOutput As Boolean = True ' Set this default to true
        Dim lblnCancelUpdate As Boolean = True
        ' Excel is started as soon as this line runs, so each early exit path that follows has to
        ' shut it down through gf_KillExcelProcess.
        Dim objExcelApp As New Excel.ApplicationClass
        Dim objExcelWorkbook As Excel.Workbook
        Dim pobjExcelWorksheet As Excel.Worksheet
        Dim blnXBRLCOA, blnXBRLException, blnXBRLEXceptionElement As Boolean
        Dim dtblXBRLLinkageMain, dtblXBRLLinkageSubCat, dtblXBRLLinkageNotesSubDiv, dtblExceptionCaption As DataTable
        Dim dtblXBRLLinkageTarget, dtblXBRLLinkageTargetSubCat As DataTable
        Dim intLastRowCOA, intLastRowException, intLastRowExceptionElement As Integer
        Dim lintMainRow As Integer = 0
        Dim lintMainCaptionRow As Integer = 0
        Dim lintMainCaptionElementRow As Integer = 0
        Dim strTempXBRLColDateSetCode As String
        Dim dsMain, dsCaption, dsCaptionElement As New DataSet
        Dim lstrFilePath As String = ""
        Dim lstrImportCodeXBRLLinkageSetCode As String
        Dim txtFilePath As Object

        Try

            Dim dtblImportError As New DataTable
            Dim dtblMain As New DataTable
            Dim dtblMainCaption As New DataTable
            Dim dtblMainCaptionElement As New DataTable
            Dim iMainRowCount As Integer
            'Reset Previous Existing Record Selected.   
            blnXBRLCOA = False
            blnXBRLEXceptionElement = False
            blnXBRLException = False

            dtblXBRLLinkageMain = New DataTable
            dtblXBRLLinkageSubCat = New DataTable
            dtblXBRLLinkageTarget = New DataTable
            dtblXBRLLinkageTargetSubCat = New DataTable

            dtblMain = New DataTable
            dtblMainCaption = New DataTable
            dtblMainCaptionElement = New DataTable

            ' Declared as Object, so the string calls made on it below, such as IndexOf and
            ' concatenation, are resolved by late binding.
            txtFilePath = txtDefaultLoc.Text.Trim
            lstrFilePath = ""
            ' The set code read from the lookup is passed to all three second-pass validators and
            ' to the final save.
            lstrImportCodeXBRLLinkageSetCode = cboXBRLSet.Text("Fin_XBRL_Set_Code")
            ' Progress steps add up to 80 (10+5+10+10+8+2+10+10+8+2+5); on success the bar is then
            ' set straight to 100, and on most failures it is reset to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            dtblImportError.Rows.Clear()
            dtblImportError.Columns.Clear()
            With dtblImportError
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With
            ' Tables are matched to parameters by position: dtblMain gets the main columns,
            ' dtblMainCaption the three sub-category columns, dtblMainCaptionElement the notes
            ' columns, dtblXBRLLinkageMain the column-exception columns and dtblXBRLLinkageSubCat
            ' the row-exception columns.
            gf_BuildImportDataTable(dtblMain, dtblMainCaption, dtblMainCaptionElement, dtblXBRLLinkageMain, dtblXBRLLinkageSubCat)


            'Check for .xls extension
            Dim iIndexFound As Integer = 0
            ' Any path that already contains ".xls" is left as it is, including ".xlsx". The match
            ' ignores case, so "Book.XLS" is kept and "Notes" becomes
            ' "Notes.xls".
            iIndexFound = txtFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iIndexFound = -1 Then
                txtFilePath = txtFilePath & ".xls"
            End If

            'Validate if workbook is opened
            If clsExtended.gf_ValidateExcelFileIsOpen(txtFilePath, lstrFilePath) = False Then
                'If file is open
                gclsError.gf_ErrorHandler(lstrFilePath, , , True)
                clsExtended.gf_KillExcelProcess(objExcelApp, objExcelWorkbook)
                lblnOutput = False
                Exit Try
            End If
            'Turn on turn off Interactive remote server requests.
            objExcelApp.IgnoreRemoteRequests = True
            objExcelWorkbook = objExcelApp.Workbooks.Open(txtFilePath)

            ' The loop variable is declared outside the loop, so after it ends it still refers to
            ' the last sheet enumerated, and that reference is what gets passed to the helper
            ' calls below.
            For Each pobjExcelWorksheet In objExcelWorkbook.Worksheets
                If pobjExcelWorksheet.Name.ToLower = strAddXBRLTaxonomyNotesLinkageWSName.ToLower Then blnXBRLCOA = True
                If pobjExcelWorksheet.Name.ToLower = strAddXBRLExceptionCatWSName.ToLower Then blnXBRLException = True
                If pobjExcelWorksheet.Name.ToLower = strAddXBRLExceptionElementWSName.ToLower Then blnXBRLEXceptionElement = True
            Next

            ' All three sheets are required; they are checked in this order, and only the first
            ' one missing is reported.
            If blnXBRLCOA = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile")
                clsExtended.gf_KillExcelProcess(objExcelApp, objExcelWorkbook)
                lblnOutput = False
                Exit Try
            End If

            If blnXBRLException = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile")
                clsExtended.gf_KillExcelProcess(objExcelApp, objExcelWorkbook)
                lblnOutput = False
                Exit Try
            End If

            If blnXBRLEXceptionElement = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile")
                clsExtended.gf_KillExcelProcess(objExcelApp, objExcelWorkbook)
                lblnOutput = False
                Exit Try
            End If

            intLastRowCOA = pclsAutomationCOA.gf_FindLastRow(objExcelApp, objExcelWorkbook, pobjExcelWorksheet, strAddXBRLTaxonomyNotesLinkageWSName)
            intLastRowException = pclsAutomationCOA.gf_FindLastRow(objExcelApp, objExcelWorkbook, pobjExcelWorksheet, strAddXBRLExceptionCatWSName)
            intLastRowExceptionElement = pclsAutomationCOA.gf_FindLastRow(objExcelApp, objExcelWorkbook, pobjExcelWorksheet, strAddXBRLExceptionElementWSName)

            ' Only the linkage sheet is tested here; a last row of 1 there counts as no data,
            ' while the two exception sheets may be empty.
            If intLastRowCOA = 1 Then
                gclsError.gf_ErrorHandler("NoData")
                lblnOutput = False
                clsExtended.gf_KillExcelProcess(objExcelApp, objExcelWorkbook)
                Exit Try
            End If

            'Remove existing Error List Worksheet
            pclsAutomationCOA.gf_DeleteErrorWs(objExcelApp, objExcelWorkbook, pobjExcelWorksheet, txtFilePath, strErrorWsNme)
            clsExtended.gf_KillExcelProcess(objExcelApp, objExcelWorkbook)

            ProgressBar.Increment(10)
            Windows.Forms.Application.DoEvents()

            'build connections to import the XBRL notes linkage worksheets

            If pclsAutomationCOA.gf_ExcelConnection(txtFilePath, strAddXBRLTaxonomyNotesLinkageWSName & "$", dsMain, intLastRowCOA, "AA") = True Then
                If gf_ValidateLinkageNotesExcelColumnName(dsMain) = False Then
                    'Excel column Name is invalid
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile")
                    ProgressBar.Value = 0
                    lblnOutput = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                lblnOutput = False
                Exit Try
            End If

            If pclsAutomationCOA.gf_ExcelConnection(txtFilePath, strAddXBRLExceptionCatWSName & "$", dsCaption, intLastRowException, "I") = True Then
                If gf_ValidateExceptionColExcelColumnName(dsCaption) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile")
                    ProgressBar.Value = 0
                    lblnOutput = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                lblnOutput = False
                Exit Try
            End If

            If pclsAutomationCOA.gf_ExcelConnection(txtFilePath, strAddXBRLExceptionElementWSName & "$", dsCaptionElement, intLastRowExceptionElement, "I") = True Then
                If pclsAutomationXBRLCOA.gf_ValidateExceptionRowExcelColumnName(dsCaptionElement) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile")
                    ProgressBar.Value = 0
                    lblnOutput = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                lblnOutput = False
                Exit Try
            End If

            ProgressBar.Increment(5)
            Windows.Forms.Application.DoEvents()

            iMainRowCount = 0

            'Excel Row
            With dsMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iMainRowCount = .Rows.Count
                    End With
                End If
            End With

            'check if excel is empty
            If iMainRowCount = 0 Then
                gclsError.gf_ErrorHandler("NoData")
                ProgressBar.Value = 0
                lblnOutput = False
                Exit Try
            End If

            ' First pass: each sheet is checked by itself, and every problem is added as a row to
            ' dtblImportError along with its sheet name. All three checks run before the result is
            ' looked at, so the error sheet lists every problem at once.
            pf_ImportXBRLNotesLinkageExcelValidation(dsMain, dtblImportError, strAddXBRLTaxonomyNotesLinkageWSName)
            ProgressBar.Increment(10)
            Windows.Forms.Application.DoEvents()

            pf_ImportExceptionColExcelValidation(dsCaption, dtblImportError, strAddXBRLExceptionCatWSName)
            ProgressBar.Increment(10)
            Windows.Forms.Application.DoEvents()

            pclsAutomationXBRLCOA.pf_ImportExceptionRowExcelValidation(dsCaptionElement, dtblImportError, strAddXBRLExceptionElementWSName)
            ProgressBar.Increment(8)
            Windows.Forms.Application.DoEvents()

            If dtblImportError.Rows.Count > 0 Then
                ' Errors are written into the source workbook at txtFilePath as the ErrorList
                ' sheet, and the import stops before the second pass runs.
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(txtFilePath, dtblImportError, strErrorWsNme, strAddXBRLTaxonomyNotesLinkageWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", , , True)
                ProgressBar.Value = 0
                lblnOutput = False
                Exit Try
            End If

            ProgressBar.Increment(2)
            Windows.Forms.Application.DoEvents()

            ' Second pass: the three validators fill the in-memory tables and may add new errors.
            ' They are joined with And, which does not short-circuit in VB, so all three run even
            ' after one fails. The error table is cleared first, so only second-pass errors are
            ' reported.
            dtblImportError.Rows.Clear()
            Dim blnValidated As Boolean = gf_ValidatedImportXBRLNotesLinkageExcel(lstrImportCodeXBRLLinkageSetCode, dsMain, dtblImportError, dtblMain, dtblMainCaptionElement, dtblMainCaption, strAddXBRLTaxonomyNotesLinkageWSName)
            ProgressBar.Increment(10)
            Windows.Forms.Application.DoEvents()

            ' The exception-column validator receives dtblMain and dtblMainCaption, which the main
            ' validator above has just filled, so these calls must stay in this order. The same
            ' "6,7" argument is also passed to the exception-row validator.
            blnValidated = gf_ValidatedImportXBRLExceptionColExcel(lstrImportCodeXBRLLinkageSetCode, "6,7", dsCaption, True, dtblImportError, dtblMain, dtblMainCaption, dtblXBRLLinkageMain, strAddXBRLTaxonomyNotesLinkageWSName, strAddXBRLExceptionCatWSName) And blnValidated
            ProgressBar.Increment(10)
            Windows.Forms.Application.DoEvents()

            blnValidated = pclsAutomationXBRLCOA.gf_ValidatedImportXBRLExceptionRowExcel(lstrImportCodeXBRLLinkageSetCode, "6,7", dsCaptionElement, dtblImportError, dtblMain, dtblXBRLLinkageSubCat, strAddXBRLTaxonomyNotesLinkageWSName, strAddXBRLExceptionElementWSName) And blnValidated
            ProgressBar.Increment(8)
            Windows.Forms.Application.DoEvents()

            If dtblImportError.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(txtFilePath, dtblImportError, strErrorWsNme, strAddXBRLTaxonomyNotesLinkageWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", , , True)
                ProgressBar.Value = 0
                lblnOutput = False
                Exit Try
            End If

            ' Covers the case where a validator returned False without adding any error row; only
            ' a generic failure message is shown and no error sheet is written.
            If Not blnValidated Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                lblnOutput = False
                Exit Try
            End If

            ProgressBar.Increment(2)
            Windows.Forms.Application.DoEvents()

            dtblImportError.Rows.Clear()

            'Check for existing record, if exist, and "Overwrite" not tick, Prompt messagebox, can not proceed.
            If chkAllowReimport.Checked = False Then

                Dim intNumRows As Integer = 0

                Dim rows() As DataRow = dtblMain.Select("Fin_XBRL_LinkageCode <> ''")
                intNumRows += rows.Length()

              
                Dim rowscationElement() As DataRow = dtblXBRLLinkageSubCat.Select("Fin_XBRL_LinkageCode <> ''")
                intNumRows += rowscationElement.Length()

                Dim rowsationElement() As DataRow = dtblXBRLLinkageMain.Select("Fin_XBRL_LinkageCode <> ''")
                intNumRows += rowsationElement.Length()


                If intNumRows > 0 Then

                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " + vbNewLine + "Please tick ""Overwrite existing records"" to replace existing record ", , , True)
                    ProgressBar.Value = 0
                    lblnOutput = False
                    Exit Try
                End If
            End If

            ProgressBar.Increment(5)
            Windows.Forms.Application.DoEvents()
            'LOOP INSERTION FOR VALIDATED RECORDS
            clsConnection.gf_BeginTrans()

            'AuditTrail - Insert new record for Import
            If clsExtended.gf_AuditTrialInsert(sFormName _
                                                    , txtFilePath _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "" _
                                                    , "Import" _
                                                    , True _
                                                    , "") = False Then
                gclsError.gf_ErrorHandler("Import failed.", , , True)
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                lblnOutput = False
                Exit Try
            End If

            'Insert Valid Data
            If gf_SaveXBRLLinkageRecord(dtblMain, dtblMainCaption, dtblMainCaptionElement, dtblXBRLLinkageMain, dtblXBRLLinkageSubCat, lstrImportCodeXBRLLinkageSetCode) = False Then
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                lblnOutput = False
                Exit Try

            End If

            ' This commit is the only point at which imported data is kept; lblnOutput is still
            ' True here, so the method returns True.
            clsConnection.gf_CommitTrans()
            ProgressBar.Value = 100
            Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, , , True)
            clsExtended.gf_KillExcelProcess(objExcelApp, objExcelWorkbook)
            lblnOutput = False
        End Try
        Return lblnOutput
    End Function

    ''' <summary>
    ''' Adds the import columns, all typed String, to five caller-supplied tables; each table begins
    ''' with Fin_XBRL_LinkageCode and Code. The tables have to be empty of columns, because adding
    ''' the same column name a second time throws. Callers pass the tables in a fixed order, and
    ''' that order decides which schema each table gets.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblXBRLLinkageMain As DataTable, ByRef dtblXBRLLinkageExtra As DataTable, ByRef dtblXBRLLinkageNotes As DataTable, _
                                        ByRef dtblXBRLLinkageExceptionCol As DataTable, ByRef dtblXBRLLinkageExceptionRow As DataTable)

        ' Main linkage rows: the code and description plus the source, XBRL item, nature and value
        ' type columns.
        With dtblXBRLLinkageMain

            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("ObreRixSource", GetType(String))
            .Columns.Add("Fin_XBRL_Item_Code", GetType(String))
            .Columns.Add("Nature", GetType(String))
            .Columns.Add("ValueType", GetType(String))

        End With

        ' Sub-category links: a linkage code, a code and an XBRL sub-category code.
        With dtblXBRLLinkageExtra

            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Fin_XBRL_SubCat_Code", GetType(String))

        End With
        ' Notes links: a notes code and sub-category code, and a from and to sub-transaction code
        ' range.
        With dtblXBRLLinkageNotes

            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Fin_Notes_Code", GetType(String))
            .Columns.Add("Fin_Notes_SubCategory_Code", GetType(String))
            .Columns.Add("Fin_From_Notes_SubTranx_Code", GetType(String))
            .Columns.Add("Fin_To_Notes_SubTranx_Code", GetType(String))

        End With

        ' Column exceptions: a description, an entity code, an IsGroup flag kept as text, and an
        ' XBRL sub-category code.
        With dtblXBRLLinkageExceptionCol

            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("IsGroup", GetType(String))
            .Columns.Add("Fin_XBRL_SubCat_Code", GetType(String))

        End With

        ' Row exceptions: the same as the column exceptions except that the last column is an XBRL
        ' item code instead of a sub-category code.
        With dtblXBRLLinkageExceptionRow

            .Columns.Add("Fin_XBRL_LinkageCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("IsGroup", GetType(String))
            .Columns.Add("Fin_XBRL_Item_Code", GetType(String))

        End With

    End Sub


End Class
