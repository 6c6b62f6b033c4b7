' Imports chart-of-accounts rows from the "AddCOA" worksheet of an Excel workbook, checks them,
' and saves the chosen levels in one database transaction. gf_ImportCOA drives the flow. It opens
' the workbook through Excel interop to confirm the sheet exists, find its last row and remove an
' old "ErrorList" sheet, then releases Excel. It then reads the sheet into a DataSet with
' gf_ExcelConnection and runs two validation passes, writing any failures back to an "ErrorList"
' sheet. Only after both pass does it open a transaction, write an audit row and save sub
' categories and levels two, three and four in that order. The worksheet names, column header
' strings and data table type keys are held in fields shared by the class's methods.
Option Strict Off
Option Explicit On
Imports FMergeBusiness
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Partial Public Class clsAutomationCOA
    Inherits FMergeBusiness.clsData

#Region "Declaration"

    ''' <summary>
    ''' Type keys for gf_BuildDatatable; in the code shown only the "Error" key is used, to shape
    ''' the error table in gf_ImportCOA.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private strDataTableTypeCode As String = "Code"
    Private strDataTableTypeError As String = "Error"
    Private strDataTableTypeExcel As String = "Excel"
    Private strDataTableTypeMainCat As String = "MainCat"
    Private strDataTableTypeSubCat As String = "SubCat"
    Private strDataTableTypeNewCat As String = "NewCat"
    Private strDataTableTypeSegment As String = "Segment"
    Private strErrorWsNme As String = "ErrorList"
    Private strAddCOAWsName As String = "AddCOA"

    ''' <summary>
    ''' Header texts expected in the Excel sheet. The three code headers carry a digit-count suffix,
    ''' for example "L2_Code(2_digit)", which the strDSCol names below do not have.
    ''' </summary>
    Private strExcelCol1 As String = "L1_Code"
    Private strExcelCol2 As String = "L1_Desc"
    Private strExcelCol3 As String = "L2_Code(2_digit)"
    Private strExcelCol4 As String = "L2_Desc"
    Private strExcelCol5 As String = "L3_Code(3_digit)"
    Private strExcelCol6 As String = "L3_Desc"
    Private strExcelCol7 As String = "L4_Code(3_digit)"
    Private strExcelCol8 As String = "L4_Desc"
    Private strExcelCol9 As String = "Segment"
    Private strExcelCol10 As String = "CFMainCode"
    Private strExcelCol11 As String = "CFMAinDesc"
    Private strExcelCol12 As String = "CFSubCode"
    Private strExcelCol13 As String = "CFSubDesc"
    Private strExcelCol14 As String = "DiscloseItem"

    ''' <summary>
    ''' Column names on the DataSet side. They match the strExcelCol headers except for the suffix
    ''' on the L2, L3 and L4 code columns.
    ''' </summary>
    Private strDSCol1 As String = "L1_Code"
    Private strDSCol2 As String = "L1_Desc"
    Private strDSCol3 As String = "L2_Code"
    Private strDSCol4 As String = "L2_Desc"
    Private strDSCol5 As String = "L3_Code"
    Private strDSCol6 As String = "L3_Desc"
    Private strDSCol7 As String = "L4_Code"
    Private strDSCol8 As String = "L4_Desc"
    Private strDSCol9 As String = "Segment"
    Private strDSCol10 As String = "CFMainCode"
    Private strDSCol11 As String = "CFMAinDesc"
    Private strDSCol12 As String = "CFSubCode"
    Private strDSCol13 As String = "CFSubDesc"
    Private strDSCol14 As String = "DiscloseItem"

    ''' <summary>
    ''' Each export table is added to lDSExport when the instance is built. The table names must
    ''' stay distinct, because Tables.Add rejects a duplicate name.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportOld As DataTable = lDSExport.Tables.Add("dtExportOld")
    Private dtExportL1 As DataTable = lDSExport.Tables.Add("dtExportL1")
    Private dtExportL2 As DataTable = lDSExport.Tables.Add("dtExportL2")
    Private dtExportL3 As DataTable = lDSExport.Tables.Add("dtExportL3")
    Private dtExportL4 As DataTable = lDSExport.Tables.Add("dtExportL4")
    Private dtExportSegment As DataTable = lDSExport.Tables.Add("dtExportSegment")
    Private dtExportNewCat As DataTable = lDSExport.Tables.Add("dtExportNewCat")
    Private dtExportMainCat As DataTable = lDSExport.Tables.Add("dtExportMainCat")
    Private dtExportSubCat As DataTable = lDSExport.Tables.Add("dtExportSubCat")
    Private strColumnName As String
    Private strTableName As String
    Private strCodeName As String
    Private strDescName As String
    Private strExportCodeName As String = "Code"
    Private strExportDescName As String = "Description"
    Private strExportLCodeName As String = "LCode"
    Private strExportCatCodeName As String
    Private strExportCatDescName As String
    Private strExcelCodeName As String
    Private strExcelDescName As String

#End Region

#Region "Overridden Functions"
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
    ''' Checks the form before an import or export and stops at the first failure, so only one error
    ''' mark shows at a time. The location is checked first. In import mode at least one of the L2,
    ''' L3, L4 or sub category boxes must be ticked, with the mark placed on chkL2Code. In export
    ''' mode a file name is needed unless the default name box is ticked. An exception gives False
    ''' and goes to the error handler.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef chkL2Code As CheckBox, _
                                ByRef chkL3Code As CheckBox, ByRef chkL4Code As CheckBox, ByRef chkSubCat As CheckBox, ByRef pnlCheckBox As Panel, _
                                ByRef blnImport As Boolean, ByRef chkDefaultName As CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ' Clears marks from an earlier run, so only this run's failure stays visible.
            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            If blnImport = True Then
                If chkL2Code.Checked = False And chkL3Code.Checked = False And chkL4Code.Checked = False And chkSubCat.Checked = False Then
                    ErrorProvider.SetError(chkL2Code, clsError.resourcesError.GetString("COACheckBoxBlank"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If Not (blnImport = True) Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when every step reaches the commit. Each failure path shows or logs its
    ''' own message, resets the progress bar where it can, and returns False.
    ''' </summary>
    Public Function gf_ImportCOA(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef chkL2Code As CheckBox, ByRef chkL3Code As CheckBox, ByRef chkL4Code As CheckBox, ByRef chkSubCat As CheckBox, _
                                 ByRef ErrorProvider As ErrorProvider, ByRef ProgressBar As ProgressBar, ByRef sFormName As String) As Boolean

        ' Creating the interop Application here starts Excel at once, so every early exit below
        ' calls gf_KillExcelProcess, even before any workbook is opened.
        Dim xlApp As New Microsoft.Office.Interop.Excel.Application
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook '//Workbook variable for Excel application
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet '//Worksheet variable for Excel application
        Dim lDSImp As DataSet
        Dim dtblLevelTwo As DataTable '//Datatable variable
        Dim dtblLevelThree As DataTable '//Datatable variable
        Dim dtblLevelFour As DataTable '//Datatable variable
        Dim dtblSubCategory As DataTable '//Datatable variable
        Dim strLocation As String '//String variable for DefaultLocation textbox
        Dim strErrMsg As String '//String variable for Error message
        Dim intRowCount As Integer '//Integer variable to get Row total in Rule file
        Dim intCount As Integer
        Dim blnExist As Boolean
        Dim dtblError As DataTable
        Dim blnFileOpen As Boolean

        Try
            gf_ImportCOA = True
            blnFileOpen = True
            lDSImp = New DataSet
            blnExist = False
            dtblError = New DataTable
            dtblLevelTwo = New DataTable
            dtblLevelThree = New DataTable
            dtblSubCategory = New DataTable
            dtblLevelFour = New DataTable
            strErrMsg = ""
            strLocation = txtDefaultLoc.Text.Trim
            ' The increments below add up to the maximum: 10 + 5 + 30 + 35 + 5 + 5 + 5 + 5 = 100.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            'populate data table
            dtblError.Rows.Clear()
            ' The error table starts empty and takes its columns from gf_BuildDatatable with the
            ' "Error" type key, so gf_ExportErrorWorkSheet gets a fixed layout.
            dtblError.Columns.Clear()
            gf_BuildDatatable(dtblError, strDataTableTypeError)

            ' Only gives the four level tables their columns. The second validation pass receives
            ' these tables, and the save steps later read them.
            gf_BuildImportDataTable(dtblLevelTwo, dtblLevelThree, dtblLevelFour, dtblSubCategory)

            intCount = 0
            ' IndexOf ignores case, so "Book.XLS" is left as it is. Names ending in
            ' ".xlsx" contain ".xls" and are left as they are.
            intCount = strLocation.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            ' A path with no ".xls" anywhere gets the extension appended, so "C:\Data\COA" becomes
            ' "C:\Data\COA.xls". A name such as "COA.xls.bak" already contains ".xls" and is used
            ' unchanged.
            If intCount = -1 Then
                strLocation = strLocation & ".xls"
            End If

            ' The open-file check runs before the workbook is opened through interop. At this
            ' point xlWorkBook has not been assigned yet.
            If clsExtended.gf_ValidateExcelFileIsOpen(strLocation, strErrMsg) = False Then
                gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportCOA = False
                Exit Function
            End If

            ' Excel ignores requests from other applications, so a workbook the user opens
            ' elsewhere is not routed into this background instance.
            xlApp.IgnoreRemoteRequests = True
            xlWorkBook = xlApp.Workbooks.Open(strLocation)
            ' The name match here ignores case and the loop does not stop early. It only sets
            ' blnExist, and gf_FindLastRow then reassigns xlWorkSheet.
            For Each xlWorkSheet In xlWorkBook.Worksheets
                If xlWorkSheet.Name.ToLower = strAddCOAWsName.ToLower Then
                    blnExist = True
                End If
            Next

            If blnExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportCOA = False
                Exit Function
            End If

            ' The count is the last used row on the sheet, header included, and it is passed on to
            ' gf_ExcelConnection. A result of 0 means an empty sheet or a failed lookup.
            intRowCount = gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, strAddCOAWsName)

            If intRowCount = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportCOA = False
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                Exit Function
            End If

            ' An "ErrorList" sheet left by an earlier failed import is removed and the workbook is
            ' saved before the new validation runs.
            gf_DeleteErrorWs(xlApp, xlWorkBook, xlWorkSheet, strLocation, strErrorWsNme)

            ' Excel is released here, after the old error sheet is deleted and saved and before
            ' the file is read again through gf_ExcelConnection.
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

            ' DoEvents lets the form repaint the progress bar during this long synchronous method.
            ProgressBar.Increment(10)
            System.Windows.Forms.Application.DoEvents()

            ' The range name "AddCOA$" is the sheet name with a trailing "$". When
            ' gf_ExcelConnection fails, no message is raised here.
            If gf_ExcelConnection(strLocation, "AddCOA$", lDSImp, intRowCount, "N") Then
                If Not (gf_ValidateExcelColumnName(lDSImp)) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportCOA = False
                    Exit Function
                End If
            Else
                gf_ImportCOA = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            ' First validation pass. On failure its rows in dtblError are written to the
            ' "ErrorList" sheet of the same workbook, and the user is pointed to that sheet.
            If Not (pf_ImportCOAExcelValidation(lDSImp, dtblError, chkL2Code, chkL3Code, chkL4Code, chkSubCat, strAddCOAWsName)) Then
                gf_ExportErrorWorkSheet(strLocation, dtblError, strAddCOAWsName, strErrorWsNme, False)
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                                         "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportCOA = False
                Exit Function
            End If

            ProgressBar.Increment(30)
            System.Windows.Forms.Application.DoEvents()

            'prevent unverified import which caused invalid data
            dtblError.Rows.Clear()
            ' Second validation pass, run on a cleared error table so the "ErrorList" sheet shows
            ' only this pass's findings. It receives the four level tables that the save steps
            ' use.
            If Not (gf_ValidatedImportCOAExcel(lDSImp, dtblError, chkL2Code, chkL3Code, chkL4Code, chkSubCat, dtblLevelTwo, dtblLevelThree, _
                                               dtblLevelFour, dtblSubCategory, strAddCOAWsName)) Then
                gf_ExportErrorWorkSheet(strLocation, dtblError, strAddCOAWsName, strErrorWsNme, False)
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                                         "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportCOA = False
                Exit Function
            End If

            ProgressBar.Increment(35)
            System.Windows.Forms.Application.DoEvents()

            ' The transaction opens only after all Excel work and both validations have passed, so
            ' a rejected file never touches the database. Every failure after this point rolls
            ' back, the audit row included.
            clsConnection.gf_BeginTrans()

            ' The audit entry records the form name, the file path and the "Import" action. It is
            ' written first, inside the transaction, so a failed save removes it as well.
            If clsExtended.gf_AuditTrialInsert(sFormName, strLocation, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportCOA = False
                Exit Function
            End If

            'save subcat
            If chkSubCat.Checked = True Then
                ' Sub categories are saved before level four, whose table carries
                ' Fin_SubCategoryCode and SubCategoryCode references. Each save is given its own
                ' table and the next level's table.
                If Not (gf_SaveSubCategory(dtblSubCategory, dtblLevelFour, "")) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportCOA = False
                    Exit Function
                End If
            End If
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'save level two
            If chkL2Code.Checked = True Then
                ' Levels are saved from top to bottom: level two, then three, then four. Each
                ' lower table holds the code of the level above it, as set up in
                ' gf_BuildImportDataTable.
                If Not (gf_SaveLevelTwo(dtblLevelTwo, dtblLevelThree, "")) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportCOA = False
                    Exit Function
                End If
            End If
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'save level three
            If chkL3Code.Checked = True Then
                If Not (gf_SaveLevelThree(dtblLevelThree, dtblLevelFour, "")) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportCOA = False
                    Exit Function
                End If
            End If
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'save level four
            If chkL4Code.Checked = True Then
                If Not (gf_SaveLevelFour(dtblLevelFour, "")) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportCOA = False
                    Exit Function
                End If
            End If

            ' The commit is reached only when every ticked save has succeeded. The final 5 percent
            ' increment brings the bar to 100.
            clsConnection.gf_CommitTrans()

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' Excel is released on any exception. The instance may already have been released by
            ' the normal path at that point.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            gf_ImportCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Adds the fixed column sets to four empty tables. Calling it twice on the same table fails,
    ''' because a DataTable rejects duplicate column names. Level three carries the level two code
    ''' and description, and level four carries the level three and sub category references.
    ''' </summary>
    Public Sub gf_BuildImportDataTable(ByRef dtblLevelTwo As DataTable, ByRef dtblLevelThree As DataTable, ByRef dtblLevelFour As DataTable, ByRef dtblSubCategory As DataTable)
        With dtblLevelTwo
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String)) '//Datacolumn for code
            .Columns.Add("COA_LevelTwo_Code", GetType(String)) '//Datacolumn for code
            .Columns.Add("Description", GetType(String)) '//Datacolumn for description
            .Columns.Add("Fin_COA_LevelOne_Code", GetType(String)) '//Datacolumn for reference
        End With

        With dtblLevelThree
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String)) '//Datacolumn for code
            .Columns.Add("COA_LevelThree_Code", GetType(String)) '//Datacolumn for code
            .Columns.Add("Description", GetType(String)) '//Datacolumn for description
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String)) '//Datacolumn for reference
            .Columns.Add("COA_LevelTwo_Code", GetType(String)) '//Datacolumn for code
            .Columns.Add("L2Desc", GetType(String)) '//Datacolumn for description
        End With

        With dtblLevelFour
            .Columns.Add("COA_Code", GetType(String)) '//Datacolumn for code
            .Columns.Add("Description", GetType(String)) '//Datacolumn for description
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String)) '//Datacolumn for reference
            .Columns.Add("COA_LevelThree_Code", GetType(String)) '//Datacolumn for reference
            .Columns.Add("L3Desc", GetType(String)) '//Datacolumn for reference
            .Columns.Add("Fin_SubCategoryCode", GetType(String)) '//Datacolumn for reference
            .Columns.Add("SubCategoryCode", GetType(String)) '//Datacolumn for reference
            .Columns.Add("SubCategoryDesc", GetType(String)) '//Datacolumn for reference
            ' Schedule_Nine is the only Boolean column; every other column is a String.
            .Columns.Add("Schedule_Nine", GetType(Boolean)) '//Datacolumn for code
            .Columns.Add("Fin_AccountTypeCode", GetType(String)) '//Datacolumn for reference
        End With

        With dtblSubCategory
            .Columns.Add("Fin_SubCategoryCode", GetType(String)) '//Datacolumn for code
            .Columns.Add("SubCategoryCode", GetType(String)) '//Datacolumn for code
            .Columns.Add("Description", GetType(String)) '//Datacolumn for description
            .Columns.Add("Fin_MainCategoryCode", GetType(String)) '//Datacolumn for reference
        End With

    End Sub

    ''' <summary>
    ''' Returns the bottom-most row holding any value or formula on the named sheet. It also points
    ''' the caller's xlWorkSheet at that sheet. For data in A1:N25 the result is 25.
    ''' </summary>
    Public Function gf_FindLastRow(ByRef xlApp As Excel.Application, ByRef xlWorkBook As Excel.Workbook, _
         ByRef xlWorkSheet As Excel.Worksheet, ByRef strWorksheetName As String) As Integer
        '//To get the address of last row
        Try
            ' An unknown sheet name throws here, and the catch turns that into 0.
            xlWorkSheet = xlWorkBook.Sheets(strWorksheetName)
            With xlWorkSheet
                ' CountA guards the empty sheet. On an empty sheet Find would return Nothing and
                ' reading .Row would throw.
                If xlApp.WorksheetFunction.CountA(.Cells) <> 0 Then
                    ' Searching backwards from A1 wraps to the last cell in row order, so the
                    ' first hit lies on the last used row. Because xlFormulas is used, cells whose
                    ' formula yields an empty text still count.
                    gf_FindLastRow = .Cells.Find(What:="*", _
                                                 After:=.Range("A1"), _
                                                 LookAt:=Excel.XlLookAt.xlPart, _
                                                 LookIn:=Excel.XlFindLookIn.xlFormulas, _
                                                 SearchOrder:=Excel.XlSearchOrder.xlByRows, _
                                                 SearchDirection:=Excel.XlSearchDirection.xlPrevious, _
                                                 MatchCase:=False).Row
                Else
                    gf_FindLastRow = 0
                End If
            End With
        Catch ex As Exception
            ' Any failure, including a missing sheet, reads as "no data" to the caller.
            gf_FindLastRow = 0
        End Try

    End Function

    ''' <summary>
    ''' Same search as gf_FindLastRow but by columns. It returns the right-most used column number,
    ''' for example 14 for data ending in column N.
    ''' </summary>
    Public Function gf_FindLastColumn(ByRef xlApp As Excel.Application, ByRef xlWorkBook As Excel.Workbook, _
         ByRef xlWorkSheet As Excel.Worksheet, ByRef strWorksheetName As String) As Integer
        '//To get the address of last column
        Try
            xlWorkSheet = xlWorkBook.Sheets(strWorksheetName)
            With xlWorkSheet
                If xlApp.WorksheetFunction.CountA(.Cells) <> 0 Then
                    ' Searching by columns backwards from A1 wraps to the last used column, and
                    ' .Column gives its number.
                    gf_FindLastColumn = .Cells.Find(What:="*", _
                                                 After:=.Range("A1"), _
                                                 LookAt:=Excel.XlLookAt.xlPart, _
                                                 LookIn:=Excel.XlFindLookIn.xlFormulas, _
                                                 SearchOrder:=Excel.XlSearchOrder.xlByColumns, _
                                                 SearchDirection:=Excel.XlSearchDirection.xlPrevious, _
                                                 MatchCase:=False).Column
                Else
                    gf_FindLastColumn = 0
                End If
            End With
        Catch ex As Exception
            gf_FindLastColumn = 0
        End Try

    End Function

    ''' <summary>
    ''' Turns a 1-based column number into its Excel letters, building them from the right. Zero or
    ''' a negative number gives an empty string.
    ''' </summary>
    Public Function GetExcelColumnName(ByRef iColumnNumber As Integer) As String
        Dim iAlpha As Integer
        Dim iRemainder As Integer
        Dim iColumnNumber1 As Integer
        iColumnNumber1 = iColumnNumber
        Dim Result As String = String.Empty
        Do While iColumnNumber1 > 0
            ' Taking 1 before Mod maps 1 to "A" and 26 to "Z". For 28 the remainder is 27 Mod 26 =
            ' 1, which is "B".
            iRemainder = (iColumnNumber1 - 1) Mod 26
            iAlpha = 65 + iRemainder
            Result = Convert.ToChar(iAlpha).ToString & Result
            ' The "/" gives a fraction such as 27 / 26 = 1.038, which becomes 1 when stored in the
            ' Integer. For 28 the next pass uses 1, which adds "A", giving "AB".
            iColumnNumber1 = (iColumnNumber1 - iRemainder) / 26
        Loop
        Return Result
    End Function

#End Region

#Region "Clickless"
    ''' <summary>
    ''' Deletes the named error sheet if present and saves the workbook. When the sheet is absent
    ''' nothing is saved. Save errors are swallowed, so the import continues either way.
    ''' </summary>
    Public Sub gf_DeleteErrorWs(ByRef xlApp As Microsoft.Office.Interop.Excel.Application, ByRef xlWorkBook As Microsoft.Office.Interop.Excel.Workbook, ByRef xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef strLocation As String, ByRef strErrorWsNme As String)
        Dim strPath As String
        Try

            For Each xlWorkSheet In xlWorkBook.Worksheets
                ' This match is case-sensitive, unlike the "AddCOA" check in gf_ImportCOA.
                If xlWorkSheet.Name = strErrorWsNme Then
                    xlWorkSheet = xlWorkBook.Sheets(strErrorWsNme)
                    ' Turning alerts off stops Excel's delete confirmation prompt, which would
                    ' otherwise block the background instance.
                    xlApp.DisplayAlerts = False
                    xlWorkSheet.Delete()
                    Try
                        strPath = xlWorkBook.Path

                        ' A workbook opened from a web location is saved in place. Any other
                        ' workbook is saved to strLocation, which may carry the ".xls" added in
                        ' gf_ImportCOA.
                        If strPath.Contains("http") = False Then
                            xlWorkBook.SaveAs(strLocation)
                        Else
                            xlWorkBook.Save()
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
        Catch ex As Exception
            xlApp.DisplayAlerts = False
        End Try
    End Sub

#End Region

End Class
