' Builds an Excel workbook that exports cash-flow sub-group forex and NCI/Acq/Disp figures, with
' reference listings, for one group and fiscal period. The form overloads set up the group and
' period lookups and check the inputs. gf_ExportTemplate then rebuilds the columns of the six
' shared DataSet tables, fills them through gf_InitializeExcel, and hands the whole DataSet to
' gf_ExecuteExcel to render an RDLC report into an .xls file. It then reopens that file through
' Excel interop to reshape, format and rename its six sheets. The call order matters: columns must
' exist before rows are added, and the file must exist before it is reopened. The run ends with an
' audit-trail entry.
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports DrateTix

''' <summary>
''' The form-facing methods take the form's controls ByRef and read their text directly. The only
''' state the class keeps between calls is pgCashFlowTransactionYearType and the export DataSet with
''' its tables.
''' </summary>
Public Class clsTrxCashFlowSubGroupForexExport
    Inherits clsData

#Region "Objects"
    ''' <summary>
    ''' Used only for gf_ExecuteExcel, which writes the rendered report to the .xls path that
    ''' gf_ExportTemplate later opens and edits.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Supplies the fiscal-period text that forms the last part of the default export file name.
    ''' </summary>
    Private pclsCommonUseCode As New clsCommonUseCode
#End Region

#Region "Variables"
    ''' <summary>
    ''' These six names replace the template's Sheet1 to Sheet6 after rendering: Sheet1 becomes
    ''' SubGroup_Forex, Sheet2 SubGroup_Forex_List, Sheet3 NCIAcqDisp_EX, Sheet4 its list, Sheet5
    ''' NCIAcqDisp_Other and Sheet6 its list. If the template's sheet order changes, these pairings
    ''' must move with it.
    ''' </summary>
    Public strSFSubGroupForexWsName As String = "SubGroup_Forex"
    Private strCFSubCatListWsName As String = "SubGroup_Forex_List"

    Public strSubGroupNCIAcqDispOtherWsName As String = "SubGroup_NCIAcqDisp_Other"
    Private strSubGroupNCIAcqDispOtherListWsName As String = "SubGroup_NCIAcqDisp_Other_List"

    Public strSubGroupNCIAcqDispEXWsName As String = "SubGroup_NCIAcqDisp_EX"
    Private strSubGroupNCIAcqDispEXListWsName As String = "SubGroup_NCIAcqDisp_EX_list"

    ''' <summary>
    ''' The whole DataSet is passed to the report renderer. gf_InitializeExcel finds each table
    ''' again by these exact names, so renaming a table here without updating those IndexOf lookups
    ''' breaks the fill.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' The tables are added to the DataSet once, when the object is constructed, and are reused on
    ''' every export. Only their rows and columns are rebuilt each time.
    ''' </summary>
    Private dtExportSubGroupForex As DataTable = lDSExport.Tables.Add("dtExportSubGroupForex")
    Private dtExportCFSubCategory As DataTable = lDSExport.Tables.Add("dtExportCFSubCategory")
    Private dtExportNCIAcqDispOther As DataTable = lDSExport.Tables.Add("dtExportNCIAcqDispOther")
    Private dtExportNCIAcqDispOtherList As DataTable = lDSExport.Tables.Add("dtExportNCIAcqDispOtherList")
    Private dtExportNCIAcqDispEX As DataTable = lDSExport.Tables.Add("dtExportNCIAcqDispEX")
    Private dtExportNCIAcqDispEXList As DataTable = lDSExport.Tables.Add("dtExportNCIAcqDispEXList")

    ''' <summary>
    ''' Set from CashFlowTransactionYearType when the form is initialised, and shown on the period
    ''' label.
    ''' </summary>
    Public pgCashFlowTransactionYearType As String
#End Region

#Region "Functions Inherits from the clsData"

    ''' <summary>
    ''' Function that copied from clsData Class inheitance
    ''' Note:
    ''' Executing this function is to delete the master file
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Function that copied from clsData Class inheitance
    ''' Note:
    ''' Executing this function is to setting the default enable,disable and some fixed value setting for the form
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Function that copied from clsData Class inheitance
    ''' Note:
    ''' Executing this function is to search the Master information into the grid and out the dataset for combobox
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    ''' <summary>
    ''' Function that copied from clsData Class inheitance
    ''' Note:
    ''' Executing this function is to checking the important field must not leave as blank
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Function that copied from clsData Class inheitance
    ''' Note:
    ''' Executing this function is to save the master info, Checking must not leave as blank before saving
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region "Functions for Intialize the Form Control"

    ''' <summary>
    ''' Function that used for intialize the form and retrieve the lookup looping and default value Setting
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp,
                                     ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        ' Any exception is passed to gclsError with the True flag, and the caller receives no
        ' other signal from this overload.
        Try
            pgCashFlowTransactionYearType = CashFlowTransactionYearType

            ' The group lookup lists entity codes with their descriptions, joined on
            ' Fin_Entity_Main_Code and sorted by description. The code column stays available, and
            ' gf_InitializeExcel later reads it by name for the stored-procedure parameter.
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                             "M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Restricts the list to entities of the current GroupId that are flagged IsGroup.
                ' GroupId is placed inside quotes in the SQL text itself.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' The lookup returns the Description column, so cboGroup.Text shows the entity
                ' description. That same text also goes into the default export file name.
                .ReturnValue = "Description"
            End With

            lblPeriod.Text = pgCashFlowTransactionYearType
            ' Fills the period lookup after the label is set. The empty second argument is passed
            ' as it stands.
            gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Function that used for validate the form before start save function or process the excel import
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As FMerge_LookUp,
                                ByRef txtDefaultLoc As FMerge_TextBox, ByRef cboGroup As FMerge_LookUp,
                                ByRef chkDefaultName As CheckBox, ByRef txtFileName As FMerge_TextBox) As Boolean
        ' Checks run in a fixed order: period, group, location, then file name. The first failure
        ' sets one ErrorProvider message and leaves through Exit Try, so at most one field is
        ' flagged per call.
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            '''''''''''''''''''''''''''''''''''''''''''''
            '**Check if the Fiscal Period is left blank
            '''''''''''''''''''''''''''''''''''''''''''''
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Try
            End If

            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboInvestingCo"))
                gf_Validate = False
                Exit Try
            End If

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Try
            End If

            ' A file name is required only when the default-name box is unchecked. For example,
            ' with the box checked and the name blank, validation passes and gf_ExportTemplate
            ' builds the default name instead.
            If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                gf_Validate = False
                Exit Try
            End If

        Catch ex As Exception
            ' An exception during the checks is treated as a failed validation, so the caller does
            ' not go on to save or export.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region

#Region "Export Templates"
    ''' <summary>
    ''' Function use for refresh all datatable before insert new data into datatable
    ''' </summary>
    Private Sub gf_ClearDatatable()
        ' Columns are cleared and re-added on every call, so each export starts from exactly the
        ' schema that gf_InitializeExcel writes to by column name. The tables are cleared in the
        ' same order they appear in the DataSet.
        Try
            dtExportSubGroupForex.Rows.Clear()
            dtExportSubGroupForex.Columns.Clear()

            dtExportCFSubCategory.Rows.Clear()
            dtExportCFSubCategory.Columns.Clear()

            dtExportNCIAcqDispOther.Rows.Clear()
            dtExportNCIAcqDispOther.Columns.Clear()

            dtExportNCIAcqDispOtherList.Rows.Clear()
            dtExportNCIAcqDispOtherList.Columns.Clear()

            dtExportNCIAcqDispEX.Rows.Clear()
            dtExportNCIAcqDispEX.Columns.Clear()

            dtExportNCIAcqDispEXList.Rows.Clear()
            dtExportNCIAcqDispEXList.Columns.Clear()

            ' Every column is String, amounts included. Values are held as text in the DataSet,
            ' and numeric display is applied afterwards through Excel NumberFormat on the amount
            ' columns.
            With dtExportSubGroupForex
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("TotalAmt", GetType(String))
            End With

            With dtExportCFSubCategory
                .Columns.Add("MainCategoryCode", GetType(String))
                .Columns.Add("MainCategory", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))
            End With

            ' This table's seven columns map to Sheet5 columns A to G, which is why A–F are
            ' formatted as text and G as an amount after rendering.
            With dtExportNCIAcqDispOther
                .Columns.Add("MainCategoryCode", GetType(String))
                .Columns.Add("MainCategory", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))
                .Columns.Add("CashFlow_Extra_Code", GetType(String))
                .Columns.Add("CashFlow_Extra", GetType(String))
                .Columns.Add("Amount", GetType(String))
            End With

            With dtExportNCIAcqDispOtherList
                .Columns.Add("MainCategoryCode", GetType(String))
                .Columns.Add("MainCategory", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))
                .Columns.Add("CashFlow_Extra_Code", GetType(String))
                .Columns.Add("CashFlow_Extra", GetType(String))
            End With

            With dtExportNCIAcqDispEX
                .Columns.Add("CashFlow_Extra_Code", GetType(String))
                .Columns.Add("CashFlow_Extra", GetType(String))
                .Columns.Add("Amount", GetType(String))
            End With

            ' The listing tables have the same columns as their data counterparts minus Amount.
            ' They give the user the valid code and description combinations to refer to.
            With dtExportNCIAcqDispEXList
                .Columns.Add("CashFlow_Extra_Code", GetType(String))
                .Columns.Add("CashFlow_Extra", GetType(String))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Function use for Export the template or data based on the primary Key condition
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp,
                                      ByRef txtDefaultLoc As FMerge_TextBox, ByRef txtFileName As FMerge_TextBox,
                                      ByRef chkDefaultName As CheckBox, ByRef chkWithRecord As CheckBox,
                                      ByRef sFormName As String) As Boolean
        ' The Excel instance is created before any check runs. Every exit path therefore sets
        ' DisplayAlerts off and calls gf_KillExcelProcess, even when no workbook has been opened
        ' yet.
        Dim excelApp As Excel.Application = New Excel.ApplicationClass
        Dim excelWb As Excel.Workbook
        Dim excelWs As Excel.Worksheet

        Dim result As DialogResult

        Dim rptViewer As New Microsoft.Reporting.WinForms.ReportViewer
        Dim strRDLCFileName As String
        Dim strDataSetName As String
        Dim strFileName As String
        Dim strSheet As String
        Dim strDefaultLoc As String = txtDefaultLoc.Text.Trim
        Dim strPassword As String = ""
        Dim strParameterList As String = "ABC"
        Dim excelWs1, excelWs2, excelWs3, excelWs4, excelWs5, excelWs6 As Excel.Worksheet

        Dim sFile As String
        Dim rng As Excel.Range

        Try
            ' Must run before gf_InitializeExcel, because the fill assigns row values by column
            ' names that only exist after this rebuild.
            gf_ClearDatatable()
            gf_ExportTemplate = True

            ' Any failure while fetching data, including a stored procedure that does not return
            ' exactly three result sets, ends here with one generic message before any file is
            ' written.
            If gf_InitializeExcel(chkWithRecord.Checked, cboGroup, cboPeriod) = False Then
                gclsError.gf_ErrorHandler("Error occur while rerieve export data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                excelApp.DisplayAlerts = False
                gf_KillExcelProcess(excelApp, excelWb)
                gf_ExportTemplate = False
                Exit Try
            End If

            strFileName = txtFileName.Text.Trim
            ' Default name example: group text "Alpha" gives "CF Sub-group Info Forex_Alpha_"
            ' followed by CurrentYear, an underscore, and the fiscal-period text from
            ' pclsCommonUseCode.
            If strFileName = "" Then
                strFileName = "CF Sub-group Info Forex_" & cboGroup.Text.Trim & "_" & CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            Else
                sFile = strFileName
                ' Strips a trailing .xlsx and then a trailing .xls, ignoring case, because ".xls"
                ' is appended later. The order matters: "a.xls.xlsx" becomes "a.xls" and then "a".
                ' With the order reversed, the .xls pattern would not match at first, and the
                ' result would stay "a.xls".
                sFile = Text.RegularExpressions.Regex.Replace(sFile, "\.xlsx$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
                sFile = Text.RegularExpressions.Regex.Replace(sFile, "\.xls$", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
                strFileName = sFile
            End If
            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' The existence check, the renderer's output and the later Workbooks.Open all use
            ' location + "\" + name + ".xls". If the user declines to overwrite, the method
            ' returns False and nothing is written.
            If IO.File.Exists(strDefaultLoc + "\" + strFileName + ".xls") = True Then
                result = gclsError.gf_DialogResult("OverWriteExcel")
                If result <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                    excelApp.DisplayAlerts = False
                    gf_KillExcelProcess(excelApp, excelWb)
                    gf_ExportTemplate = False
                    Exit Try
                End If
            End If

            '''''''''''''''''''''''''''''''''''''''''''
            '''''''Export Excel Template Selection
            '''''''Set Excel Template Sheet
            strRDLCFileName = "CF_SubGroup_Forex_Export_Template.rdlc"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            strSheet = "TemplateReport"

            ' Renders the six-table DataSet through the RDLC template into the .xls file. The code
            ' after this call assumes the file now exists at that path, with sheets named Sheet1
            ' to Sheet6.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, strSheet,
                                                              strDataSetName, strRDLCFileName, strFileName,
                                                              strParameterList, strPassword, strDefaultLoc)

            '''''''''''''''''''''''''''''''''''''''''''''
            '''** CF_SubGroup_Forex_Export_Template   **
            '''''''''''''''''''''''''''''''''''''''''''''

            '''''Process Open Excel to Modify SubGroup_Forex_Export_Template
            excelWb = excelApp.Workbooks.Open(strDefaultLoc + "\" + strFileName + ".xls")
            ' Sheet1 receives the forex data. After column D is removed, A and B are set to text
            ' format, and C to a grouped whole-number format through row 10000.
            excelWs1 = excelWb.Sheets.Item("Sheet1")
            With excelWs1
                'Delete column
                rng = .Columns("D")
                rng.Select()
                rng.Delete()

                .Range("A1", "A1").Select()
                .Range("A2", "B10000").NumberFormat = "@"
                ' The format shows no decimals, so a value of 1234567.8 displays as "1,234,568".
                ' The stored cell value is not changed.
                .Range("C2", "C10000").NumberFormat = "###,###,###,###,###,##0"

                '''Sheet Name
                .Name = strSFSubGroupForexWsName
                ' Only the three data sheets get a tab colour. The listing sheets keep the
                ' default.
                .Tab.ColorIndex = 6
            End With

            ' Listing sheets are reshaped so their content moves down one row. Deleting row 1
            ' lifts the old row 2 to row 1, inserting at A1 pushes it to row 2 and leaves room for
            ' the bold title, and inserting at A2 pushes it to row 3 under a blank spacer row.
            excelWs2 = excelWb.Sheets.Item("Sheet2")
            With excelWs2
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCFSubCatListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Sub-Group Forex Diferrence Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Sheet3 holds the EX data, whose three columns are Extra code, Extra description and
            ' Amount. It is formatted like Sheet1 but keeps all its columns.
            excelWs3 = excelWb.Sheets.Item("Sheet3")
            With excelWs3
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A2", "B10000").NumberFormat = "@"
                .Range("C2", "C10000").NumberFormat = "###,###,###,###,###,##0"

                '''Sheet Name
                .Name = strSubGroupNCIAcqDispEXWsName
                .Tab.ColorIndex = 6
            End With

            ' Same title-and-spacer reshaping as the forex listing, here for the EX code listing.
            excelWs4 = excelWb.Sheets.Item("Sheet4")
            With excelWs4
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strSubGroupNCIAcqDispEXListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Sub-Group NCI/Acq/Disp - EX Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Sheet5 holds the NCI/Acq/Disp Other data. Six text columns A–F come before the
            ' amount column G.
            excelWs5 = excelWb.Sheets.Item("Sheet5")
            With excelWs5
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A2", "F10000").NumberFormat = "@"
                .Range("G2", "G10000").NumberFormat = "###,###,###,###,###,##0"

                '''Sheet Name
                .Name = strSubGroupNCIAcqDispOtherWsName
                .Tab.ColorIndex = 6
            End With

            ' Same title-and-spacer reshaping as the other two listings, here for the Other
            ' combinations listing.
            excelWs6 = excelWb.Sheets.Item("Sheet6")
            With excelWs6
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strSubGroupNCIAcqDispOtherListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Sub-Group NCI/Acq/Disp - Others Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines belongs to the window, not the sheet, so each sheet must be
            ' activated in turn for the setting to reach it.
            For Each excelWs In excelWb.Worksheets
                excelWs.Activate()
                excelApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Only the three data sheets receive a freeze position. Excel cell addresses are not
            ' case-sensitive, so "c2" behaves the same as "C2".
            gf_FreezePanel("C2", excelWs1, excelApp, excelWb)
            gf_FreezePanel("c2", excelWs3, excelApp, excelWb)
            gf_FreezePanel("E2", excelWs5, excelApp, excelWb)
            ' Selecting the forex sheet before saving makes the workbook open on it. Save writes
            ' back to the same .xls path that was opened.
            excelWs1.Select()
            excelWb.Save()
            ' Excel is released before the audit insert, so an audit failure leaves the finished
            ' file on disk while the method still returns False.
            gf_KillExcelProcess(excelApp, excelWb)

            'Audit trail insert
            If gf_AuditTrialInsert(sFormName, strFileName, , , , , , , , ,
                                   , , , , "Export") = False Then
                ' A failed audit insert turns the whole export result to False, even though the
                ' workbook has already been saved.
                gf_ExportTemplate = False
                Exit Try
            End If

        Catch ex As Exception
            ' When the message contains both fragments of the file-in-use error, for example
            ' because the target .xls is open in Excel during an overwrite, it is replaced with a
            ' shorter warning. Any other message is shown unchanged.
            Dim strErrMsg As String = ex.Message
            If strErrMsg.Contains("The process cannot access the file") = True And strErrMsg.Contains("because it is being used by another process") = True Then
                strErrMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
            ' Alerts are turned off before releasing Excel, so closing the workbook cannot raise
            ' save prompts.
            excelApp.DisplayAlerts = False
            gf_KillExcelProcess(excelApp, excelWb)
        End Try
    End Function

    ''' <summary>
    ''' Function that used for intialize the data for Export.
    ''' </summary>
    ''' <param name="blnWithRecord">blnWithRecord</param>
    ''' <param name="cboGroup">Investing Co.</param>
    ''' <param name="cboPeriod">fiscal period</param>
    Private Function gf_InitializeExcel(ByRef blnWithRecord As Boolean, ByRef cboGroup As FMerge_LookUp,
                                        ByRef cboPeriod As FMerge_LookUp) As Boolean
        ' These locals start as separate empty tables but are rebound to the DataSet's own tables
        ' just below. Rows added through them therefore land in lDSExport and reach the report.
        Dim dtblSubcategory As New DataTable            '''Sub-Group Forex
        Dim dtblCashFlowType As New DataTable           '''Produce Sub-Category Code, Sub-Category 
        Dim dtblMIAcqDispOther As New DataTable         '''Sub-Group NCI/Acq/Disp - Other
        Dim dtblMIAcqDispOtherList As New DataTable     '''Sub-Group NCI/Acq/Disp - Other List
        Dim dtblMIAcqDispEx As New DataTable            '''Sub-Group NCI/Acq/Disp - EX
        Dim dtblMIAcqDispExList As New DataTable        '''Sub-Group NCI/Acq/Disp - EX List
        Dim iCount As Integer
        Dim strSQL As String

        Dim dsTemp As New DataSet
        Dim param1GroupCode As SqlClient.SqlParameter
        Dim param2CashflowGroupCode As SqlClient.SqlParameter
        Dim param3FinPeriodCode As SqlClient.SqlParameter
        Dim strStoredProcedure As String

        Dim drNewRow1, drNewRow2, drNewRow3, drNewRow4, drNewRow5, drNewRow6 As DataRow

        Try
            gf_InitializeExcel = True

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '''    Dataset create for Entity Store Procedure     '''
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            With lDSExport
                ' Each table is located by name through IndexOf. The names must match the field
                ' declarations exactly.
                If .Tables.Count > 0 Then
                    dtblSubcategory = .Tables(.Tables.IndexOf("dtExportSubGroupForex"))
                    dtblCashFlowType = .Tables(.Tables.IndexOf("dtExportCFSubCategory"))
                    dtblMIAcqDispOther = .Tables(.Tables.IndexOf("dtExportNCIAcqDispOther"))
                    dtblMIAcqDispOtherList = .Tables(.Tables.IndexOf("dtExportNCIAcqDispOtherList"))
                    dtblMIAcqDispEx = .Tables(.Tables.IndexOf("dtExportNCIAcqDispEX"))
                    dtblMIAcqDispExList = .Tables(.Tables.IndexOf("dtExportNCIAcqDispEXList"))
                End If
            End With

            ' Rows are cleared here again, so this method gives the same result even if it runs
            ' without gf_ClearDatatable having cleared them first.
            dtblSubcategory.Rows.Clear()
            dtblCashFlowType.Rows.Clear()
            dtblMIAcqDispOther.Rows.Clear()
            dtblMIAcqDispOtherList.Rows.Clear()
            dtblMIAcqDispEx.Rows.Clear()
            dtblMIAcqDispExList.Rows.Clear()

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''' With Record Data Case
            If blnWithRecord = True Then
                strStoredProcedure = "Movement_CashFlow_SubGroup_Forex_Export"
                ' All three parameters are Int. The group id comes from GroupId, and the entity
                ' and period codes are read by column name from the two lookups.
                param1GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                param2CashflowGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
                param3FinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
                param1GroupCode.Value = GroupId
                param2CashflowGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                param3FinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

                dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, param1GroupCode,
                                                                              param2CashflowGroupCode, param3FinPeriodCode)

                With dsTemp
                    If .Tables.Count > 0 Then
                        ' The procedure must return exactly three result sets, in the order forex,
                        ' NCI/Acq/Disp Other, NCI/Acq/Disp EX. They are renamed so the blocks
                        ' below can find them by name. Any other count returns False before the
                        ' lookup lists are filled, and the export stops with a message.
                        If .Tables.Count = 3 Then
                            For iCount = 0 To .Tables.Count - 1
                                If iCount = 0 Then .Tables(iCount).TableName = "dtblForex"
                                If iCount = 1 Then .Tables(iCount).TableName = "dtblMIAcqDispOther"
                                If iCount = 2 Then .Tables(iCount).TableName = "dtblMIAcqDispEx"
                            Next
                        Else
                            gf_InitializeExcel = False
                            Exit Try
                        End If
                    Else
                        gf_InitializeExcel = False
                        Exit Try
                    End If
                End With

                '''''''''Sub-Group Forex data
                With dsTemp
                    ' By this point exactly three named result sets exist. Copying by column name
                    ' means that a column missing from the procedure's output throws, which the
                    ' Catch turns into a False result.
                    If .Tables.Count > 0 Then
                        With .Tables(.Tables.IndexOf("dtblForex"))
                            If .Rows.Count > 0 Then
                                For iCount = 0 To .Rows.Count - 1
                                    drNewRow1 = dtblSubcategory.NewRow
                                    drNewRow1("SubCategoryCode") = .Rows(iCount)("SubCategoryCode")
                                    drNewRow1("Description") = .Rows(iCount)("Description")
                                    drNewRow1("TotalAmt") = .Rows(iCount)("TotalAmt")
                                    dtblSubcategory.Rows.Add(drNewRow1)
                                Next
                            End If
                        End With
                    End If
                End With

                '''''''Sub-Group NCI/Acq/Disp - Other
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(.Tables.IndexOf("dtblMIAcqDispOther"))
                            If .Rows.Count > 0 Then
                                For iCount = 0 To .Rows.Count - 1
                                    drNewRow4 = dtblMIAcqDispOther.NewRow
                                    drNewRow4("MainCategoryCode") = .Rows(iCount)("MainCategoryCode")
                                    drNewRow4("MainCategory") = .Rows(iCount)("MainCategory")
                                    drNewRow4("SubCategoryCode") = .Rows(iCount)("SubCategoryCode")
                                    drNewRow4("SubCategory") = .Rows(iCount)("SubCategory")
                                    drNewRow4("CashFlow_Extra_Code") = .Rows(iCount)("CashFlow_Extra_Code")
                                    drNewRow4("CashFlow_Extra") = .Rows(iCount)("CashFlow_Extra")
                                    ' The procedure's TotalAmt column is stored under Amount here,
                                    ' and the same mapping is used for the EX rows.
                                    drNewRow4("Amount") = .Rows(iCount)("TotalAmt")
                                    dtblMIAcqDispOther.Rows.Add(drNewRow4)
                                Next
                            End If
                        End With
                    End If
                End With

                '''''''Sub-Group  NCI/Acq/Disp - EX
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(.Tables.IndexOf("dtblMIAcqDispEx"))
                            If .Rows.Count > 0 Then
                                For iCount = 0 To .Rows.Count - 1
                                    drNewRow3 = dtblMIAcqDispEx.NewRow
                                    drNewRow3("CashFlow_Extra_Code") = .Rows(iCount)("CashFlow_Extra_Code")
                                    drNewRow3("CashFlow_Extra") = .Rows(iCount)("CashFlow_Extra")
                                    ' The copied EX amount is the procedure's TotalAmt value, held
                                    ' as text in the String column.
                                    drNewRow3("Amount") = .Rows(iCount)("TotalAmt")
                                    dtblMIAcqDispEx.Rows.Add(drNewRow3)
                                Next
                            End If
                        End With
                    End If
                End With

            End If

            ''' Without Record Data Case
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '''''''''   Produce Sub-Category Code, Sub-Category    '''''
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            strSQL = "SELECT MainCategoryCode, B.Description AS MainCategory, " _
                   & "SubCategoryCode, A.Description AS SubCategory " _
                   & "FROM M_CashFlow_SubCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON " _
                   & "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " _
                   & "WHERE A.GroupCode = '" & GroupId & "' AND MainCategoryCode IN (2,3,5) " _
                   & "ORDER BY SubCategoryCode "
            ' Lists the sub-categories of main categories 2, 3 and 5 for the current group,
            ' ordered by sub-category code. These rows fill the forex listing on Sheet2.
            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            ''' Result Set >>> Sub-Category Code, Sub-Category
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                drNewRow2 = dtblCashFlowType.NewRow
                                drNewRow2("MainCategoryCode") = .Rows(iCount)("MainCategoryCode")
                                drNewRow2("MainCategory") = .Rows(iCount)("MainCategory")
                                drNewRow2("SubCategoryCode") = .Rows(iCount)("SubCategoryCode")
                                drNewRow2("SubCategory") = .Rows(iCount)("SubCategory")
                                dtblCashFlowType.Rows.Add(drNewRow2)
                            Next
                        End If
                    End With
                End If
            End With

            ' Pairs every qualifying sub-category with every extra code of the same main category.
            ' For example, 3 sub-categories and 4 extras under one main category give 12 rows.
            ' Sub-categories linked to level-one COA code '55' for this group, and the listed
            ' extra codes, are left out.
            strSQL = "SELECT A.MainCategoryCode, A.Description AS MainCategory, " _
                   & "SubCategoryCode, B.Description AS SubCategory, " _
                   & "       C.CashFlow_Extra_Code, C.Description AS CashFlow_Extra " _
                   & "FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " _
                   & "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode  " _
                   & "    INNER JOIN M_CashFlow_Extra C WITH (NOLOCK) ON A.MainCategoryCode = C.MainCategoryCode " _
                   & "WHERE A.GroupCode = '" & GroupId & "' AND A.MainCategoryCode IN (2,3,4,5) AND " _
                   & "      Fin_SubCategoryCode NOT IN (SELECT Fin_SubCategoryCode " _
                   & "                                  FROM M_COA_LevelFour O WITH (NOLOCK) INNER JOIN M_COA_LevelThree P WITH (NOLOCK) ON " _
                   & "                                       O.Fin_COA_LevelThree_Code = P.Fin_COA_LevelThree_Code " _
                   & "                                       INNER JOIN M_COA_LevelTwo Q WITH (NOLOCK) ON " _
                   & "                                       P.Fin_COA_LevelTwo_Code = Q.Fin_COA_LevelTwo_Code " _
                   & "                                       INNER JOIN M_COA_LevelOne R WITH (NOLOCK) ON " _
                   & "                                       Q.Fin_COA_LevelOne_Code = R.Fin_COA_LevelOne_Code " _
                   & "                                  WHERE O.GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '55') AND " _
                   & "      CashFlow_Extra_Code NOT IN (18, 19, 20, 34, 38, 35, 36, 22, 28, 11, 1) " _
                   & "ORDER BY A.MainCategoryCode, SubCategoryCode"

            ' dsTemp is reused and replaced by each query, so each block reads its own result from
            ' Tables(0).
            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                drNewRow5 = dtblMIAcqDispOtherList.NewRow
                                drNewRow5("MainCategoryCode") = .Rows(iCount)("MainCategoryCode")
                                drNewRow5("MainCategory") = .Rows(iCount)("MainCategory")
                                drNewRow5("SubCategoryCode") = .Rows(iCount)("SubCategoryCode")
                                drNewRow5("SubCategory") = .Rows(iCount)("SubCategory")
                                drNewRow5("CashFlow_Extra_Code") = .Rows(iCount)("CashFlow_Extra_Code")
                                drNewRow5("CashFlow_Extra") = .Rows(iCount)("CashFlow_Extra")
                                dtblMIAcqDispOtherList.Rows.Add(drNewRow5)
                            Next
                        End If
                    End With
                End If
            End With

            ' Seven of these codes are also in the exclusion list of the previous query, so those
            ' extras appear only on the EX listing and not in the Other combinations.
            strSQL = "SELECT CashFlow_Extra_Code, Description FROM M_CashFlow_Extra WITH (NOLOCK) " _
                   & "WHERE CashFlow_Extra_Code IN (18, 19, 20, 34, 38, 30, 35, 36)"
            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                drNewRow6 = dtblMIAcqDispExList.NewRow
                                drNewRow6("CashFlow_Extra_Code") = .Rows(iCount)("CashFlow_Extra_Code")
                                ' The query's Description column is stored as CashFlow_Extra, so
                                ' this listing matches the column names of the EX data table.
                                drNewRow6("CashFlow_Extra") = .Rows(iCount)("Description")
                                dtblMIAcqDispExList.Rows.Add(drNewRow6)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Failures are only reported as False here. The caller shows a generic message, so the
            ' original exception text is not displayed.
            gf_InitializeExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the user's group may run the "ImpExpCFTemplate" process. The True set first
    ''' is overwritten by the check's result, and an exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImpExpCFTemplate", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

End Class
