' Builds an Excel import/export template of intercompany balances and transactions for the current
' group and a chosen fiscal period. gf_ExportTemplate drives the process. It first calls
' gf_ClearDatatable to rebuild the five table schemas in lDSExport. It then calls
' gf_InitializeExcel, which fills those tables from a five-table stored procedure result and can
' drop pairs listed under an exclusion code. It then has a report rendered into an .xls file,
' which it reopens through Excel interop to rename sheets, reshape header rows, apply number
' formats and add a Guide sheet. The lDSExport tables are instance state shared by all three
' steps, so these calls must run in that order on one instance.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports FMergeBusiness
Imports Microsoft.VisualBasic
Imports Microsoft.Reporting.WinForms

#Region " User Defined Function: clsTrxIntercoOffSetSubGroupExport " '<--- Please don't remove or change this tag name 
''' <summary>
''' One instance carries the export dataset between calls, so gf_ClearDatatable, gf_InitializeExcel
''' and the report step all work on the same five tables.
''' </summary>
Public Class clsTrxIntercoOffSetSubGroupExport
    Inherits FMergeBusiness.clsData

#Region "Class level Variable declaration"

    ''' <summary>
    ''' gf_ExecuteExcel on this helper renders lDSExport into the .xls file that gf_ExportTemplate
    ''' reopens. The common-use helper below supplies the fiscal period text used in the default
    ''' file name.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode

    ''' <summary>
    ''' Worksheet names given to the rendered sheets. strIntercoWsName is also used to find the
    ''' interco sheet when the Guide sheet is moved in front of it, so it must match the name
    ''' assigned earlier.
    ''' </summary>
    Private strGuideWsName As String = "Guide"
    Public strIntercoWsName As String = "Interco_BalTrnx_G"
    Private strEntityListWsName As String = "Entity_List"
    Private strCOAListWsName As String = "COA_List"
    Private strCOAAccSelWsName As String = "COA_Acc_Selection"
    Private strCOAControlAccWsName As String = "COA_Control_Acc"

    ''' <summary>
    ''' This dataset is handed whole to the report renderer. The five tables are created once here
    ''' under fixed names, and gf_InitializeExcel finds them again by those exact strings, so a
    ''' rename here needs the same change there.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Only the table objects are created here. Their columns are defined in gf_ClearDatatable,
    ''' which must run before any rows are added.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportEntityList As DataTable = lDSExport.Tables.Add("dtExportEntityList")
    Private dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")
    Private dtExportCOAAccSel As DataTable = lDSExport.Tables.Add("dtExportCOAAccSel")
    Private dtExportCOAControlAcc As DataTable = lDSExport.Tables.Add("dtExportCOAControlAcc")

#End Region

#Region "Default functions defined"

    ''' <summary>
    ''' The parameterless overrides have empty bodies and return the Boolean or DataSet default. The
    ''' working logic is in the overloads below that take the form's controls.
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

#End Region

#Region "CodeStart - 7.	Screen Name: Intercompany Data Configuration - Import/Export Intercompany Transactions "
    'gf_IntializeForm() add on 20091119
    'Initialization of Intercompany OffSet Exclude Code linklbl - standard generated 20091111, modified on 20091119
    'Note: this function cann't be deleted, this is the main funciton for screen and phase 1 default feature using
    Public Overloads Function gf_IntializeForm(ByRef cboExclusion As DrateTix.FMerge_LookUp) As Boolean

        ' Configures the exclusion lookup only. The rows it loads are read back later through
        ' cboExclusion.Text(column).
        Try
            ' Form lookup - Interco OffSet Exclude setup.
            With cboExclusion
                .ConnectionString = clsConnection.strConnection
                ' Fin_Interco_OffSetExclude_Code is selected even though it is not displayed,
                ' because gf_ExportTemplate reads that column from the chosen row to drive the
                ' exclusion filter.
                .SetQuerry = "SELECT Fin_Interco_OffSetExclude_Code, Code, Description FROM M_Interco_OffsetExclude_Main WITH (NOLOCK)"
                ' Limits the exclusion codes to the group in GroupId, the same value later sent as
                ' @GroupCode to the export procedure.
                .WhereClause = "WHERE GroupCode='" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                ' Description is what the user sees. Code only sets the sort order.
                .ReturnValue = "Description"
            End With
        Catch Excep As Exception
            gclsError.gf_ErrorHandler(Excep, True)
        End Try

    End Function

    'gf_Validate() add
    'Validation on all export function 20091119
    'Note: this function cann't be deleted, this is the main funciton for screen and phase 1 default feature using
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
        ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
        ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
        ByRef txtFileName As DrateTix.FMerge_TextBox, _
        ByRef cboExclusion As DrateTix.FMerge_LookUp, _
        ByRef cboExportOption As DrateTix.FMerge_LookUp) As Boolean

        Try
            ' Starts as True so that passing every check returns True. Each failed check sets one
            ' ErrorProvider message and returns at once, so only the first invalid control is
            ' flagged.
            gf_Validate = True

            ' Reset the basic control
            ErrorProvider.Clear()

            ' Check whether Period is blank.
            If cboPeriod.Text.Trim() = "" Then
                ' Raise error messages instead of prompt dialog to user.
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' Delegates the location check. That overload clears the ErrorProvider again, which
            ' loses nothing because no error has been set before this point.
            If Not Me.gf_Validate(ErrorProvider, txtDefaultLoc) Then
                Return False
            End If

            ' Check whether file name and default checking is blank.
            If (Not chkDefaultName.Checked) And txtFileName.Text.Trim() = "" Then
                ' Raise error messages instead of prompt dialog to user.
                ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                Return False
            End If

            ' The export option is required because its ParameterID becomes the @ExportOption
            ' argument of the export procedure.
            If (cboExportOption.Text.Trim() = "") Then
                ErrorProvider.SetError(cboExportOption, clsError.resourcesError.GetString("DefineData"))
                Return False
            End If

            ' Interco transactions combobox visible and select blank
            If cboExclusion.Visible Then
                If cboExclusion.Text.Trim() = "" Then
                    'Show Warning Message - NoSelectExclSetup - Please select intercompany OffSet exclude code setup.
                    ErrorProvider.SetError(cboExclusion, clsError.resourcesError.GetString("NoSelectExclSetup"))
                    Return False
                End If
            End If
        Catch ex As Exception
            ' An exception counts as a failed validation after the shared handler reports it.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    'gf_Validate() of textbox - add on 20091130
    'Note: this function cann't be deleted, this is the main funciton for screen and phase 1 default feature using
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        ' Shared by the export screen for its output folder. A blank entry gets an error and
        ' focus; a folder that does not exist gets an error without moving focus.
        Try 'Validation for textbox 1 interco import location 20091130
            gf_Validate = True
            '' reset the basic control 
            ErrorProvider.Clear()

            '' check whether import location is blank.
            If txtImportLocation.Text.Trim() = "" Then
                '' raise error messages instead of promt dialog to user.
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return False
            Else
                '' check whether import location exists.
                If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                    '' raise error messages instead of promt dialog to user.
                    ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                    Return False
                End If
            End If

            ' Reached only when the text is non-blank and the folder exists.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'gf_ClearDatatable function - add on 20091202
    'Clear Datatable for import
    'Note: this function cann't be deleted, this is the main funciton for screen and phase 1 default feature using
    Private Sub gf_ClearDatatable()
        ' Rows are cleared before columns and the schema is then rebuilt on every export. Without
        ' clearing columns, Columns.Add on a second export from the same instance would throw
        ' DuplicateNameException on the first repeated name.
        Try
            'dtExportMain
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportEntityList.Rows.Clear()
            dtExportEntityList.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()
            dtExportCOAAccSel.Rows.Clear()
            dtExportCOAAccSel.Columns.Clear()
            dtExportCOAControlAcc.Rows.Clear()
            dtExportCOAControlAcc.Columns.Clear()

            ' Main rows for the Interco_BalTrnx_G sheet. The two reference columns are Boolean
            ' because the exclusion filter compares them with the Entity1IsReference and
            ' Entity2IsReference values. Amount is kept as text.
            With dtExportMain
                .Columns.Add("EntityCode", GetType(System.String))
                .Columns.Add("Entity", GetType(System.String))
                .Columns.Add("EntityReference", GetType(System.Boolean))
                .Columns.Add("AccCode", GetType(System.String))
                .Columns.Add("AccDesc", GetType(System.String))
                .Columns.Add("DealingEntityCode", GetType(System.String))
                .Columns.Add("DealingEntity", GetType(System.String))
                .Columns.Add("DealingEntityReference", GetType(System.Boolean))
                .Columns.Add("Amount", GetType(System.String))
                .Columns.Add("CurrencyCode", GetType(System.String))
                .Columns.Add("Currency", GetType(System.String))
            End With

            'dtExportEntityList
            With dtExportEntityList
                ' Here EntityReference is a String column, unlike the Boolean column of the same
                ' name in dtExportMain.
                .Columns.Add("Entity", GetType(System.String))
                .Columns.Add("EntityReference", GetType(System.String))
                .Columns.Add("CurrencyCode", GetType(System.String))
                .Columns.Add("Currency", GetType(System.String))
            End With

            With dtExportCOAList
                .Columns.Add("AccCode", GetType(System.String))
                .Columns.Add("AccDesc", GetType(System.String))
            End With

            ' Account selection and control-account tables share the same three-column shape. They
            ' are filled from the IntercoDefault and IntercoControlLedger result sets.
            With dtExportCOAAccSel
                .Columns.Add("IntercoDesc", GetType(System.String))
                .Columns.Add("AccCode", GetType(System.String))
                .Columns.Add("AccDesc", GetType(System.String))
            End With

            With dtExportCOAControlAcc
                .Columns.Add("IntercoDesc", GetType(System.String))
                .Columns.Add("AccCode", GetType(System.String))
                .Columns.Add("AccDesc", GetType(System.String))
            End With
        Catch ex As Exception

        End Try
    End Sub

    'gf_ExportTemplate function
    'Note: this function cann't be deleted, this is the main funciton for screen and phase 1 default feature using
    Public Function gf_ExportTemplate(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                      ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                      ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                      ByRef cboExportOption As DrateTix.FMerge_LookUp, _
                                      ByRef cboExclusion As DrateTix.FMerge_LookUp, _
                                      ByRef sFormName As String) As Boolean

        ' Excel is started before any work so that every exit path, including the early returns
        ' and the catch, can hand it to gf_KillExcelProcess.
        Dim xlApp As New Microsoft.Office.Interop.Excel.Application
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim result As System.Windows.Forms.DialogResult

        Dim rangetoDelete As Microsoft.Office.Interop.Excel.Range
        Dim ReportViewer1 As ReportViewer
        Dim sRDLCFileName, sRSDataSourceName As String
        Dim sFinIntercoOffSetExcludeCode As String
        Dim sExportOption As String
        Dim sRetrieveErrorMsg As String

        Dim sImportLocation As String
        Dim sImportFileName As String

        Dim sReportParamName As String
        Dim sNumberFormatParamName As String
        Dim sNumberFormatParamValue As String

        Dim xlWSGuide, xlWSEntityList, xlWSCOAControlLedger, xlWSCOAList, _
        xlWSAccSelection, xlWSIntercoBalTrnx As Microsoft.Office.Interop.Excel.Worksheet 'Phase 2
        Dim k As Integer

        Try
            ' Success is the default. Only the early returns, the audit-trail check and the catch
            ' change it.
            gf_ExportTemplate = True

            ' The same folder is used as the report output location and as the path reopened in
            ' Excel, so both steps must agree on it.
            sImportLocation = txtDefaultLoc.Text.Trim()
            sNumberFormatParamValue = ""

            'Declare MS.Report control
            ReportViewer1 = New Microsoft.Reporting.WinForms.ReportViewer()
            sFinIntercoOffSetExcludeCode = ""

            ' These report and parameter names are passed through unchanged to gf_ExecuteExcel.
            sRDLCFileName = "Interco_Offset_G_Template.rdlc"
            sRSDataSourceName = "DS_Temp_Rpt_QuanliyingSummary"

            sNumberFormatParamName = "TemplateReport"
            sReportParamName = "ABC"

            ' The exclusion code is read from the selected lookup row only while the lookup is
            ' visible. Otherwise it stays empty, and gf_InitializeExcel then skips exclusion
            ' filtering altogether.
            If cboExclusion.Visible Then
                sFinIntercoOffSetExcludeCode = cboExclusion.Text("Fin_Interco_OffSetExclude_Code")
            End If

            sExportOption = cboExportOption.Text("ParameterID")
            sRetrieveErrorMsg = ""
            ' Must come before gf_InitializeExcel, which writes rows into the columns defined
            ' here.
            gf_ClearDatatable()

            '' Phase 2 - 20100108 - Start
            '' Check the retireve error message from SP
            If gf_InitializeExcel(sExportOption, cboPeriod, sFinIntercoOffSetExcludeCode, sRetrieveErrorMsg) = False Then
                gclsError.gf_ErrorHandler( _
                CStr(IIf(sRetrieveErrorMsg <> "", sRetrieveErrorMsg, "Error occur while rerieve export data")), _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                xlApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                Return False
            End If
            '' Phase 2 - 20100108 - End

            'Check the file name if is blank export file name not blank - just user input
            sImportFileName = txtFileName.Text.Trim()
            ' With no name entered, the default is built from the group, year and period. For
            ' example, group "G1", year 2020 and period text "P03" give "Interco BalTrnx
            ' Template_G_G1_2020_P03".
            If sImportFileName = "" Then
                'Phase 2 - 20091224
                sImportFileName = ("Interco BalTrnx Template_G" & "_" & GroupName & "_" & CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod))
            Else
                Dim sfName As String = sImportFileName
                ' The extension is stripped because ".xls" is appended to every path below.
                sfName = Regex.Replace(sfName, "\.xlsx$", "", RegexOptions.IgnoreCase)
                sfName = Regex.Replace(sfName, "\.xls$", "", RegexOptions.IgnoreCase)
                sImportFileName = sfName
            End If

            ' Applied to the final base name, ahead of the existence test below that builds the
            ' full path from it.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sImportFileName)

            '' checkFileExists
            If System.IO.File.Exists(sImportLocation & "\" & sImportFileName & ".xls") Then
                result = gclsError.gf_DialogResult("OverWriteExcel")
                If result <> System.Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    xlApp.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                    Return False
                End If
            End If

            ' Renders lDSExport through the RDLC report into the chosen folder. The next line
            ' opens "<folder>\<name>.xls", so this step has to produce a file at exactly that
            ' path.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, ReportViewer1, lDSExport, sNumberFormatParamName, sRSDataSourceName, sRDLCFileName, sImportFileName, sReportParamName, sNumberFormatParamValue, sImportLocation)

            xlWorkBook = xlApp.Workbooks.Open(sImportLocation & "\" & sImportFileName & ".xls")
            ' Delete column I of Interco TRX ws
            xlWSIntercoBalTrnx = xlWorkBook.Sheets("Sheet1")
            ' Removes the ninth column of the rendered first sheet, so every column to its right
            ' shifts one place left before the A to F formats below are applied.
            rangetoDelete = xlWSIntercoBalTrnx.Columns("I")
            rangetoDelete.Select()
            rangetoDelete.Delete()
            xlWSIntercoBalTrnx.Range("A1", "A1").Select()

            ' Only rows 2 to 10000 are formatted, and later rows keep Excel's default format. Text
            ' format in A to D keeps typed codes such as "00123" intact.
            xlWSIntercoBalTrnx.Range("A2", "D10000").NumberFormat = "@"
            ' E shows whole numbers with separators, so 1234567 shows as "1,234,567". Because this
            ' format has no 0 placeholder, a zero shows as an empty cell. F keeps six decimals, so
            ' 1234567.5 shows as "1,234,567.500000".
            xlWSIntercoBalTrnx.Range("E2", "E10000").NumberFormat = "###,###,###,###,###,###"
            xlWSIntercoBalTrnx.Range("F2", "F10000").NumberFormat = "###,###,###,###,###,##0.000000"
            'Rename Sheet Name of Interco OffSet Template start
            'sheet 1
            xlWSIntercoBalTrnx.Name = strIntercoWsName
            xlWSIntercoBalTrnx.Tab.ColorIndex = 6 'yellow tab
            'sheet 2
            xlWSEntityList = xlWorkBook.Sheets("Sheet2")
            ' Deleting row 1 and then inserting two rows discards the original first row and
            ' shifts the rest down one. The title goes in row 1, row 2 is left blank, and the
            ' original row 2 ends up in row 3. The three sheets that follow use the same pattern.
            With xlWSEntityList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntityListWsName
                .Range("A1", Missing.Value).EntireRow.Insert()
                .Range("A1", Missing.Value).EntireRow.WrapText = False
                .Cells(1, 1) = "Entity Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Missing.Value).EntireRow.Insert()
            End With
            'sheet 3
            xlWSCOAControlLedger = xlWorkBook.Sheets("Sheet3")
            With xlWSCOAControlLedger
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAControlAccWsName
                .Range("A1", Missing.Value).EntireRow.Insert()
                .Range("A1", Missing.Value).EntireRow.WrapText = False
                .Cells(1, 1) = "COA Control Ledger Account - Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Missing.Value).EntireRow.Insert()
            End With
            'sheet 4
            xlWSCOAList = xlWorkBook.Sheets("Sheet4")
            With xlWSCOAList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAListWsName
                .Range("A1", Missing.Value).EntireRow.Insert()
                .Range("A1", Missing.Value).EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Missing.Value).EntireRow.Insert()
            End With
            'sheet 5
            xlWSAccSelection = xlWorkBook.Sheets("Sheet5")
            With xlWSAccSelection
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAAccSelWsName
                .Range("A1", Missing.Value).EntireRow.Insert()
                .Range("A1", Missing.Value).EntireRow.WrapText = False
                .Cells(1, 1) = "COA Account Selection - Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Missing.Value).EntireRow.Insert()
            End With
            'Display gridlines on every worksheet
            For Each xlWorkSheet In xlWorkBook.Worksheets
                xlWorkSheet.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next
            'Add guide worksheet after the last worksheet
            xlWorkBook.Sheets.Add(After:=xlWorkBook.Worksheets(xlWorkBook.Worksheets.Count))
            xlWSGuide = xlWorkBook.Worksheets(xlWorkBook.Worksheets.Count)
            With xlWSGuide
                .Name = strGuideWsName
                .Range("A1", Missing.Value).EntireRow.WrapText = False
                .Cells(1, 1) = "Intercompany Balance/Transactions Sub-Group"
                .Cells(1, 1).Font.Bold = True

                .Range("A2", Missing.Value).EntireRow.WrapText = False
                .Cells(2, 1) = "Import/Export Template"
                .Cells(2, 1).Font.Bold = True

                ' The Guide layout puts a bold label in column A and its explanation in column C,
                ' with a blank row between entries. Rows 13, 16 and 19 continue the text of the
                ' row above.
                .Range("A6", Missing.Value).EntireRow.WrapText = False
                .Cells(6, 1) = "Entity"
                .Cells(6, 1).Font.Bold = True
                .Cells(6, 3) = "Select entity from worksheet ""Entity_List"", only one actual entity is allowed in this column but it may appear in multiple rows."

                .Range("A8", Missing.Value).EntireRow.WrapText = False
                .Cells(8, 1) = "Account Code"
                .Cells(8, 1).Font.Bold = True
                .Cells(8, 3) = "Select account code from worksheet ""COA_Control_Acc"""

                .Range("A10", Missing.Value).EntireRow.WrapText = False
                .Cells(10, 1) = "Account Description"
                .Cells(10, 1).Font.Bold = True
                .Cells(10, 3) = "Select account description from worksheet ""COA_Control_Acc"""

                .Range("A12", Missing.Value).EntireRow.WrapText = False
                .Cells(12, 1) = "Dealing Entity"
                .Cells(12, 1).Font.Bold = True
                .Cells(12, 3) = "Dealing entity is the other party whom you sell to/purchase from or owing from/to;"
                .Range("A13", Missing.Value).EntireRow.WrapText = False
                .Cells(13, 3) = "Select dealing entity from workshee ""Entity_List"""

                .Range("A15", Missing.Value).EntireRow.WrapText = False
                .Cells(15, 1) = "Assets/(Liabilities),(Income)/Expenses"
                .Cells(15, 1).Font.Bold = True
                .Cells(15, 3) = "Assets & Liabilities items, please enter current period balance;"
                .Range("A16", Missing.Value).EntireRow.WrapText = False
                .Cells(16, 3) = "Profit/Loss items, please enter current period movement"

                .Range("A18", Missing.Value).EntireRow.WrapText = False
                .Cells(18, 1) = "Currency Code & Currency"
                .Cells(18, 1).Font.Bold = True
                .Cells(18, 3) = "Select currency code & currency from ""Entity_List"". If blank, the default currency is"
                .Range("A19", Missing.Value).EntireRow.WrapText = False
                .Cells(19, 3) = "based on currency of the selected entity during importing process"

                .Range("A21", Missing.Value).EntireRow.WrapText = False
                .Cells(21, 1) = "Exchange Rate (Default exchange rate if blank)"
                .Cells(21, 1).Font.Bold = True
                .Cells(21, 3) = "Please enter exchange rate (System will use default exchange rate in ObreRix if it is blank)"
            End With

            'Adjust cell Width
            For k = 1 To 3
                xlWSGuide.Columns(k).autofit()
            Next

            ' Places Guide ahead of the interco data sheet. This relies on the rename done
            ' earlier.
            xlWSGuide.Move(Before:=xlWorkBook.Sheets(strIntercoWsName))

            '--Freeze Panels
            clsExtended.gf_FreezePanel("B2", xlWSIntercoBalTrnx, xlApp, xlWorkBook)
            ' Guide is selected before saving so that it is the active sheet stored in the file.
            xlWSGuide.Select()
            xlWorkBook.Save()

            ' Excel is closed only after the save, and the workbook is not used after this call.
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

            'audit trail
            If Not clsExtended.gf_AuditTrialInsert(sFormName, sImportFileName, "", "", "", "", "", "", "", "", "", "", "", "", _
                    "Export", False, "") Then
                Return False
            End If

        Catch ex As Exception
            ' A locked-file error is turned into a shorter message. For example, a message
            ' containing both "The process cannot access the file" and "because it is being used
            ' by another process" is replaced with the "already open" text.
            Dim errmsg As String = ex.Message.ToString
            If errmsg.Contains("The process cannot access the file") And errmsg.Contains("because it is being used by another process") Then
                errmsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(errmsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
            ' Alerts are turned off before cleanup so that Excel does not show a prompt when it is
            ' closed after the failure.
            xlApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
        End Try

    End Function

    'gf_InitializeExcel
    'Note: this function cann't be deleted, this is the main funciton for screen and phase 1 default feature using
    Private Function gf_InitializeExcel(ByRef sExportOption As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFinIntercoOffSetExcludeCode As String, ByRef sErrorMsg As String) As Boolean
        ' Returns False with sErrorMsg set when the procedure result is not exactly five tables or
        ' an exception occurs. On success the five lDSExport tables hold fresh rows.
        Dim dtIntercoOffSet As DataTable
        Dim dtEntity As DataTable
        Dim dtCOALevel4 As DataTable
        Dim dtIntercoDefault As DataTable
        Dim dtIntercoControlLedger As DataTable
        Dim dtExcludeDetail As DataTable

        ' These locals hide the class fields of the same names. They are rebound below to the
        ' lDSExport tables, so rows added here do reach the dataset the report renders.
        Dim dtExportMain As DataTable
        Dim dtExportEntityList As DataTable
        Dim dtExportCOAList As DataTable
        Dim dtExportCOAAccSel As DataTable
        Dim dtExportCOAControlAcc As DataTable

        Dim rowExportMain As DataRow
        Dim rowExportEntityList As DataRow
        Dim rowExportCOAList As DataRow
        Dim rowExportCOAAccSel As DataRow
        Dim rowExportCOAControlAcc As DataRow

        Dim i As Integer
        Dim iRowCount As Integer
        Dim sSQL As String
        Dim dsExport As DataSet
        Dim objParam1 As SqlClient.SqlParameter
        Dim objParam2 As SqlClient.SqlParameter
        Dim objParam3 As SqlClient.SqlParameter

        Try
            gf_InitializeExcel = True
            dsExport = New Data.DataSet

            dtExportMain = New DataTable
            dtExportEntityList = New DataTable
            dtExportCOAList = New DataTable
            dtExportCOAAccSel = New DataTable
            dtExportCOAControlAcc = New DataTable

            With lDSExport
                ' The class field initializers add the five named tables to lDSExport, so each
                ' IndexOf lookup finds its table. The fresh DataTables created above would only
                ' remain if the dataset held no tables.
                If .Tables.Count > 0 Then
                    dtExportMain = .Tables(.Tables.IndexOf("dtExportMain"))
                    dtExportEntityList = .Tables(.Tables.IndexOf("dtExportEntityList"))
                    dtExportCOAList = .Tables(.Tables.IndexOf("dtExportCOAList"))
                    dtExportCOAAccSel = .Tables(.Tables.IndexOf("dtExportCOAAccSel"))
                    dtExportCOAControlAcc = .Tables(.Tables.IndexOf("dtExportCOAControlAcc"))
                End If
            End With

            'Clear
            dtExportMain.Rows.Clear()
            dtExportEntityList.Rows.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAAccSel.Rows.Clear()
            dtExportCOAControlAcc.Rows.Clear()

            objParam1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            objParam2 = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            objParam3 = New SqlClient.SqlParameter("@ExportOption", SqlDbType.Int)

            objParam1.Value = GroupId
            ' The period code comes from the selected period lookup row, and the export option is
            ' the ParameterID read by the caller.
            objParam2.Value = cboPeriod.Text("Fin_Period_Code")
            objParam3.Value = sExportOption

            dsExport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
            "Movement_Interco_OffSet_SubGroup_Export", _
            New System.Data.SqlClient.SqlParameter() {objParam1, objParam2, objParam3})

            '' check whether having record.
            '' Phase 2 - 20100108 - Start
            '' Added the tablename for retrieve datatable only
            With dsExport
                If .Tables.Count > 0 Then
                    ' The result sets are named by position: 0 IntercoOffSet, 1 Entity, 2
                    ' COALevel4, 3 IntercoDefault, 4 IntercoControlLedger. Any count other than
                    ' five is treated as a load failure, so the name lookups below never run
                    ' against a partial result.
                    If .Tables.Count = 5 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then .Tables(i).TableName = "IntercoOffSet"

                            If i = 1 Then .Tables(i).TableName = "Entity"

                            If i = 2 Then .Tables(i).TableName = "COALevel4"

                            If i = 3 Then .Tables(i).TableName = "IntercoDefault"

                            If i = 4 Then .Tables(i).TableName = "IntercoControlLedger"
                        Next
                    Else
                        sErrorMsg = "Error occur while rerieve export data"
                        gf_InitializeExcel = False
                        Exit Function
                    End If
                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    gf_InitializeExcel = False
                    Exit Function
                End If
            End With
            '' Phase 2 - 20100108 - End

            '' Add Transaction Type 
            '' 21 Jan 2010 - Start
            '' Get all COA according to Exclude code - Start
            '' use existing to store
            With dsExport

                'dtExportMain
                If .Tables.Count > 0 Then
                    ' Copies each procedure row into dtExportMain. Source IsReference maps to
                    ' EntityReference, source EntityReference maps to DealingEntityReference, and
                    ' LocalAmount maps to Amount. An empty result set leaves the table empty
                    ' without error.
                    dtIntercoOffSet = .Tables(.Tables.IndexOf("IntercoOffSet"))

                    If dtIntercoOffSet.Rows.Count > 0 Then
                        For i = 0 To dtIntercoOffSet.Rows.Count - 1
                            rowExportMain = dtExportMain.NewRow
                            rowExportMain("EntityCode") = dtIntercoOffSet.Rows(i)("EntityCode")
                            rowExportMain("Entity") = dtIntercoOffSet.Rows(i)("Entity")
                            rowExportMain("EntityReference") = dtIntercoOffSet.Rows(i)("IsReference")
                            rowExportMain("AccCode") = dtIntercoOffSet.Rows(i)("COA_Code")
                            rowExportMain("AccDesc") = dtIntercoOffSet.Rows(i)("Level4")
                            rowExportMain("DealingEntityCode") = dtIntercoOffSet.Rows(i)("DealEntityCode")
                            rowExportMain("DealingEntity") = dtIntercoOffSet.Rows(i)("DealEntity")
                            rowExportMain("DealingEntityReference") = dtIntercoOffSet.Rows(i)("EntityReference")
                            rowExportMain("Amount") = dtIntercoOffSet.Rows(i)("LocalAmount")
                            rowExportMain("CurrencyCode") = dtIntercoOffSet.Rows(i)("CurrencyCode")
                            rowExportMain("Currency") = dtIntercoOffSet.Rows(i)("Currency")
                            dtExportMain.Rows.Add(rowExportMain)
                        Next
                    End If
                    dtIntercoOffSet = Nothing 'GI2-20100615
                End If
                'dtExportEntityList
                If .Tables.Count > 0 Then
                    ' The entity's Description becomes the Entity column used on the Entity_List
                    ' sheet.
                    dtEntity = .Tables(.Tables.IndexOf("Entity"))

                    If dtEntity.Rows.Count > 0 Then
                        For i = 0 To dtEntity.Rows.Count - 1
                            rowExportEntityList = dtExportEntityList.NewRow
                            rowExportEntityList("Entity") = dtEntity.Rows(i)("Description")
                            rowExportEntityList("EntityReference") = dtEntity.Rows(i)("EntityReference")
                            rowExportEntityList("CurrencyCode") = dtEntity.Rows(i)("CurrencyCode")
                            rowExportEntityList("Currency") = dtEntity.Rows(i)("Currency")
                            dtExportEntityList.Rows.Add(rowExportEntityList)
                        Next
                    End If

                    dtEntity = Nothing
                End If
                'dtExportCOAList
                If .Tables.Count > 0 Then
                    ' Level-4 accounts fill the chart of accounts list.
                    dtCOALevel4 = .Tables(.Tables.IndexOf("COALevel4"))

                    If dtCOALevel4.Rows.Count > 0 Then
                        For i = 0 To dtCOALevel4.Rows.Count - 1
                            rowExportCOAList = dtExportCOAList.NewRow
                            rowExportCOAList("AccCode") = dtCOALevel4.Rows(i)("COA_Code")
                            rowExportCOAList("AccDesc") = dtCOALevel4.Rows(i)("Description")
                            dtExportCOAList.Rows.Add(rowExportCOAList)
                        Next
                    End If

                    dtCOALevel4 = Nothing
                End If
                'dtExportCOAAccSel
                If .Tables.Count > 0 Then
                    ' IntercoDefault rows feed the account selection sheet, and
                    ' IntercoControlLedger rows below feed the control-account sheet, with the
                    ' same column mapping.
                    dtIntercoDefault = .Tables(.Tables.IndexOf("IntercoDefault"))

                    If dtIntercoDefault.Rows.Count > 0 Then
                        For i = 0 To dtIntercoDefault.Rows.Count - 1
                            rowExportCOAAccSel = dtExportCOAAccSel.NewRow
                            rowExportCOAAccSel("IntercoDesc") = dtIntercoDefault.Rows(i)("Fin_Interco_Description")
                            rowExportCOAAccSel("AccCode") = dtIntercoDefault.Rows(i)("COA_Code")
                            rowExportCOAAccSel("AccDesc") = dtIntercoDefault.Rows(i)("Description")
                            dtExportCOAAccSel.Rows.Add(rowExportCOAAccSel)
                        Next
                    End If

                    dtIntercoDefault = Nothing
                End If
                'dtExportCOAControlAcc
                If .Tables.Count > 0 Then
                    dtIntercoControlLedger = .Tables(.Tables.IndexOf("IntercoControlLedger"))

                    If dtIntercoControlLedger.Rows.Count > 0 Then
                        For i = 0 To dtIntercoControlLedger.Rows.Count - 1
                            rowExportCOAControlAcc = dtExportCOAControlAcc.NewRow
                            rowExportCOAControlAcc("IntercoDesc") = dtIntercoControlLedger.Rows(i)("Fin_Interco_Description")
                            rowExportCOAControlAcc("AccCode") = dtIntercoControlLedger.Rows(i)("COA_Code")
                            rowExportCOAControlAcc("AccDesc") = dtIntercoControlLedger.Rows(i)("Description")
                            dtExportCOAControlAcc.Rows.Add(rowExportCOAControlAcc)
                        Next
                    End If

                    dtIntercoControlLedger = Nothing 'GI2-20100615
                End If
            End With

            '   1. To validate selected interco exclude code, whether exists before exporting COA account selection worksheet and interco balantce/transactions movement schedule
            '       2. Interco_BalTrnx_G - Export data source:
            '           M_Interco_OffsetExclude_Detail	-	dataset in second sp usage, with addition cut by fin_interco_offset_code
            'Export validateion for data
            If sFinIntercoOffSetExcludeCode <> "" Then
                ' Single quotes in the code are doubled so the value stays inside the SQL string
                ' literal.
                sSQL = "SELECT EntityCodeI, Entity1IsReference, EntityCodeII, Entity2IsReference FROM M_Interco_OffsetExclude_Detail WITH (NOLOCK) WHERE Fin_Interco_OffSetExclude_Code = '" & sFinIntercoOffSetExcludeCode.Replace("'", "''") & "'"

                dsExport = clsConnection.gf_ExecuteDataset(sSQL)
                With dsExport
                    If .Tables.Count > 0 Then
                        dtExcludeDetail = .Tables(0)
                        If dtExcludeDetail.Rows.Count > 0 Then
                            For i = 0 To dtExcludeDetail.Rows.Count - 1
                                'Check when will record raise to another table 20091204
                                If dtExportMain.Rows.Count > 0 Then
                                    ' Loops from the end because Delete on a row that is still in
                                    ' the Added state removes it from the collection at once.
                                    ' Counting down keeps the indices still to be visited valid.
                                    For iRowCount = dtExportMain.Rows.Count - 1 To 0 Step -1
                                        'Excluding Details.EntityCode I Or II - remove matching interco balance / TRX rows - 20100105
                                        If (dtExportMain.Rows(iRowCount)("EntityCode") = dtExcludeDetail.Rows(i)("EntityCodeI")) And (dtExportMain.Rows(iRowCount)("EntityReference") = dtExcludeDetail.Rows(i)("Entity1IsReference")) Then
                                            If (dtExportMain.Rows(iRowCount)("DealingEntityCode") = dtExcludeDetail.Rows(i)("EntityCodeII")) And (dtExportMain.Rows(iRowCount)("DealingEntityReference") = dtExcludeDetail.Rows(i)("Entity2IsReference")) Then
                                                dtExportMain.Rows(iRowCount).Delete()
                                            End If
                                        End If
                                    Next
                                End If

                                ' The second pass removes the reverse direction. For the same
                                ' example, it removes a main row with EntityCode 20/True and
                                ' DealingEntityCode 10/False.
                                If dtExportMain.Rows.Count > 0 Then
                                    For iRowCount = dtExportMain.Rows.Count - 1 To 0 Step -1
                                        'Added condition if have existing record for deleting will raise to another table
                                        If (dtExportMain.Rows(iRowCount)("DealingEntityCode") = dtExcludeDetail.Rows(i)("EntityCodeI")) And (dtExportMain.Rows(iRowCount)("DealingEntityReference") = dtExcludeDetail.Rows(i)("Entity1IsReference")) Then
                                            If (dtExportMain.Rows(iRowCount)("EntityCode") = dtExcludeDetail.Rows(i)("EntityCodeII")) And (dtExportMain.Rows(iRowCount)("EntityReference") = dtExcludeDetail.Rows(i)("Entity2IsReference")) Then
                                                dtExportMain.Rows(iRowCount).Delete()
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If

                        dtExcludeDetail = Nothing 'GI2-20100615
                    End If
                End With
            End If

        Catch ex As Exception
            ' The exception text is returned to gf_ExportTemplate, which shows it in place of its
            ' fallback message.
            sErrorMsg = ex.Message
            gf_InitializeExcel = False
        End Try
    End Function

#End Region

End Class

#End Region '<--- Please don't remove or change this tag name 
