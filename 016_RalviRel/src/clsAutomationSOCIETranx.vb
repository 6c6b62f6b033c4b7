' Moves SOCIE transaction subs and mains between the database and an Excel workbook for the
' current group. The import opens the workbook only to find the Add_SOCIETranx sheet and its last
' row and to drop an old ErrorList sheet, then closes Excel. It reads columns A to F as a DataSet,
' checks and renames the headers, and runs a format pass and then a duplicate pass; both write
' cell errors into one error table, which is saved back to the workbook as a sheet on failure.
' Rows that pass are queued in two in-memory tables and inserted in one transaction, mains first,
' so each new main key can be copied onto its queued subs. The export fills the class-level
' lDSExport tables, renders them to an .xls file through a report viewer, and renames the first
' sheet to the name the import looks for.
Imports FMergeBusiness
Imports DrateTix
Imports Microsoft.Office.Interop
Imports System.Reflection.Missing
Imports System.Reflection
Imports System.ComponentModel.Design
Imports System.IO
Imports GraphLibrary
Imports MelbeTor
''' <summary>
''' Reads the shared GroupId, LoginId, GroupName, CurrentYear and CurrentPeriod through clsData, so
''' every query, insert and file name here is scoped to whichever group is current at call time. The
''' helper objects and the export DataSet are instance fields, so one instance carries its export
''' tables from one export call to the next.
''' </summary>
Public Class clsAutomationSOCIETranx
    Inherits clsData

    ''' <summary>
    ''' Used only by gf_ExportTemplate, which hands it the report viewer and lDSExport to render the
    ''' template workbook into the chosen folder.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the workbook helpers the import relies on (last-row search, error-sheet delete and
    ''' export, OLE read) and ps_ImportCOAExcelValidation, through which every cell error found by
    ''' either validation pass is appended to the error table as a column letter, a row number, an
    ''' error kind and a text.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used only to give the cell-error table its columns at the start of each import.
    ''' </summary>
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc

    ''' <summary>
    ''' Table type handed to gf_BuildDatatable when the cell-error table is shaped.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the sheet that lists cell errors: a copy left in the workbook is deleted before a
    ''' new import reads it, a new one is written when either validation pass fails, and the failure
    ''' message names it.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The sheet the import looks for, compared case-insensitively, and reads as a table; the
    ''' export also gives this name to its first sheet, so an exported template carries the sheet
    ''' the import expects.
    ''' </summary>
    Private strAddSOCIETranxName As String = "Add_SOCIETranx"
    ''' <summary>
    ''' Holds the two tables the export report is rendered from. gf_ClearDatatable empties them and
    ''' adds their columns again at the start of every export, so rows from an earlier export on the
    ''' same instance are not carried over.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportTranxType As DataTable = lDSExport.Tables.Add("dtExportTranxType")

#Region "Interface Function"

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

#End Region

#Region "Automation SOCIE Tranx Module"

#Region "Automation SOCIE Tranx Excel Import"

    ''' <summary>
    ''' Returns True only when the sheet passes both validation passes and every insert commits;
    ''' each handled failure shows a message and returns False. Order matters: Excel is opened only
    ''' to locate the sheet and its last row and to drop an old error sheet. It is closed before the
    ''' sheet is read as data or an error sheet is written back into the same file. The ByRef
    ''' controls are only read or updated.
    ''' </summary>
    Public Function gf_ImportSOCIETranx(ByRef txtDefaultLoc As FMerge_TextBox, _
                                             ByRef ErrorProvider As ErrorProvider, _
                                             ByRef ProgressBar As ProgressBar, _
                                             ByRef sFormName As String) As Boolean

        ' A new Excel instance starts as soon as the method runs, and each exit taken before the
        ' data read closes it through gf_KillExcelProcess.
        Dim xlApp As Excel.Application = New Excel.ApplicationClass
        Dim xlWB As Excel.Workbook
        Dim xlWS As Excel.Worksheet
        Dim bResult, bFlag, bWsnmeExist As Boolean
        Dim dtblLookUpSOCIETranxSub, dtblLookUpSOCIETranxMain As DataTable
        Dim iExcelSt_Row, iExcelEnd_Row As Integer
        Dim lDsTemp As New DataSet
        Dim strSubModule, sErrFormat As String
        Dim txtDefaultLocDummy As Object
        Dim dtblExcelValidation As DataTable
        Try

            gf_ImportSOCIETranx = True
            bFlag = True

            lDsTemp = New DataSet
            bWsnmeExist = False

            dtblExcelValidation = New DataTable
            dtblLookUpSOCIETranxSub = New DataTable
            dtblLookUpSOCIETranxMain = New DataTable

            ' The text of the location box is used as the full workbook path. The cast means the
            ' control must be a TextBox, or the cast throws into the Catch.
            txtDefaultLocDummy = CType(txtDefaultLoc, TextBox).Text.Trim
            sErrFormat = ""

            ' The bar runs on a 0 to 100 scale. Steps of 10, 5, 30, 35 and 5 bring it to 85, and
            ' the commit then sets it to 100. The validation and save failures put it back to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            dtblExcelValidation.Rows.Clear()
            dtblExcelValidation.Columns.Clear()

            ' The error table is shaped first because both validation passes append to it. The two
            ' lookup tables are shaped now because the duplicate pass fills them and the save
            ' methods read them.
            pclsAutomationCFTranDesc.gf_BuildDatatable(dtblExcelValidation, strDataTableTypeError)
            gf_BuildImportDataTable(dtblLookUpSOCIETranxSub, dtblLookUpSOCIETranxMain)

            Dim iTemp As Integer = 0
            ' IndexOf finds .xls anywhere in the path and ignores case. So C:\Data\Tranx becomes
            ' C:\Data\Tranx.xls, while C:\Data\Tranx.XLSX is left as it is because .XLS already
            ' occurs in it.
            iTemp = txtDefaultLocDummy.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If iTemp = -1 Then
                txtDefaultLocDummy &= ".xls"
            End If

            ' A False from gf_ValidateExcelFileIsOpen stops the import before the workbook is
            ' opened, and the text it leaves in sErrFormat is what the user sees.
            If gf_ValidateExcelFileIsOpen(txtDefaultLocDummy, sErrFormat) = False Then
                gclsError.gf_ErrorHandler(sErrFormat, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_KillExcelProcess(xlApp, xlWB)
                gf_ImportSOCIETranx = False
                Exit Function
            End If

            ' Set before opening so that DDE requests from other programs are not routed into this
            ' automation instance while it holds the workbook.
            xlApp.IgnoreRemoteRequests = True
            xlWB = xlApp.Workbooks.Open(txtDefaultLocDummy)

            ' Exit For leaves xlWS pointing at the matching sheet, and gf_FindLastRow receives
            ' that reference, so this search must finish before the last-row call. The match
            ' ignores case, so a sheet named ADD_SOCIETRANX is also accepted.
            For Each xlWS In xlWB.Worksheets
                If xlWS.Name.ToLower = strAddSOCIETranxName.ToLower Then
                    bWsnmeExist = True
                    Exit For
                End If
            Next

            ' A workbook without the sheet is rejected as the wrong file, and Excel is closed
            ' before returning so no hidden instance stays open.
            If bWsnmeExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(xlApp, xlWB)
                gf_ImportSOCIETranx = False
                Exit Function
            End If

            ' The value also limits the later OLE read, which fetches columns A to F only up to
            ' this row. Zero means the helper found no data, and the import stops.
            iExcelEnd_Row = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWB, xlWS, strAddSOCIETranxName)
            'E.g There are 5 rows of data inside the excel, the value of iExcelEnd_Row would be 6 as the initial value is 1.

            If iExcelEnd_Row = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportSOCIETranx = False
                gf_KillExcelProcess(xlApp, xlWB)
                Exit Function
            End If

            'Delete Error Worksheet
            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWB, xlWS, txtDefaultLocDummy, strErrorWsNme)

            ' Excel is released here. From this point the workbook is reached only by path,
            ' through gf_ExcelConnection and gf_ExportErrorWorkSheet.
            gf_KillExcelProcess(xlApp, xlWB)

            ProgressBar.Increment(10)
            ' DoEvents processes pending window messages so the form can redraw the progress bar
            ' between the long steps.
            System.Windows.Forms.Application.DoEvents()

            ' The trailing $ is how an OLE DB Excel query names a worksheet as a table. The end
            ' row and column F limit the read to the six columns the header check expects. A False
            ' here ends the import with a False result.
            If pclsAutomationCOA.gf_ExcelConnection(txtDefaultLocDummy, strAddSOCIETranxName & "$", lDsTemp, iExcelEnd_Row, "F") Then
                ' The header check also renames the columns to Code, Description, TranxMainCode,
                ' TranxMain, TranxType and RptBlankRow. Every later step reads the rows by those
                ' names, so the check must run before either validation pass.
                If gf_ValidateExcelColumnName(lDsTemp) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0

                    gf_ImportSOCIETranx = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                System.Windows.Forms.Application.DoEvents()

                'Validate the import data value type
                If pf_ImportSOCIETranxExcelValidation(lDsTemp, dtblExcelValidation) = False Then
                    ' The format pass checks only each cell's form: presence, length, spaces and
                    ' the Y flag. When it fails, its errors are written into the workbook as a
                    ' sheet and the database is not touched.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(txtDefaultLocDummy, dtblExcelValidation, strAddSOCIETranxName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                                              "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0

                    gf_ImportSOCIETranx = False
                    Exit Function
                End If

                ProgressBar.Increment(30)
                System.Windows.Forms.Application.DoEvents()

                ' Cleared so that the error sheet written after the duplicate pass lists only that
                ' pass's findings.
                dtblExcelValidation.Rows.Clear()
                ' The duplicate pass compares rows with the database and with rows queued from
                ' earlier in the same sheet. On success it leaves the new mains and subs queued in
                ' the two lookup tables for the save steps.
                If gf_ValidatedImportSOCIETranxExcel(lDsTemp, _
                                         dtblExcelValidation, _
                                         dtblLookUpSOCIETranxSub, _
                                         dtblLookUpSOCIETranxMain, _
                                         strAddSOCIETranxName) = False Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(txtDefaultLocDummy, dtblExcelValidation, strAddSOCIETranxName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                                              "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0

                    gf_ImportSOCIETranx = False
                    Exit Function
                End If

                ProgressBar.Increment(35)
                System.Windows.Forms.Application.DoEvents()

                ' The audit row and every insert run inside one transaction, so a handled failure
                ' at any step rolls them all back. Mains are saved before subs because
                ' gf_SaveSOCIETranxMain writes each new main's returned key into the queued sub
                ' rows, and the sub insert reads that key.
                clsConnection.gf_BeginTrans()

                'Saving Audit Trail
                If gf_AuditTrialInsert(sFormName, txtDefaultLocDummy, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0

                    clsConnection.gf_RollbackTrans()
                    gf_ImportSOCIETranx = False
                    Exit Function
                End If

                'Saving SOCIE Tranx Main data..

                If gf_SaveSOCIETranxMain(dtblLookUpSOCIETranxMain, dtblLookUpSOCIETranxSub) = False Then
                    ProgressBar.Value = 0

                    clsConnection.gf_RollbackTrans()
                    gf_ImportSOCIETranx = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                System.Windows.Forms.Application.DoEvents()

                'Saving SOCIE Tranx Sub data..
                If gf_SaveSOCIETranxSub(dtblLookUpSOCIETranxSub) = False Then
                    ProgressBar.Value = 0

                    clsConnection.gf_RollbackTrans()
                    gf_ImportSOCIETranx = False
                    Exit Function
                End If

                ' Reached only when the import audit row and both save steps have succeeded.
                clsConnection.gf_CommitTrans()

                ProgressBar.Value = 100
                System.Windows.Forms.Application.DoEvents()
            Else
                gf_ImportSOCIETranx = False
            End If

        Catch ex As Exception
            ' Any exception not handled further down is shown to the user, Excel is closed and
            ' False is returned.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(xlApp, xlWB)
            gf_ImportSOCIETranx = False
        End Try
    End Function

    'Build the data table 
    Private Sub gf_BuildImportDataTable(ByRef dtblSOCIETranxSub As DataTable, ByRef dtblSOCIETranxMain As DataTable)

        ' The sub table keeps two references to its main. Fin_SOCIE_Tranx_Main_Code is the stored
        ' key and stays empty while the main is only queued. TranxMainCode is the code from the
        ' sheet, which gf_SaveSOCIETranxMain matches to fill in the key after inserting the main.
        ' RptBlankRow holds the text Yes or No, not the sheet's Y.
        With dtblSOCIETranxSub
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_SOCIE_Tranx_Main_Code", GetType(String))
            .Columns.Add("TranxMainCode", GetType(String))
            .Columns.Add("RptBlankRow", GetType(String))
        End With

        ' Each queued main also keeps the type ParameterID found by gf_ValidatedSOCIETranxType,
        ' and that ID is what the main insert stores.
        With dtblSOCIETranxMain
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_SOCIE_TranxType_Code", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Each of the first six columns must carry its expected header, compared in lower case, so
    ''' Socie Transaction Type also matches. All six are checked even after a mismatch, and only the
    ''' matching columns are renamed. A read with fewer than six columns throws on the index, and
    ''' the Catch returns False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' With no data rows the headers are not checked at all and True is
                        ' returned; the format pass then reports NoData.
                        If .Rows.Count > 0 Then
                            'Code Column: refer to header B5 at worksheet (Excel)
                            If .Columns(0).Caption.ToString.ToLower <> "socie transaction sub code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                'Assign the correct Column name to the dataset in order to trace
                                .Columns(0).ColumnName = "Code"
                            End If

                            'Description Column: refer to header B5 at worksheet (Excel)
                            If .Columns(1).Caption.ToString.ToLower <> "socie transaction sub" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                'Assign the correct Column name to the dataset in order to trace
                                .Columns(1).ColumnName = "Description"
                            End If

                            'Code Column: refer to header B6 at worksheet (Excel)
                            If .Columns(2).Caption.ToString.ToLower <> "socie transaction main code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                'Assign the correct Column name to the dataset in order to trace
                                .Columns(2).ColumnName = "TranxMainCode"
                            End If

                            'Description Column: refer to header B6 at worksheet (Excel)
                            If .Columns(3).Caption.ToString.ToLower <> "socie transaction main" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                'Assign the correct Column name to the dataset in order to trace
                                .Columns(3).ColumnName = "TranxMain"
                            End If

                            'Tranx Type Column: refer to header B7 at worksheet (Excel)
                            If .Columns(4).Caption.ToString.ToLower <> "socie transaction type" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                'Assign the correct Column name to the dataset in order to trace
                                .Columns(4).ColumnName = "TranxType"
                            End If

                            'RptBlankRow Column: refer to header B7 at worksheet (Excel)
                            If .Columns(5).Caption.ToString.ToLower <> "blank on report description (y is 'yes', blank is 'no')" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                'Assign the correct Column name to the dataset in order to trace
                                .Columns(5).ColumnName = "RptBlankRow"
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelColumnName = False
        End Try
    End Function

#Region "Excel Data Value Type Validation"
    ''' <summary>
    ''' Checks each row's cells for form only and logs each error with its column letter and
    ''' iColCount + 1 as the row, so the first data row is passed as 1. All rows are visited even
    ''' after an error, so one run collects the whole list. The result is False if any row failed or
    ''' an exception occurred.
    ''' </summary>
    Private Function pf_ImportSOCIETranxExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean
        Dim bResult As Boolean
        Dim iColCount As Integer
        Dim sLeftStr, sRightStr, sMiddleStr, sCaption, sRow, sCellRow As String
        Dim sWorksheet As String
        Dim dtblExcel As DataTable
        Try
            pf_ImportSOCIETranxExcelValidation = True

            With lExcelDataset

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        bResult = True

                        'Insert row into error log data grid if there is no record being retrieved from the excel
                        If .Rows.Count = 0 Then
                            ' An empty table shows NoData at once and returns False without
                            ' logging any cell error.
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportSOCIETranxExcelValidation = False
                            Exit Function
                        End If

                        For iColCount = 0 To .Rows.Count - 1
                            ' bResult tracks only the current row. Columns A and B are checked on
                            ' every row, but C to F are checked only while the row is still clean,
                            ' so a row with a bad sub code shows only its sub errors.
                            bResult = True

                            'Insert row into error log data grid if there is no Code being insert
                            If IsDBStrNull(.Rows(iColCount).Item("Code")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iColCount + 1, enumCOAValidation.IsMissing, "SOCIE Transaction Sub Code")
                                pf_ImportSOCIETranxExcelValidation = False
                                bResult = False
                            End If

                            'Data value type validation
                            If IsDBStrNull(.Rows(iColCount).Item("Code")) <> "" Then
                                ' A code may have at most 8 characters, no leading space and no
                                ' space inside. For example, ABCDEFGHI (9 characters) is logged as
                                ' too long, and AB 12 passes the length test but is logged as
                                ' containing a space. The inner-space test runs only when the
                                ' first character is not a space, so a code gets at most one space
                                ' error.
                                If IsDBStrNull(.Rows(iColCount).Item("Code")).Length > 8 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iColCount + 1, enumCOAValidation.MaxNoFigures, "eight (8)")
                                    pf_ImportSOCIETranxExcelValidation = False
                                    bResult = False
                                End If

                                If IsDBStrNull(.Rows(iColCount).Item("Code")).Length > 0 Then
                                    sLeftStr = .Rows(iColCount).Item("Code").ToString.Substring(0, 1)
                                    If sLeftStr = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iColCount + 1, enumCOAValidation.DectectSpacePrefix, "SOCIE Transaction Sub Code")
                                        pf_ImportSOCIETranxExcelValidation = False
                                        bResult = False
                                    Else
                                        sMiddleStr = .Rows(iColCount).Item("Code").ToString
                                        If sMiddleStr.Contains(" ") = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iColCount + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"))
                                            pf_ImportSOCIETranxExcelValidation = False
                                            bResult = False
                                        End If
                                    End If
                                End If
                            End If

                            ' A description may hold inner spaces but not leading or trailing
                            ' ones, and at most 100 characters. Equity Movement with a trailing
                            ' space is logged as a postfix error in column B. A value that is too
                            ' long and padded at both ends gets three errors.
                            If IsDBStrNull(.Rows(iColCount).Item("Description")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iColCount + 1, enumCOAValidation.IsMissing, "SOCIE Transaction Sub")
                                pf_ImportSOCIETranxExcelValidation = False
                                bResult = False
                            End If

                            'Data value type validation
                            If IsDBStrNull(.Rows(iColCount).Item("Description")) <> "" Then
                                If IsDBStrNull(.Rows(iColCount).Item("Description")).Length > 100 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iColCount + 1, enumCOAValidation.MaxNoFigures, "hundred (100)")
                                    pf_ImportSOCIETranxExcelValidation = False
                                    bResult = False
                                End If

                                If IsDBStrNull(.Rows(iColCount).Item("Description")).Length > 0 Then
                                    sLeftStr = .Rows(iColCount).Item("Description").ToString.Substring(0, 1)
                                    If sLeftStr = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iColCount + 1, enumCOAValidation.DectectSpacePrefix, "SOCIE Transaction Sub")
                                        pf_ImportSOCIETranxExcelValidation = False
                                        bResult = False
                                    End If

                                    ' The last character is read with Substring(Length - 1, 1).
                                    ' The Length > 0 test just above keeps this from running on an
                                    ' empty value.
                                    sRightStr = .Rows(iColCount).Item("Description").ToString.Substring(.Rows(iColCount).Item("Description").ToString.Length - 1, 1)
                                    If sRightStr = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iColCount + 1, enumCOAValidation.DectectSpacePostfix, "SOCIE Transaction Sub")
                                        pf_ImportSOCIETranxExcelValidation = False
                                        bResult = False
                                    End If
                                End If
                            End If

                            If bResult = True Then
                                ' The main code in column C follows the sub code rules: it is
                                ' required, has at most 8 characters and contains no spaces.
                                If IsDBStrNull(.Rows(iColCount).Item("TranxMainCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iColCount + 1, enumCOAValidation.IsMissing, "SOCIE Transaction Main Code")
                                    pf_ImportSOCIETranxExcelValidation = False
                                    bResult = False
                                End If

                                'Data value type validation
                                If IsDBStrNull(.Rows(iColCount).Item("TranxMainCode")) <> "" Then
                                    If IsDBStrNull(.Rows(iColCount).Item("TranxMainCode")).Length > 8 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iColCount + 1, enumCOAValidation.MaxNoFigures, "eight (8)")
                                        pf_ImportSOCIETranxExcelValidation = False
                                        bResult = False
                                    End If

                                    If IsDBStrNull(.Rows(iColCount).Item("TranxMainCode")).Length > 0 Then
                                        sLeftStr = .Rows(iColCount).Item("TranxMainCode").ToString.Substring(0, 1)
                                        If sLeftStr = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iColCount + 1, enumCOAValidation.DectectSpacePrefix, "SOCIE Transaction Main Code")
                                            pf_ImportSOCIETranxExcelValidation = False
                                            bResult = False
                                        Else
                                            sMiddleStr = .Rows(iColCount).Item("TranxMainCode").ToString
                                            If sMiddleStr.Contains(" ") = True Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iColCount + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"))
                                                pf_ImportSOCIETranxExcelValidation = False
                                                bResult = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' The main description in column D follows the sub description
                                ' rules: it is required, has at most 100 characters and has no
                                ' leading or trailing space.
                                If IsDBStrNull(.Rows(iColCount).Item("TranxMain")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", iColCount + 1, enumCOAValidation.IsMissing, "SOCIE Transaction Main")
                                    pf_ImportSOCIETranxExcelValidation = False
                                    bResult = False
                                End If

                                'Data value type validation
                                If IsDBStrNull(.Rows(iColCount).Item("TranxMain")) <> "" Then
                                    If IsDBStrNull(.Rows(iColCount).Item("TranxMain")).Length > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", iColCount + 1, enumCOAValidation.MaxNoFigures, "hundred (100)")
                                        pf_ImportSOCIETranxExcelValidation = False
                                        bResult = False
                                    End If

                                    If IsDBStrNull(.Rows(iColCount).Item("TranxMain")).Length > 0 Then
                                        sLeftStr = .Rows(iColCount).Item("TranxMain").ToString.Substring(0, 1)
                                        If sLeftStr = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", iColCount + 1, enumCOAValidation.DectectSpacePrefix, "SOCIE Transaction Main")
                                            pf_ImportSOCIETranxExcelValidation = False
                                            bResult = False
                                        End If

                                        sRightStr = .Rows(iColCount).Item("TranxMain").ToString.Substring(.Rows(iColCount).Item("TranxMain").ToString.Length - 1, 1)
                                        If sRightStr = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", iColCount + 1, enumCOAValidation.DectectSpacePostfix, "SOCIE Transaction Main")
                                            pf_ImportSOCIETranxExcelValidation = False
                                            bResult = False
                                        End If
                                    End If
                                End If
                            End If

                            If bResult = True Then
                                ' A missing type is logged without clearing bResult, so the
                                ' RptBlankRow check below still runs for this row. Whether the
                                ' text names an allowed type is left to the duplicate pass.
                                If IsDBStrNull(.Rows(iColCount).Item("TranxType")) = "" Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", iColCount + 1, enumCOAValidation.IsMissing, "SOCIE Transaction Type")
                                    pf_ImportSOCIETranxExcelValidation = False
                                End If
                            End If

                            If bResult = True Then
                                ' Column F accepts only a blank or y in either case. Any other
                                ' value, such as Yes or N, is logged as OnlyYAllowed.
                                If IsDBStrNull(.Rows(iColCount).Item("RptBlankRow")) <> "" Then
                                    If IsDBStrNull(.Rows(iColCount).Item("RptBlankRow")).ToLower <> "y" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", iColCount + 1, enumCOAValidation.OnlyYAllowed, "")
                                        pf_ImportSOCIETranxExcelValidation = False
                                        bResult = False
                                    End If
                                End If
                            End If

                        Next
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception, such as a renamed column that is not there, makes the whole pass
            ' fail, keeping whatever errors were logged so far.
            pf_ImportSOCIETranxExcelValidation = False
        End Try
    End Function
#End Region

#Region "Data Duplication Validation"
    ''' <summary>
    ''' Runs only after the format pass has succeeded. For each row it stops at the first failing
    ''' check: first the sub is checked for code or description clashes in the database and in the
    ''' queued subs, then the main in the same way, then the type. Rows that pass are appended to
    ''' the queued tables, so each row is compared with the rows above it. The result is False if
    ''' any row logged an error.
    ''' </summary>
    Private Function gf_ValidatedImportSOCIETranxExcel(ByRef lExcelDataset As DataSet, _
                                            ByRef tblErrorLog As DataTable, _
                                            ByRef dtblSOCIETranxSub As DataTable, _
                                            ByRef dtblSOCIETranxMain As DataTable, _
                                            ByRef sOriWorksheetName As String) As Boolean
        Dim bFlag As Boolean
        Dim iColCount As Integer
        Dim sSOCIE_Tranx_Main_Code, sFin_SOCIE_Tranx_Sub_Code As String
        Dim sTranxRptBlankRowVal, sFin_SOCIE_TranxType_Code As String
        Dim sTranxMainCode, sTranxMain, sRptBlankRow As String
        Dim sSQLCmdDtblTranxSub, sSQLCmdDtblTranxMain As String
        Dim drCheckDtblTranxMain(), drCheckDtblTranxSub() As DataRow
        Dim sCodeChk, sDescChk As String
        Dim sTranxMainCodeChk, sTranxMainChk As String
        Dim drDtblTranxSub, drDtblTranxMain() As DataRow
        Dim drblTranxSubAfterInsert As DataRow
        Dim drblTranxMainAfterInsert As DataRow
        Try
            gf_ValidatedImportSOCIETranxExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iColCount = 0 To .Rows.Count - 1
                                ' Reset for each row because the lookups fill these only on a hit.
                                ' A value left from the previous row would otherwise be taken as
                                ' this row's key or type.
                                bFlag = True
                                sFin_SOCIE_Tranx_Sub_Code = ""
                                sSOCIE_Tranx_Main_Code = ""
                                sTranxRptBlankRowVal = ""
                                sFin_SOCIE_TranxType_Code = ""

                                ' A sub already stored with exactly this code and description is
                                ' not imported again. The hit is logged in column A as
                                ' INSERTPROCESSFAIL. The returned key is now non-empty, which
                                ' switches off every later sub check, and with bFlag False nothing
                                ' else is checked for the row.
                                If gf_ValidatedSOCIETranxSub(Trim(.Rows(iColCount).Item("Code")), _
                                                             Trim(.Rows(iColCount).Item("Description")), _
                                                             sFin_SOCIE_Tranx_Sub_Code) = True Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iColCount + 1, enumCOAValidation.INSERTPROCESSFAIL, "SOCIE transaction sub")
                                    gf_ValidatedImportSOCIETranxExcel = False
                                    bFlag = False
                                End If

                                'Validation of duplicated Fin SOCIE Tranx Sub Code
                                If sFin_SOCIE_Tranx_Sub_Code = "" Then
                                    ' Runs only when no exact match was found. It catches a code
                                    ' that is already stored with another description and logs it
                                    ' in column A as UPDATEPROCESS.
                                    If gf_ValidatedSOCIETranxSubDuplicated(Trim(.Rows(iColCount).Item("Code")), Trim(.Rows(iColCount).Item("Description"))) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iColCount + 1, enumCOAValidation.UPDATEPROCESS, "SOCIE transaction sub")
                                        gf_ValidatedImportSOCIETranxExcel = False
                                        bFlag = False
                                    End If
                                End If

                                'Validation of duplicated Fin_SOCIE_Tranx_Sub_Desc
                                If bFlag = True Then
                                    ' The opposite clash: the description is already stored under
                                    ' a different code, and this is logged in column B.
                                    If sFin_SOCIE_Tranx_Sub_Code = "" Then
                                        If gf_ValidatedSOCIETranxSubDescDuplicated(Trim(.Rows(iColCount).Item("Code")), Trim(.Rows(iColCount).Item("Description"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iColCount + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "SOCIE transaction sub")
                                            gf_ValidatedImportSOCIETranxExcel = False
                                            bFlag = False
                                        End If
                                    End If
                                End If

                                'In the case of duplicated SOCIE_Tranx_Sub.Code in both excel and lookup dataTable 
                                If bFlag = True Then
                                    ' The same two clashes, checked against subs queued from
                                    ' earlier rows of this sheet. For example, if row 2 queued S01
                                    ' as Opening balance and row 5 has S01 as Closing balance, the
                                    ' select matches and row 5 is logged in column A; the
                                    ' worksheet name is also passed to the logger here.
                                    If sFin_SOCIE_Tranx_Sub_Code = "" Then
                                        If dtblSOCIETranxSub.Rows.Count > 0 Then
                                            sCodeChk = Trim(.Rows(iColCount).Item("Code"))
                                            ' Quotes are doubled because Select filter strings
                                            ' delimit text with single quotes, so a code like A'1
                                            ' is written into the filter as A''1.
                                            sCodeChk = sCodeChk.Replace("'", "''")
                                            sDescChk = Trim(.Rows(iColCount).Item("Description"))
                                            sDescChk = sDescChk.Replace("'", "''")

                                            drCheckDtblTranxSub = dtblSOCIETranxSub.Select("Code = '" & sCodeChk & "' AND Description <> '" & sDescChk & "'")
                                            If drCheckDtblTranxSub.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", iColCount + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "SOCIE transaction sub", sOriWorksheetName)
                                                gf_ValidatedImportSOCIETranxExcel = False
                                                bFlag = False
                                            End If
                                        End If
                                    End If
                                End If

                                'In the case of duplicated SOCIE_Tranx_Sub.Desc in both excel and lookup dataTable
                                If bFlag = True Then
                                    If sFin_SOCIE_Tranx_Sub_Code = "" Then
                                        If dtblSOCIETranxSub.Rows.Count > 0 Then
                                            sCodeChk = Trim(.Rows(iColCount).Item("Code"))
                                            sCodeChk = sCodeChk.Replace("'", "''")
                                            sDescChk = Trim(.Rows(iColCount).Item("Description"))
                                            sDescChk = sDescChk.Replace("'", "''")

                                            ' Mirror of the check above: the same description
                                            ' already queued under another code is logged in
                                            ' column B.
                                            drCheckDtblTranxSub = dtblSOCIETranxSub.Select("Code <> '" & sCodeChk & "' AND Description = '" & sDescChk & "'")
                                            If drCheckDtblTranxSub.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", iColCount + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "SOCIE transaction sub", sOriWorksheetName)
                                                gf_ValidatedImportSOCIETranxExcel = False
                                                bFlag = False
                                            End If
                                        End If
                                    End If
                                End If


                                'Sub Function to validate SOCIE Tranx Main Code or Description
                                If bFlag = True Then
                                    ' An existing main with the same code and description is not
                                    ' an error. Its key lands in sSOCIE_Tranx_Main_Code and is
                                    ' reused for the sub; the Boolean result is not needed because
                                    ' an empty key means no match. The main clash checks below
                                    ' therefore run only for a main that is not stored yet.
                                    gf_ValidatedSOCIETranxMain(Trim(.Rows(iColCount).Item("TranxMainCode")), _
                                             Trim(.Rows(iColCount).Item("TranxMain")), _
                                             sSOCIE_Tranx_Main_Code)
                                End If

                                If bFlag = True Then
                                    'Validation of duplicated Fin_SOCIE_Tranx_Main_Code
                                    If sSOCIE_Tranx_Main_Code = "" Then
                                        ' A new main whose code is already stored with another
                                        ' description is logged in column C. One whose description
                                        ' is stored under another code is logged in column D by
                                        ' the next check.
                                        If gf_ValidatedSOCIETranxMainDuplicated(Trim(.Rows(iColCount).Item("TranxMainCode")), Trim(.Rows(iColCount).Item("TranxMain"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iColCount + 1, enumCOAValidation.UPDATEPROCESS, "SOCIE transaction main")
                                            gf_ValidatedImportSOCIETranxExcel = False
                                            bFlag = False
                                        End If
                                    End If
                                End If
                                'Validation of duplicated Fin_SOCIE_Tranx_Main_Desc
                                If bFlag = True Then
                                    If sSOCIE_Tranx_Main_Code = "" Then
                                        If gf_ValidatedSOCIETranxMainDescDuplicated(Trim(.Rows(iColCount).Item("TranxMainCode")), Trim(.Rows(iColCount).Item("TranxMain"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", iColCount + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "SOCIE transaction main")
                                            gf_ValidatedImportSOCIETranxExcel = False
                                            bFlag = False
                                        End If
                                    End If
                                End If

                                'In the case of duplicated SOCIE_Tranx_Main.Code in both excel and lookup dataTable 
                                If bFlag = True Then
                                    ' The main is compared with queued mains in the same way the
                                    ' sub was compared with queued subs. The same code with
                                    ' another description goes to column C, and the same
                                    ' description with another code goes to column D.
                                    If sSOCIE_Tranx_Main_Code = "" Then
                                        If dtblSOCIETranxMain.Rows.Count > 0 Then
                                            sTranxMainCodeChk = Trim(.Rows(iColCount).Item("TranxMainCode"))
                                            sTranxMainCodeChk = sTranxMainCodeChk.Replace("'", "''")
                                            sTranxMainChk = Trim(.Rows(iColCount).Item("TranxMain"))
                                            sTranxMainChk = sTranxMainChk.Replace("'", "''")

                                            drCheckDtblTranxMain = dtblSOCIETranxMain.Select("Code = '" & sTranxMainCodeChk & "' AND Description <> '" & sTranxMainChk & "'")
                                            If drCheckDtblTranxMain.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", iColCount + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "SOCIE transaction main", sOriWorksheetName)
                                                gf_ValidatedImportSOCIETranxExcel = False
                                                bFlag = False
                                            End If
                                        End If
                                    End If
                                End If

                                'In the case of duplicated SOCIE_Tranx_Main.Desc in both excel and lookup dataTable
                                If bFlag = True Then
                                    If sSOCIE_Tranx_Main_Code = "" Then
                                        If dtblSOCIETranxMain.Rows.Count > 0 Then
                                            sTranxMainCodeChk = Trim(.Rows(iColCount).Item("TranxMainCode"))
                                            sTranxMainCodeChk = sTranxMainCodeChk.Replace("'", "''")
                                            sTranxMainChk = Trim(.Rows(iColCount).Item("TranxMain"))
                                            sTranxMainChk = sTranxMainChk.Replace("'", "''")

                                            drCheckDtblTranxMain = dtblSOCIETranxMain.Select("Code <> '" & sTranxMainCodeChk & "' AND Description = '" & sTranxMainChk & "'")
                                            If drCheckDtblTranxMain.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", iColCount + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "SOCIE transaction main", sOriWorksheetName)
                                                gf_ValidatedImportSOCIETranxExcel = False
                                                bFlag = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' The type is looked up even for an existing main, whose stored
                                ' type this import does not change. On failure the helper leaves a
                                ' message listing the allowed types in sFin_SOCIE_TranxType_Code,
                                ' and that text is what is logged for column E.
                                If bFlag = True Then
                                    'Sub Function to validate SOCIE Tranx Type
                                    If gf_ValidatedSOCIETranxType(Trim(.Rows(iColCount).Item("TranxType")), _
                                                              sFin_SOCIE_TranxType_Code) = False Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", iColCount + 1, 9, sFin_SOCIE_TranxType_Code)
                                        gf_ValidatedImportSOCIETranxExcel = False
                                        bFlag = False
                                    End If
                                End If

                                If bFlag = True Then
                                    'to check the RptBlankRow Yes or No
                                    If IsDBStrNull(.Rows(iColCount).Item("RptBlankRow")) <> "" Then
                                        ' The format pass has already limited column F to a blank
                                        ' or y, so any non-empty value here means Yes. The save
                                        ' step turns Yes into a true bit and anything else into
                                        ' false.
                                        sTranxRptBlankRowVal = "Yes"
                                    Else
                                        sTranxRptBlankRowVal = "No"
                                    End If
                                End If

                                If bFlag = True Then
                                    ' These escaped copies serve only the Select filter below. The
                                    ' rows themselves are queued with the trimmed text, unescaped.
                                    sTranxMainCode = Trim(.Rows(iColCount).Item("TranxMainCode"))
                                    sTranxMainCode = sTranxMainCode.Replace("'", "''")

                                    sTranxMain = Trim(.Rows(iColCount).Item("TranxMain"))
                                    sTranxMain = sTranxMain.Replace("'", "''")

                                    ' A sub is queued only when no exact stored match was found.
                                    ' Its main key is the stored key for an existing main, or
                                    ' stays empty for a new main until gf_SaveSOCIETranxMain fills
                                    ' it by TranxMainCode.
                                    If sFin_SOCIE_Tranx_Sub_Code = "" Then
                                        drblTranxSubAfterInsert = dtblSOCIETranxSub.NewRow
                                        drblTranxSubAfterInsert.Item("Code") = Trim(.Rows(iColCount).Item("Code"))
                                        drblTranxSubAfterInsert.Item("Description") = Trim(.Rows(iColCount).Item("Description"))
                                        drblTranxSubAfterInsert.Item("Fin_SOCIE_Tranx_Main_Code") = sSOCIE_Tranx_Main_Code
                                        drblTranxSubAfterInsert.Item("TranxMainCode") = Trim(.Rows(iColCount).Item("TranxMainCode"))
                                        drblTranxSubAfterInsert.Item("RptBlankRow") = sTranxRptBlankRowVal
                                        dtblSOCIETranxSub.Rows.Add(drblTranxSubAfterInsert)
                                    End If

                                    If sSOCIE_Tranx_Main_Code = "" Then
                                        ' A new main is queued only once per code and
                                        ' description, so several sub rows under the same new
                                        ' main produce a single insert. A different type for
                                        ' a main already queued is reported in column E.
                                        drDtblTranxMain = dtblSOCIETranxMain.Select("Code = '" & sTranxMainCode & "' AND Description = '" & sTranxMain & "'")
                                        If drDtblTranxMain.Length = 0 Then
                                            drblTranxMainAfterInsert = dtblSOCIETranxMain.NewRow
                                            drblTranxMainAfterInsert.Item("Code") = Trim(.Rows(iColCount).Item("TranxMainCode"))
                                            drblTranxMainAfterInsert.Item("Description") = Trim(.Rows(iColCount).Item("TranxMain"))
                                            drblTranxMainAfterInsert.Item("Fin_SOCIE_TranxType_Code") = sFin_SOCIE_TranxType_Code
                                            dtblSOCIETranxMain.Rows.Add(drblTranxMainAfterInsert)
                                        ElseIf IsDBStrNull(drDtblTranxMain(0).Item("Fin_SOCIE_TranxType_Code")) <> sFin_SOCIE_TranxType_Code Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", iColCount + 1, 9, "The same SOCIE transaction main is defined with a different SOCIE transaction type")
                                            gf_ValidatedImportSOCIETranxExcel = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception from a lookup helper that rethrows ends the pass here. It is reported
            ' through the error handler rather than the cell log, and the pass returns False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportSOCIETranxExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a stored sub for the current group with exactly this code and description. On a hit
    ''' it copies the first row's key into the ByRef argument and returns True. With no hit the
    ''' argument is left as the caller set it and False is returned.
    ''' </summary>
    Private Function gf_ValidatedSOCIETranxSub(ByRef sCode As String, _
                               ByRef sDesc As String, _
                               ByRef sFin_SOCIE_Tranx_Sub_Code As String) As Boolean
        'SOCIE Transaction Sub Validation

        Dim sSQLCmd As String = ""
        Dim lDs As New DataSet
        Dim sCodeChk, sDescChk As String
        Try
            gf_ValidatedSOCIETranxSub = False
            sSQLCmd = ""
            lDs = New DataSet

            ' Single quotes are doubled so the text stays inside the SQL string literal; a code
            ' O'B is sent as O''B.
            sCodeChk = sCode
            sCodeChk = sCodeChk.Replace("'", "''")

            sDescChk = sDesc
            sDescChk = sDescChk.Replace("'", "''")

            ' WITH (NOLOCK) reads without taking shared locks, so this check can also see rows
            ' that other sessions have not committed.
            sSQLCmd = "SELECT Fin_SOCIE_Tranx_Sub_Code" & _
                      " FROM M_SOCIE_Tranx_Sub WITH (NOLOCK)" & _
                      " WHERE GroupCode = '" & clsData.GroupId & "' AND Code = '" & sCodeChk & "'" & _
                      " AND Description = '" & sDescChk & "'"

            lDs = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_SOCIE_Tranx_Sub_Code = .Rows(0).Item("Fin_SOCIE_Tranx_Sub_Code")
                            gf_ValidatedSOCIETranxSub = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception is passed on to the caller.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the group already stores this code with a different description. Any returned row
    ''' counts; its columns are not read.
    ''' </summary>
    Private Function gf_ValidatedSOCIETranxSubDuplicated(ByRef sCode As String, _
    ByRef sDesc As String) As Boolean

        Dim sSQLCmd As String = ""
        Dim lDs As New DataSet
        Dim sCodeChk, sDescChk As String
        Try
            gf_ValidatedSOCIETranxSubDuplicated = False
            sSQLCmd = ""
            lDs = New DataSet

            sCodeChk = sCode
            sCodeChk = sCodeChk.Replace("'", "''")

            sDescChk = sDesc
            sDescChk = sDescChk.Replace("'", "''")

            sSQLCmd = "SELECT *" & _
                      " FROM M_SOCIE_Tranx_Sub WITH (NOLOCK)" & _
                      " WHERE GroupCode = '" & clsData.GroupId & "' AND Code = '" & sCodeChk & "'" & _
                      " AND       Description <> '" & sDescChk & "'"

            lDs = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIETranxSubDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the group stores this description under a different code. The caller uses it to
    ''' stop one description from appearing under two codes.
    ''' </summary>
    Private Function gf_ValidatedSOCIETranxSubDescDuplicated(ByRef sCode As String, _
    ByRef sDesc As String) As Boolean

        Dim sSQLCmd As String = ""
        Dim lDs As New DataSet
        Dim sCodeChk, sDescChk As String
        Try
            gf_ValidatedSOCIETranxSubDescDuplicated = False
            sSQLCmd = ""
            lDs = New DataSet

            sCodeChk = sCode
            sCodeChk = sCodeChk.Replace("'", "''")

            sDescChk = sDesc
            sDescChk = sDescChk.Replace("'", "''")

            sSQLCmd = "SELECT *" & _
                      " FROM M_SOCIE_Tranx_Sub WITH (NOLOCK)" & _
                      " WHERE GroupCode = '" & clsData.GroupId & "' AND Code <> '" & sCodeChk & "'" & _
                      " AND       Description = '" & sDescChk & "'"

            lDs = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIETranxSubDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Main counterpart of gf_ValidatedSOCIETranxSub. An exact code and description match returns
    ''' True and puts the stored main key in the ByRef argument, which the caller reuses for the sub
    ''' instead of inserting a new main.
    ''' </summary>
    Private Function gf_ValidatedSOCIETranxMain(ByRef sCode As String, _
    ByRef sDesc As String, _
    ByRef sFin_SOCIE_Tranx_Main_Code As String) As Boolean

        Dim sSQLCmd As String = ""
        Dim lDs As New DataSet
        Dim sCodeChk, sDescChk As String
        Try
            gf_ValidatedSOCIETranxMain = False
            sSQLCmd = ""
            lDs = New DataSet

            sCodeChk = sCode
            sCodeChk = sCodeChk.Replace("'", "''")

            sDescChk = sDesc
            sDescChk = sDescChk.Replace("'", "''")

            sSQLCmd = "SELECT Fin_SOCIE_Tranx_Main_Code" & _
                      " FROM M_SOCIE_Tranx_Main WITH (NOLOCK)" & _
                      " WHERE GroupCode = '" & clsData.GroupId & "' AND Code = '" & sCodeChk & "'" & _
                      " AND Description = '" & sDescChk & "'"

            lDs = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_SOCIE_Tranx_Main_Code = .Rows(0).Item("Fin_SOCIE_Tranx_Main_Code")
                            gf_ValidatedSOCIETranxMain = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when this main code is already stored for the group with another description.
    ''' </summary>
    Private Function gf_ValidatedSOCIETranxMainDuplicated(ByRef sCode As String, _
            ByRef sDesc As String) As Boolean

        Dim sSQLCmd As String = ""
        Dim lDs As New DataSet
        Dim sCodeChk, sDescChk As String
        Try
            gf_ValidatedSOCIETranxMainDuplicated = False
            sSQLCmd = ""
            lDs = New DataSet

            sCodeChk = sCode
            sCodeChk = sCodeChk.Replace("'", "''")

            sDescChk = sDesc
            sDescChk = sDescChk.Replace("'", "''")

            sSQLCmd = "SELECT *" & _
                      " FROM M_SOCIE_Tranx_Main WITH (NOLOCK)" & _
                      " WHERE GroupCode = '" & clsData.GroupId & "' AND Code = '" & sCodeChk & "'" & _
                      " AND       Description <> '" & sDescChk & "'"

            lDs = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIETranxMainDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when this main description is already stored for the group under another code.
    ''' </summary>
    Private Function gf_ValidatedSOCIETranxMainDescDuplicated(ByRef sCode As String, _
                ByRef sDesc As String) As Boolean

        Dim sSQLCmd As String = ""
        Dim lDs As New DataSet
        Dim sCodeChk, sDescChk As String
        Try
            gf_ValidatedSOCIETranxMainDescDuplicated = False
            sSQLCmd = ""
            lDs = New DataSet

            sCodeChk = sCode
            sCodeChk = sCodeChk.Replace("'", "''")

            sDescChk = sDesc
            sDescChk = sDescChk.Replace("'", "''")

            sSQLCmd = "SELECT *" & _
                      " FROM M_SOCIE_Tranx_Main WITH (NOLOCK)" & _
                      " WHERE GroupCode = '" & clsData.GroupId & "' AND Code <> '" & sCodeChk & "'" & _
                      " AND       Description = '" & sDescChk & "'"

            lDs = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIETranxMainDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Maps a type description from column E to its ParameterID among the three IDs in the query.
    ''' On a match the ID goes into the ByRef argument. On a miss the same argument receives an
    ''' error text instead, so the caller must check the result before treating the argument as a
    ''' code. Any exception is swallowed and returns False.
    ''' </summary>
    Private Function gf_ValidatedSOCIETranxType(ByRef sDesc As String, _
            ByRef sFin_SOCIE_TranxType_Code As String) As Boolean
        'SOCIE Transaction Type Validation
        'We change the way of looking for the 'SOCIE_TranxType_Code' value. Fixed value assign inside the WHERE clause
        'as this value can be automation laterlater, therefore, we change to only retrieve fixed data from system parameter table (175,236,568)
        'and compare the data from it to filter the value.

        Dim sSQLCmd, sTempSQLCmd, sDescChk As String
        Dim lDs, lDsCount As DataSet
        Try
            gf_ValidatedSOCIETranxType = False
            sTempSQLCmd = ""
            lDs = New DataSet
            lDsCount = New DataSet

            sSQLCmd = "SELECT ParameterID, Description" & _
                      " FROM M_SystemParameter WITH (NOLOCK)" & _
                      " WHERE ParameterType = 'SOCIE_Tranx_Type' AND" & _
                      " ParameterID IN ('175', '236', '568')"

            sDescChk = sDesc
            sDescChk = sDescChk.Replace("'", "''")

            ' The base query is kept separately so the miss path below can run it again without
            ' the description filter.
            sTempSQLCmd = sSQLCmd & " AND Description = '" & sDescChk & "'"

            lDs = clsConnection.gf_ExecuteDataset(sTempSQLCmd)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_SOCIE_TranxType_Code = .Rows(0).Item("ParameterID")
                            gf_ValidatedSOCIETranxType = True
                        Else
                            ' On a miss the allowed descriptions are read again to build the
                            ' message. If there are none, the argument stays as it was, and the
                            ' duplicate pass resets it to empty for each row.
                            sTempSQLCmd = sSQLCmd
                            lDsCount = clsConnection.gf_ExecuteDataset(sTempSQLCmd)
                            If lDsCount.Tables.Count > 0 Then
                                If lDsCount.Tables(0).Rows.Count > 0 Then
                                    sFin_SOCIE_TranxType_Code = "You are just allowed to define "
                                    For i = 0 To lDsCount.Tables(0).Rows.Count - 1
                                        sFin_SOCIE_TranxType_Code &= "'" & lDsCount.Tables(0).Rows(i).Item("Description") & "', "
                                    Next
                                    ' Each description is appended as 'X' followed by a comma and
                                    ' a space, so the text ends with two extra characters. Cutting
                                    ' them and adding the tail gives, for types A and B, You are
                                    ' just allowed to define 'A', 'B' on this field.
                                    sFin_SOCIE_TranxType_Code = sFin_SOCIE_TranxType_Code.Substring(0, sFin_SOCIE_TranxType_Code.Length - 2)
                                    sFin_SOCIE_TranxType_Code += " on this field"
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedSOCIETranxType = False
        End Try
    End Function
#End Region

#Region "Data Save"
    'Saving the main data into DB.
    Private Function gf_SaveSOCIETranxMain(ByRef dtblSOCIETranxMain As DataTable, _
                         ByRef dtblSOCIETranxSub As DataTable) As Boolean
        ' Inserts every queued main through the stored procedure, inside the caller's transaction,
        ' and writes an audit row before each insert. It returns False at the first failed audit
        ' row or insert, or after reporting any exception, and the caller then rolls back.
        Dim paraFin_SOCIE_Tranx_Main_Code, paraGroupCode, paraCode, paraDescrip, paraFin_SOCIE_TranxType_Code As SqlClient.SqlParameter
        Dim paraLoginID, paraFin_SOCIE_Tranx_Main_CodeReturn As SqlClient.SqlParameter
        Dim iCount As Integer
        Dim sProcedureName, sTempCode, sErrFormat As String
        Dim dr() As DataRow
        Dim iRowCount As Integer
        Try
            gf_SaveSOCIETranxMain = True

            ' The parameter objects are built once and reused for every row; only their values
            ' change. The key input is 0 for every row, and the output parameter receives the key
            ' the procedure returns.
            paraFin_SOCIE_Tranx_Main_Code = New SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Main_Code", SqlDbType.Int)
            paraGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paraCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paraDescrip = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paraFin_SOCIE_TranxType_Code = New SqlClient.SqlParameter("@Fin_SOCIE_TranxType_Code", SqlDbType.NVarChar, 20)
            paraLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            paraFin_SOCIE_Tranx_Main_CodeReturn = New SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Main_CodeReturn", SqlDbType.Int)

            sProcedureName = "Finproc_M_SOCIE_Tranx_MainInsert"

            paraFin_SOCIE_Tranx_Main_CodeReturn.Direction = ParameterDirection.Output
            paraFin_SOCIE_Tranx_Main_CodeReturn.Value = ""

            paraFin_SOCIE_Tranx_Main_Code.Value = 0

            With dtblSOCIETranxMain
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        paraGroupCode.Value = clsData.GroupId

                        paraCode.Value = IsDBStrNull(dtblSOCIETranxMain.Rows(iCount).Item("Code"))
                        paraDescrip.Value = IsDBStrNull(dtblSOCIETranxMain.Rows(iCount).Item("Description"))
                        paraFin_SOCIE_TranxType_Code.Value = IsDBStrNull(dtblSOCIETranxMain.Rows(iCount).Item("Fin_SOCIE_TranxType_Code"))

                        'Keep the Login ID into table
                        paraLoginID.Value = clsData.LoginId

                        'Saving Audit Trail
                        If gf_AuditTrialInsert("M_SOCIE_Tranx_Main", "", "", "", paraCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                            gf_SaveSOCIETranxMain = False
                            Exit Function
                        End If

                        ' A 0 from gf_ExecuteStoredProcedure counts as a failed insert and stops
                        ' the loop.
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, _
                                                     paraFin_SOCIE_Tranx_Main_Code, paraGroupCode, paraCode, _
                                                     paraDescrip, paraFin_SOCIE_TranxType_Code, paraLoginID, _
                                                     paraFin_SOCIE_Tranx_Main_CodeReturn) = 0 Then
                            gf_SaveSOCIETranxMain = False
                            Exit Function
                        End If

                        'ReValidation of dtblSOCIETranxSub because there may be are some files which are same value of the Code (Tree Structure) and
                        'dtblSOCIETranxSub include Code AND sub tree Code. all code value are the same so the record of sub code tree value
                        'to be updated.

                        If IsDBStrNull(paraFin_SOCIE_Tranx_Main_CodeReturn.Value) <> "" Then
                            ' The returned key is copied onto every queued sub whose key is still
                            ' empty and whose TranxMainCode equals this main's code. For example,
                            ' if S01 and S02 both sit under new main M01 and the insert returns
                            ' 42, both sub rows now carry 42, which gf_SaveSOCIETranxSub passes as
                            ' their main key. The code is escaped because it goes into a Select
                            ' filter.
                            sTempCode = CStr(paraCode.Value)
                            sTempCode = sTempCode.Replace("'", "''")
                            If dtblSOCIETranxSub Is Nothing = False Then
                                If dtblSOCIETranxSub.Rows.Count > 0 Then
                                    dr = dtblSOCIETranxSub.Select("Fin_SOCIE_Tranx_Main_Code = '' AND TranxMainCode = '" & sTempCode & "'")
                                    If dr.Length > 0 Then
                                        For iRowCount = 0 To dr.Length - 1
                                            dr(iRowCount).Item("Fin_SOCIE_Tranx_Main_Code") = paraFin_SOCIE_Tranx_Main_CodeReturn.Value
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveSOCIETranxMain = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts every queued sub once the mains are in, with an audit row before each insert. The
    ''' main key comes from the sub row: the duplicate pass set it for an existing main, and
    ''' gf_SaveSOCIETranxMain set it for a new one. A failed audit row, a 0 result or an exception
    ''' returns False, and the caller rolls back.
    ''' </summary>
    Private Function gf_SaveSOCIETranxSub(ByRef dtblSOCIETranxSub As DataTable) As Boolean
        Dim paraFin_SOCIE_Tranx_Sub_Code, paraGroupCode, paraCode, paraDescrip, paraFin_SOCIE_Tranx_Main_Code As SqlClient.SqlParameter
        Dim paraLoginID, paraFin_SOCIE_Tranx_Sub_CodeReturn, paraRptBlankRow As SqlClient.SqlParameter
        Dim iCount As Integer
        Dim sProcedureName, sErrFormat As String
        Try
            gf_SaveSOCIETranxSub = True

            paraFin_SOCIE_Tranx_Sub_Code = New SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            paraGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paraCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paraDescrip = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paraFin_SOCIE_Tranx_Main_Code = New SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Main_Code", SqlDbType.Int)
            paraRptBlankRow = New SqlClient.SqlParameter("@RptBlankRow", SqlDbType.Bit)
            paraLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            paraFin_SOCIE_Tranx_Sub_CodeReturn = New SqlClient.SqlParameter("@Fin_SOCIE_Tranx_SubReturn", SqlDbType.Int)

            sProcedureName = "Finproc_M_SOCIE_Tranx_SubInsert"

            paraFin_SOCIE_Tranx_Sub_CodeReturn.Direction = ParameterDirection.Output
            paraFin_SOCIE_Tranx_Sub_CodeReturn.Value = ""

            paraFin_SOCIE_Tranx_Sub_Code.Value = 0

            With dtblSOCIETranxSub
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        paraGroupCode.Value = clsData.GroupId

                        paraCode.Value = IsDBStrNull(dtblSOCIETranxSub.Rows(iCount).Item("Code"))
                        paraDescrip.Value = IsDBStrNull(dtblSOCIETranxSub.Rows(iCount).Item("Description"))
                        paraFin_SOCIE_Tranx_Main_Code.Value = IsDBStrNull(dtblSOCIETranxSub.Rows(iCount).Item("Fin_SOCIE_Tranx_Main_Code"))

                        ' Only the exact text Yes, as set by the duplicate pass, gives a true bit;
                        ' No or anything else gives false.
                        If IsDBStrNull(dtblSOCIETranxSub.Rows(iCount).Item("RptBlankRow")) = "Yes" Then
                            paraRptBlankRow.Value = True
                        Else
                            paraRptBlankRow.Value = False
                        End If

                        'Keep the Login ID into table
                        paraLoginID.Value = clsData.LoginId

                        'Saving Audit Trail
                        If gf_AuditTrialInsert("M_SOCIE_Tranx_Sub", "", "", "", paraCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                            gf_SaveSOCIETranxSub = False
                            Exit Function
                        End If

                        ' Only a 0 result is treated as a failure; the returned sub key is not
                        ' read afterwards.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, _
                                                     paraFin_SOCIE_Tranx_Sub_Code, paraGroupCode, _
                                                     paraCode, paraDescrip, paraFin_SOCIE_Tranx_Main_Code, _
                                                     paraRptBlankRow, paraLoginID, paraFin_SOCIE_Tranx_Sub_CodeReturn) = 0 Then
                            gf_SaveSOCIETranxSub = False
                            Exit Function
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveSOCIETranxSub = False
        End Try
    End Function
#End Region

#End Region

#Region "Automation SOCIE Tranx Excel Export"
    ''' <summary>
    ''' Writes a template workbook of the group's current subs, mains and types into the chosen
    ''' folder. It picks the file name, asks before overwriting, reloads the export tables, renders
    ''' them through the report viewer, reshapes the sheets and records an audit row. It returns
    ''' False when the user declines to overwrite, loading fails, the audit row fails or any step
    ''' throws.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, _
                                        ByRef txtFileName As FMerge_TextBox, _
                                        ByRef chkDefaultName As CheckBox, _
                                        ByRef sFormName As String) As Boolean

        Dim bResult As Boolean
        Dim reply As DialogResult
        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim sRPDname As String
        Dim sRPTname As String
        Dim sChartnme As String
        Dim sFileNme As String
        Dim txtDefaultLocDummy As Object
        Dim sCurrentMonth As String
        Dim sDate As String
        Dim excelResult As Boolean
        Dim sHeaderName As String
        Try
            gf_ExportTemplate = True
            txtDefaultLocDummy = CType(txtDefaultLoc, TextBox).Text.Trim

            'If the file name is blank, append a new name into it
            If chkDefaultName.Checked = True Or CType(txtFileName, TextBox).Text.Trim = "" Then
                ' With the default-name box ticked or no name typed, the name is built from the
                ' group, the year and a two-digit period: period 3 becomes 03, while 11 stays 11.
                sCurrentMonth = clsData.CurrentPeriod
                If sCurrentMonth.Length = 1 Then
                    sCurrentMonth = "0" & sCurrentMonth
                End If
                sFileNme = "SOCIE_Tranx_AutomationTemplate_" + clsData.GroupName + "_" + clsData.CurrentYear + "_" + sCurrentMonth
            Else
                sFileNme = CType(txtFileName, TextBox).Text.Trim
            End If

            ' The name goes through gs_ReplaceFileNameNotAllowSpecialChar before it is used to
            ' build any path.
            gs_ReplaceFileNameNotAllowSpecialChar(sFileNme)
            ' The path is the folder, a backslash, the name and .xls, the same path
            ' gf_ChangeWorksheetName later opens.
            If File.Exists(txtDefaultLocDummy & "\" & sFileNme & ".xls") = True Then
                reply = gclsError.gf_DialogResult("OverWriteExcel")
                If reply <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' The tables are cleared and given their columns first because
            ' gf_InitializeExportDataTable only adds rows to them.
            gf_ClearDatatable()
            'Initialize the datatable
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            'Create new report
            sHeaderName = ""

            ' A new viewer is created for each export. gf_ExecuteExcel renders lDSExport with the
            ' named report definition into the file sFileNme in the chosen folder, and the sheets
            ' are reshaped only after that call has returned.
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer()

            sRPDname = "SOCIETransactionAutomation.rdlc"
            sRPTname = "DS_Temp_Rpt_QuanliyingSummary"
            sChartnme = "SOCIEAutomation"

            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, sChartnme, sRPTname, sRPDname, sFileNme, "ABC", sHeaderName, txtDefaultLocDummy, "")
            gf_ChangeWorksheetName(txtDefaultLocDummy, sFileNme)

            If gf_AuditTrialInsert(sFormName, txtDefaultLocDummy, sFileNme, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then

                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            Dim strMessage As String
            strMessage = ex.Message

            ' When both phrases of the file-sharing error appear, the message is replaced by a
            ' shorter one saying the Excel file is already open. Any other message is shown as it
            ' is, as a warning.
            If strMessage.Contains("The process cannot access the file") _
                And strMessage.Contains("because it is being used by another process") Then
                strMessage = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
        End Try
    End Function

    'Execute row efficiently by clearing the datatable first
    Private Sub gf_ClearDatatable()
        ' Rebuilds both export tables from scratch. Rows and columns are removed and then added
        ' again, so calling it on every export never adds a column name that already exists. The
        ' Catch ignores any exception.
        Dim ex As Exception
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportTranxType.Rows.Clear()
            dtExportTranxType.Columns.Clear()

            ' dtExportMain gets the columns the first export query returns, which are copied by
            ' name below; dtExportTranxType gets the two columns of the type query.
            With dtExportMain
                'Define value type of the data column
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("TranxMainCode", Type.GetType("System.String"))
                .Columns.Add("TranxMain", Type.GetType("System.String"))
                .Columns.Add("ParameterID", Type.GetType("System.String"))
                .Columns.Add("TranxType", Type.GetType("System.String"))
                .Columns.Add("RptBlankRow", Type.GetType("System.String"))
            End With

            With dtExportTranxType
                'Define value type of the data column
                .Columns.Add("ParameterID", Type.GetType("System.String"))
                .Columns.Add("TranxType", Type.GetType("System.String"))
            End With

        Catch ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the two export tables from two queries and returns False after reporting any
    ''' exception.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Dim iCount As Integer
        Dim sSQLCmd As String
        Dim dtblTemp As DataTable
        Dim drDtblMainRow, drDtblTranxType As DataRow
        Dim lDsTemp As DataSet
        Try
            gf_InitializeExportDataTable = True

            sSQLCmd = ""
            lDsTemp = New DataSet

            'Load the SOCIE transactions
            sSQLCmd = "SELECT A.Code, A.Description, B.Code AS TranxMainCode, B.Description AS TranxMain, ParameterID, C.Description AS TranxType," & _
                                    "        CASE WHEN RptBlankRow = 1 THEN 'Y' ELSE '' END AS RptBlankRow" & _
                                    " FROM M_SOCIE_Tranx_Sub A WITH (NOLOCK)" & _
                                    " INNER JOIN M_SOCIE_Tranx_Main B WITH (NOLOCK) ON" & _
                                    "      A.Fin_SOCIE_Tranx_Main_Code = B.Fin_SOCIE_Tranx_Main_Code" & _
                                    "      INNER JOIN M_SystemParameter C WITH (NOLOCK) ON ParameterID = Fin_SOCIE_TranxType_Code" & _
                      " WHERE A.GroupCode = '" & clsData.GroupId & "' AND ParameterType = 'SOCIE_Tranx_Type'" & _
                      " ORDER BY A.Code, B.Code, ParameterID"

            ' Because of the inner joins, only subs whose main exists and whose main's type is a
            ' SOCIE_Tranx_Type parameter are exported. RptBlankRow comes back as Y or blank, the
            ' same values the import accepts in column F. Rows are ordered by sub code, then main
            ' code, then type.
            lDsTemp = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDsTemp
                If .Tables.Count > 0 Then
                    dtblTemp = .Tables(0)
                    If dtblTemp.Rows.Count > 0 Then
                        For iCount = 0 To dtblTemp.Rows.Count - 1
                            drDtblMainRow = dtExportMain.NewRow
                            drDtblMainRow.Item("Code") = dtblTemp.Rows(iCount).Item("Code")
                            drDtblMainRow.Item("Description") = dtblTemp.Rows(iCount).Item("Description")
                            drDtblMainRow.Item("TranxMainCode") = dtblTemp.Rows(iCount).Item("TranxMainCode")
                            drDtblMainRow.Item("TranxMain") = dtblTemp.Rows(iCount).Item("TranxMain")
                            drDtblMainRow.Item("ParameterID") = dtblTemp.Rows(iCount).Item("ParameterID")
                            drDtblMainRow.Item("TranxType") = dtblTemp.Rows(iCount).Item("TranxType")
                            drDtblMainRow.Item("RptBlankRow") = dtblTemp.Rows(iCount).Item("RptBlankRow")
                            dtExportMain.Rows.Add(drDtblMainRow)
                        Next
                    End If
                End If
            End With

            'Load the SOCIE transaction types
            sSQLCmd = "SELECT ParameterID, Description AS TranxType FROM M_SystemParameter WITH (NOLOCK)" & _
                      " WHERE ParameterType = 'SOCIE_Tranx_Type' AND" & _
                      " ParameterID IN ('175', '236', '568') ORDER BY ParameterID"

            ' The type listing uses the same three ParameterIDs as gf_ValidatedSOCIETranxType, so
            ' the types listed in the template are the ones the import accepts.
            lDsTemp = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDsTemp
                If .Tables.Count > 0 Then
                    dtblTemp = .Tables(0)
                    If dtblTemp.Rows.Count > 0 Then
                        For iCount = 0 To dtblTemp.Rows.Count - 1
                            drDtblTranxType = dtExportTranxType.NewRow
                            drDtblTranxType.Item("ParameterID") = dtblTemp.Rows(iCount).Item("ParameterID")
                            drDtblTranxType.Item("TranxType") = dtblTemp.Rows(iCount).Item("TranxType")
                            dtExportTranxType.Rows.Add(drDtblTranxType)
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    'Change the worksheet name added with date and implement the calculation functions
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean

        ' Opens the rendered workbook, renames and marks its first sheet with the import sheet
        ' name, and turns the second sheet into a titled type listing. It then shows gridlines,
        ' saves and closes Excel. Any failure closes Excel and rethrows to gf_ExportTemplate,
        ' which shows the message.
        Dim xlApp As Excel.Application = New Excel.ApplicationClass()
        Dim xlWorkBook As Excel.Workbook
        Dim xlWorksheet, xlWorkSheetTranxTypeListing, xlWsEach As Excel.Worksheet
        Dim xlSheets As Excel.Sheets
        Dim objRange2_12 As Excel.Range
        Dim objRange As Object

        Try
            ' Open an existing workbook.
            xlWorkBook = xlApp.Workbooks.Open(strExportPath + "\" + strFileName + ".xls")

            'Tranx
            xlWorksheet = xlWorkBook.Sheets.Item("Sheet1")
            ' Renamed to strAddSOCIETranxName, the sheet gf_ImportSOCIETranx looks for, so an
            ' exported file can be fed back to the import.
            xlWorksheet.Name = Me.strAddSOCIETranxName
            xlWorksheet.Tab.ColorIndex = 6

            'Tab name (Tranx Type Listing)
            xlWorkSheetTranxTypeListing = xlWorkBook.Sheets.Item("Sheet2")

            With xlWorkSheetTranxTypeListing
                ' The first row is deleted and a new row 1 is inserted to hold the bold title. An
                ' empty row 2 is then inserted, which leaves a blank line between the title and
                ' the listing.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "SOCIETransactionType_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "SOCIE Category Type Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With

            For Each xlWsEach In xlWorkBook.Worksheets
                'Display the gridline in all the sheet
                xlWsEach.Activate()
                ' DisplayGridlines belongs to the window, not the sheet, so each sheet is
                ' activated in turn before it is set.
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            'Select the first tab of the template
            xlWorksheet.Select()

            'Disable display the alert of overwrite the file details
            xlApp.DisplayAlerts = False

            'Save the excel file before closing it.This is for the excel interator that the save dialog will pop out for the second times
            'if the file is not saved after changing the worksheet name. user will get confused during the excel import and export function of this project
            xlWorkBook.Save()
            ' Excel is closed only after the save, with alerts already turned off so the save runs
            ' without a prompt.
            gf_KillExcelProcess(xlApp, xlWorkBook)

        Catch ex As Exception
            ' If anything failed above then kill the excel process
            xlApp.DisplayAlerts = False
            gf_KillExcelProcess(xlApp, xlWorkBook)
            Throw
        End Try
    End Function
#End Region

#End Region

End Class
