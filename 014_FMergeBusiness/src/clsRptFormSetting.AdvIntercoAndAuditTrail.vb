' Saves a report form's current settings into settings tables. Each save method gets the main
' table from gf_retrieveDataSetTable and clears this form's earlier rows, either itself or through
' another save method. It then appends one row per control, stamping IsNetwork, GroupCode and
' FormName on each row, and lets gs_AsignCheckBoxRadioButtonData or gs_AsignFMerge_LookUpData
' write the control's value. A row's position alone records which control it belongs to. Methods
' with a report-list grid also clear the detail table and fill it through gf_SaveDataTableDetail.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports FMerge
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Office.Interop
Imports DrateTix

Partial Public Class clsRptFormSetting

#Region "clsRptFormSetting_Save"

    ''' <summary>
    ''' Saves the Budget CompareTB report's settings as ten rows, one per control, in the same order
    ''' as the parameters.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Budget_CompareTB(ByRef sFormName As String, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                                    ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                    ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                    ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboPlanFrom As DrateTix.FMerge_LookUp, _
                                                    ByRef cboPlanTo As DrateTix.FMerge_LookUp, _
                                                     ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox)
        ' Any exception from the fetch, the delete or a row assignment ends the method without
        ' being raised to the caller, as in every save method here. Rows already appended stay in
        ' tb.
        Try

            ' The new DataTable made here is replaced by the table gf_retrieveDataSetTable returns
            ' two lines down, so every row below goes into that returned table, not into a fresh
            ' empty one.
            dim tb as new DataTable
            dim iRowCnt as integer
            ' iRowCnt is set from Rows.Count after every Rows.Add before it is used, so this
            ' starting 0 is never used as a row index.
            iRowCnt = 0
            dim bIsSave as boolean = true
            ' True returns the main settings table. The Graph method passes False to get its
            ' detail table.
            tb = gf_retrieveDataSetTable(bIsSave)

            ' Clears this form's earlier settings rows before any new row is appended, so a
            ' repeated save does not leave two sets of rows for the same form.
            gs_DeleteExistingData(tb, sFormName)



            With tb
                ' Each pass appends one row, and the Case number picks the control written into
                ' it, so rows go in Case order. The loop bound must equal the number of Cases. A
                ' higher bound appends a row holding only IsNetwork, GroupCode and FormName. A
                ' lower one leaves the last controls unsaved.
                for icount as integer = 1 to 10
                    .Rows.Add()
                    ' Rows.Add appends, so the new row is always the last one. The index comes
                    ' from Rows.Count rather than icount because tb is not known to be empty. If
                    ' tb holds 5 rows when the loop starts, the first new row is index 5 and the
                    ' tenth is index 14.
                    iRowCnt = .Rows.Count - 1
                    ' Every row gets the network flag, current company code and form name,
                    ' whichever control fills it.
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    ' gCompanyCode is read at save time, so GroupCode follows whichever company is
                    ' current then, not anything chosen on the form.
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            ' Each of the three radio buttons is written to its own row, rows 1 to
                            ' 3, rather than one row for the group.
                            gs_AsignCheckBoxRadioButtonData (rdYearToPeriod,tb,iRowCnt)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData (rdYearToQuarter , tb, iRowCnt)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData (rdYearToDate, tb, iRowCnt)
                        Case 4
                           ' The last argument names the lookup field whose value is stored for
                           ' this row. The budget reports use "Fin_BudgetReportingCode" for the
                           ' group, while the key financial data reports use
                           ' "Fin_BI_ReportingCode".
                           gs_AsignFMerge_LookUpData (cboGroup, tb, iRowCnt, "Fin_BudgetReportingCode")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 6
                            ' Every level lookup saved in this file is stored by "ParameterID",
                            ' whichever report it belongs to.
                            gs_AsignFMerge_LookUpData(cboLevel, tb, iRowCnt, "ParameterID")
                        Case 7
                            ' Plan From and Plan To both use the field "Fin_BudgetPlan_Code". The
                            ' two rows are told apart only by their position, rows 7 and 8.
                            gs_AsignFMerge_LookUpData(cboPlanFrom, tb, iRowCnt, "Fin_BudgetPlan_Code")
                        Case 8
                            gs_AsignFMerge_LookUpData(cboPlanTo, tb, iRowCnt, "Fin_BudgetPlan_Code")
                        Case 9
                            ' Both checkboxes come after all five lookups, in rows 9 and 10, so
                            ' adding a lookup before them would shift their positions.
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, tb, iRowCnt)
                        Case 10
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, tb, iRowCnt)

                    End Select
                Next

            End With
            
        Catch ex As Exception
            ' An exception from gf_retrieveDataSetTable stops the method before
            ' gs_DeleteExistingData runs, so this form's earlier rows are left as they were.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Saves thirteen settings rows in tb plus the rows of dgReportList in the detail table. Row
    ''' order does not follow parameter order: chkActualEqualBudget is row 12 and cboAdjustmentGroup
    ''' is row 13.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Budget_Graph(ByRef sFormName As String, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                                    ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                    ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                    ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboPlan As DrateTix.FMerge_LookUp, _
                                                     ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                                     ByRef chkIncludeOther As System.Windows.Forms.CheckBox, ByRef chkFavourable As System.Windows.Forms.CheckBox, _
                                                     ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef cboAdjustmentGroup As DrateTix.FMerge_LookUp, _
                                                    ByRef chkActualEqualBudget As System.Windows.Forms.CheckBox)

        ' Follows the same fetch, clear and append steps as gs_Save_Rpt_Budget_CompareTB. The only
        ' added step is saving the grid into a second table.
        Try
            dim tb as new DataTable, tbDet as new datatable
            dim iRowCnt as integer
            iRowCnt = 0
            ' The same flag selects both tables: True for the first fetch, then False for the
            ' second. The two fetches must stay in this order so that tb gets the settings table
            ' and tbDet the detail table.
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            ' False returns the detail table. The report list grid is saved there, apart from the
            ' single-value settings in tb.
            bIsSave = false 'This is for Detail table insertion
            tbDet = gf_retrieveDataSetTable(bIsSave)

            ' Both tables are cleared for this form before either is filled, so detail rows from
            ' an earlier save are removed along with the settings rows.
            gs_DeleteExistingData(tb, sFormName)
            gs_DeleteExistingData(tbDet, sFormName)


            With tb
                ' The bound of 13 must match Cases 1 to 13 below, as in the other save methods.
                for icount as integer = 1 to 13
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            gs_AsignCheckBoxRadioButtonData (rdYearToPeriod,tb,iRowCnt)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData (rdYearToQuarter , tb, iRowCnt)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData (rdYearToDate, tb, iRowCnt)
                        Case 4
                           gs_AsignFMerge_LookUpData (cboGroup, tb, iRowCnt, "Fin_BudgetReportingCode")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboLevel, tb, iRowCnt, "ParameterID")
                        Case 7
                            ' This report has one plan lookup where CompareTB has two. Plan sits
                            ' in row 7, and the two checkboxes that follow move up by one compared
                            ' with CompareTB: row 8 here against row 9 there for chkRemoveZero.
                            gs_AsignFMerge_LookUpData(cboPlan, tb, iRowCnt, "Fin_BudgetPlan_Code")
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, tb, iRowCnt)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, tb, iRowCnt)
                        Case 10
                            ' chkIncludeOther and chkFavourable take rows 10 and 11. They exist
                            ' only in this layout, not in CompareTB.
                            gs_AsignCheckBoxRadioButtonData(chkIncludeOther, tb, iRowCnt)
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(chkFavourable, tb, iRowCnt)
                        Case 12
                            gs_AsignCheckBoxRadioButtonData(chkActualEqualBudget, tb, iRowCnt)
                        Case 13
                            ' The adjustment group reads "Fin_Entity_Main_Code", the same field as
                            ' cboEntity, not the "Fin_BudgetReportingCode" used by cboGroup. It is
                            ' the last row, after chkActualEqualBudget, although it is passed
                            ' before that checkbox.
                            gs_AsignFMerge_LookUpData(cboAdjustmentGroup, tb, iRowCnt, "Fin_Entity_Main_Code")


                    End Select
                Next

            End With
            'DEtail table save
            gf_SaveDataTableDetail(dgReportList, "Select", tbDet, sFormName, "Fin_CustomReport")

        Catch ex As Exception
            ' An exception inside the settings loop skips the grid save that follows it. By then
            ' tbDet has already been cleared for this form, so it holds no rows for it.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Four rows in this order: type, show-all, entity and level. The layout is the same as in
    ''' gs_Save_Rpt_AdvInterco_Details_UnrealProfit.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_AdvInterco_Details(ByRef sFormName As String, ByRef cboType As DrateTix.FMerge_LookUp, ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                                    ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp)
        ' The type lookup is stored by "Fin_AdvInterco_Code". The Matrix and UnrealProfit methods
        ' use the same field in their row 1.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                ' Row 2 is written by the checkbox helper, while rows 1, 3 and 4 are written by
                ' the lookup helper. The Case number alone decides which helper fills a row.
                for icount as integer = 1 to 4
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            gs_AsignFMerge_LookUpData(cboType, tb, iRowCnt, "Fin_AdvInterco_Code")
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(chkShowAll, tb, iRowCnt)
                        Case 3
                            ' Entity is stored by "Fin_Entity_Main_Code", the field used for
                            ' entity in every report here.
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 4
                            gs_AsignFMerge_LookUpData(cboLevel, tb, iRowCnt, "ParameterID")


                    End Select
                Next

            End With
            
        Catch ex As Exception
            ' Rows appended before the failing one stay in tb, as in the other methods, so a
            ' failure at row 3 leaves rows 1 and 2 for this form.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' One row, the type lookup. The loop runs once and keeps the same shape as the other save
    ''' methods.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_AdvInterco_Matrix(ByRef sFormName As String, ByRef cboType As DrateTix.FMerge_LookUp)

        ' Uses the same fetch and clear steps as the larger methods, even though only one control
        ' is saved.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                for icount as integer = 1 to 1
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            ' The only row holds the type by "Fin_AdvInterco_Code", matching row 1
                            ' of both four-row AdvInterco layouts.
                            gs_AsignFMerge_LookUpData(cboType, tb, iRowCnt, "Fin_AdvInterco_Code")
                    End Select
                Next

            End With
            
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same four-row layout and field names as gs_Save_Rpt_AdvInterco_Details.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_AdvInterco_Details_UnrealProfit(ByRef sFormName As String, ByRef cboType As DrateTix.FMerge_LookUp, ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                                   ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp)
        ' The row layout matches gs_Save_Rpt_AdvInterco_Details exactly, so rows saved by the two
        ' methods are told apart only by the FormName stamped on each row.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                ' Four Cases, four passes. Changing one layout without the other breaks the match
                ' between the two AdvInterco methods.
                for icount as integer = 1 to 4
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            gs_AsignFMerge_LookUpData(cboType, tb, iRowCnt, "Fin_AdvInterco_Code")
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(chkShowAll, tb, iRowCnt)
                        Case 3
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 4
                            gs_AsignFMerge_LookUpData(cboLevel, tb, iRowCnt, "ParameterID")


                    End Select
                Next

            End With
            
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Four lookup rows. Here cboGroup reads "Fin_Entity_Main_Code", the same field as cboEntity,
    ''' unlike the budget reports, where group reads "Fin_BudgetReportingCode".
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_CFForex_Supporting(ByRef sFormName As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                    ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef cboSubCategory As DrateTix.FMerge_LookUp)
        ' Two entity-style lookups come first, then the two category lookups. No checkbox is saved
        ' for this report.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                ' Group and entity both store "Fin_Entity_Main_Code", so rows 1 and 2 share a
                ' field name and are told apart by position only.
                for icount as integer = 1 to 4
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            gs_AsignFMerge_LookUpData(cboGroup, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 3
                            ' The category lookups store "Fin_MainCategoryCode" and
                            ' "Fin_SubCategoryCode". The reconciliation tool uses the same fields,
                            ' but at different row numbers.
                            gs_AsignFMerge_LookUpData(cboMainCategory, tb, iRowCnt, "Fin_MainCategoryCode")
                        Case 4
                            gs_AsignFMerge_LookUpData(cboSubCategory, tb, iRowCnt, "Fin_SubCategoryCode")
                    End Select
                Next

            End With
            
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Nine rows. The two checkboxes sit between entity and the category lookups. The monthly and
    ''' YTD radio buttons each take their own row, 8 and 9.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_CF_W_Recon_ErrorTrack_Tool(ByRef sFormName As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                              ByRef chkAllSubCat As System.Windows.Forms.CheckBox, ByRef chkSubCatWithVariance As System.Windows.Forms.CheckBox, _
                                                              ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                                            ByRef chkEntityVariance As System.Windows.Forms.CheckBox, _
                                                        ByRef rdMonthly As System.Windows.Forms.RadioButton, ByRef rdYTD As System.Windows.Forms.RadioButton)
        ' Mixes lookups, checkboxes and radio buttons in one loop. The checkbox helper handles
        ' both kinds of button.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                ' Nine passes for Cases 1 to 9. The checkbox rows fall at 3, 4 and 7, so they are
                ' not grouped together.
                for icount as integer = 1 to 9
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            gs_AsignFMerge_LookUpData(cboGroup, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 3
                            ' Because these two checkboxes sit at rows 3 and 4, the category
                            ' lookups land in rows 5 and 6 here, against rows 3 and 4 in
                            ' gs_Save_Rpt_Reports_CFForex_Supporting.
                            gs_AsignCheckBoxRadioButtonData(chkAllSubCat, tb, iRowCnt)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(chkSubCatWithVariance, tb, iRowCnt)
                        Case 5
                            gs_AsignFMerge_LookUpData(cboMainCategory, tb, iRowCnt, "Fin_MainCategoryCode")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboSubCategory, tb, iRowCnt, "Fin_SubCategoryCode")
                        Case 7
                            ' chkEntityVariance follows the category lookups in row 7, apart from
                            ' the other two checkboxes.
                            gs_AsignCheckBoxRadioButtonData(chkEntityVariance, tb, iRowCnt)

                        Case 8
                            ' Each radio button gets its own row, so both rdMonthly and rdYTD are
                            ' stored with their own state. Neither is derived from the other.
                            gs_AsignCheckBoxRadioButtonData(rdMonthly, tb, iRowCnt)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(rdYTD, tb, iRowCnt)
                    End Select
                Next

            End With
            
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Two rows, group and entity, both read from "Fin_Entity_Main_Code".
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_CashFlow_EffectofExchangeRateChanges(ByRef sFormName As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp)
        ' Same fetch, clear and append steps with two lookups and no checkbox.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                ' Rows 1 and 2 both hold "Fin_Entity_Main_Code". As in the forex supporting
                ' report, group and entity are told apart by position.
                for icount as integer = 1 to 2
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            gs_AsignFMerge_LookUpData(cboGroup, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                    End Select
                Next

            End With
            
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Three rows: the user by "LoginId", the form description by "FormName", then the date-range
    ''' checkbox.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_AuditTrial(ByRef sFormName As String, ByRef cboUser As DrateTix.FMerge_LookUp, ByRef cboFormDesc As DrateTix.FMerge_LookUp, _
                                                    ByRef chkDateRange As System.Windows.Forms.CheckBox)
        ' Two lookups with different field names, then one checkbox in row 3.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                for icount as integer = 1 to 3
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            ' The user is stored by "LoginId". The group-file variant uses the
                            ' same field for its single row.
                            gs_AsignFMerge_LookUpData(cboUser, tb, iRowCnt, "LoginId")
                        Case 2
                            ' "FormName" here is the lookup's field argument. The row's own
                            ' FormName column was already set to sFormName three lines up.
                            gs_AsignFMerge_LookUpData(cboFormDesc, tb, iRowCnt, "FormName")
                        Case 3
                            ' The date-range checkbox is the last row. Only its checked state is
                            ' saved here, through the checkbox helper.
                            gs_AsignCheckBoxRadioButtonData(chkDateRange, tb, iRowCnt)
                    End Select
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' One row, the user lookup by "LoginId".
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_AuditTrial_GroupFile(ByRef sFormName As String, ByRef cboUser As DrateTix.FMerge_LookUp)
        ' Saves a single row, the same user lookup as row 1 of gs_Save_Rpt_Reports_AuditTrial.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                for icount as integer = 1 to 1
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            ' Row 1 holds the user by "LoginId", with the same field argument as
                            ' the main audit trail layout.
                            gs_AsignFMerge_LookUpData(cboUser, tb, iRowCnt, "LoginId")
                    End Select
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Two rows: the group by "Fin_BudgetReportingCode", then the multiple-period checkbox.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_BudgetJr_RptGrp_OmittedErrorTrack(ByRef sFormName As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef chkMultiplePeriod As System.Windows.Forms.CheckBox)

        ' A budget journal layout: the group lookup followed by one checkbox.
        Try

            dim tb as new DataTable
            dim iRowCnt as integer
            iRowCnt = 0
            dim bIsSave as boolean = true
            tb = gf_retrieveDataSetTable(bIsSave)

            gs_DeleteExistingData(tb, sFormName)


            With tb
                for icount as integer = 1 to 2
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            ' The group uses "Fin_BudgetReportingCode", the same field the budget
                            ' CompareTB and Graph methods use for cboGroup.
                            gs_AsignFMerge_LookUpData(cboGroup, tb, iRowCnt, "Fin_BudgetReportingCode")
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(chkMultiplePeriod, tb, iRowCnt)
                    End Select
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Nine rows for the key financial data balance sheet report: the four period options, the
    ''' reporting group, entity and level, the two checkboxes; then the ticked report lines.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_KeyFinancialData_BS(ByRef sFormName As String, ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                      ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, ByRef rdAnalysisQuarterly As System.Windows.Forms.RadioButton, _
                                                      ByRef rdAnalysisComparison As System.Windows.Forms.RadioButton, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                      ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                                      ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                                      ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry)
        Try
            ' The literal True and False pick the settings and detail tables, the same choice the
            ' Graph method makes through its bIsSave variable.
            Dim tb As DataTable = gf_retrieveDataSetTable(True)
            Dim tbDetail As DataTable = gf_retrieveDataSetTable(False)
            Dim iRowCnt As Integer
            ' Both tables are cleared before the loop, so a failure inside the loop leaves the
            ' detail table empty for this form.
            gs_DeleteExistingData(tb, sFormName)
            gs_DeleteExistingData(tbDetail, sFormName)

            With tb
                ' Nine passes for Cases 1 to 9: four radio buttons, three lookups, then the two
                ' checkboxes.
                For icount As Integer = 1 To 9
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, tb, iRowCnt)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, tb, iRowCnt)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, tb, iRowCnt)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, tb, iRowCnt)
                        Case 5
                            ' The group is stored by "Fin_BI_ReportingCode", not the
                            ' "Fin_BudgetReportingCode" used by the budget reports.
                            gs_AsignFMerge_LookUpData(cboGroup, tb, iRowCnt, "Fin_BI_ReportingCode")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 7
                            gs_AsignFMerge_LookUpData(cboLevel, tb, iRowCnt, "ParameterID")
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, tb, iRowCnt)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, tb, iRowCnt)
                    End Select
                Next
            End With
            ' Same grid save as the Graph method, but with "Fin_BI_KeyFinancial_Item_Code" as the
            ' last argument instead of "Fin_CustomReport".
            gf_SaveDataTableDetail(dgReportList, "Select", tbDetail, sFormName, "Fin_BI_KeyFinancial_Item_Code")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fourteen rows for the key financial data income statement report: the eight period and
    ''' analysis options, the reporting group, entity and level, the two checkboxes; then the ticked
    ''' report lines.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_KeyFinancialData_IS(ByRef sFormName As String, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                                      ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                      ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, ByRef rdAnalysisQuarterly As System.Windows.Forms.RadioButton, _
                                                      ByRef rdAnalysisComparison As System.Windows.Forms.RadioButton, ByRef rdAnalysisComparisonYTD As System.Windows.Forms.RadioButton, _
                                                      ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                      ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                                      ByRef chkShowDetail As System.Windows.Forms.CheckBox, ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry, _
                                                      ByRef rdMultipleQuarter As System.Windows.Forms.RadioButton)
        ' Same structure as gs_Save_Rpt_KeyFinancialData_BS, with four more radio buttons in front
        ' of the lookups.
        Try
            Dim tb As DataTable = gf_retrieveDataSetTable(True)
            Dim tbDetail As DataTable = gf_retrieveDataSetTable(False)
            Dim iRowCnt As Integer
            gs_DeleteExistingData(tb, sFormName)
            gs_DeleteExistingData(tbDetail, sFormName)

            With tb
                ' The loop appends thirteen rows, one for each of Cases 1 to 13. The grid is saved
                ' separately into tbDetail afterwards.
                For icount As Integer = 1 To 13
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, tb, iRowCnt)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, tb, iRowCnt)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, tb, iRowCnt)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, tb, iRowCnt)
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, tb, iRowCnt)
                        Case 6
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, tb, iRowCnt)
                        Case 7
                            ' rdMultipleQuarter is the last parameter but is saved in row 7,
                            ' before rdAnalysisComparisonYTD in row 8.
                            gs_AsignCheckBoxRadioButtonData(rdMultipleQuarter, tb, iRowCnt)
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparisonYTD, tb, iRowCnt)
                        Case 9
                            ' The four extra radio rows push group, entity and level to rows 9 to
                            ' 11, against rows 5 to 7 in the balance sheet layout.
                            gs_AsignFMerge_LookUpData(cboGroup, tb, iRowCnt, "Fin_BI_ReportingCode")
                        Case 10
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 11
                            gs_AsignFMerge_LookUpData(cboLevel, tb, iRowCnt, "ParameterID")
                        Case 12
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, tb, iRowCnt)
                        Case 13
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, tb, iRowCnt)
                    End Select
                Next
            End With
            ' The detail rows use the same key field as the balance sheet method,
            ' "Fin_BI_KeyFinancial_Item_Code".
            gf_SaveDataTableDetail(dgReportList, "Select", tbDetail, sFormName, "Fin_BI_KeyFinancial_Item_Code")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Four rows: the reporting group, the select-all checkbox and the key financial data item,
    ''' written as for the omitted error track report, then the entity. The period is not saved.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_KeyFinancialData_ErrorTrackReconciliation(ByRef sFormName As String, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                                            ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkSelectAll As System.Windows.Forms.CheckBox, _
                                                                            ByRef cboKeyFinancialDataSetup As DrateTix.FMerge_LookUp)
        ' This call clears the form's rows and writes rows 1 to 3. It sits outside this method's
        ' Try, but the called method handles its own exceptions, so nothing is raised from here.
        gs_Save_Rpt_KeyFinancialData_RptGrp_OmittedErrorTrack(sFormName, cboGroup, chkSelectAll, cboKeyFinancialDataSetup)
        Try
            ' The table is fetched again. The entity row follows the three rows above only if
            ' gf_retrieveDataSetTable returns the same table both times.
            Dim tb As DataTable = gf_retrieveDataSetTable(True)
            ' No delete runs before this append; the clearing done by the call above is what keeps
            ' earlier rows for this form out.
            tb.Rows.Add()
            Dim iRowCnt As Integer = tb.Rows.Count - 1
            tb.Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
            tb.Rows(iRowCnt).Item("GroupCode") = gCompanyCode
            tb.Rows(iRowCnt).Item("FormName") = sFormName
            ' Entity becomes the fourth row, stored by "Fin_Entity_Main_Code", after the three
            ' rows from the shared layout.
            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Three rows: the reporting group, the select-all checkbox and the key financial data item.
    ''' The period is not saved.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_KeyFinancialData_RptGrp_OmittedErrorTrack(ByRef sFormName As String, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                                            ByRef chkSelectAll As System.Windows.Forms.CheckBox, ByRef cboKeyFinancialDataSetup As DrateTix.FMerge_LookUp)
        ' Only the main settings table is used. This report saves no grid, so no detail table is
        ' fetched or cleared.
        Try
            Dim tb As DataTable = gf_retrieveDataSetTable(True)
            Dim iRowCnt As Integer
            ' Clearing here also serves gs_Save_Rpt_KeyFinancialData_ErrorTrackReconciliation,
            ' which calls this method before adding its entity row.
            gs_DeleteExistingData(tb, sFormName)

            With tb
                For icount As Integer = 1 To 3
                    .Rows.Add()
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    Select Case icount
                        Case 1
                            ' The group uses "Fin_BI_ReportingCode", as in the two other key
                            ' financial data methods.
                            gs_AsignFMerge_LookUpData(cboGroup, tb, iRowCnt, "Fin_BI_ReportingCode")
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(chkSelectAll, tb, iRowCnt)
                        Case 3
                            ' The item lookup stores "Fin_BI_KeyFinancial_Item_Code", the same key
                            ' the balance sheet and income statement methods use for their grid
                            ' rows.
                            gs_AsignFMerge_LookUpData(cboKeyFinancialDataSetup, tb, iRowCnt, "Fin_BI_KeyFinancial_Item_Code")
                    End Select
                Next
            End With
        Catch ex As Exception
            ' When this method runs inside the reconciliation save, an error here is reported, but
            ' the caller still goes on to append its entity row.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

 
#End Region

End Class
