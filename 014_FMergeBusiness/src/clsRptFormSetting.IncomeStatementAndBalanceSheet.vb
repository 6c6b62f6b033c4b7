' Saves the current option choices of several financial report forms by turning each option
' control into one row of a settings table. Each method gets a table from
' gf_retrieveDataSetTable(True), clears it for the form with gs_DeleteExistingData, then appends a
' fixed count of rows, each stamped with the network flag, company code and form name. Each row is
' then handed to a helper for either a radio/check box or a lookup. Four methods also get a second
' table with False, clear it the same way and pass the report grid to gf_SaveDataTableDetail. Any
' exception goes to gclsError.gf_ErrorHandler and is not rethrown.
Option Explicit On

Imports DrateTix
Imports System.Windows
Imports MelbeTor
Imports FMergeControl


Partial Public Class clsRptFormSetting

#Region "Balance Sheet OBTB Setting"

    ''' <summary>
    ''' Stores three setting rows for the OBTB form: entity lookup, level lookup and the remove-zero
    ''' check box. It takes no report grid and never calls gf_SaveDataTableDetail, so only the
    ''' dtCustRpt rows are written here. The parameters are ByRef, but this method itself never
    ''' reassigns them; it only passes them on.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_OBTB(ByRef sFormName As String, ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox)

        Dim dtCustRpt As System.Data.DataTable
        Dim dtDetail As System.Data.DataTable
        Dim i, iRowIndex As Integer
        Dim bClear As Boolean
        Try
            dtCustRpt = New System.Data.DataTable
            dtDetail = New System.Data.DataTable

            iRowIndex = 0

            bClear = True
            ' The True flag selects the main settings table; the other methods pass False for the
            ' detail table. Whatever gf_retrieveDataSetTable returns replaces the empty DataTable
            ' created just above.
            dtCustRpt = gf_retrieveDataSetTable(bClear)

            ' Runs before any row is appended, so the form's previous rows are cleared first and
            ' the rows added below stand as its new setting set. Reversing the order would let the
            ' delete step act on the rows just written.
            gs_DeleteExistingData(dtCustRpt, sFormName)

            ' ==========================================================
            ' 			Save default setting 
            ' ==========================================================
            With dtCustRpt
                ' The loop counter fixes the order of the rows. Row 1 is the entity, row 2 the
                ' level and row 3 the check box. Changing the upper bound without adding a
                ' matching Case would append a stamped row that gets no control value.
                For i = 1 To 3
                    .Rows.Add()
                    ' The index is taken from the row just added, not from i. If the table already
                    ' holds 4 rows when the loop starts, the three new rows get indexes 4, 5 and
                    ' 6.
                    iRowIndex = .Rows.Count() - 1
                    ' Every row carries these three key values before its control-specific data is
                    ' filled in, so all rows written in one call share one form name and company
                    ' code.
                    .Rows(iRowIndex)("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowIndex)("GroupCode") = gCompanyCode
                    .Rows(iRowIndex)("FormName") = sFormName

                    Select Case i
                        Case 1
                            ' The last argument is the column name passed to the lookup helper.
                            ' Entity lookups use "Fin_Entity_Main_Code" throughout this file.
                            gs_AsignFMerge_LookUpData(cboEntity, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 2
                            ' Level and detail lookups pass "ParameterID" instead of the entity
                            ' code column.
                            gs_AsignFMerge_LookUpData(cboLevel, dtCustRpt, iRowIndex, "ParameterID")
                        Case 3
                            ' Check boxes and radio buttons share one helper, which takes only the
                            ' control, the table and the row index.
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtCustRpt, iRowIndex)
                    End Select
                Next
            End With

        Catch ex As Exception
            ' The exception is handled here and not rethrown, so the caller returns normally even
            ' if the delete or any row assignment failed partway.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

#Region "Income Statement Setting"
    ''' <summary>
    ''' Saves the Income Statement form as 15 setting rows: eight radio buttons, four lookups and
    ''' three check boxes. It then saves the report grid's rows through gf_SaveDataTableDetail.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_IS(ByRef sFormName As String, _
                                              ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                              ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                              ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisQuarterly As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisComparison As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisComparisonYTD As System.Windows.Forms.RadioButton, _
                                              ByRef cboGroup As FMerge_LookUp, _
                                              ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboLevel As FMerge_LookUp, _
                                              ByRef cboDetails As FMerge_LookUp, _
                                              ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                              ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                              ByRef dgReportList As FMerge_DataGridViewEntry, _
                                              ByRef chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox, _
                                              ByRef rdMultipleQuarterly As System.Windows.Forms.RadioButton)

        Dim dtCustRpt As System.Data.DataTable
        Dim dtDetail As System.Data.DataTable
        Dim i, iRowIndex As Integer
        Dim bClear As Boolean
        Try
            dtCustRpt = New System.Data.DataTable
            dtDetail = New System.Data.DataTable

            iRowIndex = 0

            ' -- get without structure --
            bClear = True
            ' The main table holds one row per option control; the detail table fetched next with
            ' False receives the grid's rows.
            dtCustRpt = gf_retrieveDataSetTable(bClear)
            bClear = False
            dtDetail = gf_retrieveDataSetTable(bClear)

            ' Both tables are cleared for this form before anything new is added, so saving twice
            ' leaves one set of rows, not two.
            gs_DeleteExistingData(dtCustRpt, sFormName)
            gs_DeleteExistingData(dtDetail, sFormName)
            ' ==========================================================
            ' 			Save default setting 
            ' ==========================================================
            With dtCustRpt
                ' The Case numbers below set the row order. In this method rdMultipleQuarterly is
                ' row 7, ahead of rdAnalysisComparisonYTD at row 8. Parameter order does not set
                ' row order.
                For i = 1 To 15
                    .Rows.Add()
                    iRowIndex = .Rows.Count() - 1
                    .Rows(iRowIndex)("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowIndex)("GroupCode") = gCompanyCode
                    .Rows(iRowIndex)("FormName") = sFormName

                    ' Each pass handles exactly one control, so with 15 passes the table gains 15
                    ' rows, for example indexes 0 to 14 when it starts empty.
                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtCustRpt, iRowIndex)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtCustRpt, iRowIndex)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtCustRpt, iRowIndex)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dtCustRpt, iRowIndex)
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, dtCustRpt, iRowIndex)
                        Case 6
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, dtCustRpt, iRowIndex)
                        Case 7
                            ' rdMultipleQuarterly is the last parameter in the signature, yet it
                            ' is written seventh. Moving this case changes which row index holds
                            ' that control.
                            gs_AsignCheckBoxRadioButtonData(rdMultipleQuarterly, dtCustRpt, iRowIndex)
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparisonYTD, dtCustRpt, iRowIndex)
                        Case 9
                            ' cboGroup and cboEntity both pass "Fin_Entity_Main_Code". Their rows
                            ' are told apart only by their position in the sequence.
                            gs_AsignFMerge_LookUpData(cboGroup, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 10
                            gs_AsignFMerge_LookUpData(cboEntity, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 11
                            gs_AsignFMerge_LookUpData(cboLevel, dtCustRpt, iRowIndex, "ParameterID")
                        Case 12
                            gs_AsignFMerge_LookUpData(cboDetails, dtCustRpt, iRowIndex, "ParameterID")
                        Case 13
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtCustRpt, iRowIndex)
                        Case 14
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtCustRpt, iRowIndex)
                        Case 15
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dtCustRpt, iRowIndex)
                    End Select
                Next
            End With
            ' Runs only after all 15 setting rows exist. It passes the grid, the "Select"
            ' argument, the cleared detail table, the form name and "Fin_CustomReport". An
            ' exception in the loop above skips this call entirely.
            gf_SaveDataTableDetail(dgReportList, "Select", dtDetail, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            ' Errors from either the setting rows or the grid save end up here. Rows already
            ' appended before the failure stay in the tables.
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub

    ''' <summary>
    ''' Saves the Income Statement TB form as 9 setting rows: four radio buttons, two lookups and
    ''' three check boxes. It then saves the report grid the same way the Income Statement method
    ''' does.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_ISTB(ByRef sFormName As String, _
                                              ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                              ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                              ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, _
                                              ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboLevel As FMerge_LookUp, _
                                              ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                              ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                              ByRef dgReportList As FMerge_DataGridViewEntry, _
                                              ByRef chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox)
        Dim dtCustRpt As System.Data.DataTable
        Dim dtDetail As System.Data.DataTable

        Dim i, iRowIndex As Integer
        Dim bClear As Boolean
        Try
            dtCustRpt = New System.Data.DataTable
            dtDetail = New System.Data.DataTable

            iRowIndex = 0

            ' -- get without structure --
            bClear = True
            dtCustRpt = gf_retrieveDataSetTable(bClear)
            bClear = False
            ' As in the other methods, False fetches the detail table that gf_SaveDataTableDetail
            ' fills at the end.
            dtDetail = gf_retrieveDataSetTable(bClear)

            gs_DeleteExistingData(dtCustRpt, sFormName)
            gs_DeleteExistingData(dtDetail, sFormName)

            ' ==========================================================
            ' 			Save default setting 
            ' ==========================================================
            With dtCustRpt
                ' Nine passes give nine rows. There is no group or details lookup here, so the
                ' entity is row 5 and the level is row 6.
                For i = 1 To 9
                    .Rows.Add()
                    iRowIndex = .Rows.Count() - 1
                    .Rows(iRowIndex)("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowIndex)("GroupCode") = gCompanyCode
                    .Rows(iRowIndex)("FormName") = sFormName

                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtCustRpt, iRowIndex)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtCustRpt, iRowIndex)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtCustRpt, iRowIndex)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dtCustRpt, iRowIndex)
                        Case 5
                            ' Entity and level lookups sit between the radio buttons and the check
                            ' boxes. That places chkCustomDetailTotalOnly last, at row 9.
                            gs_AsignFMerge_LookUpData(cboEntity, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboLevel, dtCustRpt, iRowIndex, "ParameterID")
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtCustRpt, iRowIndex)
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtCustRpt, iRowIndex)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dtCustRpt, iRowIndex)
                    End Select
                Next
            End With
            ' The grid is saved after the setting rows, using the same "Select" and
            ' "Fin_CustomReport" arguments as the other grid-saving methods.
            gf_SaveDataTableDetail(dgReportList, "Select", dtDetail, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the Income Statement year-range form as 11 setting rows: three radio buttons, four
    ''' lookups and four check boxes. The extra check box, chkYearLeft, is specific to this method.
    ''' The report grid is saved afterwards.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_ISYearRange(ByRef sFormName As String, _
                                                      ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                                      ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                                      ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                      ByRef cboGroup As FMerge_LookUp, _
                                                      ByRef cboEntity As FMerge_LookUp, _
                                                      ByRef cboLevel As FMerge_LookUp, _
                                                      ByRef cboDetails As FMerge_LookUp, _
                                                      ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                                      ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                                      ByRef chkYearLeft As System.Windows.Forms.CheckBox, _
                                                      ByRef dgReportList As FMerge_DataGridViewEntry, _
                                                      ByRef chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox)
        Dim dtCustRpt As System.Data.DataTable
        Dim dtDetail As System.Data.DataTable
        Dim i, iRowIndex As Integer
        Dim bClear As Boolean
        Try
            dtCustRpt = New System.Data.DataTable
            dtDetail = New System.Data.DataTable

            iRowIndex = 0

            ' -- get without structure --
            bClear = True
            dtCustRpt = gf_retrieveDataSetTable(bClear)
            bClear = False
            dtDetail = gf_retrieveDataSetTable(bClear)

            gs_DeleteExistingData(dtCustRpt, sFormName)
            gs_DeleteExistingData(dtDetail, sFormName)

            ' ==========================================================
            ' 			Save default setting 
            ' ==========================================================
            With dtCustRpt
                ' Eleven passes give eleven rows. The first new row takes the year-to-period radio
                ' button, and the eleventh takes chkCustomDetailTotalOnly.
                For i = 1 To 11
                    .Rows.Add()
                    iRowIndex = .Rows.Count() - 1
                    .Rows(iRowIndex)("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowIndex)("GroupCode") = gCompanyCode
                    .Rows(iRowIndex)("FormName") = sFormName

                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtCustRpt, iRowIndex)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtCustRpt, iRowIndex)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtCustRpt, iRowIndex)
                        Case 4
                            ' The group lookup comes directly after the three radio buttons here.
                            ' In the Income Statement method it is row 9, so the same control sits
                            ' at different positions in different forms.
                            gs_AsignFMerge_LookUpData(cboGroup, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboEntity, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboLevel, dtCustRpt, iRowIndex, "ParameterID")
                        Case 7
                            gs_AsignFMerge_LookUpData(cboDetails, dtCustRpt, iRowIndex, "ParameterID")
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtCustRpt, iRowIndex)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtCustRpt, iRowIndex)
                        Case 10
                            ' chkYearLeft sits between chkShowDetail and chkCustomDetailTotalOnly,
                            ' so adding or removing it shifts the final row's position.
                            gs_AsignCheckBoxRadioButtonData(chkYearLeft, dtCustRpt, iRowIndex)
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dtCustRpt, iRowIndex)
                    End Select
                Next
            End With
            ' This call is reached only if every setting row was assigned without an exception.
            gf_SaveDataTableDetail(dgReportList, "Select", dtDetail, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "Comprehensive Statement"
    ''' <summary>
    ''' Saves the comprehensive income form as 13 setting rows: seven radio buttons plus
    ''' rdMultipleQuarterly, three lookups and two check boxes. It takes no report grid, and
    ''' dtDetail is cleared for the form but receives no new rows here.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_StatementOfComprehensiveIncome(ByRef sFormName As String, _
                                              ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                              ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                              ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisQuarterly As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisComparison As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisComparisonYTD As System.Windows.Forms.RadioButton, _
                                              ByRef cboGroup As FMerge_LookUp, _
                                              ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboLevel As FMerge_LookUp, _
                                              ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                              ByRef chkShowDetail As System.Windows.Forms.CheckBox,
                                              ByRef rdMultipleQuarterly As System.Windows.Forms.RadioButton)
        Dim dtCustRpt As System.Data.DataTable
        Dim dtDetail As System.Data.DataTable
        Dim i, iRowIndex As Integer
        Dim bClear As Boolean
        Try
            dtCustRpt = New System.Data.DataTable
            dtDetail = New System.Data.DataTable

            iRowIndex = 0

            ' -- get without structure --
            bClear = True
            dtCustRpt = gf_retrieveDataSetTable(bClear)
            bClear = False
            dtDetail = gf_retrieveDataSetTable(bClear)

            gs_DeleteExistingData(dtCustRpt, sFormName)
            ' The detail table is still cleared for this form, even though this method adds
            ' nothing to it.
            gs_DeleteExistingData(dtDetail, sFormName)
            ' ==========================================================
            ' 			Save default setting 
            ' ==========================================================
            With dtCustRpt
                ' Thirteen passes give thirteen rows. Unlike the Income Statement method,
                ' rdMultipleQuarterly is written last, as row 13, after the check boxes.
                For i = 1 To 13
                    .Rows.Add()
                    iRowIndex = .Rows.Count() - 1
                    .Rows(iRowIndex)("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowIndex)("GroupCode") = gCompanyCode
                    .Rows(iRowIndex)("FormName") = sFormName

                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtCustRpt, iRowIndex)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtCustRpt, iRowIndex)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtCustRpt, iRowIndex)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dtCustRpt, iRowIndex)
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, dtCustRpt, iRowIndex)
                        Case 6
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, dtCustRpt, iRowIndex)
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparisonYTD, dtCustRpt, iRowIndex)
                        Case 8
                            ' Group and entity both use the entity code column, as elsewhere in
                            ' this file. There is no details lookup in this form.
                            gs_AsignFMerge_LookUpData(cboGroup, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 9
                            gs_AsignFMerge_LookUpData(cboEntity, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 10
                            gs_AsignFMerge_LookUpData(cboLevel, dtCustRpt, iRowIndex, "ParameterID")
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtCustRpt, iRowIndex)
                        Case 12
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtCustRpt, iRowIndex)
                        Case 13
                            ' This is the final row. A caller reading rows back by position would
                            ' find this control at the 13th new row for this form.
                            gs_AsignCheckBoxRadioButtonData(rdMultipleQuarterly, dtCustRpt, iRowIndex)
                    End Select
                Next
            End With

        Catch ex As Exception
            ' Failures are reported through the shared handler and the method returns without
            ' rethrowing.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region
#Region "BS Setting"

    ''' <summary>
    ''' Saves the Balance Sheet form as 11 setting rows: four radio buttons, four lookups and three
    ''' check boxes. It then saves the report grid.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_BS(ByRef sFormName As String, _
                                              ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisQuarterly As System.Windows.Forms.RadioButton, _
                                              ByRef rdAnalysisComparison As System.Windows.Forms.RadioButton, _
                                              ByRef cboGroup As FMerge_LookUp, _
                                              ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboDetails As FMerge_LookUp, _
                                              ByRef cboLevel As FMerge_LookUp, _
                                              ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                              ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                              ByRef dgReportList As FMerge_DataGridViewEntry, _
                                              ByRef chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox)

        Dim dtCustRpt As System.Data.DataTable
        Dim dtDetail As System.Data.DataTable
        Dim i, iRowIndex As Integer
        Dim bClear As Boolean
        Try
            dtCustRpt = New System.Data.DataTable
            dtDetail = New System.Data.DataTable

            iRowIndex = 0

            ' -- get without structure --
            bClear = True
            dtCustRpt = gf_retrieveDataSetTable(bClear)
            bClear = False
            dtDetail = gf_retrieveDataSetTable(bClear)

            gs_DeleteExistingData(dtCustRpt, sFormName)
            gs_DeleteExistingData(dtDetail, sFormName)
            ' ==========================================================
            ' 			Save default setting 
            ' ==========================================================
            With dtCustRpt
                ' Eleven passes give eleven rows. The year-to-date radio button is the first row,
                ' because this form has no year-to-period or year-to-quarter choice.
                For i = 1 To 11
                    .Rows.Add()
                    iRowIndex = .Rows.Count() - 1
                    .Rows(iRowIndex)("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowIndex)("GroupCode") = gCompanyCode
                    .Rows(iRowIndex)("FormName") = sFormName

                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtCustRpt, iRowIndex)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dtCustRpt, iRowIndex)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, dtCustRpt, iRowIndex)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, dtCustRpt, iRowIndex)
                        Case 5
                            gs_AsignFMerge_LookUpData(cboGroup, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboEntity, dtCustRpt, iRowIndex, "Fin_Entity_Main_Code")
                        Case 7
                            ' cboLevel is written as row 7 even though cboDetails comes before it
                            ' in the parameter list. Row order follows these cases, not the
                            ' signature.
                            gs_AsignFMerge_LookUpData(cboLevel, dtCustRpt, iRowIndex, "ParameterID")
                        Case 8
                            ' cboDetails follows at row 8 and uses the same "ParameterID" column
                            ' as the level lookup.
                            gs_AsignFMerge_LookUpData(cboDetails, dtCustRpt, iRowIndex, "ParameterID")
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtCustRpt, iRowIndex)
                        Case 10
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtCustRpt, iRowIndex)
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dtCustRpt, iRowIndex)
                    End Select
                Next
            End With
            ' As in the Income Statement methods, the grid's rows are saved into the detail table
            ' after all the setting rows are appended.
            gf_SaveDataTableDetail(dgReportList, "Select", dtDetail, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            ' Any exception from the retrieve, delete, row or grid steps lands here, and the
            ' method returns normally afterwards.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region


End Class
