' Shared subs turn the state of a report form's radio buttons, check boxes and lookups into rows
' of the table that gf_retrieveDataSetTable(True) returns, tagged with sFormName. Each sub first
' calls gs_DeleteExistingData with that name. It then appends a fixed number of rows, one per
' control, stamping each with clsData.bIsNetwork, gCompanyCode and sFormName before
' gs_AsignCheckBoxRadioButtonData or gs_AsignFMerge_LookUpData fills in the control's value. The
' balance sheet and primary segment subs also clear the table from gf_retrieveDataSetTable(False)
' and pass the report grid to gf_SaveDataTableDetail against it. Row order follows the loop
' counter, so moving a Case changes which row a control lands in.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsRptFormSetting
    '----- Saving the form value which user setting into table Rpt_FormSetting
    'BalanceSheet V(ForexRev) on 7 Apr 2015
    'BalanceSheet Yearly on 14 June 2016
    Public Shared Sub gs_Save_Rpt_Reports_BSForex(ByRef sFormName As String, ByRef rdYearToDate As RadioButton, ByRef rdAnalysisYearly As RadioButton, ByRef cboEntity As FMerge_LookUp, _
                              ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                              ByRef dgReportList As FMerge_DataGridViewEntry, ByRef chkCustomDetailTotalOnly As CheckBox)
        ' gs_Save_Rpt_Reports_BSForex writes seven option rows for sFormName into the table
        ' returned for True. It then passes dgReportList to gf_SaveDataTableDetail with the table
        ' returned for False. Any exception is reported here and not passed to the caller.
        Try
            Dim dt As DataTable
            Dim dt_CR As DataTable
            Dim j As Integer
            Dim i As Integer

            dt = New DataTable
            dt_CR = New DataTable
            j = 0
            ' Both tables are fetched before either is cleared, so the two gs_DeleteExistingData
            ' calls below each work on a table already in hand.
            dt = gf_retrieveDataSetTable(True)
            dt_CR = gf_retrieveDataSetTable(False)

            ' The delete runs with sFormName before any row is appended, so whatever it removes
            ' can never include the rows this call is about to write.
            gs_DeleteExistingData(dt, sFormName)
            gs_DeleteExistingData(dt_CR, sFormName)

            With dt
                ' The counter only picks which control fills the current row; the seven passes
                ' append rdYearToDate through chkCustomDetailTotalOnly in the order the Cases list
                ' them.
                For i = 1 To 7 Step 1
                    .Rows.Add()
                    ' Rows.Add() appends at the end, so Count - 1 is the new row's index. For
                    ' example, if 2 rows remain after the delete, the first pass makes Count 3 and
                    ' j = 2, and the seventh pass gives j = 8.
                    j = .Rows.Count - 1

                    ' These three columns are set on every row before the control-specific helper
                    ' runs, so each row carries the network flag, company code and form name
                    ' whichever helper fills the rest.
                    .Rows(j).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(j).Item("GroupCode") = gCompanyCode
                    .Rows(j).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            ' Radio buttons and check boxes share one helper; j is passed so it
                            ' writes into the row just appended rather than any earlier one.
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dt, j)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dt, j)
                        Case 3
                            ' The last argument is a column name for the lookup helper: entity
                            ' lookups pass Fin_Entity_Main_Code, while level-style lookups pass
                            ' ParameterID.
                            gs_AsignFMerge_LookUpData(cboEntity, dt, j, "Fin_Entity_Main_Code")
                        Case 4
                            gs_AsignFMerge_LookUpData(cboLevel, dt, j, "ParameterID")
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, j)
                        Case 6
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dt, j)
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dt, j)
                    End Select
                Next
            End With 'For Table dt (BEGIN and END)

            'Save dt_CR
            gf_SaveDataTableDetail(dgReportList, "Select", dt_CR, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            ' The exception is handed to the shared handler with True and not rethrown. A failure
            ' part way through the loop leaves any rows already appended in dt, and
            ' gf_SaveDataTableDetail is then skipped.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as the BSForex sub, with eight rows instead of seven. Group, entity,
    ''' level and details lookups plus chkYearLeft replace the two period radio buttons, and
    ''' dgReportList still goes to gf_SaveDataTableDetail against the False table.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_BSYearRange(ByRef sFormName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboDetails As FMerge_LookUp, _
                          ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkYearLeft As CheckBox, _
                          ByRef dgReportList As FMerge_DataGridViewEntry, ByRef chkCustomDetailTotalOnly As CheckBox)
        Try
            Dim dt As DataTable
            Dim dt_CR As DataTable
            Dim j As Integer
            Dim i As Integer

            dt = New DataTable
            dt_CR = New DataTable
            j = 0
            dt = gf_retrieveDataSetTable(True)
            dt_CR = gf_retrieveDataSetTable(False)

            ' Both tables are cleared for sFormName before dt gets its eight new rows and before
            ' the grid save runs against dt_CR.
            gs_DeleteExistingData(dt, sFormName)
            gs_DeleteExistingData(dt_CR, sFormName)

            With dt
                ' Cases 1 to 4 are lookups and 5 to 8 are check boxes. cboLevel is stored in pass
                ' 3, ahead of cboDetails in pass 4, even though the parameter list names
                ' cboDetails first.
                For i = 1 To 8 Step 1
                    .Rows.Add()
                    j = .Rows.Count - 1

                    .Rows(j).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(j).Item("GroupCode") = gCompanyCode
                    .Rows(j).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            ' cboGroup and cboEntity pass the same column name, so their two rows
                            ' are told apart by position: group is row 1 and entity row 2 of this
                            ' block.
                            gs_AsignFMerge_LookUpData(cboGroup, dt, j, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboEntity, dt, j, "Fin_Entity_Main_Code")
                        Case 3
                            gs_AsignFMerge_LookUpData(cboLevel, dt, j, "ParameterID")
                        Case 4
                            ' cboDetails uses ParameterID just like cboLevel, so the row order
                            ' again is what separates them.
                            gs_AsignFMerge_LookUpData(cboDetails, dt, j, "ParameterID")
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, j)
                        Case 6
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dt, j)
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(chkYearLeft, dt, j)
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(chkCustomDetailTotalOnly, dt, j)
                    End Select
                Next
            End With 'For Table dt (BEGIN and END)

            'Save dt_CR
            gf_SaveDataTableDetail(dgReportList, "Select", dt_CR, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            ' As in the other subs, the catch ends the call quietly after reporting, and the
            ' caller cannot tell whether the save finished.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    'CashFlowStatement on 13 Nov 2015
    Public Shared Sub gs_Save_Rpt_Reports_CF(ByRef sFormName As String, ByRef rdYearToDate As RadioButton, ByRef rdAnalysisYearly As RadioButton, ByRef rdAnalysisQuarterly As RadioButton, ByRef rdAnalysisComparison As RadioButton, _
                          ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef cboMethod As FMerge_LookUp, ByRef chkAll As CheckBox, _
                                             ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox)
        ' Writes eighteen rows to the True table only. Unlike the balance sheet subs, this sub
        ' neither fetches nor clears the False table and makes no grid save.
        Try
            Dim dt As DataTable
            Dim j As Integer
            Dim i As Integer

            dt = New DataTable
            j = 0
            dt = gf_retrieveDataSetTable(True)

            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' Cases 1 to 4 are the period radio buttons, 5 to 8 lookups, 9 chkAll, and 10 to
                ' 18 the nine interco boxes. chkIntercoCFn therefore lands in pass n + 9; for
                ' example, chkIntercoCF5 goes in pass 14, the fifth row from the end of the block.
                For i = 1 To 18 Step 1
                    .Rows.Add()
                    j = .Rows.Count - 1

                    .Rows(j).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(j).Item("GroupCode") = gCompanyCode
                    .Rows(j).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dt, j)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dt, j)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, dt, j)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, dt, j)
                        Case 5
                            ' Group and entity both pass Fin_Entity_Main_Code, and level and
                            ' method both pass ParameterID, so each pair is separated only by its
                            ' pass number.
                            gs_AsignFMerge_LookUpData(cboGroup, dt, j, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboEntity, dt, j, "Fin_Entity_Main_Code")
                        Case 7
                            gs_AsignFMerge_LookUpData(cboLevel, dt, j, "ParameterID")
                        Case 8
                            gs_AsignFMerge_LookUpData(cboMethod, dt, j, "ParameterID")
                        Case 9
                            ' chkAll is stored in its own row. This sub does not use it to set or
                            ' skip the nine interco rows, so every box's state is written as it
                            ' stands.
                            gs_AsignCheckBoxRadioButtonData(chkAll, dt, j)
                        Case 10
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF1, dt, j)
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF2, dt, j)
                        Case 12
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF3, dt, j)
                        Case 13
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF4, dt, j)
                        Case 14
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF5, dt, j)
                        Case 15
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF6, dt, j)
                        Case 16
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF7, dt, j)
                        Case 17
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF8, dt, j)
                        Case 18
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF9, dt, j)
                    End Select
                Next
            End With 'For Table dt (BEGIN and END)
        Catch ex As Exception
            ' Errors are reported through the shared handler, and any of the eighteen rows already
            ' appended stay in dt.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Stores eight rows in the True table only: two radio buttons, then four lookups, then two
    ''' check boxes.
    ''' </summary>
    Public Shared Sub gs_Rpt_Reports_ProofOfMinorityInterest(ByRef sFormName As String, ByRef rbtnDirect As RadioButton, ByRef rbtnFixed As RadioButton, _
                          ByRef cboPercentageShareholding As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                          ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, _
                          ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox)
        Try
            Dim dt As DataTable
            Dim j As Integer
            Dim i As Integer

            dt = New DataTable
            j = 0
            dt = gf_retrieveDataSetTable(True)

            ' Only one table is fetched and cleared here, since this sub has no grid to save.
            gs_DeleteExistingData(dt, sFormName)

            With dt
                For i = 1 To 8 Step 1
                    .Rows.Add()
                    ' Same index rule as elsewhere: the newly appended row is always the last one,
                    ' at Count - 1.
                    j = .Rows.Count - 1

                    .Rows(j).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(j).Item("GroupCode") = gCompanyCode
                    .Rows(j).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rbtnDirect, dt, j)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rbtnFixed, dt, j)
                        Case 3
                            ' cboPercentageShareholding is the only lookup in this file that
                            ' passes Type as the column name; every other lookup passes
                            ' Fin_Entity_Main_Code or ParameterID.
                            gs_AsignFMerge_LookUpData(cboPercentageShareholding, dt, j, "Type")
                        Case 4
                            gs_AsignFMerge_LookUpData(cboGroup, dt, j, "Fin_Entity_Main_Code")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboEntity, dt, j, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboLevel, dt, j, "ParameterID")
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, j)
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dt, j)

                    End Select
                Next
            End With 'For Table dt (BEGIN and END)

        Catch ex As Exception
            ' Exceptions are handed to the shared handler, and nothing is returned to show the
            ' failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes five rows to the True table. chkIsGroup is stored first even though it is the last
    ''' parameter, because row order comes from the Select Case and not from the parameter list.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_ProofOfAssociate(ByRef sFormName As String, _
                          ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                          ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkIsGroup As CheckBox)
        Try
            Dim dt As DataTable
            Dim j As Integer
            Dim i As Integer

            dt = New DataTable
            j = 0
            dt = gf_retrieveDataSetTable(True)

            ' Clears the True table's rows for sFormName before appending, as every sub here does.
            gs_DeleteExistingData(dt, sFormName)

            With dt
                For i = 1 To 5 Step 1
                    .Rows.Add()
                    j = .Rows.Count - 1

                    .Rows(j).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(j).Item("GroupCode") = gCompanyCode
                    .Rows(j).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(chkIsGroup, dt, j)
                        Case 2
                            ' cboEntity is stored before cboGroup in this sub, the reverse of the
                            ' order used by the other subs that save both lookups.
                            gs_AsignFMerge_LookUpData(cboEntity, dt, j, "Fin_Entity_Main_Code")
                        Case 3
                            gs_AsignFMerge_LookUpData(cboGroup, dt, j, "Fin_Entity_Main_Code")
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, j)
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dt, j)

                    End Select
                Next
            End With 'For Table dt (BEGIN and END)

        Catch ex As Exception
            ' Failure is reported here, and the caller carries on as if the save returned
            ' normally.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Ten rows go to the True table, then the grid goes to the False table, following the same
    ''' two-table pattern as the balance sheet subs.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_Segment(ByRef sFormName As String, ByRef rdIndustries As RadioButton, ByRef rdLocation As RadioButton, ByRef rdAssets As RadioButton, ByRef rdSubGroup As RadioButton, ByRef rdMainGroup As RadioButton, _
                         ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                         ByRef dgReportList As FMerge_DataGridViewEntry)
        Try
            Dim dt As DataTable
            Dim dt_CR As DataTable
            Dim j As Integer
            Dim i As Integer

            dt = New DataTable
            dt_CR = New DataTable
            j = 0
            dt = gf_retrieveDataSetTable(True)
            dt_CR = gf_retrieveDataSetTable(False)

            ' Both tables are cleared for sFormName before either is written, so the option rows
            ' and the grid save start from the same point.
            gs_DeleteExistingData(dt, sFormName)
            gs_DeleteExistingData(dt_CR, sFormName)

            With dt
                ' Cases 1 to 5 store five radio buttons one row each through the check box helper,
                ' so each button's state is saved separately rather than as a single selected
                ' value.
                For i = 1 To 10 Step 1
                    .Rows.Add()
                    j = .Rows.Count - 1

                    .Rows(j).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(j).Item("GroupCode") = gCompanyCode
                    .Rows(j).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdIndustries, dt, j)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdLocation, dt, j)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdAssets, dt, j)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdSubGroup, dt, j)
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(rdMainGroup, dt, j)
                        Case 6
                            ' Group and entity again share Fin_Entity_Main_Code, and the level
                            ' lookup passes ParameterID.
                            gs_AsignFMerge_LookUpData(cboGroup, dt, j, "Fin_Entity_Main_Code")
                        Case 7
                            gs_AsignFMerge_LookUpData(cboEntity, dt, j, "Fin_Entity_Main_Code")
                        Case 8
                            gs_AsignFMerge_LookUpData(cboLevel, dt, j, "ParameterID")
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, j)
                        Case 10
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dt, j)
                    End Select
                Next
            End With 'For Table dt (BEGIN and END)

            'Save dt_CR
            gf_SaveDataTableDetail(dgReportList, "Select", dt_CR, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            ' A failure in the loop is caught before the grid save, so dt_CR is then left as it
            ' was after the delete.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Eleven rows go to the True table only. The segment type and filter option lookups for A and
    ''' B are stored in pairs, between the two radio buttons and the group, entity and level
    ''' lookups.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Secondary_Segment(ByRef sFormName As String, ByRef rdSubGroup As RadioButton, ByRef rdMainGroup As RadioButton, _
                         ByRef cboSegmentTypeA As FMerge_LookUp, ByRef cboFilterOptionA As FMerge_LookUp, _
                         ByRef cboSegmentTypeB As FMerge_LookUp, ByRef cboFilterOptionB As FMerge_LookUp, _
                         ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox)
        Try
            Dim dt As DataTable
            Dim j As Integer
            Dim i As Integer

            dt = New DataTable
            j = 0
            dt = gf_retrieveDataSetTable(True)
            ' The delete follows the fetch directly; no second table is involved in this sub.
            gs_DeleteExistingData(dt, sFormName)

            With dt
                For i = 1 To 11 Step 1
                    .Rows.Add()
                    j = .Rows.Count - 1

                    .Rows(j).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(j).Item("GroupCode") = gCompanyCode
                    .Rows(j).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdSubGroup, dt, j)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdMainGroup, dt, j)
                        Case 3
                            ' All four segment and filter lookups pass ParameterID, so rows 3 to 6
                            ' differ only in position and in the value each lookup supplies.
                            gs_AsignFMerge_LookUpData(cboSegmentTypeA, dt, j, "ParameterID")
                        Case 4
                            gs_AsignFMerge_LookUpData(cboFilterOptionA, dt, j, "ParameterID")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboSegmentTypeB, dt, j, "ParameterID")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboFilterOptionB, dt, j, "ParameterID")
                        Case 7
                            gs_AsignFMerge_LookUpData(cboGroup, dt, j, "Fin_Entity_Main_Code")
                        Case 8
                            gs_AsignFMerge_LookUpData(cboEntity, dt, j, "Fin_Entity_Main_Code")
                        Case 9
                            gs_AsignFMerge_LookUpData(cboLevel, dt, j, "ParameterID")
                        Case 10
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, j)
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dt, j)
                    End Select
                Next
            End With 'For Table dt (BEGIN and END)
        Catch ex As Exception
            ' As in every sub here, the exception goes to the shared handler, and rows appended
            ' before it stay in dt.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
