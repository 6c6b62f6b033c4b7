' Imports one Excel workbook of cash flow extra transactions, listed as a row of a batch grid, and
' saves it against the selected entity and period. gf_ImportCFTrans follows a fixed order. It
' opens the workbook in Excel only to check the worksheets, count rows and remove an old error
' sheet, then releases Excel. It then reads each worksheet by file path into datasets and
' validates them in two passes, writing failures to an error worksheet. Finally it saves the
' collected business-logic tables and writes an audit-trail entry. Progress and status are
' reported in the grid row's "Progress" and "Status" cells.
Option Explicit On

Imports RalviRel.clsAutomationCOA
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsTrxCashFlowExtraEntry
Imports FMergeBusiness.clsTrxCashFlowExtraImport
Imports DrateTix
Imports DrateTix.FMerge_LookUp
Imports DrateTix.FMerge_TextBox
Imports DrateTix.FMerge_NumberBox
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class clsBatchCashFlowExtra
    Inherits FMergeBusiness.clsData

#Region "Cash Flow Extra Import Method"

#Region "Import Record Method"

    ''' <summary>
    ''' import cash flow extra transaction detail 
    ''' </summary>
    ''' <param name="dgvDetail"></param>
    ''' <param name="cboPeriod"></param>
    ''' <param name="cboEntity"></param>
    ''' <param name="strDirectory"></param>
    ''' <param name="intRow"></param>
    ''' <param name="numAddAvrRate"></param>
    ''' <param name="numAddAvrCode"></param>
    ''' <param name="numAddAvrDesc"></param>
    ''' <param name="sFormName"></param>
    ''' <param name="cboImportOption"></param>
    ''' <param name="numAddCloRate"></param>
    ''' <param name="numAddCloCode"></param>
    ''' <param name="numAddCloDesc"></param>
    ''' <returns>Boolean</returns>
    Public Function gf_ImportCFTrans(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef strDirectory As String, ByRef intRow As Integer, ByRef numAddAvrRate As FMerge_NumberBox, ByRef numAddAvrCode As FMerge_TextBox, ByRef numAddAvrDesc As FMerge_TextBox, ByRef sFormName As String, ByRef cboImportOption As FMerge_LookUp, ByRef numAddCloRate As FMerge_NumberBox, ByRef numAddCloCode As FMerge_TextBox, ByRef numAddCloDesc As FMerge_TextBox) As Boolean
        Dim txtFileName As DrateTix.FMerge_TextBox
        Dim xlsAppExcel As Excel.Application
        Dim xlsWkBkExcel As Excel.Workbook
        Dim xlsWkShtExcel As Excel.Worksheet
        Dim blnExist As Boolean 'check whether cash flow working mov.group worksheet exist
        Dim blnExist1 As Boolean 'check whether cash flow working mov.entity worksheet exist
        Dim blnExist2 As Boolean 'check whether transfer group worksheet exist
        Dim blnExist3 As Boolean 'check whether transfer entity worksheet exist
        Dim blnExist4 As Boolean 'check whether manual group worksheet exist
        Dim blnExist5 As Boolean 'check whether manual entity worksheet exist

        Dim intPos As Integer 'check file is in .xls format
        Dim intMvGrpLastRow As Integer 'find last row in xls file
        Dim intMvEtyLastRow As Integer
        Dim intTrfGrpLastRow As Integer
        Dim intTrfEtyLastRow As Integer
        Dim intManualGrpLastRow As Integer
        Dim intManualEtyLastRow As Integer

        Dim strBuildStringMsg As String
        Dim dsCheckMoveOut As DataSet
        Dim dsCheckTfrOut As DataSet
        Dim dsCheckMoveIn As DataSet
        Dim dsCheckTfrIn As DataSet
        Dim dsCheckManual As DataSet
        Dim dsCheckManualEty As DataSet
        Dim strEntityCode As String

        Try
            ' Unselected rows return False with no status change, so False alone does not tell a
            ' skipped row from a failed one.
            If Not CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                Return False
            End If

            txtFileName = New DrateTix.FMerge_TextBox()

            Dim blnEntityIsGroup As Boolean = False
            strEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            ' Evaluated once and reused by every later branch that chooses between the three group
            ' worksheets and the three entity worksheets.
            blnEntityIsGroup = pclsTrxCashFlowExtraEntry.pf_EntityIsGroup(strEntityCode)

            dsCheckMoveIn = New DataSet
            dsCheckMoveOut = New DataSet
            dsCheckTfrIn = New DataSet
            dsCheckTfrOut = New DataSet
            dsCheckManual = New DataSet
            dsCheckManualEty = New DataSet

            ' These eight tables are filled by the second validation pass and later handed to the
            ' YTD initialization and to gf_SaveRecord, so they must live for the whole method.
            Dim dtMvGrpMtBl As New DataTable 'move group move out monetary business logic
            Dim dtMvEtyMtBl As New DataTable 'move entity move out monetary business logic
            Dim dtUtfrGrpMtBl As New DataTable 'unrealised transfer group monetary business logic
            Dim dtUTfrEtyMtBl As New DataTable 'unrealised transfer entity monetary business logic
            Dim dtManualMtBlGrp As New DataTable 'manual group monetary business logic
            Dim dtManualMtBlEty As New DataTable 'manual entity monetary businness logic
            Dim dtUtfrGrpMb As New DataTable 'monetary business logic for unrealised transfer group 
            Dim dtUtfrEtyMb As New DataTable 'monetary business logic for unrealised transfer entity

            'build the full path of the excel file
            txtFileName.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value

            'retrieve manual entry currency
            gf_RetrieveCurrency(cboEntity, numAddCloRate, numAddCloCode, numAddCloDesc, cboPeriod, "Closing")
            gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

            'initialize datatable use for import the default currency
            gf_IntializeForm(dtMvGrpMtBl, dtMvEtyMtBl, dtUtfrGrpMtBl, dtUTfrEtyMtBl, dtManualMtBlGrp, dtManualMtBlEty, dtUtfrGrpMb, dtUtfrEtyMb)
            'initialize variable use for importing the data 
            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Each progress step adds to the cell's current value rather than setting it, so the
            ' shown total depends on the value the cell held before this call.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10

            Dim dtErrData As New DataTable
            dtErrData.Rows.Clear()
            dtErrData.Columns.Clear()

            ' The error table's columns come from gf_BuildErrorDatatable; every validator below
            ' appends to this one table so all sheets' errors end up in one exported worksheet.
            pclsAutomationCFTemplate.gf_BuildErrorDatatable(dtErrData)
            blnExist = False
            blnExist1 = False
            blnExist2 = False
            blnExist3 = False
            blnExist4 = False
            blnExist5 = False

            intPos = 0
            Dim strStateMent As String = ""

            ' The match ignores case. A name containing ".xlsx" already contains ".xls" and is
            ' left unchanged.
            intPos = txtFileName.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            ' For example a grid file name "Budget" becomes "Budget.xls", while "Budget.XLS" is
            ' kept as typed.
            If intPos = -1 Then 'add file format to file name
                txtFileName.Text = txtFileName.Text & ".xls"
            End If

            'validate the excel file before opening
            If Not gf_ValidateExcelFileIsOpen(txtFileName.Text, strStateMent) Then
                gclsError.gf_ErrorHandler(strStateMent, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                Exit Function
            End If

            xlsAppExcel = New Excel.Application

            ' Keeps this Excel instance from answering remote DDE requests, so other workbooks
            ' opened by the user are not routed into the instance used for the import.
            xlsAppExcel.IgnoreRemoteRequests = True

            xlsWkBkExcel = xlsAppExcel.Workbooks.Open(txtFileName.Text)

            'check worksheet available 
            For Each xlsWkShtExcel In xlsWkBkExcel.Worksheets
                If xlsWkShtExcel.Name.ToLower = strCFMVGroupWsName.ToLower Then
                    blnExist = True
                End If
                If xlsWkShtExcel.Name.ToLower = strMVEntityWsName.ToLower Then
                    blnExist1 = True
                End If
                If xlsWkShtExcel.Name.ToLower = strTrfGroupWsName.ToLower Then
                    blnExist2 = True
                End If
                If xlsWkShtExcel.Name.ToLower = strTrfEntityWsName.ToLower Then
                    blnExist3 = True
                End If
                If xlsWkShtExcel.Name.ToLower = strManualGroupWsName.ToLower Then
                    blnExist4 = True
                End If
                If xlsWkShtExcel.Name.ToLower = strManualEntityWsName.ToLower Then
                    blnExist5 = True
                End If
            Next

            ' A non-group entity does not need the three group worksheets, so their flags are
            ' forced True and only the entity worksheets must exist.
            If blnEntityIsGroup = False Then 'default all variable to True if Entity is not Group
                If blnExist = False Then
                    blnExist = True
                End If
                If blnExist2 = False Then
                    blnExist2 = True
                End If
                If blnExist4 = False Then
                    blnExist4 = True
                End If
            End If

            'validate whether the worksheet to be import exist 
            If blnExist = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_KillExcelProcess(xlsAppExcel, xlsWkBkExcel)
                Return False
            End If
            If blnExist1 = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_KillExcelProcess(xlsAppExcel, xlsWkBkExcel)
                Return False
            End If
            If blnExist2 = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_KillExcelProcess(xlsAppExcel, xlsWkBkExcel)
                Return False
            End If
            If blnExist3 = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_KillExcelProcess(xlsAppExcel, xlsWkBkExcel)
                Return False
            End If
            If blnExist4 = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_KillExcelProcess(xlsAppExcel, xlsWkBkExcel)
                Return False
            End If
            If blnExist5 = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_KillExcelProcess(xlsAppExcel, xlsWkBkExcel)
                Return False
            End If

            ' Group row counts stay 0 for a non-group entity, since the group sheets are neither
            ' measured nor read in that case.
            intMvGrpLastRow = 0
            intTrfGrpLastRow = 0
            intManualGrpLastRow = 0
            'get the last row for the excel file 
            'range will be add base on different module
            If blnEntityIsGroup = True Then
                intMvGrpLastRow = pclsAutomationCOA.gf_FindLastRow(xlsAppExcel, xlsWkBkExcel, xlsWkShtExcel, strCFMVGroupWsName)
            End If
            intMvEtyLastRow = pclsAutomationCOA.gf_FindLastRow(xlsAppExcel, xlsWkBkExcel, xlsWkShtExcel, strMVEntityWsName)
            If blnEntityIsGroup = True Then
                intTrfGrpLastRow = pclsAutomationCOA.gf_FindLastRow(xlsAppExcel, xlsWkBkExcel, xlsWkShtExcel, strTrfGroupWsName)
            End If
            intTrfEtyLastRow = pclsAutomationCOA.gf_FindLastRow(xlsAppExcel, xlsWkBkExcel, xlsWkShtExcel, strTrfEntityWsName)
            If blnEntityIsGroup = True Then
                intManualGrpLastRow = pclsAutomationCOA.gf_FindLastRow(xlsAppExcel, xlsWkBkExcel, xlsWkShtExcel, strManualGroupWsName)
            End If
            intManualEtyLastRow = pclsAutomationCOA.gf_FindLastRow(xlsAppExcel, xlsWkBkExcel, xlsWkShtExcel, strManualEntityWsName)

            'delete error worksheet is exist 
            pclsAutomationCOA.gf_DeleteErrorWs(xlsAppExcel, xlsWkBkExcel, xlsWkShtExcel, txtFileName.Text, strErrorWsNme)
            'release the workbook object 
            gf_KillExcelProcess(xlsAppExcel, xlsWkBkExcel)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve import cash flow transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            ' Lets the grid repaint the new status and progress during the long import that
            ' follows; the same call follows later progress steps for the same reason.
            Application.DoEvents()

            If blnEntityIsGroup = True Then
                ' Column names are only checked when the connection call succeeds; if it returns
                ' False the dataset stays without tables and later counts as zero rows instead of
                ' failing here.
                If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, strCFMVGroupWsName & "$", dsCheckMoveIn, intMvGrpLastRow, "I") = True Then
                    If gf_ValidateExcelCFMvColumnName(dsCheckMoveIn, False) = False Then
                        dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
            End If

            ' The entity worksheets are read for every entity; the Boolean passed to the column
            ' check is True for entity sheets and False for group sheets throughout.
            If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, strMVEntityWsName & "$", dsCheckMoveOut, intMvEtyLastRow, "K") = True Then
                If gf_ValidateExcelCFMvColumnName(dsCheckMoveOut, True) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If
            If blnEntityIsGroup = True Then
                If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, strTrfGroupWsName & "$", dsCheckTfrIn, intTrfGrpLastRow, "E") = True Then
                    If gf_ValidateExcelTrfColumnName(dsCheckTfrIn, False) = False Then
                        dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
            End If


            If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, strTrfEntityWsName & "$", dsCheckTfrOut, intTrfEtyLastRow, "G") = True Then
                If gf_ValidateExcelTrfColumnName(dsCheckTfrOut, True) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If
            If blnEntityIsGroup = True Then
                If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, strManualGroupWsName & "$", dsCheckManual, intManualGrpLastRow, "H") = True Then
                    If gf_ValidateExcelManualColumnName(dsCheckManual, False) = False Then
                        dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
            End If

            If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, strManualEntityWsName & "$", dsCheckManualEty, intManualEtyLastRow, "H") = True Then
                If gf_ValidateExcelManualColumnName(dsCheckManualEty, True) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            ' From here on each dataset is only counted and validated; none of the worksheets is
            ' read again.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import cash flow working transaction"
            Application.DoEvents()


            'Validate whether record contain data
            Dim intMvGrpRows As Integer = 0
            Dim intMvEtyRows As Integer = 0
            Dim intTrfGrpRows As Integer = 0
            Dim intTrfEtyRows As Integer = 0
            Dim intMaualGrpRows As Integer = 0
            Dim intMaunalEtyRows As Integer = 0

            ' Row counts come from the first table of each dataset; a dataset with no tables keeps
            ' its count at 0.
            If blnEntityIsGroup = True Then
                If dsCheckMoveIn.Tables.Count > 0 Then
                    Dim dtMvGrpVali As DataTable = dsCheckMoveIn.Tables(0)
                    intMvGrpRows = dtMvGrpVali.Rows.Count
                    dtMvGrpVali = Nothing
                End If
            End If

            If dsCheckMoveOut.Tables.Count > 0 Then
                Dim dtMvGrpVali As DataTable = dsCheckMoveOut.Tables(0)
                intMvEtyRows = dtMvGrpVali.Rows.Count
                dtMvGrpVali = Nothing
            End If

            If blnEntityIsGroup = True Then
                If dsCheckTfrIn.Tables.Count > 0 Then
                    Dim dtTrfGrpVali As DataTable = dsCheckTfrIn.Tables(0)
                    intTrfGrpRows = dtTrfGrpVali.Rows.Count
                    dtTrfGrpVali = Nothing
                End If
            End If

            If dsCheckTfrOut.Tables.Count > 0 Then
                Dim dtTrfGrpVali As DataTable = dsCheckTfrOut.Tables(0)
                intTrfEtyRows = dtTrfGrpVali.Rows.Count
                dtTrfGrpVali = Nothing
            End If

            If blnEntityIsGroup = True Then
                If dsCheckManual.Tables.Count > 0 Then
                    Dim dtManualVali As DataTable = dsCheckManual.Tables(0)
                    intMaualGrpRows = dtManualVali.Rows.Count
                    dtManualVali = Nothing
                End If
            End If

            If dsCheckManualEty.Tables.Count > 0 Then
                Dim dtManualVali As DataTable = dsCheckManualEty.Tables(0)
                intMaunalEtyRows = dtManualVali.Rows.Count
                dtManualVali = Nothing
            End If

            ' If all six counts are zero the file holds nothing to import, and the row is marked
            ' with the NoData message. For a non-group entity the group counts are always 0, so
            ' only the three entity sheets decide this.
            If intMvGrpRows = 0 And intMvEtyRows = 0 And intTrfGrpRows = 0 And intTrfEtyRows = 0 And intMaualGrpRows = 0 And intMaunalEtyRows = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            If blnEntityIsGroup = False Then
                strBuildStringMsg = "This entity was not define as group. You are not allowed to define any record on "
                If intMvGrpRows > 0 And intTrfGrpRows > 0 And intMaualGrpRows > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = strBuildStringMsg & strCFMVGroupWsName & ", " & strTrfGroupWsName & " and " & strManualGroupWsName & " worksheet"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                ElseIf intMvGrpRows > 0 And intTrfGrpRows = 0 And intMaualGrpRows = 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = strBuildStringMsg & strCFMVGroupWsName & " worksheet"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                ElseIf intTrfGrpRows > 0 And intMvGrpRows = 0 And intMaualGrpRows = 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = strBuildStringMsg & strTrfGroupWsName & " worksheet"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                ElseIf intMvGrpRows = 0 And intTrfGrpRows = 0 And intMaualGrpRows > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = strBuildStringMsg & strManualGroupWsName & " worksheet"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                ElseIf intMvGrpRows > 0 And intTrfGrpRows > 0 And intMaualGrpRows = 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = strBuildStringMsg & strCFMVGroupWsName & " and " & strTrfGroupWsName & " worksheet"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                ElseIf intMvGrpRows > 0 And intTrfGrpRows = 0 And intMaualGrpRows > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = strBuildStringMsg & strCFMVGroupWsName & " and " & strManualGroupWsName & " worksheet"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                ElseIf intMvGrpRows = 0 And intTrfGrpRows > 0 And intMaualGrpRows > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = strBuildStringMsg & strTrfGroupWsName & " and " & strManualGroupWsName & " worksheet"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 5
            Application.DoEvents()

            ' First validation pass. Every sheet is validated even after one fails, so the error
            ' table collects problems from all sheets before one error worksheet is exported.
            ' Flags for sheets that are skipped stay True.
            Dim blnVali As Boolean = True
            Dim blnVali1 As Boolean = True
            Dim blnVali2 As Boolean = True
            Dim blnVali3 As Boolean = True
            Dim blnVali4 As Boolean = True
            Dim blnVali5 As Boolean = True

            If blnEntityIsGroup = True Then
                'validate the imported record
                blnVali = pf_ImportMvGrpExcelValidation(dsCheckMoveIn, False, dtErrData, strCFMVGroupWsName)
            End If

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4
            Application.DoEvents()

            blnVali1 = pf_ImportMvGrpExcelValidation(dsCheckMoveOut, True, dtErrData, strMVEntityWsName)

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4
            Application.DoEvents()

            If blnEntityIsGroup = True Then
                blnVali2 = pf_ImportTrfExcelValidation(dsCheckTfrIn, False, dtErrData, strTrfGroupWsName)
            End If

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4
            Application.DoEvents()

            blnVali3 = pf_ImportTrfExcelValidation(dsCheckTfrOut, True, dtErrData, strTrfEntityWsName)

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4
            Application.DoEvents()

            If blnEntityIsGroup = True Then
                blnVali4 = pf_ImportManualExcelValidation(dsCheckManual, False, dtErrData, strManualGroupWsName)
            End If

            'progress bar increment
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            blnVali5 = pf_ImportManualExcelValidation(dsCheckManualEty, True, dtErrData, strManualEntityWsName)

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            ' Any failed sheet stops the import; the collected errors are written into the
            ' workbook under the error worksheet name, and nothing is saved.
            If blnVali = False Or blnVali1 = False Or blnVali2 = False Or blnVali3 = False Or blnVali4 = False Or blnVali5 = False Then
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(txtFileName.Text, dtErrData, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to ""Error"" worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The error table is emptied and all six flags reset to True before the second pass,
            ' so sheets skipped for a non-group entity cannot fail it.
            dtErrData.Rows.Clear()
            blnVali = True
            blnVali1 = True
            blnVali2 = True
            blnVali3 = True
            blnVali4 = True
            blnVali5 = True


            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 3
            Application.DoEvents()

            'retrieve facilty, facility type, misc, project description table  for drop down list item
            Dim dtDtFac As New DataTable
            Dim dtDtFac1 As New DataTable
            Dim dtDtProj As New DataTable
            Dim dtDtTASK As New DataTable
            Dim dtDtTaskType As New DataTable
            Dim dtDtLvl3 As New DataTable
            Dim dtCat As New DataTable
            Dim dtMeasure As New DataTable

            ' These lookup tables are loaded once here and shared by the second-pass validators,
            ' which receive the ones their sheet type needs.
            pclsAutomationCFTemplate.gf_RetrieveRecords(dtDtFac, dtDtFac1, dtDtProj, dtDtTASK, dtDtTaskType, dtDtLvl3)

            'retrieve category and measurement table for drop-down list item 
            pclsTrxCashFlowExtraEntry.gf_RetrieveRecords(dtCat, dtMeasure)

            'validate whether there are any duplicate record 
            If blnEntityIsGroup = True Then
                ' Second pass: besides checking for duplicates, each call fills the business-logic
                ' table passed to it, using the average and closing rate boxes set earlier.
                blnVali = gf_ValidatedImportCFMvExcel(dsCheckMoveIn, dtErrData, dtMvGrpMtBl, False, numAddAvrRate, strCFMVGroupWsName, numAddCloRate, dtDtFac, dtDtFac1, dtDtProj, dtDtTASK, dtDtTaskType)
            End If

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 6
            Application.DoEvents()

            blnVali1 = gf_ValidatedImportCFMvExcel(dsCheckMoveOut, dtErrData, dtMvEtyMtBl, True, numAddAvrRate, strMVEntityWsName, numAddCloRate, dtDtFac, dtDtFac1, dtDtProj, dtDtTASK, dtDtTaskType)

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 6
            Application.DoEvents()

            If blnEntityIsGroup = True Then
                ' Transfer sheets are checked against the level, category and measurement lookups
                ' rather than the facility and project lookups used for movement sheets.
                blnVali2 = gf_ValidatedImportUCFTrfExcel(dsCheckTfrIn, dtErrData, dtUtfrGrpMtBl, False, numAddAvrRate, strTrfGroupWsName, numAddCloRate, dtDtLvl3, dtCat, dtMeasure)
            End If

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 6
            Application.DoEvents()

            blnVali3 = gf_ValidatedImportUCFTrfExcel(dsCheckTfrOut, dtErrData, dtUTfrEtyMtBl, True, numAddAvrRate, strTrfEntityWsName, numAddCloRate, dtDtLvl3, dtCat, dtMeasure)

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 6
            Application.DoEvents()

            If blnEntityIsGroup = True Then
                ' Manual sheets are validated into dtUtfrGrpMb and dtUtfrEtyMb, the two tables
                ' later passed to gf_SaveRecord alongside the movement and transfer tables.
                blnVali4 = gf_ValidatedImportManualExcel(dsCheckManual, dtErrData, dtUtfrGrpMb, False, strManualGroupWsName, dtDtFac, dtDtFac1)
            End If

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            blnVali5 = gf_ValidatedImportManualExcel(dsCheckManualEty, dtErrData, dtUtfrEtyMb, True, strManualEntityWsName, dtDtFac, dtDtFac1)

            'progress bar increment report
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            ' Same rule as the first pass: any failure exports the error worksheet and stops
            ' before the database is touched.
            If blnVali = False Or blnVali1 = False Or blnVali2 = False Or blnVali3 = False Or blnVali4 = False Or blnVali5 = False Then
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(txtFileName.Text, dtErrData, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to ""Error"" worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            strStateMent = ""

            ' The YTD initialization runs only when the import option's ParameterID is "2"; any
            ' other option goes straight on to saving.
            If cboImportOption.Text("ParameterID") = "2" Then
                'update cash flow monetary business logic by add in default currency 
                If gf_InitializeCFMvYTDMov(dtMvGrpMtBl, dtMvEtyMtBl, dtManualMtBlGrp, dtManualMtBlEty, strEntityCode, cboPeriod.Text("Fin_Period_Code")) = False Then
                    ' strStateMent was cleared just above and is not passed to the initialization
                    ' call, so a failure here always shows this default message.
                    If strStateMent = "" Then
                        strStateMent = "An error occurs while import the cash flow working transaction"
                    End If
                    dgvDetail.Rows(intRow).Cells("Status").Value = strStateMent
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If
            ' This step is added whether or not the YTD initialization ran.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 9
            Application.DoEvents()

            ''import record into database

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save cash flow working transaction detail"
            Application.DoEvents()

            'initialize variable
            Dim strRecordID As String = ""
            Dim ds As New DataSet

            ' Looks up an existing import header for the current group, entity and period. Each
            ' value has its single quotes doubled before being placed in the SQL text, and the
            ' read uses NOLOCK.
            Dim strSQLString1 As String = "SELECT Fin_CashFlow_Extra_Import_Code FROM Trx_CashFlow_Extra_Import_Main WITH (NOLOCK) " & _
                                         "WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND " & _
                                         "EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                                         "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

            ds = gf_ExecuteDataset(strSQLString1)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used; with no match strRecordID stays
                            ' an empty string when passed to gf_SaveRecord.
                            strRecordID = .Rows(0).Item("Fin_CashFlow_Extra_Import_Code")
                        End If
                    End With
                End If
            End With

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            ' Saves all business-logic tables in one call; gf_SaveRecord may set strStateMent, and
            ' only when it leaves it empty is the default message shown.
            If gf_SaveRecord(strRecordID, cboEntity, cboPeriod, dtMvGrpMtBl, dtMvEtyMtBl, dtUtfrGrpMtBl, dtUTfrEtyMtBl, strStateMent, dtUtfrGrpMb, dtUtfrEtyMb) = False Then
                If strStateMent = "" Then
                    strStateMent = "An error occurs while import the cash flow working transaction"
                End If
                dgvDetail.Rows(intRow).Cells("Status").Value = strStateMent
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            Dim strYear As String = ""
            Dim strMonth As String = ""

            'get period name and year 
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strYear, strMonth)

            ' The audit entry is written only after a successful save and records the form, file
            ' path, entity, year, month and the "Import" action.
            If gf_AuditTrialInsert(sFormName, txtFileName.Text, "", "", "", "", "", "", cboEntity.Text, "", "", strYear, strMonth, "", "Import", False, "") = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' Progress is set to 100 outright rather than incremented, so the finished row shows
            ' 100 whatever the steps added up to.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

        Catch ex As Exception
            ' Excel is released only if it was started; exceptions before that point leave nothing
            ' to close. Progress is reset to 0 and the exception message becomes the row status.
            If xlsAppExcel IsNot Nothing Then gf_KillExcelProcess(xlsAppExcel, xlsWkBkExcel)
            dgvDetail.Rows(intRow).Cells("Progress").Value = 0
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

#End Region

#End Region

End Class
