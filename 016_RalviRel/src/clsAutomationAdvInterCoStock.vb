' Imports a three-sheet Excel workbook of inventory stock code setups, with per-entity and
' joint-venture detail, checks it, and saves it to the database inside one transaction.
' gf_ImportInvStockSetup drives the run. It opens the file through Excel interop to confirm the
' required worksheets, find their last rows and call gf_DeleteErrorWs, then ends that session and
' reads each sheet into its own DataSet through clsAutomationCOA. Header checks rename columns,
' and two validation passes collect problems into one error table that is written back into the
' workbook as an error worksheet. Only a run with no errors reaches the audit insert and the save,
' and the progress bar steps add up to 100 on a full success.
Imports Microsoft.Office.Interop

Partial Public Class clsAutomationAdvInterCoStock
    Inherits FMergeBusiness.clsData


    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the Excel helpers used by the import: the last-row lookup, the gf_DeleteErrorWs
    ''' call made while the workbook is open, and the sheet reads into DataSets.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationEntReference As New clsAutomationEntReference
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode

    ''' <summary>
    ''' Name under which validation errors are exported into the source workbook; the failure
    ''' message quotes it so the user knows which sheet to open.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Worksheet names the import requires; both sides are lower-cased before comparing, so a sheet
    ''' named "invcodesetup" in the workbook also matches.
    ''' </summary>
    Private strInvCodeSetupWsName As String = "InvCodeSetup"
    Private strInvCodeSetup_EntityWsName As String = "InvCodeSetup_Entity"
    Private strInvCodeSetup_JVWsName As String = "InvCodeSetup_JV"
    Private strCOAL4WsName As String = "COAL4_List"
    Private strEntityWsName As String = "Entity_List"

    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain, dtExportEntity, dtExportJV As DataTable
    Private dtExportCOAList, dtExportEntityList As DataTable

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Tables.Add(name) creates each table inside lDSExport and returns it, so every DataTable
        ' field refers to a table owned by that dataset.
        dtExportMain = lDSExport.Tables.Add("dtExportMain")
        dtExportEntity = lDSExport.Tables.Add("dtExportEntity")
        dtExportJV = lDSExport.Tables.Add("dtExportJV")
        dtExportCOAList = lDSExport.Tables.Add("dtExportCOAList")
        dtExportEntityList = lDSExport.Tables.Add("dtExportEntityList")
    End Sub

#Region "Common Function"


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
    ''' Checks the form inputs and stops at the first problem, so at most one ErrorProvider message
    ''' shows. The location must not be blank. A file name is required only when blnImport is False
    ''' and chkDefaultName is unchecked; for example, a name of only spaces with the box unticked
    ''' fails on txtFileName. Any exception also gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean

        Try
            gf_Validate = True
            ' Clearing first removes marks left by an earlier call, so only the problem found now
            ' is shown.
            ErrorProvider.Clear()


            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Try
            End If

            If Not blnImport Then
                If chkDefaultName.Checked = False And _
                    txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, FMergeBusiness.clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Try
                End If
            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function
#End Region

#Region "Import Excel to Temp Table"

    ''' <summary>
    ''' Returns True only when every stage passes and the transaction commits. Each failure shows
    ''' its own message and sets the result False. Each failure then leaves through Exit Try, so the
    ''' Catch block and its rollback run only for exceptions.
    ''' </summary>
    Public Function gf_ImportInvStockSetup(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                           ByRef chkAllowReimport As CheckBox, _
                                           ByRef ErrorProvider As ErrorProvider, _
                                           ByRef ProgressBar As ProgressBar, _
                                           ByRef sFormName As String) As Boolean

        Dim objExcel As New Excel.Application
        Dim xlWorkBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet
        Dim blnCheckingInvCodeSetupWs As Boolean
        Dim blnCheckingInvCodeSetupEntityWs As Boolean
        Dim blnCheckingInvCodeSetupJVWs As Boolean
        Dim dtErrorWsTable As DataTable
        Dim CheckingTotalRow As Integer
        Dim CheckingEntityTotalRow As Integer
        Dim CheckingJVTotalRow As Integer

        Dim sr, r As Integer
        Dim dsMainData As DataSet
        Dim dsEntityData As DataSet
        Dim dsJVData As DataSet

        Dim EntityDataCount As Object
        Dim strErrMsg As String
        Dim objFilePath As Object
        Dim MainRow, JVRow As DataRow()
        Dim EntityRowFilter As DataRow()
        Dim lngReImportExistRecord As Integer
        ' True only between gf_BeginTrans and gf_CommitTrans, so the Catch block rolls back a
        ' transaction that is open, never one not yet begun or already committed.
        Dim blnTransBegun As Boolean = False
        Dim tblInvCodeSetup, tblInvCodeSetupEntity, tblInvCodeSetupJV As DataTable

        Try

            gf_ImportInvStockSetup = True
            dsMainData = New DataSet
            dsEntityData = New DataSet
            dsJVData = New DataSet

            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            objFilePath = txtDefaultLoc.Text.Trim

            dtErrorWsTable = New DataTable
            tblInvCodeSetup = New DataTable
            tblInvCodeSetupEntity = New DataTable
            tblInvCodeSetupJV = New DataTable

            strErrMsg = ""

            ' Each error row holds the column, the row's code, the source worksheet and the
            ' message; this is the table later handed to gf_ExportErrorWorkSheet.
            With dtErrorWsTable
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            ' The three target tables get their columns before any sheet is read, so the second
            ' validation pass and the save work against a fixed schema.
            gf_BuildImportDataTable(tblInvCodeSetup, tblInvCodeSetupEntity, tblInvCodeSetupJV)

            blnCheckingInvCodeSetupWs = False
            blnCheckingInvCodeSetupEntityWs = False
            blnCheckingInvCodeSetupJVWs = False


            Dim iPos As Integer = 0
            ' The match ignores case and matches anywhere in the path, so "Book.xlsx" is left
            ' as it is while a path without ".xls" gets the extension added.
            iPos = objFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If iPos = -1 Then
                objFilePath &= ".xls"
            End If

            ' When the file check fails, the reason it placed in strErrMsg is shown and the
            ' workbook is never opened.
            If FMergeBusiness.clsExtended.gf_ValidateExcelFileIsOpen(objFilePath, strErrMsg) = False Then
                gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcel, xlWorkBook)
                gf_ImportInvStockSetup = False
                Exit Try
            End If

            ' Excel ignores DDE requests from other applications while this instance has the
            ' workbook open.
            objExcel.IgnoreRemoteRequests = True
            xlWorkBook = objExcel.Workbooks.Open(objFilePath)
            ' Each sheet name is compared in lower case against the three required names; other
            ' sheets are ignored and sheet order does not matter.
            For Each xlWorkSheet In xlWorkBook.Worksheets
                If xlWorkSheet.Name.ToLower = strInvCodeSetupWsName.ToLower Then
                    blnCheckingInvCodeSetupWs = True
                End If

                If xlWorkSheet.Name.ToLower = strInvCodeSetup_EntityWsName.ToLower Then
                    blnCheckingInvCodeSetupEntityWs = True
                End If

                If xlWorkSheet.Name.ToLower = strInvCodeSetup_JVWsName.ToLower Then
                    blnCheckingInvCodeSetupJVWs = True
                End If

            Next xlWorkSheet
            ' All three worksheets must exist even if one holds no data rows; a missing one closes
            ' Excel and ends the import with the same message.
            If blnCheckingInvCodeSetupWs = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcel, xlWorkBook)
                gf_ImportInvStockSetup = False
                Exit Try
            End If
            If blnCheckingInvCodeSetupEntityWs = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcel, xlWorkBook)
                gf_ImportInvStockSetup = False
                Exit Try
            End If
            If blnCheckingInvCodeSetupJVWs = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcel, xlWorkBook)
                gf_ImportInvStockSetup = False
                Exit Try
            End If
            ' DoEvents lets the form repaint the progress bar and handle pending messages between
            ' the long steps.
            ProgressBar.Increment(7)
            Application.DoEvents()

            ' Last rows are found while the workbook is open and passed on to the matching
            ' gf_ExcelConnection call below.
            CheckingTotalRow = Me.pclsAutomationCOA.gf_FindLastRow(objExcel, xlWorkBook, xlWorkSheet, Me.strInvCodeSetupWsName)
            CheckingEntityTotalRow = Me.pclsAutomationCOA.gf_FindLastRow(objExcel, xlWorkBook, xlWorkSheet, Me.strInvCodeSetup_EntityWsName)
            CheckingJVTotalRow = Me.pclsAutomationCOA.gf_FindLastRow(objExcel, xlWorkBook, xlWorkSheet, Me.strInvCodeSetup_JVWsName)

            Me.pclsAutomationCOA.gf_DeleteErrorWs(objExcel, xlWorkBook, xlWorkSheet, objFilePath, strErrorWsNme)

            ' The interop session ends here, before the reads below, which take only the file
            ' path.
            FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcel, xlWorkBook)

            ProgressBar.Increment(5)
            Application.DoEvents()

            ' Each sheet is read and then its headers are checked. A failed read ends the import
            ' with no message from this method, while a header mismatch reports an incorrect file.
            If Me.pclsAutomationCOA.gf_ExcelConnection(objFilePath, Me.strInvCodeSetupWsName & "$", dsMainData, CheckingTotalRow, "R") = True Then

                If Me.gf_ValidateExcelInvStockColumnName(dsMainData) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    ProgressBar.Value = 0
                    gf_ImportInvStockSetup = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportInvStockSetup = False
                Exit Try
            End If
            ProgressBar.Increment(3)
            Application.DoEvents()

            If Me.pclsAutomationCOA.gf_ExcelConnection(objFilePath, Me.strInvCodeSetup_EntityWsName & "$", dsEntityData, CheckingEntityTotalRow, "K") = True Then

                If Me.gf_ValidateExcelInvStockEntityColumnName(dsEntityData) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    ProgressBar.Value = 0
                    gf_ImportInvStockSetup = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportInvStockSetup = False
                Exit Try
            End If
            ProgressBar.Increment(3)
            Application.DoEvents()

            If Me.pclsAutomationCOA.gf_ExcelConnection(objFilePath, Me.strInvCodeSetup_JVWsName & "$", dsJVData, CheckingJVTotalRow, "I") = True Then
                If Me.gf_ValidateExcelInvStockJVColumnName(dsJVData) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    ProgressBar.Value = 0
                    gf_ImportInvStockSetup = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportInvStockSetup = False
                Exit Try
            End If
            ProgressBar.Increment(2)
            Application.DoEvents()

            sr = 0
            r = 0
            With dsMainData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        sr = .Rows.Count
                    End With
                End If
            End With

            With dsEntityData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        r = .Rows.Count
                    End With
                End If
            End With

            With dsJVData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        EntityDataCount = .Rows.Count
                    End With
                End If
            End With

            ' Only an empty main sheet stops the import; the entity and JV sheets may have no data
            ' rows.
            If sr = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                ProgressBar.Value = 0
                gf_ImportInvStockSetup = False
                Exit Try
            End If


            ProgressBar.Increment(1)
            Application.DoEvents()

            ' First pass: each check gets the shared dtErrorWsTable and its own worksheet name.
            ' All three checks run before the count is tested, so one error sheet can list
            ' problems from every sheet.
            Call pf_ImportInvCodeSetupExcelValidation(dsMainData, dtErrorWsTable, strInvCodeSetupWsName)
            ProgressBar.Increment(10)
            Application.DoEvents()

            Call pf_ImportInvCodeSetupEntityExcelValidation(dsEntityData, dtErrorWsTable, strInvCodeSetup_EntityWsName)
            ProgressBar.Increment(5)
            Application.DoEvents()

            Call pf_ImportInvCodeSetupJVExcelValidation(dsJVData, dtErrorWsTable, strInvCodeSetup_JVWsName)
            ProgressBar.Increment(5)
            Application.DoEvents()

            ' Any first-pass error is exported into the workbook under strErrorWsNme and stops the
            ' run before the second pass; the main sheet name is passed along too.
            If dtErrorWsTable.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(objFilePath, _
                                                                   dtErrorWsTable, _
                                                                   Me.strErrorWsNme, _
                                                                   Me.strInvCodeSetupWsName)

                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & Me.strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                ProgressBar.Value = 0
                gf_ImportInvStockSetup = False
                Exit Try
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()

            dtErrorWsTable.Rows.Clear()

            ' Second pass: the main sheet is handled first, and the entity and JV passes also
            ' receive tblInvCodeSetup and the main sheet name alongside their own target table.
            Dim blnSecondPass As Boolean = gf_ValidatedImportInvCodeSetupExcel(dsMainData, dtErrorWsTable, strInvCodeSetupWsName, tblInvCodeSetup)

            ProgressBar.Increment(20)
            Application.DoEvents()

            ' The call is the left operand of And, so every pass runs even after an earlier one
            ' returned False. A single False keeps the result False: True, False, True ends as
            ' False.
            blnSecondPass = gf_ValidatedImportInvCodeSetupEntityExcel(dsEntityData, dtErrorWsTable, strInvCodeSetup_EntityWsName, strInvCodeSetupWsName, tblInvCodeSetup, tblInvCodeSetupEntity) And blnSecondPass

            ProgressBar.Increment(10)
            Application.DoEvents()

            blnSecondPass = gf_ValidatedImportInvCodeSetupJVExcel(dsJVData, dtErrorWsTable, strInvCodeSetup_JVWsName, strInvCodeSetupWsName, tblInvCodeSetup, tblInvCodeSetupJV) And blnSecondPass

            ProgressBar.Increment(10)
            Application.DoEvents()

            ' Logged second-pass errors are tested before blnSecondPass, so they produce the
            ' worksheet message rather than the bare failure below.
            If dtErrorWsTable.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(objFilePath, _
                                                                   dtErrorWsTable, _
                                                                   Me.strErrorWsNme, _
                                                                   Me.strInvCodeSetupWsName)

                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & Me.strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                ProgressBar.Value = 0
                gf_ImportInvStockSetup = False
                Exit Try
            End If

            ' A pass stopped by an exception, such as a failed lookup query, logs no row but may
            ' leave its table partly filled, so nothing is written.
            If Not blnSecondPass Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                ProgressBar.Value = 0
                gf_ImportInvStockSetup = False
                Exit Try
            End If

            ProgressBar.Increment(3)
            Application.DoEvents()

            ' Without overwrite, any row with a Fin_Adv_StockCode blocks the import. For example,
            ' 2 main rows, 0 entity rows and 1 JV row with that value give 3, which is above 0, so
            ' nothing is written.
            If Not chkAllowReimport.Checked Then
                lngReImportExistRecord = 0

                'Exclude FileImportExecute is null (In DB)
                'Last time module is running, having problem data cause system not completed import. And amend data result as no problem. Such situation we should allow user to re-import. 
                MainRow = tblInvCodeSetup.Select("Fin_Adv_StockCode <> ''")
                lngReImportExistRecord += MainRow.Length
                EntityRowFilter = tblInvCodeSetupEntity.Select("Fin_Adv_StockCode <> ''")
                lngReImportExistRecord += EntityRowFilter.Length
                JVRow = tblInvCodeSetupJV.Select("Fin_Adv_StockCode <> ''")
                lngReImportExistRecord += JVRow.Length

                If lngReImportExistRecord > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                    ProgressBar.Value = 0
                    gf_ImportInvStockSetup = False
                    Exit Try
                End If
            End If

            ' The audit row and the save share this transaction, so either failing rolls both
            ' back.
            FMergeBusiness.clsConnection.gf_BeginTrans()
            blnTransBegun = True

            If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, objFilePath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                ProgressBar.Value = 0
                ' The rollback happens here directly; Exit Try skips the Catch block, so it is not
                ' repeated there although blnTransBegun is still True.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_ImportInvStockSetup = False
                Exit Try
            End If

            ProgressBar.Increment(3)
            Application.DoEvents()

            ' All three tables go to the database in one call, so entity and JV rows are saved
            ' together with their main rows or not at all.
            If Not gf_SaveInvStockCodeMainRecord(tblInvCodeSetup, tblInvCodeSetupEntity, tblInvCodeSetupJV) Then
                ProgressBar.Value = 0
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_ImportInvStockSetup = False
                Exit Try
            End If

            FMergeBusiness.clsConnection.gf_CommitTrans()
            blnTransBegun = False

            ' This last step brings the progress total to 100:
            ' 7+5+3+3+2+1+10+5+5+5+20+10+10+3+3+8.
            ProgressBar.Increment(8)
            Application.DoEvents()

        Catch ex As Exception
            ' An exception may arrive while Excel is open or after the transaction began. The
            ' catch therefore rolls back only when blnTransBegun is set and always calls
            ' gf_KillExcelProcess.
            If blnTransBegun Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
            FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcel, xlWorkBook)
            gf_ImportInvStockSetup = False
        End Try

    End Function

    ''' <summary>
    ''' Defines the string columns of the three target tables: 11 for the main setup, 10 for the
    ''' entity rows, and 9 for the JV rows with their three equity columns.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblInvStockSetup As DataTable, _
                                        ByRef dtblInvStockEntity As DataTable, _
                                        ByRef dtblInvStockJV As DataTable)
        With dtblInvStockSetup
            ' Fin_Adv_StockCode leads each table; the overwrite check in gf_ImportInvStockSetup
            ' counts rows by this column across all three.
            .Columns.Add("Fin_Adv_StockCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_Sales_Code", GetType(String))
            .Columns.Add("Fin_Purchase_Code", GetType(String))
            .Columns.Add("Fin_Inventory_Code", GetType(String))
            .Columns.Add("Fin_UnrealProfCode", GetType(String))
            .Columns.Add("Fin_DeferTaxCode", GetType(String))
            .Columns.Add("Fin_TaxExpensesCode", GetType(String))
            .Columns.Add("Fin_NCIBS_Code", GetType(String))
            .Columns.Add("Fin_NCIIS_Code", GetType(String))
        End With

        With dtblInvStockEntity
            .Columns.Add("Fin_Adv_StockCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("EntityReference", GetType(String))
            .Columns.Add("Fin_Sales_Code", GetType(String))
            .Columns.Add("Fin_Purchase_Code", GetType(String))
            .Columns.Add("Fin_Inventory_Code", GetType(String))
            .Columns.Add("Fin_UnrealProfCode", GetType(String))
        End With

        With dtblInvStockJV
            .Columns.Add("Fin_Adv_StockCode", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("EntityReference", GetType(String))
            .Columns.Add("InvestmentJVEquity", GetType(String))
            .Columns.Add("ShareOfJVEquity", GetType(String))
            .Columns.Add("TaxOfJVEquity", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the first 18 header captions against fixed texts, ignoring case, and gives each
    ''' matching column a short fixed name. It keeps checking after a mismatch, so some columns may
    ''' be renamed even when the result is False. Fewer than 18 columns throws on the missing index
    ''' and returns False; columns after the 18th are not checked. A dataset with no table returns
    ''' True.
    ''' </summary>
    Private Function gf_ValidateExcelInvStockColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Dim blnResult As Boolean

        Try
            blnResult = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' A column's Caption equals its ColumnName unless set separately, so this
                        ' compares the header text produced by the sheet read.
                        If .Columns(0).Caption.ToString.ToLower <> "code" Then
                            blnResult = False
                        Else
                            .Columns(0).ColumnName = "Code"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "description" Then
                            blnResult = False
                        Else
                            .Columns(1).ColumnName = "Description"
                        End If

                        ' For example, the header "Sales/Income COA Level Four Code" lower-cases
                        ' to this text, and the column becomes SalesCOACode.
                        If .Columns(2).Caption.ToString.ToLower <> "sales/income coa level four code" Then
                            blnResult = False
                        Else
                            .Columns(2).ColumnName = "SalesCOACode"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "sales/income coa level four description" Then
                            blnResult = False
                        Else
                            .Columns(3).ColumnName = "SalesCOADesc"
                        End If

                        If .Columns(4).Caption.ToString.ToLower <> "purchase/expenses coa level four code" Then
                            blnResult = False
                        Else
                            .Columns(4).ColumnName = "PurchaseCOACode"
                        End If

                        If .Columns(5).Caption.ToString.ToLower <> "purchase/expenses coa level four description" Then
                            blnResult = False
                        Else
                            .Columns(5).ColumnName = "PurchaseCOADesc"
                        End If

                        If .Columns(6).Caption.ToString.ToLower <> "inventory (sofp) coa level four code" Then
                            blnResult = False
                        Else
                            .Columns(6).ColumnName = "InventoryCOACode"
                        End If

                        If .Columns(7).Caption.ToString.ToLower <> "inventory (sofp) coa level four description" Then
                            blnResult = False
                        Else
                            .Columns(7).ColumnName = "InventoryCOADesc"
                        End If

                        If .Columns(8).Caption.ToString.ToLower <> "unrealised profit coa level four code" Then
                            blnResult = False
                        Else
                            .Columns(8).ColumnName = "UnrealCOACode"
                        End If

                        If .Columns(9).Caption.ToString.ToLower <> "unrealised profit coa level four description" Then
                            blnResult = False
                        Else
                            .Columns(9).ColumnName = "UnrealCOADesc"
                        End If

                        If .Columns(10).Caption.ToString.ToLower <> "deferred tax assets coa level four code" Then
                            blnResult = False
                        Else
                            .Columns(10).ColumnName = "DeferTaxCOACode"
                        End If

                        If .Columns(11).Caption.ToString.ToLower <> "deferred tax assets coa level four description" Then
                            blnResult = False
                        Else
                            .Columns(11).ColumnName = "DeferTaxCOADesc"
                        End If

                        If .Columns(12).Caption.ToString.ToLower <> "tax expenses coa level four code" Then
                            blnResult = False
                        Else
                            .Columns(12).ColumnName = "TaxExpensesCOACode"
                        End If

                        If .Columns(13).Caption.ToString.ToLower <> "tax expenses coa level four description" Then
                            blnResult = False
                        Else
                            .Columns(13).ColumnName = "TaxExpensesCOADesc"
                        End If

                        ' The SOFP and SOIS headers differ only in that word, so the exact text
                        ' decides whether columns 14 to 17 become the NCIBS or the NCIIS names.
                        If .Columns(14).Caption.ToString.ToLower <> "non-controlling interest (sofp) coa level four code" Then
                            blnResult = False
                        Else
                            .Columns(14).ColumnName = "NCIBSCOACode"
                        End If

                        If .Columns(15).Caption.ToString.ToLower <> "non-controlling interest (sofp) coa level four description" Then
                            blnResult = False
                        Else
                            .Columns(15).ColumnName = "NCIBSCOADesc"
                        End If

                        If .Columns(16).Caption.ToString.ToLower <> "non-controlling interest (sois) coa level four code" Then
                            blnResult = False
                        Else
                            .Columns(16).ColumnName = "NCIISCOACode"
                        End If

                        If .Columns(17).Caption.ToString.ToLower <> "non-controlling interest (sois) coa level four description" Then
                            blnResult = False
                        Else
                            .Columns(17).ColumnName = "NCIISCOADesc"
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            blnResult = False
        End Try

        Return blnResult
    End Function

#End Region

End Class
