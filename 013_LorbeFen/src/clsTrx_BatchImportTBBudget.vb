' Runs batch imports of budget trial balances, one grid row per entity. The grid-building
' gf_IntializeForm overload loads the group's entities and appends the ClosingRate, AverageRate,
' FileName, Progress, Status, ProcessType and Select columns, and the other methods look these up
' by name. gf_AISelect fills file names by matching spreadsheet names in a folder to entity short
' descriptions, and the batch-level gf_SaveRecord and gf_RetrieveRecord store and reload that
' selection as a named batch in Trx_TBImport_Default_Budget. For each ticked row, the row-level
' gf_Validate checks the inputs. The row-level gf_SaveRecord then drives pclsWBudgetProcessTB
' through forex, clearing, import, mapping check, insert and audit steps inside one database
' transaction. pgTransactionYearType and the temporary table name held on pclsWBudgetProcessTB are
' state shared between these calls.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports System.IO
Imports System.Windows.Forms

Public Class clsTrx_BatchImportTBBudget
    Inherits clsData
    ''' <summary>
    ''' Entity lookup setup for the temporary controls, import-file type detection and the
    ''' unmapped-account report all go through this instance.
    ''' </summary>
    Private pclsWProcessTB As New clsWProcessTB
    ''' <summary>
    ''' Performs the budget import steps; one instance serves every row of a batch, so its
    ''' sTempMultiPeriodDBTableName carries over between calls until it is reset at the start of the
    ''' next row import.
    ''' </summary>
    Private pclsWBudgetProcessTB As New clsWBudgetProcessTB
    Private pclsWProcessOBTB As New clsWProcessOBTB
    ''' <summary>
    ''' Copied from clsData.strTransactionYearType by the grid-building gf_IntializeForm; the
    ''' multi-period audit loop compares it with "Year" and "Quarter" to decide how to position the
    ''' period lookup, so it has to be set before a multi-period import runs.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Passed as the dataset to both the import and the COA-mapping check in the single-period
    ''' branch, so those two calls share one object.
    ''' </summary>
    Dim lExcelDataset As DataSet

#Region "Overriding Methods"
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

    ''' <summary>
    ''' Imports the workbook named in row intRow for that row's entity and writes progress and
    ''' status back into the row. The work runs in one transaction: each step returns False on
    ''' failure, and the code then rolls back, colours the Status cell and returns False, so a
    ''' failed row leaves no committed data. With chkMultiplePeriod checked, the steps run against a
    ''' private period lookup, a temporary table created for the entity and the period count read
    ''' from the file. Otherwise they run against cboPeriod for one period.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, ByRef strDirectory As String, _
                                  ByRef intRow As Integer, ByRef chkMultiplePeriod As CheckBox, ByRef rbtnYTD As RadioButton, ByRef sFormName As String) As Boolean
        ' Set only once BeginTrans has run, so the Catch block rolls back just when a transaction
        ' is open; an exception while seeding the controls before that point skips the rollback.
        Dim blnInTrans As Boolean = False
        Try
            Dim ctlEntity As New FMerge_LookUp
            Dim ctlImportFile As New FMerge_TextBox
            Dim sEntityCode As String
            Dim nPeriodCount As Integer
            Dim ctlAverageForex As New FMerge_NumberBox
            Dim ctlClosingForex As New FMerge_NumberBox
            Dim ctlPLImportERTotal As New FMerge_NumberBox
            Dim ctlPLImportDiffTotal As New FMerge_NumberBox
            Dim ctlBSImportClosingTotal As New FMerge_NumberBox
            Dim ctlBSImportDiffTotal As New FMerge_NumberBox
            Dim ctlProcessType As New FMerge_DataGridViewEntry
            Dim dgvCheckCOATemp As New FMerge_DataGridView

            Dim dsTempData As DataSet
            Dim sStatus As String = ""

            Dim sYear As String
            Dim sPeriod As String

            Dim sDirectory() As String
            Dim i As Integer
            Dim sFileType As String
            Dim sPath As String

            ' Unselected rows are skipped with False, the same result a failed import gives, so
            ' the return value alone does not distinguish a skipped row from a failed one.
            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then Return False

            ' Full path is the chosen folder plus the row's FileName; for example folder C:\Budget
            ' and file north.xlsx give C:\Budget\north.xlsx. No separator is trimmed, so a folder
            ' ending in a backslash yields a doubled one.
            ctlImportFile.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value

            ' The temporary lookup and grid controls are initialised before they are seeded with
            ' values, so the ReturnID calls below work against a configured entity lookup.
            pclsWProcessTB.gf_IntializeForm(Nothing, ctlEntity, Nothing, ctlProcessType, Nothing)

            pclsWBudgetProcessTB.gf_IntializeForm(Nothing, Nothing, Nothing, Nothing, Nothing, chkMultiplePeriod)

            ' The entity lookup is seeded three ways from the row, as display text, as Tag and
            ' through ReturnID on the entity code, so the control carries both the company name
            ' and its Fin_Entity_Main_Code.
            ctlEntity.Text = dgvDetail.Rows(intRow).Cells("Description").Value
            ctlEntity.Tag = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            ctlEntity.ReturnID(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")
            ' The row's rates, filled by the two-argument gf_IntializeForm, become the average and
            ' closing forex inputs for the forex and insert steps below.
            ctlAverageForex.Text = dgvDetail.Rows(intRow).Cells("AverageRate").Value
            ctlClosingForex.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value
            sEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value

            ' Progress is added to rather than set, starting from whatever the cell already holds;
            ' the row-level gf_Validate leaves 12, or 16 when its duplicate check runs. From here
            ' the multi-period path adds 96 in total and the single-period path 68, and both then
            ' set it to 100 on success.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validation map account code"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10

            '20121128 Added
            Dim ctlBSImportClosingResult As New Label
            ' Reset on every call because the name lives on the shared instance; without this, a
            ' single-period row would still hold the table name left by an earlier multi-period
            ' row.
            pclsWBudgetProcessTB.sTempMultiPeriodDBTableName = ""
            ' The temporary table is created before BeginTrans is called. The multi-period branch
            ' calls gf_DropTable on each of its exits, whether after a rollback or after the
            ' commit.
            If chkMultiplePeriod.Checked = True Then
                pclsWBudgetProcessTB.gs_CreateMultiplePeriodTable(sEntityCode)
            End If

            clsConnection.gf_BeginTrans()
            blnInTrans = True

            ' Multi-period branch: after gf_CheckMultiPeriod, the steps get ctlLookupPeriod, the
            ' mode string "ImportMultiple" and nPeriodCount where the single-period branch passes
            ' cboPeriod, "" and 0.
            If chkMultiplePeriod.Checked = True Then
                dsTempData = New DataSet
                dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"

                ' Reads the workbook. The nPeriodCount and dsTempData passed here are the period
                ' count and imported data that the later steps of this branch use, and a failure
                ' resets progress to 0.
                If pclsWBudgetProcessTB.gf_CheckMultiPeriod(ctlImportFile, nPeriodCount, dsTempData, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False

                End If

                ' A private period lookup is positioned on the period chosen in cboPeriod. The
                ' steps below use it, and the audit loop at the end can reposition it period by
                ' period without touching the form's combo.
                Dim ctlLookupPeriod As New FMerge_LookUp
                clsExtended.gf_retrieveLookUpPeriod(ctlLookupPeriod, "")
                ctlLookupPeriod.ReturnID(cboPeriod.Text("Fin_Period_Code"), "Fin_Period_Code")

                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
                ' The first forex pair runs with its boolean argument True, before anything is
                ' imported; the same two calls run again with False after the unallocated insert.
                ' A failure in this first pair is reported as TBImportClearTBDataFailed and,
                ' unlike most later steps, leaves progress as it is.
                If pclsWBudgetProcessTB.gf_CalculateForex(ctlEntity, ctlLookupPeriod, cboPlan, ctlAverageForex, ctlClosingForex, "TB", True, "ImportMultiple", nPeriodCount, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
                If pclsWBudgetProcessTB.gf_CalculateEX2Forex(ctlEntity, ctlLookupPeriod, cboPlan, ctlAverageForex, "TB", True, "ImportMultiple", nPeriodCount, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10

                ' In both branches, this is the only step whose failure also shows a message box
                ' through gclsError, in addition to writing the row status.
                If pclsWBudgetProcessTB.gf_ClearDuplicateTB(ctlEntity, cboPlan, ctlLookupPeriod, "ImportMultiple", nPeriodCount) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
                dgvDetail.Rows(intRow).Cells("Status").Value = "Compute the imported trial balance"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 9

                ' sStatus lets the import return its own reason. When it comes back empty, the row
                ' shows the generic TBImportFailed text followed by "- Trial balance "; for
                ' example "Sheet not found" would be shown as is.
                If pclsWBudgetProcessTB.gf_ImportTrialBalance(dsTempData, ctlImportFile, ctlEntity, cboPlan, ctlLookupPeriod, sStatus, True, "ImportMultiple", "ImportMultiple", nPeriodCount, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = IIf(sStatus <> "", sStatus, clsError.resourcesError.GetString("TBImportFailed") & "- Trial balance ")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Check COA Mapping"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 1

                ' Runs the COA-mapping check on dsTempData with dgvCheckCOATemp as its output
                ' grid. On failure the transaction is rolled back first and only then is the
                ' report written from that grid, so the report is produced while none of the
                ' imported data is kept.
                If pclsWBudgetProcessTB.gf_TBValidation(Nothing, dsTempData, dgvCheckCOATemp, True, ctlEntity, ctlBSImportClosingResult) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    ' The report target depends on the file type. For the type matched by the
                    ' first Case, a new workbook is written into the import folder; for any other
                    ' type, a worksheet is added to the imported file itself. Progress is not
                    ' reset on this path, so the bar stays where the mapping check left it.
                    sFileType = pclsWProcessTB.gf_GetImportFileType(dgvDetail.Rows(intRow).Cells("FileName").Value)
                    Select Case sFileType
                        Case "Fingroup.bz"
                            'insert and Save new sheet into excel
                            sDirectory = ctlImportFile.Text.Split("\")
                            sPath = ""

                            For i = 0 To sDirectory.Length - 2
                                sPath = sPath & sDirectory(i) & "\"
                            Next

                            ' gf_LoadReport gets the folder with its first boolean True here, and
                            ' the full file path with False in the Case Else below, matching the
                            ' new-workbook and new-worksheet status texts.
                            If pclsWProcessTB.gf_LoadReport(ctlEntity, sPath, dgvCheckCOATemp, True, True) = True Then
                                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New excel file has been created for account code without mapping."
                            Else
                                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. Insert new excel file fail please use Import trial balance wizard to try"
                            End If

                        Case Else

                            If pclsWProcessTB.gf_LoadReport(ctlEntity, ctlImportFile.Text, dgvCheckCOATemp, False, True) = True Then
                                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New worksheet has been inserted to existing TB file for account code without mapping."
                            Else
                                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. Insert new worksheet fail please use Import trial balance wizard to try"
                            End If

                    End Select
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Compute the imported trial balance"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 15

                ' Inserts the imported balances using the two rates and the rbtnYTD choice; the
                ' four total boxes are local controls created above, so any totals the call writes
                ' into them are dropped when the method returns.
                If pclsWBudgetProcessTB.gf_InsertTrialBalance(ctlEntity, cboPlan, ctlLookupPeriod, ctlAverageForex, ctlClosingForex, ctlPLImportERTotal, ctlPLImportDiffTotal, ctlBSImportClosingTotal, rbtnYTD, "ImportMultiple", nPeriodCount, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed") & "- Trial balance "
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Import unallocated or unclassified data"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 15

                ' Adds the rows for unallocated or unclassified data; its failure text ends in "-
                ' Unallocated " so it can be told apart from a failed trial-balance insert.
                If pclsWBudgetProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(ctlEntity, ctlLookupPeriod, cboPlan, "ImportMultiple", nPeriodCount) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed") & "- Unallocated "
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve TB"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
                ' Second forex pass, now with the boolean False, runs after the balances and
                ' unallocated rows are in place; its failure shows only TBImportFailed and leaves
                ' progress unchanged.
                If pclsWBudgetProcessTB.gf_CalculateForex(ctlEntity, ctlLookupPeriod, cboPlan, ctlAverageForex, ctlClosingForex, "TB", False, "ImportMultiple", nPeriodCount, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsWBudgetProcessTB.gf_DropTable()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8

                With pclsWBudgetProcessTB
                    ' The second EX2 forex pass runs only when gf_RetrieveWeightedPLSetting
                    ' returns True for the entity; otherwise it is skipped and the import goes on
                    ' to the audit rows.
                    If .gf_RetrieveWeightedPLSetting(ctlEntity) = True Then
                        If .gf_CalculateEX2Forex(ctlEntity, ctlLookupPeriod, cboPlan, ctlAverageForex, "TB", False, "ImportMultiple", nPeriodCount, False) = False Then
                            clsConnection.gf_RollbackTrans()
                            pclsWBudgetProcessTB.gf_DropTable()
                            dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed")
                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            Return False
                        End If
                    End If
                End With

                ' Writes one audit row per imported period. The lookup is repositioned by period
                ' type: "Year" selects CurrentYear, "Quarter" selects quarter i, and anything else
                ' selects fiscal period i. The audit year and period are then read back from the
                ' selected Fin_Period_Code. For example, nPeriodCount = 3 with "Quarter" gives
                ' audit rows for quarters 1, 2 and 3.
                For i = 1 To nPeriodCount
                    If pgTransactionYearType = "Year" Then
                        ctlLookupPeriod.ReturnID(CurrentYear, "FiscalYear")
                    ElseIf pgTransactionYearType = "Quarter" Then
                        ctlLookupPeriod.ReturnID(i, "Fin_Quater_Code")
                    Else
                        ctlLookupPeriod.ReturnID(i, "FiscalPeriod")
                    End If
                    ' Reset before each call so values from the previous iteration are not passed
                    ' on if the call leaves them unset.
                    sYear = ""
                    sPeriod = ""
                    clsExtended.gs_RetrieveFinancialYearNPeriod(ctlLookupPeriod.Text("Fin_Period_Code"), sYear, sPeriod)

                    '20121128 Added
                    If clsExtended.gf_AuditTrialInsert(sFormName, cboPlan.Text, "", "", "", "", "", "", ctlEntity.Text, "", "", sYear, sPeriod, "", "Import", True, "") = False Then
                        clsConnection.gf_RollbackTrans()
                        pclsWBudgetProcessTB.gf_DropTable()
                        dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                Next

            Else
                ' Single-period branch: the same sequence runs against cboPeriod with an empty
                ' mode string and a period count of 0. Its failures roll back without calling
                ' gf_DropTable, and the forex pair runs before the status text first changes.
                If pclsWBudgetProcessTB.gf_CalculateForex(ctlEntity, cboPeriod, cboPlan, ctlAverageForex, ctlClosingForex, "TB", True, "", 0, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                If pclsWBudgetProcessTB.gf_CalculateEX2Forex(ctlEntity, cboPeriod, cboPlan, ctlAverageForex, "TB", True, "", 0, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"

                ' Here the message box is raised before the rollback, the reverse of the order in
                ' the multi-period branch.
                If pclsWBudgetProcessTB.gf_ClearDuplicateTB(ctlEntity, cboPlan, cboPeriod, "", 0) = False Then
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 11

                ' Unlike the multi-period branch, the fallback text has no suffix, so a failure
                ' with an empty sStatus shows only the TBImportFailed text.
                If pclsWBudgetProcessTB.gf_ImportTrialBalance(lExcelDataset, ctlImportFile, ctlEntity, cboPlan, cboPeriod, sStatus, True, "", "", 0, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = IIf(sStatus <> "", sStatus, clsError.resourcesError.GetString("TBImportFailed"))
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Check COA Mapping"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 1

                ' Same mapping check and unmapped-account report as the multi-period branch, but
                ' with the boolean argument False and lExcelDataset as input.
                If pclsWBudgetProcessTB.gf_TBValidation(Nothing, lExcelDataset, dgvCheckCOATemp, False, ctlEntity, ctlBSImportClosingResult) = False Then
                    clsConnection.gf_RollbackTrans()
                    sFileType = pclsWProcessTB.gf_GetImportFileType(dgvDetail.Rows(intRow).Cells("FileName").Value)
                    Select Case sFileType
                        Case "Fingroup.bz"
                            'insert and Save new sheet into excel
                            sDirectory = ctlImportFile.Text.Split("\")
                            sPath = ""

                            For i = 0 To sDirectory.Length - 2
                                sPath = sPath & sDirectory(i) & "\"
                            Next

                            If pclsWProcessTB.gf_LoadReport(ctlEntity, sPath, dgvCheckCOATemp, True, True) = True Then
                                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New excel file has been created for account code without mapping."
                            Else
                                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. Insert new excel file fail please use Import trial balance wizard to try"
                            End If
                        Case Else

                            If pclsWProcessTB.gf_LoadReport(ctlEntity, ctlImportFile.Text, dgvCheckCOATemp, False, True) = True Then
                                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New worksheet has been inserted to existing TB file for account code without mapping."
                            Else
                                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. Insert new worksheet fail please use Import trial balance wizard to try"
                            End If

                    End Select

                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Compute the imported trial balance"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 15

                ' Same insert as the multi-period branch, driven by cboPeriod for a single period
                ' with mode "" and count 0.
                If pclsWBudgetProcessTB.gf_InsertTrialBalance(ctlEntity, cboPlan, cboPeriod, ctlAverageForex, ctlClosingForex, ctlPLImportERTotal, ctlPLImportDiffTotal, ctlBSImportClosingTotal, rbtnYTD, "", 0, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed") & "- Trial balance "
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Import unallocated or unclassified data"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 15

                If pclsWBudgetProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(ctlEntity, cboPeriod, cboPlan, "", 0) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed") & "- Unallocated "
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve TB"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8

                ' Second forex pass for the single period, run with False after the inserts, as in
                ' the multi-period branch.
                If pclsWBudgetProcessTB.gf_CalculateForex(ctlEntity, cboPeriod, cboPlan, ctlAverageForex, ctlClosingForex, "TB", False, "", 0, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8

                With pclsWBudgetProcessTB
                    ' As in the multi-period branch, the EX2 recalculation is repeated only when
                    ' the weighted setting call returns True for the entity.
                    If .gf_RetrieveWeightedPLSetting(ctlEntity) = True Then
                        If .gf_CalculateEX2Forex(ctlEntity, cboPeriod, cboPlan, ctlAverageForex, "TB", False, "", 0, False) = False Then
                            clsConnection.gf_RollbackTrans()
                            dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed")
                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            Return False
                        End If
                    End If
                End With

                Dim sFiscalYear As String
                Dim sFinPeriod As String

                sFiscalYear = ""
                sFinPeriod = ""

                ' The single audit row takes its year and period from the period chosen in
                ' cboPeriod.
                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFiscalYear, sFinPeriod)

                '20121128 Added
                If clsExtended.gf_AuditTrialInsert(sFormName, cboPlan.Text, "", "", "", "", "", "", ctlEntity.Text, "", "", sFiscalYear, sFinPeriod, "", "Import", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            'Commit All Transaction
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Status text, progress and colour are written before the commit; if the commit
            ' throws, the Catch block replaces the text with the exception message.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

            clsConnection.gf_CommitTrans()
            ' Runs after the commit in both branches, so the multi-period temporary table is
            ' removed on success as well.
            pclsWBudgetProcessTB.gf_DropTable()
            Return True

        Catch ex As Exception
            ' An unexpected exception rolls back only if the transaction was opened, always calls
            ' gf_DropTable, and puts the exception message in the Status cell without changing
            ' progress or colour.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            pclsWBudgetProcessTB.gf_DropTable()
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Attaches a lookup list to the grid column the user clicked. Only column index 5 is handled:
    ''' it loads ImportType entries from M_SystemParameter, shows Description and passes the
    ''' column's Tag as the first argument. Other indexes do nothing, and any exception is
    ''' swallowed, leaving the column unchanged.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer)
        Dim sSQL As String
        Dim sDisplayMember As String
        Dim sFilter As String
        Try
            sFilter = ""
            '20120504 Added
            Select Case ClickColumn
                Case 5
                    sSQL = "SELECT ParameterID,Description FROM M_SystemParameter WITH (NOLOCK)"
                    sFilter = "WHERE ParameterType='ImportType'"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQL, sFilter, sDisplayMember, "", "", "", True)
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Pre-import checks for one grid row, in this order: the budget validator on period, entity,
    ''' plan, file and rate; the file exists; the entity's COA mapping exists; and, unless
    ''' blnReImport is True, no trial balance is already stored for the same entity, plan and
    ''' period. The first failing check writes its message into the Status cell and returns False.
    ''' Progress restarts at 0 and gains 4 for each check reached.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strDirectory As String, cboPeriod As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, ByRef intRow As Integer, ByRef blnReImport As Boolean) As Boolean

        Try
            Dim ctlEntity As New FMerge_LookUp
            Dim ctlAverageForex As New FMerge_NumberBox
            Dim ctlImportFile As New FMerge_TextBox
            Dim sEntityCode As String
            Dim sPeriod As String
            Dim sPlan As String

            pclsWProcessTB.gf_IntializeForm(Nothing, ctlEntity, Nothing, Nothing, Nothing)

            ' Progress is reset to 0 only for selected rows; an unselected row keeps whatever
            ' value it had.
            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then Return False
            dgvDetail.Rows(intRow).Cells("Progress").Value = 0

            ctlEntity.Text = dgvDetail.Rows(intRow).Cells("Description").Value
            ctlEntity.Tag = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            ctlImportFile.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            ctlAverageForex.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value
            sEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            ' Plan and period codes are read from the lookups' Fin_BudgetPlan_Code and
            ' Fin_Period_Code columns and are used only by the duplicate check below.
            sPlan = cboPlan.Text("Fin_BudgetPlan_Code")
            sPeriod = cboPeriod.Text("Fin_Period_Code")

            dgvDetail.Rows(intRow).Cells("Status").Value = "Perform validation before proceed"
            ' The ErrorProvider receives any detailed errors the budget validator sets, while the
            ' row itself shows only the generic TBImportFailed text.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4
            '20121128 Added 2 more parameter
            If pclsWBudgetProcessTB.gf_Validate(ErrorProvider, cboPeriod, ctlEntity, cboPlan, ctlImportFile, "ImportTB", ctlAverageForex) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False

            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Determine is the selected file exists"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4
            ' The existence check gets the same path that gf_SaveRecord later builds, folder plus
            ' "\" plus the row's FileName.
            If clsExtended.gf_DetermineIfFileExists(ctlImportFile.Text, ErrorProvider, ctlImportFile, "Batch") = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("FileNotExits")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify is all the Chart of Account completely map"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4

            ' Checked per entity by code, before any file is read, so an entity without a chart of
            ' accounts fails here with COAMapError.
            If pclsWBudgetProcessTB.gf_CheckIsCOAExits(sEntityCode, "Batch") = False Then 'checks COA validation
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAMapError")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' blnReImport = True skips the duplicate check, so a row whose trial balance is
            ' already stored for this plan and period still passes.
            If blnReImport = False Then
                'added on 9 Jul 2013
                dgvDetail.Rows(intRow).Cells("Status").Value = "Verify trial balance import before"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4

                ' gf_CheckDuplicateTB returning True means a stored trial balance was found, which
                ' fails the row with TBExits.
                If pclsWBudgetProcessTB.gf_CheckDuplicateTB(sEntityCode, sPlan, sPeriod) = True Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBExits")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills each grid row's closing and average rates for the chosen period. The entity lookup is
    ''' pointed at the row's entity, and gf_retrieveBudgetCurrency is called once with "Closing" and
    ''' once with "Average". The rate text is copied into the row, which is also made read-only and
    ''' has its progress and status reset. Exceptions are swallowed.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            Dim ctlEntity As New FMerge_LookUp
            Dim ctlLocalClosingForex As New FMerge_NumberBox
            Dim ctlLocalCurrencyCode As New FMerge_TextBox
            Dim ctlGroupCurrencyCode As New FMerge_TextBox
            Dim ctlGroupAverageCurrencyCode As New FMerge_TextBox
            Dim ctlLocalAverageCurrencyCode As New FMerge_TextBox
            Dim ctlBudgetType As New FMerge_NumberBox
            Dim i As Integer

            pclsWProcessTB.gf_IntializeForm(Nothing, ctlEntity, Nothing, Nothing, Nothing)

            With dgvSummary
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ctlEntity.Text = .Rows(i).Cells("Description").Value
                        ctlEntity.Tag = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                        ctlEntity.ReturnID(.Rows(i).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")

                        clsExtended.gf_retrieveBudgetCurrency(ctlEntity, ctlLocalClosingForex, ctlLocalCurrencyCode, ctlGroupCurrencyCode, cboPeriod, "Closing")
                        ' The average rate comes back in ctlBudgetType; the currency-code boxes
                        ' are filled by both calls but are not read here.
                        clsExtended.gf_retrieveBudgetCurrency(ctlEntity, ctlBudgetType, ctlLocalAverageCurrencyCode, ctlGroupAverageCurrencyCode, cboPeriod, "Average")

                        ' ClosingRate and the columns after it exist only once the other
                        ' gf_IntializeForm overload has inserted them from index 8 onward, so a
                        ' grid with 8 or fewer columns is left untouched instead of failing on the
                        ' named cells.
                        If .Columns.Count > 8 Then
                            .Rows(i).Cells("ClosingRate").Value = ctlLocalClosingForex.Text
                            .Rows(i).Cells("AverageRate").Value = ctlBudgetType.Text
                            .Rows(i).Cells("ClosingRate").ReadOnly = True
                            .Rows(i).Cells("AverageRate").ReadOnly = True
                            .Rows(i).Cells("Progress").Value = 0
                            .Rows(i).Cells("Status").Style.BackColor = Color.White
                            .Rows(i).Cells("Status").Value = ""
                        End If
                    Next

                End If
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds the batch grid and the form's lookups. The group's entities come from
    ''' Finproc_M_Entity_MainSelect, sorted by Description then GroupName. The bound columns are
    ''' hidden or relabelled, and seven unbound columns are inserted at positions 8 to 14:
    ''' ClosingRate, AverageRate, FileName, Progress, Status, a hidden ProcessType lookup and
    ''' Select. The plan and batch lookups are then pointed at the current group's budget plans and
    ''' stored batch names.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboBatch As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, ByRef chkMultiplePeriod As CheckBox) As Boolean
        Dim dtTempResult1 As DataTable
        Dim dsTempResult As DataSet
        Dim sprmParameter1 As SqlParameter
        Dim sprmParameter2 As SqlParameter
        Dim strProcedure As String
        Dim dv As DataView
        Try
            ' Read here first because the label and checkbox captions below, and the multi-period
            ' audit loop in gf_SaveRecord, depend on it.
            pgTransactionYearType = clsData.strTransactionYearType

            sprmParameter1 = New SqlParameter("@Group_Code", SqlDbType.Int)
            sprmParameter2 = New SqlParameter("@IEntityType", SqlDbType.Int)


            strProcedure = "Finproc_M_Entity_MainSelect"


            sprmParameter1.Value = clsData.intGroupId
            ' @IEntityType is sent as 2 on every load, alongside the current group id.
            sprmParameter2.Value = 2


            dsTempResult = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcedure, sprmParameter1, sprmParameter2)
            dtTempResult1 = New DataTable

            With dsTempResult
                If .Tables.Count > 0 Then
                    ' The grid binds to the DataView's sorted copy, so rows appear in Description,
                    ' GroupName order rather than in the order the procedure returned them.
                    dtTempResult1 = .Tables(0).Clone
                    dv = New DataView(.Tables(0))
                    dv.Sort = "Description, GroupName"
                    dtTempResult1 = dv.ToTable("")

                End If
            End With

            ' Clearing the columns first drops the unbound columns from an earlier call, so
            ' calling this again, as gf_RetrieveRecord does, does not stack a second set of
            ' inserted columns.
            dgvSummary.Columns.Clear()

            With dgvSummary
                .DataSource = dtTempResult1
                .Refresh()
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False
                .Columns("Description").HeaderText = "Company"
                .Columns("GroupName").HeaderText = "Group"
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("IsGroup").HeaderText = "Group"
                .Columns("IsGroup").Width = 30
                .Columns("EntityType").Width = 40
                .Columns("GroupName").Width = 90
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True
                .Columns("GroupName").ReadOnly = True
                .Columns("EntityType").ReadOnly = True


                ' Inserting at index 8 requires the bound table to have at least eight columns;
                ' each Insert shifts later columns right, so indexes 9 to 14 below refer to the
                ' columns just added, in sequence.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Closing Rate"
                .Columns(8).Name = "ClosingRate"
                .Columns(8).Width = 40
                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Average Rate"
                .Columns(9).Name = "AverageRate"
                .Columns(9).Width = 40
                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "File Name"
                .Columns(10).Name = "FileName"
                .Columns(10).Width = 100
                ' Read-only; its value is the running number that gf_Validate and gf_SaveRecord
                ' add to and finally set to 100.
                .Columns.Insert(11, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(11).HeaderText = "Progress"
                .Columns(11).Name = "Progress"
                .Columns(11).Width = 40
                .Columns(11).ReadOnly = True
                .Columns.Insert(12, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(12).HeaderText = "Status"
                .Columns(12).Name = "Status"
                .Columns(12).Width = 90
                .Columns(12).ReadOnly = True
                .Columns.Insert(13, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(13).HeaderText = "Process Type"
                .Columns(13).Name = "ProcessType"
                .Columns(13).Width = 60
                .Columns("EntityType").Width = 90
                .Columns(13).Visible = False
                .Columns("IsGroup").Visible = False
                .Columns.Insert(14, New DataGridViewCheckBoxColumn)
                .Columns(14).HeaderText = "Select"
                ' Width is header length times 10, so "Select" with 6 characters gives 60, the
                ' same width gf_RetrieveRecord gives its rebuilt Select column.
                .Columns(14).Width = Len(.Columns(14).HeaderText) * 10 'check header text length and set column width
                .Columns(14).Name = "Select"
                .Columns(14).ReadOnly = False
            End With


            '20121127 Added
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            ' Captions follow the transaction year type; for example a type of "Quarter" labels
            ' the checkbox "Multiple Quarter".
            lblFromPeriod.Text = pgTransactionYearType
            chkMultiplePeriod.Text = "Multiple " & pgTransactionYearType

            ' Both lookups are limited to the current group by clsData.intGroupId in their WHERE
            ' clause. The plan lookup shows Description, while other methods read
            ' Fin_BudgetPlan_Code from it.
            With cboPlan
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT Fin_BudgetPlan_Code,Code,Description FROM M_BudgetPlan WITH (NOLOCK) "
                .WhereClause = "Where GroupCode='" & clsData.intGroupId & "'"
                .ReturnValue = "Description"
            End With

            ' Batch names are the distinct BatchName values from the stored defaults, aliased as
            ' Description so the lookup's ReturnValue finds them.
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_TBImport_Default_Budget WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & clsData.intGroupId & "'"
                .ReturnValue = "Description"
            End With

            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves the grid's current selection as a named batch inside one transaction. First, every
    ''' stored row for the group and batch name is deleted. Then one row per ticked grid row is
    ''' inserted, carrying the entity, file name, folder, plan, and the YTD, monthly and
    ''' multi-period options. Audit rows record a Delete when the batch already existed and an
    ''' Insert when at least one row is ticked. With nothing ticked, the batch is simply removed.
    ''' Any exception rolls back and is reported through gclsError.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef txtDirectory As String, ByRef cboPeriod As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, _
                                  ByRef strBatchName As String, ByRef rbtnYTD As RadioButton, ByRef rbtnCM As RadioButton, ByRef chkMultiplePeriod As CheckBox, ByRef sFormName As String) As Boolean
        Dim iRowCount As Integer
        Dim sprmGroupCode As SqlParameter
        Dim sprmDefaultDirectory As SqlParameter
        Dim sprmBatchName As SqlParameter
        Dim sprmEntityCode As SqlParameter
        Dim sprmPlan As SqlParameter
        Dim sprmFileName As SqlParameter
        Dim strProcedure1 As String
        Dim sprmImportYTD As SqlParameter
        Dim sprmImportCM As SqlParameter
        Dim npSelectedCount As Integer
        Dim sprmIsAllPeriod As SqlParameter

        Try

            sprmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sprmPlan = New SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            sprmDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            sprmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            sprmFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            sprmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sprmImportYTD = New SqlParameter("@ImportYTD", SqlDbType.Bit)
            sprmImportCM = New SqlParameter("@ImportMonthlyData", SqlDbType.Bit)
            sprmIsAllPeriod = New SqlParameter("@IsAllPeriod", SqlDbType.Bit)

            strProcedure1 = "Finproc_Trx_TBImport_Default_BudgetDelete"

            ' The existence check and both audit writes come after BeginTrans; a failed Delete
            ' audit insert rolls back and returns before the stored rows are deleted.
            clsConnection.gf_BeginTrans()

            ' Assign Default Value
            sprmGroupCode.Value = clsData.intGroupId
            sprmBatchName.Value = strBatchName
            sprmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")

            ' gf_RetrieveDeleteRecord returns 1 when stored rows already exist for the name, which
            ' is when the Delete audit row is written.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete runs whether or not rows existed and is keyed on group and batch name
            ' only, not the plan; the batch-level gf_Validate is what ties an existing name to its
            ' plan.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedure1, sprmGroupCode, sprmBatchName)

            ' Used as a flag: the loop stops at the first ticked row, so the count is only ever 0
            ' or 1.
            npSelectedCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        If .Rows(iRowCount).Cells("Select").Value = True Then
                            npSelectedCount = npSelectedCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            ' The Insert audit row is written once per save, before the entity rows, not once per
            ' entity.
            If npSelectedCount <> 0 Then
                'record not exist then new record added into table audittrialdetail
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                ' The option values are set once and sent unchanged with every inserted row, so
                ' all rows of a batch carry the same YTD, monthly and multi-period settings.
                sprmImportYTD.Value = rbtnYTD.Checked
                sprmImportCM.Value = rbtnCM.Checked
                sprmIsAllPeriod.Value = chkMultiplePeriod.Checked

                sprmDefaultDirectory.Value = txtDirectory

                strProcedure1 = "Finproc_Trx_TBImport_Default_BudgetInsert"

                ' The same parameter objects are sent on each call; only the entity code and file
                ' name change from row to row.
                If dgvDetail.Rows.Count > 0 Then
                    For iRowCount = 0 To dgvDetail.Rows.Count - 1
                        If dgvDetail.Rows(iRowCount).Cells("Select").Value = True Then
                            sprmEntityCode.Value = dgvDetail.Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value
                            sprmFileName.Value = dgvDetail.Rows(iRowCount).Cells("FileName").Value
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedure1, sprmGroupCode, sprmPlan, sprmDefaultDirectory, sprmEntityCode, sprmFileName, sprmBatchName, sprmImportYTD, sprmImportCM, sprmIsAllPeriod)
                        End If
                    Next
                End If
            End If

            ' The commit covers the delete, the inserts and the audit rows together.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any failure, including one inside the procedure calls, undoes the delete as well, so
            ' the previously stored batch survives.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Reloads a stored batch into the grid. With bIsValidatedData True, it only reports whether
    ''' the batch has stored rows for the group, plan and name, without touching the form. Otherwise
    ''' it rebuilds the grid, replaces the Select column and ticks and fills the file name of each
    ''' entity found in the batch. It restores the folder, batch, plan and option buttons and hides
    ''' the rows not in the batch. It returns False when nothing is stored, after blanking the file
    ''' names.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef txtImportLocation As FMerge_TextBox, _
                                   ByRef cboBatch As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                   ByRef lblPeriod As Label, ByRef chkMultiplePeriod As CheckBox, ByRef rbtnYTD As RadioButton, _
                                   ByRef rbtnCM As RadioButton, Optional ByRef chkAll As CheckBox = Nothing, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim dsRoleByUser As DataSet
        Dim dataTable As DataTable
        Dim sprmGroupCode As SqlParameter
        Dim sprmBatchName As SqlParameter
        Dim sprmPlan As SqlParameter
        Dim strProcedure As String
        Dim iRowCount As Integer
        Dim imageColumn As DataGridViewCheckBoxColumn
        Dim drMenuRights() As DataRow

        Try

            gf_RetrieveRecord = True

            sprmGroupCode = New SqlParameter("@Group_Code", SqlDbType.Int)
            sprmPlan = New SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            sprmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            strProcedure = "Finproc_Trx_TBImport_Default_BudgetSelect"

            ' Assign Default Value
            sprmGroupCode.Value = clsData.intGroupId
            sprmBatchName.Value = cboBatch.Text
            sprmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")

            dsRoleByUser = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcedure, sprmPlan, sprmGroupCode, sprmBatchName)

            '20121217 Modified
            If bIsValidatedData = True Then
                ' Existence-only mode: the result is simply whether any stored row came back for
                ' the current group, plan and batch name.
                If dsRoleByUser.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If

            Else

                If dsRoleByUser.Tables(0).Rows.Count > 0 Then
                    dataTable = dsRoleByUser.Tables(0)

                    ' Rebuilding the grid resets every row's file name, selection and status
                    ' before the stored values are applied; bBatchValidate is set True for the
                    ' caller once a batch has been found.
                    gf_IntializeForm(dgvDetail, cboPeriod, lblPeriod, cboBatch, cboPlan, chkMultiplePeriod)
                    If chkAll IsNot Nothing Then chkAll.Checked = False
                    bBatchValidate = True

                Else

                    '20121217 Modified
                    gf_RetrieveRecord = False
                    ' Clears the file name of every row, and the import folder when the grid has
                    ' rows, so no previous batch stays on screen.
                    For iRowCount = 0 To dgvDetail.Rows.Count - 1
                        dgvDetail.Rows(iRowCount).Cells("FileName").Value = ""
                        txtImportLocation.Text = ""
                    Next
                    Exit Function
                End If


                With dgvDetail
                    Try
                        ' Removing and re-adding moves Select to the last position as a two-state
                        ' checkbox with programmatic sorting; the Try block absorbs the case where
                        ' no Select column exists.
                        .Columns.Remove("Select")
                    Catch ex As Exception

                    End Try

                    imageColumn = New DataGridViewCheckBoxColumn
                    imageColumn.HeaderText = "Select"
                    imageColumn.Name = "Select"
                    imageColumn.ThreeState = False
                    imageColumn.ReadOnly = False
                    .Columns.Add(imageColumn)
                    .Columns("Select").Width = 60
                    .Columns("Select").SortMode = DataGridViewColumnSortMode.Programmatic
                End With

                With dgvDetail

                    If .Rows.Count > 0 And dsRoleByUser.Tables(0).Rows.Count > 0 Then
                        For iRowCount = 0 To .Rows.Count - 1
                            ' Stored rows are matched to grid rows by comparing EntityCode with
                            ' the row's Fin_Entity_Main_Code as an unquoted value; the first match
                            ' supplies the file name, batch name and plan.
                            drMenuRights = dataTable.Select("EntityCode=" & dgvDetail.Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value & "")
                            ' A grid with exactly 10 columns ends the method here, before any row
                            ' is filled.
                            If dgvDetail.Columns.Count = 10 Then
                                Exit Function
                            End If

                            If drMenuRights.Length > 0 Then
                                dgvDetail.Rows(iRowCount).Cells("FileName").Value = ""
                                dgvDetail.Rows(iRowCount).Cells("FileName").Value = drMenuRights(0)("FileName").ToString
                                ' The folder is taken from the first stored row on each match, so
                                ' the folder shown is always that of the first stored row.
                                txtImportLocation.Text = dataTable.Rows(0)("DefaultDirectory").ToString
                                dgvDetail.Rows(iRowCount).Cells("Select").Value = True
                                cboBatch.Text = drMenuRights(0)("BatchName").ToString
                                cboPlan.Text = cboPlan.ReturnID(drMenuRights(0)("Fin_BudgetPlan_Code"), "Fin_BudgetPlan_Code")

                            End If
                        Next
                        ' The options come from the first stored row; the batch save writes the
                        ' same values on every row of a batch, so any row would give the same
                        ' answer.
                        rbtnYTD.Checked = dsRoleByUser.Tables(0).Rows(0)("ImportYTD")
                        rbtnCM.Checked = dsRoleByUser.Tables(0).Rows(0)("ImportMonthlyData")
                        chkMultiplePeriod.Checked = dsRoleByUser.Tables(0).Rows(0)("IsAllPeriod")

                    End If
                End With

                ' Rows not ticked by the loop above are hidden, so the grid shows just the
                ' entities stored in the batch.
                If dsRoleByUser.Tables(0).Rows.Count > 0 Then
                    'Added on 9 Jul 2013
                    For iRowCount = 0 To dgvDetail.RowCount - 1
                        If dgvDetail.Rows(iRowCount).Cells("Select").Value = False Then
                            dgvDetail.Rows(iRowCount).Visible = False
                        Else
                            dgvDetail.Rows(iRowCount).Visible = True
                        End If
                    Next
                End If
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Checks the form before a batch save or run. The batch-name checks apply only when Type is
    ''' "Save". After them, the plan, the folder, at least one ticked row and a file name on each
    ''' ticked row are required. For saves, a batch name that is already stored must also exist
    ''' under the chosen plan. The first failure sets an error on the ErrorProvider or the FileName
    ''' cell and returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As FMerge_TextBox, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatchName As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, Optional ByVal Type As String = "Save") As Boolean
        Dim iSelectedCount As Integer
        Dim iRowCount As Integer
        Dim iRowCount1 As Integer
        Dim dsSearchResult As DataSet

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If Type = "Save" Then
                If cboBatchName.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatchName, clsError.resourcesError.GetString("InvalidBatchName"))
                    Return False
                End If

                ' 255 matches the NVarChar(255) size of the @BatchName parameter used when saving.
                If cboBatchName.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatchName, clsError.resourcesError.GetString("Max255Char"))
                    Return False
                End If
            End If

            If cboPlan.Text = "" Then
                ErrorProvider.SetError(cboPlan, clsError.resourcesError.GetString("PlanBlank"))
                Return False
            End If

            ' The folder check clears the ErrorProvider again, but it is reached only after the
            ' earlier checks have passed, so no earlier error is lost.
            If gf_Validate(ErrorProvider, txtLocation) = False Then Return False

            ' The loop stops at the first ticked row; the count is only tested for zero.
            iSelectedCount = 0

            With dgvDetail

                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        If CBool(.Rows(iRowCount).Cells("Select").Value) = True Then
                            iSelectedCount = iSelectedCount + 1
                            Exit For
                        End If
                    Next
                End If

            End With

            If iSelectedCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            ' Only the first ticked row without a file name gets an error, because the loop
            ' returns there; ticked rows before it have their error text cleared.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRowCount1 = 0 To .Rows.Count - 1
                        If CBool(.Rows(iRowCount1).Cells("Select").Value) = True Then
                            If .Rows(iRowCount1).Cells("FileName").Value = "" Then
                                .Rows(iRowCount1).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                Return False
                            Else
                                .Rows(iRowCount1).Cells("FileName").ErrorText = ""
                            End If
                        End If
                    Next

                End If
            End With

            'added on 9 Jul 2013
            If Type = "Save" Then
                ' A batch name is tied to one plan. When the name is already stored, a second
                ' query requires a stored row with the same name and the chosen plan. For example,
                ' a batch saved under plan 3 can be saved again under plan 3, but the same name
                ' under plan 4 fails with InvalidDescriptionUsed. Single quotes are doubled so the
                ' name stays one SQL literal.
                dsSearchResult = New DataSet
                dsSearchResult = clsConnection.gf_ExecuteDataset("SELECT * FROM Trx_TBImport_Default_Budget WHERE BatchName='" & cboBatchName.Text.Replace("'", "''") & "' ")
                With dsSearchResult.Tables(0)
                    If .Rows.Count > 0 Then
                        dsSearchResult.Dispose()
                        dsSearchResult = clsConnection.gf_ExecuteDataset("SELECT * FROM Trx_TBImport_Default_Budget WHERE BatchName='" & cboBatchName.Text.Replace("'", "''") & "' AND Fin_BudgetPlan_Code = '" & cboPlan.Text("Fin_BudgetPlan_Code") & "' ")
                        With dsSearchResult.Tables(0)
                            If .Rows.Count = 0 Then
                                ErrorProvider.SetError(cboBatchName, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                                Return False
                            End If
                        End With
                    End If
                End With
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

        End Try
    End Function

    ''' <summary>
    ''' Requires a non-blank import folder that exists on disk and focuses the text box on failure;
    ''' the batch validation and gf_AISelect run it before touching the grid.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As FMerge_TextBox) As Boolean

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                Return False
            End If

            If clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                txtLocation.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when at least one stored row exists for the current group and the given batch
    ''' name, and 0 otherwise. An empty result or any exception also gives 0, which makes
    ''' gf_SaveRecord skip the Delete audit row.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim dsDelete As DataSet
        Dim iNoOfBatch As Integer
        Dim sSQL As String
        Dim sTempBatchName As String


        Try

            dsDelete = New DataSet
            gf_RetrieveDeleteRecord = 0
            ' Doubling single quotes keeps a name such as O'Neil Q1 inside one SQL literal.
            sTempBatchName = sBatchName.Replace("'", "''")
            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_TBImport_Default_Budget WITH (NOLOCK)" & _
                    " WHERE GroupCode = '" & clsData.GroupId & "'" & _
                    " AND BatchName = '" & sTempBatchName & "' "


            dsDelete = clsConnection.gf_ExecuteDataset(sSQL)

            With dsDelete
                If .Tables.Count > 0 Then
                    With dsDelete.Tables(0)
                        If .Rows.Count > 0 Then
                            iNoOfBatch = .Rows(0).Item("NoOfBatch")
                            If iNoOfBatch > 0 Then
                                Return 1
                            Else
                                Return 0
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return 0

        End Try
    End Function

    ''' <summary>
    ''' True when any grid row has a non-empty file name or is ticked, stopping at the first such
    ''' row; an empty grid or an exception gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        Dim nCount As Integer

        Try
            Dim dgvRow As DataGridViewRow

            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For nCount = 0 To .Rows.Count - 1
                        dgvRow = .Rows(nCount)
                        ' clsExtended.IsDBStrNull is applied to the cell before the comparison
                        ' with "", so an empty cell value can be compared as a string.
                        If (clsExtended.IsDBStrNull(dgvRow.Cells("FileName").Value) <> "") Or (dgvRow.Cells("Select").Value = True) Then
                            gf_ValidateCopy = True
                            Exit For
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_ValidateCopy = False
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave picks between the save and delete rights on the "BudgetTrans" screen for the
    ''' current user group; an exception is reported and denies access.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("BudgetTrans", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("BudgetTrans", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the process right on the "BudgetTrans" screen for the current user group; an
    ''' exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("BudgetTrans", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Fills FileName cells by matching the group's entities to spreadsheet files in the import
    ''' folder. A file matches when its lowercased name, without extension and padded with a space
    ''' at each end, contains the entity's short description as a space-separated word. With no row
    ''' ticked, every row is tried and matched rows are ticked. With ticked rows, only those are
    ''' tried, and an unmatched one has its file name cleared. ChkAll is ticked on entry and
    ''' unticked once anything matched.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef ChkAll As CheckBox)
        Try

            Dim xPath As DirectoryInfo
            Dim xFile As FileInfo
            Dim dtxFile As DataTable
            Dim drxFile As DataRow
            Dim tmpFileName As String
            Dim tmpFileExt As String
            Dim tmpFileNameNoExt As String

            ErrorProvider.Clear()
            ' This is the folder-only gf_Validate; an empty or missing folder exits before ChkAll
            ' is touched.
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then Exit Sub

            ChkAll.Checked = True

            Dim dsEntity As New DataSet
            Dim strEntity As String
            ' Entity short descriptions come from M_Entity_Main for the current group; the method
            ' exits quietly, with ChkAll left ticked, when the group has no entities.
            strEntity = "SELECT Fin_Entity_Main_Code, Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' ORDER BY EntityFrontCode "
            dsEntity = clsConnection.gf_ExecuteDataset(strEntity)
            With dsEntity
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            Exit Sub
                        End If
                    End With
                End If
            End With

            Dim sEntityCode As String = ""

            xPath = New DirectoryInfo(txtImportLocation.Text)
            dtxFile = New DataTable
            With dtxFile
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))
            End With
            Try
                ' GetFiles("*.xls") also returns .xlsx files, because a three-letter extension in
                ' the pattern matches longer extensions too; the extension test keeps this loop to
                ' .xls so the next loop does not add those files twice.
                For Each xFile In xPath.GetFiles("*.xls")
                    If String.Equals(xFile.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        tmpFileName = xFile.Name
                        tmpFileExt = xFile.Extension
                        ' Lowercased for case-insensitive matching; the padded copy has a space at
                        ' both ends so a name can match as a whole word at the start or end, for
                        ' example north budget.xlsx gives " north budget ".
                        tmpFileNameNoExt = xFile.Name.Replace(tmpFileExt, "")
                        tmpFileNameNoExt = tmpFileNameNoExt.ToLower

                        drxFile = dtxFile.NewRow
                        drxFile("FileName") = tmpFileName
                        drxFile("ExtName") = tmpFileExt
                        drxFile("FileNameNoExt") = tmpFileNameNoExt
                        drxFile("FileNameNoExtWithSpace") = " " & tmpFileNameNoExt & " "
                        drxFile("FullName") = xFile.FullName
                        drxFile("Location") = txtImportLocation.Text
                        dtxFile.Rows.Add(drxFile)
                    End If
                Next

                For Each xFile In xPath.GetFiles("*.xlsx")
                    tmpFileName = xFile.Name
                    tmpFileExt = xFile.Extension
                    tmpFileNameNoExt = xFile.Name.Replace(tmpFileExt, "")
                    tmpFileNameNoExt = tmpFileNameNoExt.ToLower

                    drxFile = dtxFile.NewRow
                    drxFile("FileName") = tmpFileName
                    drxFile("ExtName") = tmpFileExt
                    drxFile("FileNameNoExt") = tmpFileNameNoExt
                    drxFile("FileNameNoExtWithSpace") = " " & tmpFileNameNoExt & " "
                    drxFile("FullName") = xFile.FullName
                    drxFile("Location") = txtImportLocation.Text
                    dtxFile.Rows.Add(drxFile)
                Next
            Catch ex As Exception
            End Try

            ' An error while listing files is absorbed by the inner Try; if it happens before any
            ' file was added, it shows up here as the NoExcelFolder error.
            If dtxFile.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            Dim sComCode As String = ""
            Dim sComName As String = ""

            Dim iRowCount As Integer
            Dim icheckedRecordCount As Integer
            ' Only tested for zero: the loop stops at the first ticked row.
            icheckedRecordCount = 0
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        If .Rows(iRowCount).Cells("Select").Value = True Then
                            icheckedRecordCount = icheckedRecordCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            Dim icount As Integer = 0
            If icheckedRecordCount = 0 Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For iRowCount = 0 To .Rows.Count - 1
                            sComCode = .Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value
                            sComName = ""

                            ' The entity is looked up by the row's code as a quoted string; a row
                            ' whose code is not in the group's entity list is left unchanged.
                            Dim dr() As DataRow = dsEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & sComCode & "'")
                            If dr.Length > 0 Then
                                sComName = dr(0)("Short_Description")

                                '20121213 Added
                                clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sComName)
                                ' The short description goes through
                                ' gs_ReplaceFileNameNotAllowSpecialChar and is lowercased so it is
                                ' compared in the same form as the file names.
                                sComName = sComName.ToLower

                                ' Three patterns: the name surrounded by other words, the whole
                                ' padded name, and the name at the end. For example, entity
                                ' "North" gives "north". " north budget " and " north " both
                                ' match, but " northern " does not, since each pattern needs a
                                ' space right after the name. The first matching file in listing
                                ' order wins.
                                Dim aryResult() As DataRow = dtxFile.Select("FileNameNoExtWithSpace LIKE '% " & sComName.Replace("'", "''") & " %'" _
                                & " OR FileNameNoExtWithSpace = ' " & sComName.Replace("'", "''") & " '" _
                                & " OR FileNameNoExtWithSpace LIKE '% " & sComName.Replace("'", "''") & " '")

                                If aryResult.Length > 0 Then
                                    .Rows(iRowCount).Cells("FileName").Value = aryResult(0)("FileName")
                                    .Rows(iRowCount).Cells("Select").Value = True
                                    icount = icount + 1
                                End If
                            End If
                        Next
                    End If
                End With
            Else
                ' With rows already ticked, the selection is kept and only file names are
                ' refreshed; a ticked entity with no matching file gets an empty file name, which
                ' the batch gf_Validate later rejects.
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For iRowCount = 0 To .Rows.Count - 1
                            If .Rows(iRowCount).Cells("Select").Value = True Then
                                sComCode = .Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value
                                sComName = ""

                                Dim dr() As DataRow = dsEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & sComCode & "'")
                                If dr.Length > 0 Then
                                    sComName = dr(0)("Short_Description")
                                    clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sComName)
                                    sComName = sComName.ToLower

                                    Dim aryResult() As DataRow = dtxFile.Select("FileNameNoExtWithSpace LIKE '% " & sComName.Replace("'", "''") & " %'" _
                                    & " OR FileNameNoExtWithSpace = ' " & sComName.Replace("'", "''") & " '" _
                                    & " OR FileNameNoExtWithSpace LIKE '% " & sComName.Replace("'", "''") & " '")

                                    If aryResult.Length > 0 Then
                                        .Rows(iRowCount).Cells("FileName").Value = aryResult(0)("FileName")
                                        icount = icount + 1
                                    Else
                                        .Rows(iRowCount).Cells("FileName").Value = ""
                                    End If
                                End If

                            End If
                        Next
                    End If
                End With
            End If

            ' icount is the number of rows that received a file name; zero shows NoFileNameMatch
            ' and leaves ChkAll ticked.
            If icount = 0 Then
                gclsError.gf_ErrorHandler("NoFileNameMatch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            Else
                ChkAll.Checked = False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

End Class
