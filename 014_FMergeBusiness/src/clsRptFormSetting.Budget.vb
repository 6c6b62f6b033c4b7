' Saves the current option settings of the budget report screens. Each of the four shared routines
' takes the form name plus one screen's radio buttons, check boxes, lookups and report grid. Each
' fetches a main and a detail table from gf_retrieveDataSetTable and runs gs_DeleteExistingData on
' both for that form name. It then appends one main row per control, stamped with the network
' flag, company code and form name and filled by the check box/radio helper or the lookup helper,
' and finally passes the grid and detail table to gf_SaveDataTableDetail. The call order is fixed
' (retrieve, delete, append, save detail), and any exception goes to the shared error handler.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports System.Xml.XPath
Imports System.Net.Mail
Imports System.Math
Imports Microsoft.Office.Interop
Imports FMerge_Control
Imports DrateTix

Partial Public Class clsRptFormSetting


    ''' <summary>
    ''' Saves the full budget report screen as 21 main rows. Row order follows the Case numbers, not
    ''' the parameter list. rdMultipleQuarter is the last parameter but becomes the seventh row,
    ''' between rdAnalysisComparison and rdAnalysisComparisonYTD. Every control is passed ByRef,
    ''' though none is reassigned here.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Budget(ByRef sFormName As String, ByRef rdYearToPeriod As RadioButton, ByRef rdYearToQuarter As RadioButton, ByRef rdYearToDate As RadioButton, ByRef rdAnalysisYearly As RadioButton, ByRef rdAnalysisQuarterly As RadioButton, ByRef rdAnalysisComparison As RadioButton, ByRef rdAnalysisComparisonYTD As RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkPriorYear As CheckBox, ByRef chkPercentage As CheckBox, ByRef chkPreviousM As CheckBox, ByRef dgReportList As FMerge_DataGridViewEntry, ByRef cboAdjustjmentGroup As FMerge_LookUp, ByRef chkActualEqualBudget As CheckBox, ByRef chkCustomDetailTotalOnly As CheckBox, ByRef cboView As FMerge_LookUp, ByRef rdMultipleQuarter As RadioButton)

        ' An exception from retrieval, deletion, a helper or the detail save leaves the routine at
        ' that point and goes to gf_ErrorHandler. Rows already appended to dtMain stay in that
        ' table object. If the failure happens inside the loop, the detail save never runs.
        Try
            Dim dtMain As New DataTable
            Dim dtDetail As New DataTable
            Dim dRowCountMain As Integer = 0
            Dim dRowCountDetail As Integer
            ' The Boolean picks which table comes back: True for the main settings table filled by
            ' the loop, False for the detail table used only by gf_SaveDataTableDetail. The New
            ' DataTable instances declared above are replaced here.
            dtMain = gf_retrieveDataSetTable(True)
            dtDetail = gf_retrieveDataSetTable(False)
            ' Both tables go through gs_DeleteExistingData with the form name before any row is
            ' added. Whatever that step does, it acts only on rows already present and never on
            ' the rows this call creates.
            gs_DeleteExistingData(dtMain, sFormName)
            gs_DeleteExistingData(dtDetail, sFormName)

            With dtMain
                ' The upper bound must equal the highest Case below. An i without a matching Case
                ' still adds a row, but that row carries only IsNetwork, GroupCode and FormName
                ' and no control data.
                For i As Integer = 1 To 21
                    .Rows.Add()
                    ' Index of the row just added, read from the count rather than from i because
                    ' the table may already hold rows. For example, with 5 rows left after the
                    ' delete step, the first pass adds a sixth row and dRowCountMain is 5.
                    dRowCountMain = .Rows.Count - 1
                    ' Each row gets the same three stamp values, so all rows from one save share
                    ' network flag, company and form name and differ only in the control data the
                    ' helper writes.
                    .Rows(dRowCountMain)("IsNetwork") = clsData.bIsNetwork
                    .Rows(dRowCountMain)("GroupCode") = gCompanyCode
                    .Rows(dRowCountMain)("FormName") = sFormName

                    ' Each Case maps one position to one control. Check boxes and radio buttons go
                    ' through gs_AsignCheckBoxRadioButtonData, and lookups go through
                    ' gs_AsignFMerge_LookUpData with the key field named in the fourth argument.
                    Select Case i
                        Case 1 'YearToPeriod
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtMain, dRowCountMain)
                        Case 2 'YearToQuarter
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtMain, dRowCountMain)
                        Case 3 'YearToDate
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtMain, dRowCountMain)
                        Case 4 'rdAnalysisYearly
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dtMain, dRowCountMain)
                        Case 5 'rdAnalysisQuarterly
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, dtMain, dRowCountMain)
                        Case 6 'rdAnalysisComparison
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, dtMain, dRowCountMain)
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(rdMultipleQuarter, dtMain, dRowCountMain)
                        Case 8 'rdAnalysisComparisonYTD
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparisonYTD, dtMain, dRowCountMain)
                        Case 9 'BudgetGroup
                            ' Budget group, entity, level and plan lookups each name a different
                            ' key field, except that level shares ParameterID with the view lookup
                            ' in Case 21.
                            gs_AsignFMerge_LookUpData(cboGroup, dtMain, dRowCountMain, "Fin_BudgetReportingCode")
                        Case 10 'EntityCode
                            gs_AsignFMerge_LookUpData(cboEntity, dtMain, dRowCountMain, "Fin_Entity_Main_Code")
                        Case 11 'Level
                            gs_AsignFMerge_LookUpData(cboLevel, dtMain, dRowCountMain, "ParameterID")
                        Case 12 'BudgetPlanCode
                            gs_AsignFMerge_LookUpData(cboPlan, dtMain, dRowCountMain, "Fin_BudgetPlan_Code")
                        Case 13 'RemoveZero
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtMain, dRowCountMain)
                        Case 14 'ShowDetail
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtMain, dRowCountMain)
                        Case 15 'PriorYear
                            gs_AsignCheckBoxRadioButtonData(chkPriorYear, dtMain, dRowCountMain)
                        Case 16 'Percentage
                            gs_AsignCheckBoxRadioButtonData(chkPercentage, dtMain, dRowCountMain)
                        Case 17 'PreviousM
                            gs_AsignCheckBoxRadioButtonData(chkPreviousM, dtMain, dRowCountMain)
                        Case 18 'ActualEqualBudget
                            gs_AsignCheckBoxRadioButtonData(chkActualEqualBudget, dtMain, dRowCountMain)
                        Case 19
                            ' The adjustment-group lookup is passed the same key name as the
                            ' entity lookup in Case 10, Fin_Entity_Main_Code.
                            gs_AsignFMerge_LookUpData(cboAdjustjmentGroup, dtMain, dRowCountMain, "Fin_Entity_Main_Code")
                        Case 20
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dtMain, dRowCountMain)
                        Case 21
                            ' The view lookup uses ParameterID, the same key name as the level
                            ' lookup in Case 11.
                            gs_AsignFMerge_LookUpData(cboView, dtMain, dRowCountMain, "ParameterID")

                    End Select
                Next
            End With
            ' Runs only after all 21 main rows are built without an exception. It passes the
            ' report grid, the literal "Select", the detail table, the form name and
            ' "Fin_CustomReport"; all four routines use these same argument values.
            gf_SaveDataTableDetail(dgReportList, "Select", dtDetail, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            ' The exception is not rethrown here, and because this is a Sub, nothing is returned
            ' to tell the caller that the save failed.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Year-range variant of gs_Save_Rpt_Budget with 17 rows. It drops the four analysis radio
    ''' buttons and rdMultipleQuarter and adds chkYearLeft. Here the view lookup is row 15 and
    ''' chkCustomDetailTotalOnly is row 17, the reverse of their order in gs_Save_Rpt_Budget, so a
    ''' row position does not mean the same control across routines.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_BudgetYearRange(ByRef sFormName As String, ByRef rdYearToPeriod As RadioButton, ByRef rdYearToQuarter As RadioButton, ByRef rdYearToDate As RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkPriorYear As CheckBox, ByRef chkPercentage As CheckBox, ByRef chkPreviousM As CheckBox, ByRef dgReportList As FMerge_DataGridViewEntry, ByRef cboAdjustjmentGroup As FMerge_LookUp, ByRef chkActualEqualBudget As CheckBox, ByRef cboView As FMerge_LookUp, ByRef chkYearLeft As CheckBox, ByRef chkCustomDetailTotalOnly As CheckBox)

        Try
            Dim dtMain As New DataTable
            Dim dtDetail As New DataTable
            Dim dRowCountMain As Integer = 0
            Dim dRowCountDetail As Integer
            ' Same retrieval pair as the other routines: True gives the main table the loop fills,
            ' False gives the detail table handed to the grid save.
            dtMain = gf_retrieveDataSetTable(True)
            dtDetail = gf_retrieveDataSetTable(False)
            gs_DeleteExistingData(dtMain, sFormName)
            gs_DeleteExistingData(dtDetail, sFormName)

            With dtMain
                ' Seventeen positions, matching Case 1 to Case 17 below. Keep the bound and the
                ' Cases in step, or extra rows are written with only the stamp columns.
                For i As Integer = 1 To 17
                    .Rows.Add()
                    ' After Add, Rows.Count - 1 always points at the row just appended, wherever
                    ' the table's prior contents left off.
                    dRowCountMain = .Rows.Count - 1
                    .Rows(dRowCountMain)("IsNetwork") = clsData.bIsNetwork
                    .Rows(dRowCountMain)("GroupCode") = gCompanyCode
                    .Rows(dRowCountMain)("FormName") = sFormName

                    Select Case i
                        Case 1 'YearToPeriod
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtMain, dRowCountMain)
                        Case 2 'YearToQuarter
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtMain, dRowCountMain)
                        Case 3 'YearToDate
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtMain, dRowCountMain)
                        Case 4 'BudgetGroup
                            gs_AsignFMerge_LookUpData(cboGroup, dtMain, dRowCountMain, "Fin_BudgetReportingCode")
                        Case 5 'EntityCode
                            gs_AsignFMerge_LookUpData(cboEntity, dtMain, dRowCountMain, "Fin_Entity_Main_Code")
                        Case 6 'Level
                            gs_AsignFMerge_LookUpData(cboLevel, dtMain, dRowCountMain, "ParameterID")
                        Case 7 'BudgetPlanCode
                            gs_AsignFMerge_LookUpData(cboPlan, dtMain, dRowCountMain, "Fin_BudgetPlan_Code")
                        Case 8 'RemoveZero
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtMain, dRowCountMain)
                        Case 9 'ShowDetail
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtMain, dRowCountMain)
                        Case 10 'PriorYear
                            gs_AsignCheckBoxRadioButtonData(chkPriorYear, dtMain, dRowCountMain)
                        Case 11 'Percentage
                            gs_AsignCheckBoxRadioButtonData(chkPercentage, dtMain, dRowCountMain)
                        Case 12 'PreviousM
                            gs_AsignCheckBoxRadioButtonData(chkPreviousM, dtMain, dRowCountMain)
                        Case 13 'ActualEqualBudget
                            gs_AsignCheckBoxRadioButtonData(chkActualEqualBudget, dtMain, dRowCountMain)
                        Case 14
                            ' As in the other routines, the adjustment group is written with the
                            ' Fin_Entity_Main_Code key, the same key used for the entity lookup in
                            ' Case 5.
                            gs_AsignFMerge_LookUpData(cboAdjustjmentGroup, dtMain, dRowCountMain, "Fin_Entity_Main_Code")
                        Case 15
                            gs_AsignFMerge_LookUpData(cboView, dtMain, dRowCountMain, "ParameterID")
                        Case 16
                            ' chkYearLeft appears only in the two year-range routines, in the
                            ' position just before chkCustomDetailTotalOnly.
                            gs_AsignCheckBoxRadioButtonData(chkYearLeft, dtMain, dRowCountMain)
                        Case 17
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dtMain, dRowCountMain)
                    End Select
                Next
            End With
            ' Reached only if every one of the 17 main rows was built without an exception. It
            ' uses the same grid-save arguments as the other routines.
            gf_SaveDataTableDetail(dgReportList, "Select", dtDetail, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Balance-sheet variant with 17 rows, starting with rdYearToDate and three analysis radios. It
    ''' has no year-to-period, year-to-quarter, comparison-YTD or multiple-quarter row. From
    ''' BudgetGroup onward the order matches gs_Save_Rpt_Budget shifted down by four positions, so
    ''' BudgetGroup is Case 5 here versus Case 9 there.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Budget_BS(ByRef sFormName As String, ByRef rdYearToDate As RadioButton, ByRef rdAnalysisYearly As RadioButton, ByRef rdAnalysisQuarterly As RadioButton, ByRef rdAnalysisComparison As RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkPriorYear As CheckBox, ByRef chkPercentage As CheckBox, ByRef chkPreviousM As CheckBox, ByRef dgReportList As FMerge_DataGridViewEntry, ByRef cboAdjustmentGroup As FMerge_LookUp, ByRef chkActualEqualBudget As CheckBox, ByRef chkCustomDetailTotalOnly As CheckBox, ByRef cboView As FMerge_LookUp)

        Try
            Dim dtMain As New DataTable
            Dim dtDetail As New DataTable
            Dim dRowCountMain As Integer = 0
            Dim dRowCountDetail As Integer
            dtMain = gf_retrieveDataSetTable(True)
            dtDetail = gf_retrieveDataSetTable(False)
            gs_DeleteExistingData(dtMain, sFormName)
            gs_DeleteExistingData(dtDetail, sFormName)

            With dtMain
                ' The bound of 17 matches the last Case, which holds the view lookup, just as Case
                ' 21 does in gs_Save_Rpt_Budget.
                For i As Integer = 1 To 17
                    .Rows.Add()
                    dRowCountMain = .Rows.Count - 1
                    .Rows(dRowCountMain)("IsNetwork") = clsData.bIsNetwork
                    .Rows(dRowCountMain)("GroupCode") = gCompanyCode
                    .Rows(dRowCountMain)("FormName") = sFormName
                    ' The three stamp columns are already set before this Select, so each row has
                    ' its keys even if the helper call for that position throws.
                    Select Case i
                        Case 1 'YearToDate
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtMain, dRowCountMain)
                        Case 2 'rdAnalysisYearly
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dtMain, dRowCountMain)
                        Case 3 'rdAnalysisQuarterly
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, dtMain, dRowCountMain)
                        Case 4 'rdAnalysisComparison
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, dtMain, dRowCountMain)
                        Case 5 'BudgetGroup
                            gs_AsignFMerge_LookUpData(cboGroup, dtMain, dRowCountMain, "Fin_BudgetReportingCode")
                        Case 6 'EntityCode
                            gs_AsignFMerge_LookUpData(cboEntity, dtMain, dRowCountMain, "Fin_Entity_Main_Code")
                        Case 7 'Level
                            gs_AsignFMerge_LookUpData(cboLevel, dtMain, dRowCountMain, "ParameterID")
                        Case 8 'BudgetPlanCode
                            gs_AsignFMerge_LookUpData(cboPlan, dtMain, dRowCountMain, "Fin_BudgetPlan_Code")
                        Case 9 'RemoveZero
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtMain, dRowCountMain)
                        Case 10 'ShowDetail
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtMain, dRowCountMain)
                        Case 11 'PriorYear
                            gs_AsignCheckBoxRadioButtonData(chkPriorYear, dtMain, dRowCountMain)
                        Case 12 'Percentage
                            gs_AsignCheckBoxRadioButtonData(chkPercentage, dtMain, dRowCountMain)
                        Case 13 'PreviousM
                            gs_AsignCheckBoxRadioButtonData(chkPreviousM, dtMain, dRowCountMain)
                        Case 14 'ActualEqualBudget
                            gs_AsignCheckBoxRadioButtonData(chkActualEqualBudget, dtMain, dRowCountMain)
                        Case 15
                            ' The adjustment group again uses the Fin_Entity_Main_Code key, the
                            ' same key name as the entity lookup in Case 6.
                            gs_AsignFMerge_LookUpData(cboAdjustmentGroup, dtMain, dRowCountMain, "Fin_Entity_Main_Code")
                        Case 16
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dtMain, dRowCountMain)
                        Case 17
                            gs_AsignFMerge_LookUpData(cboView, dtMain, dRowCountMain, "ParameterID")
                    End Select
                Next
            End With
            ' Runs only after all 17 main rows exist. A failure in any earlier helper skips this
            ' grid save entirely.
            gf_SaveDataTableDetail(dgReportList, "Select", dtDetail, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Balance-sheet year-range variant with no radio buttons at all: 14 rows starting directly at
    ''' BudgetGroup. View, chkYearLeft and chkCustomDetailTotalOnly occupy the last three rows, in
    ''' the same tail order as gs_Save_Rpt_BudgetYearRange but three positions earlier (12 to 14
    ''' versus 15 to 17).
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Budget_BSYearRange(ByRef sFormName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkPriorYear As CheckBox, ByRef chkPercentage As CheckBox, ByRef chkPreviousM As CheckBox, ByRef dgReportList As FMerge_DataGridViewEntry, ByRef cboAdjustmentGroup As FMerge_LookUp, ByRef chkActualEqualBudget As CheckBox, ByRef cboView As FMerge_LookUp, ByRef chkYearLeft As CheckBox, ByRef chkCustomDetailTotalOnly As CheckBox)

        Try
            Dim dtMain As New DataTable
            Dim dtDetail As New DataTable
            Dim dRowCountMain As Integer = 0
            Dim dRowCountDetail As Integer
            dtMain = gf_retrieveDataSetTable(True)
            dtDetail = gf_retrieveDataSetTable(False)
            ' Both tables pass through gs_DeleteExistingData before the loop, in the same order as
            ' in the other three routines.
            gs_DeleteExistingData(dtMain, sFormName)
            gs_DeleteExistingData(dtDetail, sFormName)

            With dtMain
                ' Fourteen positions, matching Case 1 to Case 14. Since there are no radio buttons
                ' here, position 1 is the budget group lookup.
                For i As Integer = 1 To 14
                    .Rows.Add()
                    dRowCountMain = .Rows.Count - 1
                    .Rows(dRowCountMain)("IsNetwork") = clsData.bIsNetwork
                    .Rows(dRowCountMain)("GroupCode") = gCompanyCode
                    .Rows(dRowCountMain)("FormName") = sFormName
                    Select Case i
                        Case 1 'BudgetGroup
                            gs_AsignFMerge_LookUpData(cboGroup, dtMain, dRowCountMain, "Fin_BudgetReportingCode")
                        Case 2 'EntityCode
                            gs_AsignFMerge_LookUpData(cboEntity, dtMain, dRowCountMain, "Fin_Entity_Main_Code")
                        Case 3 'Level
                            gs_AsignFMerge_LookUpData(cboLevel, dtMain, dRowCountMain, "ParameterID")
                        Case 4 'BudgetPlanCode
                            gs_AsignFMerge_LookUpData(cboPlan, dtMain, dRowCountMain, "Fin_BudgetPlan_Code")
                        Case 5 'RemoveZero
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtMain, dRowCountMain)
                        Case 6 'ShowDetail
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtMain, dRowCountMain)
                        Case 7 'PriorYear
                            gs_AsignCheckBoxRadioButtonData(chkPriorYear, dtMain, dRowCountMain)
                        Case 8 'Percentage
                            gs_AsignCheckBoxRadioButtonData(chkPercentage, dtMain, dRowCountMain)
                        Case 9 'PreviousM
                            gs_AsignCheckBoxRadioButtonData(chkPreviousM, dtMain, dRowCountMain)
                        Case 10 'ActualEqualBudget
                            gs_AsignCheckBoxRadioButtonData(chkActualEqualBudget, dtMain, dRowCountMain)
                        Case 11
                            ' The adjustment group is written with the Fin_Entity_Main_Code key,
                            ' the same key name as the entity lookup in Case 2.
                            gs_AsignFMerge_LookUpData(cboAdjustmentGroup, dtMain, dRowCountMain, "Fin_Entity_Main_Code")
                        Case 12
                            gs_AsignFMerge_LookUpData(cboView, dtMain, dRowCountMain, "ParameterID")
                        Case 13
                            gs_AsignCheckBoxRadioButtonData(chkYearLeft, dtMain, dRowCountMain)
                        Case 14
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dtMain, dRowCountMain)
                    End Select
                Next
            End With
            ' Runs last, after the 14 main rows, with the same grid-save arguments as the other
            ' three routines.
            gf_SaveDataTableDetail(dgReportList, "Select", dtDetail, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            ' As elsewhere in the file, the handler receives True, and the exception ends here
            ' without reaching the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
