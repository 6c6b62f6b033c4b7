' Exports, for each chosen mapping row of a batch grid, an Excel workbook that compares edited
' chart-of-account mapping figures at levels two, three and four with chart listings and trial
' balance detail. The form first fills the period lookup and builds the grid of mappings for the
' chosen period, then validates the period, the output folder and the row selection.
' gf_ExportVarRpt handles one grid row, given by its index. It rebuilds the schemas of the nine
' tables in lDSExport, fills them from one stored procedure, and renders a report file. It then
' reopens that file through Excel interop to rename, trim and freeze its sheets. lDSExport is a
' field shared by every export call on an instance, and each call clears and refills it.
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
''' <summary>
''' Inherits clsData; the base members are overridden with empty bodies below, while the screen's
''' work is done in the overloads and the other public methods.
''' </summary>
Public Class clsRptEditCOAMappingBatch
    Inherits clsData

    ''' <summary>
    ''' Its gf_ExecuteExcel receives the report data, report file name, output folder and file name
    ''' in gf_ExportVarRpt.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Used only for gf_RetrieveEntityShortName when a default file name is built.
    ''' </summary>
    Dim pclsBatchRptAdvIntercoDetails As New clsBatchRptAdvIntercoDetails

    ''' <summary>
    ''' Set from clsData.TransactionYearType by gf_IntializeForm and shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Names given to the three variance sheets of the exported workbook, replacing the names
    ''' Sheet1 to Sheet3.
    ''' </summary>
    Private strVarL2WsName As String = "Var_L2"
    Private strVarL3WsName As String = "Var_L3"
    Private strVarL4WsName As String = "Var_L4"
    ''' <summary>
    ''' Names given to the three chart listing sheets, replacing the names Sheet4 to Sheet6.
    ''' </summary>
    Private strCOAL2WsName As String = "L2_List"
    Private strCOAL3WsName As String = "L3_List"
    Private strCOAL4WsName As String = "L4_List"

    ''' <summary>
    ''' Holds the nine tables passed as one data set to the report export; the tables are created
    ''' once here, and only their rows and columns are rebuilt for each export.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportEditL2 As DataTable = lDSExport.Tables.Add("dtExportEditL2")
    Private dtExportEditL3 As DataTable = lDSExport.Tables.Add("dtExportEditL3")
    Private dtExportEditL4 As DataTable = lDSExport.Tables.Add("dtExportEditL4")
    Private dtExportCOAL2List As DataTable = lDSExport.Tables.Add("dtExportCOAL2List")
    Private dtExportCOAL3List As DataTable = lDSExport.Tables.Add("dtExportCOAL3List")
    ''' <summary>
    ''' Holds the level four chart listing; gf_InitializeExcel fills it from the COAL4 result set.
    ''' </summary>
    Private dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")
    Private dtExportTB As DataTable = lDSExport.Tables.Add("dtExportTB")
    Private dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")
    Private dtExportL4Detail As DataTable = lDSExport.Tables.Add("dtExportL4Detail")


    ''' <summary>
    ''' These overrides have empty bodies, so by VB rules the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing.
    ''' </summary>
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
    ''' Shows the transaction year type in the label and loads the period lookup with an empty
    ''' filter; errors go to the shared handler with its second argument True.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType

            lblPeriod.Text = pgTransactionYearType

            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the summary grid from scratch and loads the mappings of the current group for the
    ''' period chosen in the lookup. The column names set here are the keys read later by
    ''' gf_Validate (Select) and gf_ExportVarRpt (Fin_Entity_Main_Code, Description,
    ''' Fin_EditCOAMapping_Code, FileName), so renaming a column here breaks those lookups.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim dsList As DataSet
        Dim lstrSQL As String
        Dim lstrPeriod As String
        Dim i, iRowIndex As Integer

        Try
            dsList = New DataSet
            With dgvSummary
                ' Each clear has its own Try so that a failure in one still lets the columns be
                ' rebuilt below.
                Try
                    .Rows.Clear()
                Catch ex As Exception

                End Try
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                'Define Column 
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                ' Hidden columns 0 and 2 carry the entity code and mapping code that the export
                ' reads but the user never sees.
                .Columns(0).HeaderText = "Fin_Entity_Main_Code"
                .Columns(0).Name = "Fin_Entity_Main_Code"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Entity"
                .Columns(1).Name = "Entity"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Fin_EditCOAMapping_Code"
                .Columns(2).Name = "Fin_EditCOAMapping_Code"
                .Columns(2).Visible = False

                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "Code"
                .Columns(3).Name = "Code"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn())
                .Columns(4).HeaderText = "Description"
                .Columns(4).Name = "Description"
                .Columns(4).ReadOnly = True

                ' File Name is the only editable text column; when it is left blank, the export
                ' builds a default name.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "File Name"
                .Columns(5).Name = "FileName"

                ' Progress and Status are read-only and are not filled by any code here.
                .Columns.Insert(6, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(6).HeaderText = "Progress"
                .Columns(6).Name = "Progress"
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(7).HeaderText = "Status"
                .Columns(7).Name = "Status"
                .Columns(7).ReadOnly = True

                ' Select is the only column the validation checks, and the only editable non-text
                ' column.
                .Columns.Insert(8, New DataGridViewCheckBoxColumn())
                .Columns(8).HeaderText = "Select"
                .Columns(8).Name = "Select"
                .Columns(8).ReadOnly = False

                .Columns(1).Width = 170
                .Columns(3).Width = 80
                .Columns(4).Width = 170

                .Columns("FileName").Width = 170
                .Columns("Progress").Width = 60
                .Columns("Status").Width = 170
                .Columns("Select").Width = 50

                .RowHeadersVisible = False
            End With

            ' Defaults to period code 0, so with no period chosen the query below still runs,
            ' filtering on 0.
            lstrPeriod = "0"

            If cboPeriod.Text.Trim <> "" Then
                ' ReturnID is called on the lookup before the period code is read from its
                ' Fin_Period_Code field.
                cboPeriod.ReturnID(cboPeriod.Text, cboPeriod.ReturnValue)
                lstrPeriod = cboPeriod.Text("Fin_Period_Code")
            End If

            ' Lists this group's mapping headers for the period, joined to their entity and
            ' ordered by entity front code and then mapping code; NOLOCK reads without shared
            ' locks, so uncommitted rows can appear.
            lstrSQL = "SELECT Fin_Entity_Main_Code, B.Description AS Entity, Fin_EditCOAMapping_Code, A.Code, A.Description" _
                        & " FROM Trx_EditCOAMapping_Main A WITH (NOLOCK)" _
                        & " INNER JOIN M_Entity_Main B WITH (NOLOCK) ON      A.EntityCode = B.Fin_Entity_Main_Code" _
                        & " WHERE GroupCode = @GroupCode AND Fin_Period_Code = @FinPeriodCode" _
                        & " ORDER BY EntityFrontCode, Code"

            ' Group and period go in as parameters, so the lookup text is not spliced into the SQL
            ' string.
            dsList = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, lstrSQL, New SqlClient.SqlParameter() { _
                        New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), _
                        New SqlClient.SqlParameter("@FinPeriodCode", lstrPeriod)})

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The grid is cleared again only when rows came back; with no rows it
                            ' stays as cleared at the top.
                            dgvSummary.Rows.Clear()

                            ' Adds all blank rows in one call, then fills them by index; for three
                            ' result rows, grid rows 0, 1 and 2 take result rows 0, 1 and 2 in
                            ' query order.
                            dgvSummary.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                iRowIndex = i
                                dgvSummary.Rows(iRowIndex).Cells("Fin_Entity_Main_Code").Value = clsExtended.IsDBStrNull(.Rows(i)("Fin_Entity_Main_Code"))
                                dgvSummary.Rows(iRowIndex).Cells("Entity").Value = clsExtended.IsDBStrNull(.Rows(i)("Entity"))
                                dgvSummary.Rows(iRowIndex).Cells("Fin_EditCOAMapping_Code").Value = clsExtended.IsDBStrNull(.Rows(i)("Fin_EditCOAMapping_Code"))
                                dgvSummary.Rows(iRowIndex).Cells("Code").Value = clsExtended.IsDBStrNull(.Rows(i)("Code"))
                                dgvSummary.Rows(iRowIndex).Cells("Description").Value = clsExtended.IsDBStrNull(.Rows(i)("Description"))
                            Next

                        End If
                    End With
                End If
            End With

        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, putting the message on the
    ''' failing control: a period is chosen, the location is not blank, the folder exists, and at
    ''' least one row is ticked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                ByRef cboPeriod As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox) As Boolean
        Dim i, j As Integer
        Dim blnRecordSelect As Boolean
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            ' Only an empty lookup text fails here; text of spaces passes, unlike the location
            ' check below, which trims.
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            ' The folder check uses the untrimmed location text.
            If clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            ' j counts ticked rows, but the loop exits at the first tick, so it ends as 0 or 1;
            ' only zero versus non-zero matters.
            j = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' A cell that was never ticked may hold Nothing, which VB converts to
                        ' False.
                        blnRecordSelect = .Rows(i).Cells("Select").Value
                        If blnRecordSelect = True Then
                            j = j + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If j = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = gf_Validate

        Catch ex As System.Exception
            ' An exception is reported with the handler's second argument False, and it makes
            ' validation fail.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the column schema of all nine export tables. The names here must match the names
    ''' gf_InitializeExcel writes into and the names the report reads from lDSExport; a name missing
    ''' on either side raises an error. On each table, rows are cleared before columns. Exceptions
    ''' are caught and ignored, so a failure leaves whatever schema had been built up to that point.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportEditL2.Rows.Clear()
            dtExportEditL2.Columns.Clear()
            dtExportEditL3.Rows.Clear()
            dtExportEditL3.Columns.Clear()
            dtExportEditL4.Rows.Clear()
            dtExportEditL4.Columns.Clear()
            dtExportCOAL2List.Rows.Clear()
            dtExportCOAL2List.Columns.Clear()
            dtExportCOAL3List.Rows.Clear()
            dtExportCOAL3List.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()
            dtExportTB.Rows.Clear()
            dtExportTB.Columns.Clear()
            dtExportCOA.Rows.Clear()
            dtExportCOA.Columns.Clear()
            dtExportL4Detail.Rows.Clear()
            dtExportL4Detail.Columns.Clear()

            ' Level two rows carry three Decimal amounts, DraftL2Amt, SysManAmt and Variance,
            ' beside the code and text columns, so the report receives numbers rather than text.
            With dtExportEditL2
                .Columns.Add("Fin_EditCOAMapping_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("COA_LevelTwo_Code", GetType(String))
                .Columns.Add("Level2", GetType(String))
                .Columns.Add("DraftL2Amt", GetType(Decimal))
                .Columns.Add("SysManAmt", GetType(Decimal))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Note", GetType(String))
            End With

            ' Level three rows add Fin_COA_LevelTwo_Code, which links each row to its level two
            ' parent.
            With dtExportEditL3
                .Columns.Add("Fin_EditCOAMapping_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("COA_LevelThree_Code", GetType(String))
                .Columns.Add("Level3", GetType(String))
                .Columns.Add("DraftL3Amt", GetType(Decimal))
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("SysManAmt", GetType(Decimal))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Note", GetType(String))
            End With

            ' Level four rows link to their level three parent through Fin_COA_LevelThree_Code and
            ' add a text Edit column.
            With dtExportEditL4
                .Columns.Add("Fin_EditCOAMapping_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("DraftL4Amt", GetType(Decimal))
                .Columns.Add("SysManAmt", GetType(Decimal))
                .Columns.Add("Edit", GetType(String))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Note", GetType(String))
            End With

            ' Each of the three listing tables holds only a code and a description.
            With dtExportCOAL2List
                .Columns.Add("COA_LevelTwo_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            With dtExportCOAL3List
                .Columns.Add("COA_LevelThree_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            With dtExportCOAList
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            ' Trial balance lines keep Debit and Credit as separate Decimal columns.
            With dtExportTB
                .Columns.Add("Fin_EditCOAMapping_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Prefix", GetType(String))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Decimal))
                .Columns.Add("Credit", GetType(Decimal))
            End With

            ' The widest table, with eighteen columns: each account's level four, three and two
            ' codes, its TBAmt, and the industry, segment, customer location and customer asset
            ' fields.
            With dtExportCOA
                .Columns.Add("Fin_EditCOAMapping_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Prefix", GetType(String))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("TBAmt", GetType(Decimal))
                .Columns.Add("Fin_IndustriesCode", GetType(String))
                .Columns.Add("BizSegment", GetType(String))
                .Columns.Add("Fin_Customer_Location", GetType(String))
                .Columns.Add("CLDesc", GetType(String))
                .Columns.Add("Fin_Customer_Assets", GetType(String))
                .Columns.Add("CADesc", GetType(String))

            End With

            ' Level four detail pairs each level four account with its AccSource lines and TBAmt.
            With dtExportL4Detail
                .Columns.Add("Fin_EditCOAMapping_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Prefix", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("TBAmt", GetType(Decimal))
            End With

        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid row at intRow to a workbook in strLocation and returns True on success. On
    ''' every failure path it returns False with sErrorMsg set. The steps run in a fixed order:
    ''' rebuild the schemas, fill the tables, settle the file name, check for overwrite, write the
    ''' report, then reopen and reshape the workbook, save it and release Excel.
    ''' </summary>
    Public Function gf_ExportVarRpt(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, _
                            ByRef strLocation As String, ByRef intRow As Integer, ByRef chkAllowReimport As CheckBox, _
                            ByRef sFormName As String, ByRef sErrorMsg As String, ByRef chkHideNetVar As CheckBox, ByRef chkHideVar As CheckBox) As Boolean

        ' A separate Excel instance starts on entry. It is released on every exit path.
        Dim myoXL As New Microsoft.Office.Interop.Excel.Application
        Dim myWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim lDSReportSource As DataSet
        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim lstrRDLCfilename As String
        Dim strDataSourceName As String
        Dim strDataSet As String

        Dim sEntityCode, sFiscalYear, sFiscalPeriod, sEntityName, sFin_EditCOAMapping_Code, sSQL, sFileName, sPeriod As String
        Dim dtCOALevelTwo, dtCOALevelThree, dtCOALevelFour, dtCOALevelTwoList, dtCOALevelThreeList, dtCOALevelFourList As Excel.Worksheet
        Dim strFileName As String
        Dim sFromScreen As String

        'Excel 
        Dim i As Integer
        Dim strFreezePane As String
        Dim objSheet As Excel.Worksheet

        Try
            gf_ExportVarRpt = True

            'Get Period
            sPeriod = cboPeriod.Text("Fin_Period_Code")

            sFiscalYear = ""
            sFiscalPeriod = ""

            lDSReportSource = New DataSet
            sFromScreen = ""

            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer

            ' The report file, dataset name and data source name are handed to gf_ExecuteExcel
            ' together with lDSExport.
            lstrRDLCfilename = "EditCOAMap_MultiVarRpt.rdlc"
            strDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            strDataSourceName = "TemplateReport"

            strFileName = "ABC"

            sEntityCode = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
            ' The name used in the default file name comes from the row's Description column, not
            ' from Entity.
            sEntityName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Description").Value)

            sFin_EditCOAMapping_Code = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_EditCOAMapping_Code").Value)
            ' Must run before gf_InitializeExcel, which adds rows into these tables by column
            ' name.
            gf_ClearDatatable()

            ' On a fill failure, sErrorMsg already holds the message from gf_InitializeExcel;
            ' Excel is released before returning, and no workbook has been opened yet.
            If Not gf_InitializeExcel(cboPeriod, sEntityCode, sErrorMsg, chkHideNetVar, chkHideVar, sFin_EditCOAMapping_Code) Then
                myoXL.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(myoXL, myWorkBook)
                gf_ExportVarRpt = False
                Exit Function
            End If

            sFileName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)

            ' Looks up the fiscal year and period number of the chosen period; if no row comes
            ' back, both stay empty and the default name gets an empty year and period.
            sSQL = "SELECT FiscalYear, FiscalPeriod FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = @GroupCode AND Fin_Period_Code = @FinPeriodCode"
            lDSReportSource = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlClient.SqlParameter() { _
                        New SqlClient.SqlParameter("@GroupCode", CStr(clsData.GroupId)), _
                        New SqlClient.SqlParameter("@FinPeriodCode", sPeriod)})
            With lDSReportSource
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFiscalYear = .Rows(0).Item("FiscalYear")
                            sFiscalPeriod = .Rows(0).Item("FiscalPeriod")

                            ' Pads a one-digit period to two digits, so 3 becomes 03 while 12 is
                            ' left as it is.
                            If sFiscalPeriod.Length = 1 Then
                                sFiscalPeriod = "0" + sFiscalPeriod
                            End If

                        End If
                    End With
                End If
            End With

            If sFileName = "" Then
                ' The default name joins a fixed prefix, the description, FiscalYear-period, the
                ' entity short name and the current time to the minute with underscores, so two
                ' exports of one row within the same minute get the same name.
                sFileName = "Edit COA Mapping Comparison_" + sEntityName + "_" + sFiscalYear + "-" + sFiscalPeriod + "_" + pclsBatchRptAdvIntercoDetails.gf_RetrieveEntityShortName(sEntityCode) + "_" + Date.Now.ToString("yyyyMMddHHmm")
            Else
                Dim lstrFileName As String
                lstrFileName = sFileName
                ' A typed extension is removed because .xls is added below. The order matters:
                ' .xlsx is stripped first, so Q.xls.xlsx becomes Q.xls and then Q, whereas
                ' stripping .xls first would leave Q.xls.
                lstrFileName = System.Text.RegularExpressions.Regex.Replace(lstrFileName, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                lstrFileName = System.Text.RegularExpressions.Regex.Replace(lstrFileName, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                sFileName = lstrFileName
            End If

            ' remove special charaters e.g. slash ( / )
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' An existing file is overwritten only when chkAllowReimport is ticked; otherwise the
            ' row fails with the NoOverWriteExcel message.
            If System.IO.File.Exists(strLocation + "\" + sFileName + ".xls") = True Then
                If Not chkAllowReimport.Checked Then
                    sErrorMsg = clsError.resourcesError.GetString("NoOverWriteExcel")
                    myoXL.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(myoXL, myWorkBook)
                    gf_ExportVarRpt = False
                    Exit Function
                End If
            End If

            ' Writes the report built from lDSExport under strLocation and sFileName; the next
            ' line opens that same path with .xls, so both must agree on folder, name and
            ' extension.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, strDataSourceName, strDataSet, lstrRDLCfilename, sFileName, strFileName, sFromScreen, strLocation)

            ' The opened workbook is expected to hold sheets named Sheet1 to Sheet6; a missing
            ' name raises an error that ends in the Catch.
            myWorkBook = myoXL.Workbooks.Open(strLocation + "\" + sFileName + ".xls")

            'Rename Work Sheet 
            dtCOALevelTwo = myWorkBook.Sheets("Sheet1")
            With dtCOALevelTwo
                ' Var_L2 loses column G, while the other five named sheets lose their first row
                ' instead.
                .Range("G1", "G1").EntireColumn.Delete()
                .Name = strVarL2WsName
                .Tab.ColorIndex = 6
            End With

            dtCOALevelThree = myWorkBook.Sheets("Sheet2")
            With dtCOALevelThree
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strVarL3WsName
                .Tab.ColorIndex = 6
            End With

            dtCOALevelFour = myWorkBook.Sheets("Sheet3")
            With dtCOALevelFour
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strVarL4WsName
                .Tab.ColorIndex = 6
            End With


            dtCOALevelTwoList = myWorkBook.Sheets("Sheet4")
            ' On each listing sheet the first row is deleted, a title goes into a new row 1 and a
            ' blank row is inserted at row 2, so the row that was second before the delete ends up
            ' in row 3.
            With dtCOALevelTwoList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL2WsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Two Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            dtCOALevelThreeList = myWorkBook.Sheets("Sheet5")
            With dtCOALevelThreeList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL3WsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Three Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            dtCOALevelFourList = myWorkBook.Sheets("Sheet6")
            With dtCOALevelFourList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL4WsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Four Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Sheets after the sixth take their names from cell A1 once their first row is gone;
            ' Excel rejects a duplicate name, one longer than 31 characters or one holding
            ' characters such as a slash, and that error ends the export in the Catch.
            If myWorkBook.Worksheets.Count > 6 Then
                For i = 7 To myWorkBook.Worksheets.Count
                    objSheet = myWorkBook.Worksheets(i)
                    CType(objSheet, Excel._Worksheet).Activate()
                    With objSheet
                        .Range("A1", "A1").EntireRow.Delete()
                        .Name = .Cells(1, 1).value

                        ' After two more rows are removed, C2 is selected on the activated sheet,
                        ' so FreezePanes fixes row 1 and columns A and B.
                        .Range("A1", "A1").EntireRow.Delete()
                        .Range("A1", "A1").EntireRow.Delete()
                        .Cells(1, 1).Select()
                        .Range("C2").Select()
                        myoXL.ActiveWindow.FreezePanes = True
                    End With
                Next
            End If


            ' Gridlines are a window setting kept per sheet, so each sheet is activated before the
            ' setting is applied.
            For Each objSheet In myWorkBook.Worksheets
                CType(objSheet, Excel._Worksheet).Activate()
                myoXL.ActiveWindow.DisplayGridlines = True
            Next
            'dtCOALevelTwo 
            dtCOALevelTwo.Select()
            ' Each variance sheet is selected with A1 active before gf_FreezePanel is called with
            ' anchor C3.
            dtCOALevelTwo.Cells(1, 1).Select()
            strFreezePane = "C3"
            clsExtended.gf_FreezePanel(strFreezePane, dtCOALevelTwo, myoXL, myWorkBook)

            dtCOALevelThree.Select()
            dtCOALevelThree.Cells(1, 1).Select()
            strFreezePane = "C3"
            clsExtended.gf_FreezePanel(strFreezePane, dtCOALevelThree, myoXL, myWorkBook)


            dtCOALevelFour.Select()
            dtCOALevelFour.Cells(1, 1).Select()
            strFreezePane = "C3"
            clsExtended.gf_FreezePanel(strFreezePane, dtCOALevelFour, myoXL, myWorkBook)

            ' Var_L2 is selected last so that it is the active sheet when the workbook is saved;
            ' saving must come before Excel is released.
            dtCOALevelTwo.Select()
            myWorkBook.Save()
            clsExtended.gf_KillExcelProcess(myoXL, myWorkBook)

        Catch ex As System.Exception

            ' The exception text becomes the row's error message; it is replaced by a shorter text
            ' only when both phrases of the file-in-use message are present.
            sErrorMsg = ex.Message

            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If

            ' Releasing Excel has its own Try so that a failure during cleanup does not replace
            ' the message already set.
            Try
                myoXL.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(myoXL, myWorkBook)
            Catch
            End Try

            gf_ExportVarRpt = False

        End Try
    End Function

    ''' <summary>
    ''' Runs the report stored procedure for one entity, period and mapping, and copies its nine
    ''' result sets into the tables of lDSExport. Returns False with sErrorMsg set when the
    ''' procedure does not return exactly nine tables or when any step throws.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef cboPeriod As FMerge_LookUp, ByRef sEntityCode As String, ByRef sErrorMsg As String, ByRef chkHideNetVar As CheckBox, ByRef chkHideVar As CheckBox, ByRef sFin_EditCOAMapping_Code As String) As Boolean
        ' These locals share the names of the fields but are pointed below at the same tables
        ' inside lDSExport, so rows added here reach the data passed to the report.
        Dim dtExportEditL2, dtExportEditL3, dtExportEditL4 As DataTable
        Dim dtExportCOAL2List, dtExportCOAL3List, dtExportCOAList As DataTable
        Dim dtExportTB, dtCOA, dtL4Detail As DataTable
        Dim i As Integer
        Dim lDSReportSource As DataSet

        Dim sqlParam1, sqlParam2, sqlParam3, sqlParam4, sqlParam5, sqlParam6 As SqlClient.SqlParameter
        Dim drEditL2, drEditL3, drEditL4, drCOAL2, drCOAL3, drCOAL4, drTB, drCOA, drL4Detail As DataRow
        Try
            gf_InitializeExcel = True

            lDSReportSource = New DataSet

            dtExportEditL2 = New DataTable
            dtExportEditL3 = New DataTable
            dtExportEditL4 = New DataTable
            dtExportCOAL2List = New DataTable
            dtExportCOAL3List = New DataTable
            dtExportCOAList = New DataTable
            dtExportTB = New DataTable
            dtCOA = New DataTable
            dtL4Detail = New DataTable

            With lDSExport
                ' The field initializers always add nine tables to lDSExport, so this branch runs
                ' and the tables created just above are replaced.
                If .Tables.Count > 0 Then
                    dtExportEditL2 = .Tables(.Tables.IndexOf("dtExportEditL2"))
                    dtExportEditL3 = .Tables(.Tables.IndexOf("dtExportEditL3"))
                    dtExportEditL4 = .Tables(.Tables.IndexOf("dtExportEditL4"))
                    dtExportCOAL2List = .Tables(.Tables.IndexOf("dtExportCOAL2List"))
                    dtExportCOAL3List = .Tables(.Tables.IndexOf("dtExportCOAL3List"))
                    dtExportCOAList = .Tables(.Tables.IndexOf("dtExportCOAList"))
                    dtExportTB = .Tables(.Tables.IndexOf("dtExportTB"))
                    dtCOA = .Tables(.Tables.IndexOf("dtExportCOA"))
                    dtL4Detail = .Tables(.Tables.IndexOf("dtExportL4Detail"))
                End If
            End With

            ' Rows are cleared here as well, so after this method the tables hold only this call's
            ' rows whatever ran before it.
            dtExportEditL2.Rows.Clear()
            dtExportEditL3.Rows.Clear()
            dtExportEditL4.Rows.Clear()
            dtExportCOAL2List.Rows.Clear()
            dtExportCOAL3List.Rows.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportTB.Rows.Clear()
            dtCOA.Rows.Clear()
            dtL4Detail.Rows.Clear()

            ' Group, entity and period are Int parameters, so a non-numeric entity or period value
            ' fails when the command runs and is reported back through sErrorMsg.
            sqlParam1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sqlParam3 = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            sqlParam4 = New SqlClient.SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.NVarChar, 2000)
            ' The two check boxes are passed straight through to the procedure as bit flags.
            sqlParam5 = New SqlClient.SqlParameter("@HideNetVar", SqlDbType.Bit)
            sqlParam6 = New SqlClient.SqlParameter("@HideVar", SqlDbType.Bit)

            sqlParam1.Value = clsData.GroupId
            sqlParam2.Value = sEntityCode
            sqlParam3.Value = cboPeriod.Text("Fin_Period_Code")
            sqlParam4.Value = sFin_EditCOAMapping_Code
            sqlParam5.Value = chkHideNetVar.Checked
            sqlParam6.Value = chkHideVar.Checked

            lDSReportSource = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_EditCOAMapping_MultiVarRpt", New SqlClient.SqlParameter() {sqlParam1, sqlParam2, sqlParam3, sqlParam4, sqlParam5, sqlParam6})

            ' Result sets are named by position, so the procedure must return them in the order
            ' EditL2, EditL3, EditL4, COAL2, COAL3, COAL4, TB, COA, L4Detail; a count other than
            ' nine, including zero, is treated as a failure.
            With lDSReportSource
                If .Tables.Count > 0 Then
                    If .Tables.Count = 9 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then .Tables(i).TableName = "EditL2"
                            If i = 1 Then .Tables(i).TableName = "EditL3"
                            If i = 2 Then .Tables(i).TableName = "EditL4"
                            If i = 3 Then .Tables(i).TableName = "COAL2"
                            If i = 4 Then .Tables(i).TableName = "COAL3"
                            If i = 5 Then .Tables(i).TableName = "COAL4"
                            If i = 6 Then .Tables(i).TableName = "TB"
                            If i = 7 Then .Tables(i).TableName = "COA"
                            If i = 8 Then .Tables(i).TableName = "L4Detail"
                        Next
                    Else
                        sErrorMsg = "Error occur while retrieve report data"
                        gf_InitializeExcel = False
                        Exit Function
                    End If
                Else
                    sErrorMsg = "Error occur while retrieve report data"
                    gf_InitializeExcel = False
                    Exit Function
                End If
            End With

            'Edit L2
            With lDSReportSource
                If .Tables.Count > 0 Then
                    ' Each block copies one result set into its export table column by column; a
                    ' column missing from the result raises an error that ends the method with
                    ' False, and DBNull values are copied as they are because the export columns
                    ' allow nulls.
                    With .Tables(.Tables.IndexOf("EditL2"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drEditL2 = dtExportEditL2.NewRow
                                drEditL2("Fin_EditCOAMapping_Code") = .Rows(i)("Fin_EditCOAMapping_Code")
                                drEditL2("VersionCode") = .Rows(i)("VersionCode")
                                drEditL2("VersionDesc") = .Rows(i)("VersionDesc")
                                drEditL2("Fin_COA_LevelTwo_Code") = .Rows(i)("Fin_COA_LevelTwo_Code")
                                drEditL2("COA_LevelTwo_Code") = .Rows(i)("COA_LevelTwo_Code")
                                drEditL2("Level2") = .Rows(i)("Level2")
                                drEditL2("DraftL2Amt") = .Rows(i)("DraftL2Amt")
                                drEditL2("SysManAmt") = .Rows(i)("SysManAmt")
                                drEditL2("Variance") = .Rows(i)("Variance")
                                drEditL2("Note") = .Rows(i)("Note")

                                dtExportEditL2.Rows.Add(drEditL2)
                            Next
                        End If
                    End With
                End If
            End With

            'Edit L3
            With lDSReportSource
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("EditL3"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drEditL3 = dtExportEditL3.NewRow
                                drEditL3("Fin_EditCOAMapping_Code") = .Rows(i)("Fin_EditCOAMapping_Code")
                                drEditL3("VersionCode") = .Rows(i)("VersionCode")
                                drEditL3("VersionDesc") = .Rows(i)("VersionDesc")
                                drEditL3("Fin_COA_LevelThree_Code") = .Rows(i)("Fin_COA_LevelThree_Code")
                                drEditL3("COA_LevelThree_Code") = .Rows(i)("COA_LevelThree_Code")
                                drEditL3("Level3") = .Rows(i)("Level3")
                                drEditL3("DraftL3Amt") = .Rows(i)("DraftL3Amt")
                                drEditL3("Fin_COA_LevelTwo_Code") = .Rows(i)("Fin_COA_LevelTwo_Code")
                                drEditL3("SysManAmt") = .Rows(i)("SysManAmt")
                                drEditL3("Variance") = .Rows(i)("Variance")
                                drEditL3("Note") = .Rows(i)("Note")

                                dtExportEditL3.Rows.Add(drEditL3)
                            Next
                        End If
                    End With
                End If
            End With

            'Edit L4
            With lDSReportSource
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("EditL4"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drEditL4 = dtExportEditL4.NewRow
                                drEditL4("Fin_EditCOAMapping_Code") = .Rows(i)("Fin_EditCOAMapping_Code")
                                drEditL4("VersionCode") = .Rows(i)("VersionCode")
                                drEditL4("VersionDesc") = .Rows(i)("VersionDesc")
                                drEditL4("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                                drEditL4("COA_Code") = .Rows(i)("COA_Code")
                                drEditL4("Level4") = .Rows(i)("Level4")
                                drEditL4("Fin_COA_LevelThree_Code") = .Rows(i)("Fin_COA_LevelThree_Code")
                                drEditL4("DraftL4Amt") = .Rows(i)("DraftL4Amt")
                                drEditL4("SysManAmt") = .Rows(i)("SysManAmt")
                                drEditL4("Edit") = .Rows(i)("Edit")
                                drEditL4("Variance") = .Rows(i)("Variance")
                                drEditL4("Note") = .Rows(i)("Note")

                                dtExportEditL4.Rows.Add(drEditL4)
                            Next
                        End If
                    End With
                End If
            End With

            'Level2 
            With lDSReportSource
                If .Tables.Count > 0 Then
                    ' Listing results copy only code and description; further columns in the
                    ' result set are ignored.
                    With .Tables(.Tables.IndexOf("COAL2"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drCOAL2 = dtExportCOAL2List.NewRow
                                drCOAL2("COA_LevelTwo_Code") = .Rows(i)("COA_LevelTwo_Code")
                                drCOAL2("Description") = .Rows(i)("Description")
                                dtExportCOAL2List.Rows.Add(drCOAL2)
                            Next
                        End If
                    End With
                End If
            End With

            'Level3 
            With lDSReportSource
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("COAL3"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drCOAL3 = dtExportCOAL3List.NewRow
                                drCOAL3("COA_LevelThree_Code") = .Rows(i)("COA_LevelThree_Code")
                                drCOAL3("Description") = .Rows(i)("Description")
                                dtExportCOAL3List.Rows.Add(drCOAL3)
                            Next
                        End If
                    End With
                End If
            End With

            'Level4 
            With lDSReportSource
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("COAL4"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drCOAL4 = dtExportCOAList.NewRow
                                drCOAL4("COA_Code") = .Rows(i)("COA_Code")
                                drCOAL4("Description") = .Rows(i)("Description")
                                dtExportCOAList.Rows.Add(drCOAL4)
                            Next
                        End If
                    End With
                End If
            End With

            'TB 
            With lDSReportSource
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("TB"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drTB = dtExportTB.NewRow
                                drTB("Fin_EditCOAMapping_Code") = .Rows(i)("Fin_EditCOAMapping_Code")
                                drTB("VersionCode") = .Rows(i)("VersionCode")
                                drTB("VersionDesc") = .Rows(i)("VersionDesc")
                                drTB("Prefix") = .Rows(i)("Prefix")
                                drTB("AccSource") = .Rows(i)("AccSource")
                                drTB("Description") = .Rows(i)("Description")
                                drTB("Debit") = .Rows(i)("Debit")
                                drTB("Credit") = .Rows(i)("Credit")
                                dtExportTB.Rows.Add(drTB)
                            Next
                        End If
                    End With
                End If
            End With

            'COA 
            With lDSReportSource
                If .Tables.Count > 0 Then
                    ' Besides the account codes and TBAmt, the industry, segment, customer
                    ' location and customer asset fields are copied for each COA row.
                    With .Tables(.Tables.IndexOf("COA"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drCOA = dtCOA.NewRow
                                drCOA("Fin_EditCOAMapping_Code") = .Rows(i)("Fin_EditCOAMapping_Code")
                                drCOA("VersionCode") = .Rows(i)("VersionCode")
                                drCOA("VersionDesc") = .Rows(i)("VersionDesc")
                                drCOA("Prefix") = .Rows(i)("Prefix")
                                drCOA("AccSource") = .Rows(i)("AccSource")
                                drCOA("Description") = .Rows(i)("Description")
                                drCOA("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                                drCOA("Fin_COA_LevelThree_Code") = .Rows(i)("Fin_COA_LevelThree_Code")
                                drCOA("Fin_COA_LevelTwo_Code") = .Rows(i)("Fin_COA_LevelTwo_Code")
                                drCOA("COA_Code") = .Rows(i)("COA_Code")
                                drCOA("Level4") = .Rows(i)("Level4")
                                drCOA("TBAmt") = .Rows(i)("TBAmt")

                                drCOA("Fin_IndustriesCode") = .Rows(i)("Fin_IndustriesCode")
                                drCOA("BizSegment") = .Rows(i)("BizSegment")
                                drCOA("Fin_Customer_Location") = .Rows(i)("Fin_Customer_Location")
                                drCOA("CLDesc") = .Rows(i)("CLDesc")
                                drCOA("Fin_Customer_Assets") = .Rows(i)("Fin_Customer_Assets")
                                drCOA("CADesc") = .Rows(i)("CADesc")

                                dtCOA.Rows.Add(drCOA)
                            Next
                        End If
                    End With
                End If
            End With


            'L4 Detail
            With lDSReportSource
                If .Tables.Count > 0 Then
                    ' Last block; when it finishes without error, the method keeps the True set at
                    ' its start.
                    With .Tables(.Tables.IndexOf("L4Detail"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drL4Detail = dtL4Detail.NewRow
                                drL4Detail("Fin_EditCOAMapping_Code") = .Rows(i)("Fin_EditCOAMapping_Code")
                                drL4Detail("VersionCode") = .Rows(i)("VersionCode")
                                drL4Detail("VersionDesc") = .Rows(i)("VersionDesc")
                                drL4Detail("Prefix") = .Rows(i)("Prefix")
                                drL4Detail("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                                drL4Detail("COA_Code") = .Rows(i)("COA_Code")
                                drL4Detail("Level4") = .Rows(i)("Level4")
                                drL4Detail("AccSource") = .Rows(i)("AccSource")
                                drL4Detail("Description") = .Rows(i)("Description")
                                drL4Detail("TBAmt") = .Rows(i)("TBAmt")
                                dtL4Detail.Rows.Add(drL4Detail)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As System.Exception
            ' Exception text, such as a missing column name, goes back to gf_ExportVarRpt through
            ' sErrorMsg.
            sErrorMsg = ex.Message
            gf_InitializeExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the current user group may run the form keyed COAMappingRpt; any exception is
    ''' reported and counts as not allowed.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("COAMappingRpt", UserGroupId)

        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
            Exit Function
        End Try
    End Function
End Class
