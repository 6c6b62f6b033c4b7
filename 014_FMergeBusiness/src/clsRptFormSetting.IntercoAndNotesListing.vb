' Saves the current filter settings of various report forms as rows of one settings table, one
' public shared routine per report form. Each routine gets the table from
' gf_retrieveDataSetTable(True) and passes it to gs_DeleteExistingData with the form name before
' adding anything. It then appends one row per control in a fixed order, stamping each row with
' clsData.bIsNetwork, gCompanyCode and the form name. Each control's value is written by
' gs_AsignFMerge_LookUpData, which is given a column name, or by gs_AsignCheckBoxRadioButtonData.
' Any exception is passed to gclsError.gf_ErrorHandler with True.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms
Imports DrateTix
Partial Public Class clsRptFormSetting

    ''' <summary>
    ''' Saves seven rows for the journal transaction by chart-of-accounts report: group, entity, COA
    ''' level 4 and details lookups, then the remove-zero, dividend P&amp;L previous-year and
    ''' exclude-auto-reversal check boxes, in that row order.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_JournalTransaction_BYCOA(ByRef sFormName As String,
                                                           ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                                                           ByRef cboCOALevel4 As FMerge_LookUp, ByRef cboDetails As FMerge_LookUp,
                                                           ByRef chkRemoveZero As CheckBox, ByRef chkDividendPLPreYear As CheckBox, ByRef chkExcludeAutoReversal As CheckBox
                                                           )
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            ' The working table comes from gf_retrieveDataSetTable(True), so the DataTable created
            ' on the line above is replaced before it is used.
            dt = gf_retrieveDataSetTable(True)
            ' gs_DeleteExistingData runs with this form's name before any new row is added, so
            ' rows for sFormName are handled first and the rows below follow them.
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' One loop pass per saved control; the upper bound must equal the number of Case
                ' branches, or extra rows get only the three header columns and no control value.
                For i As Integer = 1 To 7

                    .Rows.Add()
                    ' Rows.Add appends at the end, so Count - 1 is the new row's index. For
                    ' example, if 3 rows remain after the delete step, passes 1 to 7 write to
                    ' indexes 3 through 9.
                    iNextRow = .Rows.Count - 1
                    ' Each row is stamped with the network flag, the company code and the form
                    ' name. The other save routines below use the same three columns, which lets
                    ' rows from different forms share one table.
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    ' The Case number fixes which control fills the row just added. Reordering the
                    ' cases changes the order of the saved rows for this form.
                    Select Case i
                        Case 1
                            ' The group and entity lookups both pass Fin_Entity_Main_Code as the
                            ' column name to the lookup helper.
                            Call gs_AsignFMerge_LookUpData(cboGroup, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 3
                            ' The COA level lookup is the only one here that passes Fin_COA_Code.
                            Call gs_AsignFMerge_LookUpData(cboCOALevel4, dt, iNextRow, "Fin_COA_Code")
                        Case 4
                            ' The details lookup passes ParameterID rather than an entity or
                            ' account code column.
                            Call gs_AsignFMerge_LookUpData(cboDetails, dt, iNextRow, "ParameterID")

                        Case 5
                            ' The check boxes go through the shared check box/radio button helper,
                            ' which takes no column name.
                            Call gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, iNextRow)
                        Case 6
                            Call gs_AsignCheckBoxRadioButtonData(chkDividendPLPreYear, dt, iNextRow)
                        Case 7
                            Call gs_AsignCheckBoxRadioButtonData(chkExcludeAutoReversal, dt, iNextRow)

                    End Select
                Next i
            End With
        Catch ex As Exception
            ' On any exception the routine stops. Rows already added to dt stay there, because
            ' nothing here removes them.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves seven rows for the notes journal omission report: the three year-to radio buttons
    ''' first, then the group and entity lookups, then the two "all" check boxes.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_NotesJournal_Omission_ETV2(ByRef sFormName As String,
                                                      ByRef rdYearToPeriod As RadioButton, ByRef rdYearToQuarter As RadioButton, ByRef rdYearToDate As RadioButton,
                                                     ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                                                     ByRef chkAllGroupNEntity As CheckBox, ByRef chkAllEntity As CheckBox
                                                       )
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' Seven passes match the seven Case branches below; a new control needs both a
                ' higher bound and a new Case.
                For i As Integer = 1 To 7

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            ' Each radio button gets its own row, so all three options are written
                            ' and not just the checked one; the helper receives each control in
                            ' turn.
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dt, iNextRow)
                        Case 2
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dt, iNextRow)
                        Case 3
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToDate, dt, iNextRow)
                        Case 4
                            ' Group and entity both use Fin_Entity_Main_Code, the same as in the
                            ' other entity lookups in this class.
                            Call gs_AsignFMerge_LookUpData(cboGroup, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 5
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 6
                            Call gs_AsignCheckBoxRadioButtonData(chkAllGroupNEntity, dt, iNextRow)
                        Case 7
                            Call gs_AsignCheckBoxRadioButtonData(chkAllEntity, dt, iNextRow)
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' Errors go to the shared handler with True, the same as in every other routine in
            ' this class.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves two rows for the notes listing report: the group lookup, then the entity lookup.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_NotesListingV2(ByRef sFormName As String,
                       ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' Two passes, one per lookup; row 1 is the group and row 2 is the entity.
                For i As Integer = 1 To 2
                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' A failure after the first row leaves a partial set of rows for this form in dt.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves five rows for the intercompany details report: type, entity and level lookups, then
    ''' the show-all and remove-zero check boxes.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Interco_Details(ByRef sFormName As String,
                                                          ByRef cboType As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                                                          ByRef cboLevel As FMerge_LookUp, ByRef chkShowAll As CheckBox, ByRef chkRemoveZero As CheckBox)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' Five passes, with one Case per control; the bound and the cases must be kept in
                ' step.
                For i As Integer = 1 To 5

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            ' The type lookup passes Fin_Interco_Code, unlike the entity lookups,
                            ' which pass Fin_Entity_Main_Code.
                            Call gs_AsignFMerge_LookUpData(cboType, dt, iNextRow, "Fin_Interco_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 3
                            ' The level lookup passes ParameterID, matching the details and view
                            ' lookups elsewhere in this class.
                            Call gs_AsignFMerge_LookUpData(cboLevel, dt, iNextRow, "ParameterID")
                        Case 4
                            Call gs_AsignCheckBoxRadioButtonData(chkShowAll, dt, iNextRow)
                        Case 5
                            Call gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, iNextRow)


                    End Select
                Next i
            End With
        Catch ex As Exception
            ' The exception is handed to gclsError.gf_ErrorHandler with True; the routine returns
            ' nothing to say it failed.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves a single row holding the intercompany type lookup for the matrix report.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Interco_Matrix(ByRef sFormName As String, ByRef cboType As FMerge_LookUp)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' The loop runs once but keeps the same shape as the multi-row routines, so
                ' another control can be added by raising the bound and adding a Case.
                For i As Integer = 1 To 1

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboType, dt, iNextRow, "Fin_Interco_Code")
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' Any exception from retrieval, deletion or assignment ends up here.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves three rows for the proof-of-NCI report: the group lookup, then the show-subgroup and
    ''' remove-zero check boxes.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_InvTrans_ProofOfNCI(ByRef sFormName As String,
                                                              ByRef cboGroup As FMerge_LookUp, ByRef chkShowSubGroup As CheckBox, ByRef chkRemoveZero As CheckBox)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' Three passes give row 1 the group, row 2 the show-subgroup flag and row 3 the
                ' remove-zero flag.
                For i As Integer = 1 To 3

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignCheckBoxRadioButtonData(chkShowSubGroup, dt, iNextRow)
                        Case 3
                            Call gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, iNextRow)
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' The error is handled here and is not passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves two rows for the OCI minority share of profit report: the group lookup, then the
    ''' investing company lookup.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_OCIMinorityShareofprofit(ByRef sFormName As String,
                                                             ByRef cboGroup As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' Both lookups pass Fin_Entity_Main_Code, so only their row position (1 then 2)
                ' tells them apart within this form's rows.
                For i As Integer = 1 To 2

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboInvestingCo, dt, iNextRow, "Fin_Entity_Main_Code")
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' The error is handled here and is not passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves two rows for the non-cash report, group then entity, following the same steps as the
    ''' notes listing routine above.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_NonCash(ByRef sFormName As String,
                                                          ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                For i As Integer = 1 To 2

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' The error is handled here and is not passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves three rows for the transfer report: group and entity lookups, then a view lookup.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_Transfer(ByRef sFormName As String,
                                                          ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboView As FMerge_LookUp)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                For i As Integer = 1 To 3
                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 3
                            ' The view lookup passes ParameterID, while the two lookups before it
                            ' pass the entity code column.
                            Call gs_AsignFMerge_LookUpData(cboView, dt, iNextRow, "ParameterID")
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' The error is handled here and is not passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves four rows for the monthly MI cash flow report: from-entity and to-entity lookups, a
    ''' type lookup and the "all" check box.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_CashFlow_MonthlyMI(ByRef sFormName As String,
                                                             ByRef cboFromEntity As FMerge_LookUp, ByRef cboToEntity As FMerge_LookUp, ByRef cboType As FMerge_LookUp, ByRef ChkAll As CheckBox)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            ' This routine calls the delete step and then goes straight to the row loop, with the
            ' same order as the other routines.
            gs_DeleteExistingData(dt, sFormName)
            With dt
                For i As Integer = 1 To 4
                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboFromEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboToEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 3
                            ' The type lookup here passes the column name Code, not an entity,
                            ' account or parameter column.
                            Call gs_AsignFMerge_LookUpData(cboType, dt, iNextRow, "Code")
                        Case 4
                            ' Row 4 holds the "all" check box state through the shared check box
                            ' helper.
                            Call gs_AsignCheckBoxRadioButtonData(ChkAll, dt, iNextRow)
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' The error is handled here and is not passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves four rows for the monthly GW report. The row order differs from the parameter order:
    ''' the is-group check box is row 1, followed by the type, entity and group lookups.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_GWMontly(ByRef sFormName As String,
                                                            ByRef cboType As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef cboGroup As FMerge_LookUp)

        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' Four passes; note that Case 1 is the check box, even though it is the third
                ' control parameter.
                For i As Integer = 1 To 4

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            ' Saving the check box first makes it row 1 of this form's rows.
                            Call gs_AsignCheckBoxRadioButtonData(chkIsGroup, dt, iNextRow)
                        Case 2
                            ' The type lookup passes Code, like the type lookup in the cash flow
                            ' routine.
                            Call gs_AsignFMerge_LookUpData(cboType, dt, iNextRow, "Code")
                        Case 3
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 4
                            Call gs_AsignFMerge_LookUpData(cboGroup, dt, iNextRow, "Fin_Entity_Main_Code")
                    End Select
                Next i

            End With
        Catch ex As Exception
            ' The error is handled here and is not passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves seven rows for the segment discontinued report: the three segment radio buttons, the
    ''' entity and level lookups, then the remove-zero and show-detail check boxes.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_SegmentDiscontinue(ByRef sFormName As String,
                                                    ByRef rdIndustries As RadioButton, ByRef rdLocation As RadioButton, ByRef rdAssets As RadioButton,
                                                    ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp,
                                                    ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' Seven passes cover the three radio buttons, two lookups and two check boxes, in
                ' that order.
                For i As Integer = 1 To 7

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignCheckBoxRadioButtonData(rdIndustries, dt, iNextRow)
                        Case 2
                            Call gs_AsignCheckBoxRadioButtonData(rdLocation, dt, iNextRow)
                        Case 3
                            Call gs_AsignCheckBoxRadioButtonData(rdAssets, dt, iNextRow)
                        Case 4
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                        Case 5
                            ' The level lookup passes ParameterID.
                            Call gs_AsignFMerge_LookUpData(cboLevel, dt, iNextRow, "ParameterID")
                        Case 6
                            Call gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dt, iNextRow)
                        Case 7
                            Call gs_AsignCheckBoxRadioButtonData(chkShowDetail, dt, iNextRow)
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' The error is handled here and is not passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves one row holding the entity lookup for the other category import form.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_OtherCategory_Import(ByRef sFormName As String,
                                                        ByRef cboEntity As FMerge_LookUp)
        Try
            Dim dt As New DataTable
            Dim iNextRow As Integer = 0
            dt = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dt, sFormName)

            With dt
                ' The single pass writes the entity selection as the only row for this form.
                For i As Integer = 1 To 1

                    .Rows.Add()
                    iNextRow = .Rows.Count - 1
                    .Rows(iNextRow).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iNextRow).Item("GroupCode") = gCompanyCode
                    .Rows(iNextRow).Item("FormName") = sFormName

                    Select Case i
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboEntity, dt, iNextRow, "Fin_Entity_Main_Code")
                    End Select
                Next i
            End With
        Catch ex As Exception
            ' The error is handled here and is not passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
