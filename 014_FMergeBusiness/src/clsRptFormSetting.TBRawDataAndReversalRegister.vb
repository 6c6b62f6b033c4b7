' Saves the current selections of several report and data-extract forms as rows in a settings
' table, with one group of rows for each form. Each method runs the same steps. It fetches the
' table with gf_retrieveDataSetTable(True), removes the rows already held for sFormName with
' gs_DeleteExistingData, and then appends one row for each control in a fixed order. Every new row
' is stamped with the network flag, company code and form name, and then a helper for that control
' type copies the control's value into it. The methods change only the returned table and do not
' write to a database themselves.
Imports FMergeBusiness.FMerge_Global
Imports DrateTix
Imports FMergeControl
Imports System.Data.SqlClient

Partial Public Class clsRptFormSetting
    ''' <summary>
    ''' Builds four rows for the segment extract form: the two entity lookups, the template pack
    ''' lookup and the export location text box, in that order.
    ''' </summary>
    Public Shared Sub gs_Save_Trx_DataExtractExport_Consol_Sgmt(ByRef sFormName As String, ByRef cboRptGrpEntity1 As DrateTix.FMerge_LookUp, ByRef cboRptGrpEntity2 As DrateTix.FMerge_LookUp, ByRef cboTemplatePack As DrateTix.FMerge_LookUp, ByRef txtExportLocation As DrateTix.FMerge_TextBox)
        Try

            'Initialize variables
            Dim oDt As New DataTable
            Dim iCount As Integer = 0
            Dim i As Integer

            ' The table must be fetched before the delete and the new rows. Without the delete, a
            ' second save for the same form would append another full group of rows beside the
            ' first, because Rows.Add always appends.
            oDt = gf_retrieveDataSetTable(True)

            'Delete existing record for same form
            gs_DeleteExistingData(oDt, sFormName)

            With oDt

                ' Each pass adds one row, and the Select Case picks which control fills it. So the
                ' position of a row within the form's group matches its Case number, and
                ' reordering the cases changes which control each row stands for.
                For i = 1 To 4
                    .Rows.Add()
                    ' Rows of other forms can remain after the delete, so the new row's index is
                    ' taken from the row count rather than from i. For example, if 10 rows of
                    ' other forms are left, the first new row is at index 10 and the fourth is at
                    ' index 13.
                    iCount = .Rows.Count - 1
                    ' These three columns are set before the helper runs, so every row carries its
                    ' owner, even if the helper writes nothing else.
                    .Rows(iCount).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iCount).Item("GroupCode") = gCompanyCode
                    .Rows(iCount).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            ' Both entity lookups pass the same column name, so their two rows
                            ' differ only by position, row 1 against row 2.
                            gs_AsignFMerge_LookUpData(cboRptGrpEntity1, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboRptGrpEntity2, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 3
                            ' The template pack lookup passes a different column name from the
                            ' entity lookups. The helper receives it as its fourth argument.
                            gs_AsignFMerge_LookUpData(cboTemplatePack, oDt, iCount, "Fin_DataExtractExport_TemptPack_Code")
                        Case 4
                            ' The text box helper takes no column name, unlike the lookup helper.
                            gs_AsignFMerge_TextBoxData(txtExportLocation, oDt, iCount)
                    End Select

                Next

            End With

        Catch ex As Exception
            ' If an exception occurs part-way, the rows already added stay in the table, because
            ' nothing in this method removes them.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds six rows for the consolidation extract form with other data. It follows the same
    ''' pattern as the segment version, adding two budget entity lookups.
    ''' </summary>
    Public Shared Sub gs_Save_Trx_DataExtractExport_Consol_Other(ByRef sFormName As String, ByRef cboRptGrpEntity1 As DrateTix.FMerge_LookUp, ByRef cboRptGrpEntity2 As DrateTix.FMerge_LookUp, ByRef cboBudgetRptGrpEntity1 As DrateTix.FMerge_LookUp, ByRef cboBudgetRptGrpEntity2 As DrateTix.FMerge_LookUp, ByRef cboTemplatePack As DrateTix.FMerge_LookUp, ByRef txtExportLocation As DrateTix.FMerge_TextBox)
        Try

            'Initialize variables
            Dim oDt As New DataTable
            Dim iCount As Integer = 0
            Dim i As Integer

            oDt = gf_retrieveDataSetTable(True)

            'Delete existing record for same form
            gs_DeleteExistingData(oDt, sFormName)

            With oDt

                ' The budget lookups sit at positions 3 and 4. This moves the template pack to row
                ' 5 and the export location to row 6, so the same kind of control lands at a
                ' different position than in the segment form's rows.
                For i = 1 To 6
                    .Rows.Add()
                    iCount = .Rows.Count - 1
                    .Rows(iCount).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iCount).Item("GroupCode") = gCompanyCode
                    .Rows(iCount).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            gs_AsignFMerge_LookUpData(cboRptGrpEntity1, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboRptGrpEntity2, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 3
                            ' All four entity lookups, actual and budget, share the
                            ' Fin_Entity_Main_Code name and are told apart only by their position.
                            gs_AsignFMerge_LookUpData(cboBudgetRptGrpEntity1, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 4
                            gs_AsignFMerge_LookUpData(cboBudgetRptGrpEntity2, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboTemplatePack, oDt, iCount, "Fin_DataExtractExport_TemptPack_Code")
                        Case 6
                            gs_AsignFMerge_TextBoxData(txtExportLocation, oDt, iCount)
                    End Select

                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
    ''' <summary>
    ''' Builds four rows for the equity movement rate report, alternating check boxes and lookups:
    ''' all-entity check, entity lookup, all-TB check, then type lookup.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_EquityMovRate(ByRef sFormName As String, ByRef chkAllEntity As System.Windows.Forms.CheckBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkAllTB As System.Windows.Forms.CheckBox, ByRef cboType As DrateTix.FMerge_LookUp)
        Try

            'Initialize variables
            Dim oDt As New DataTable
            Dim iCount As Integer = 0
            Dim i As Integer

            oDt = gf_retrieveDataSetTable(True)

            'Delete existing record for same form
            gs_DeleteExistingData(oDt, sFormName)

            With oDt

                ' Check box rows go through gs_AsignCheckBoxRadioButtonData, which takes no column
                ' name. Lookup rows pass one as the fourth argument.
                For i = 1 To 4
                    .Rows.Add()
                    iCount = .Rows.Count - 1
                    .Rows(iCount).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iCount).Item("GroupCode") = gCompanyCode
                    .Rows(iCount).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(chkAllEntity, oDt, iCount)
                        Case 2
                            gs_AsignFMerge_LookUpData(cboEntity, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(chkAllTB, oDt, iCount)
                        Case 4

                            ' The type lookup passes ParameterID where the entity lookup passes
                            ' Fin_Entity_Main_Code.
                            gs_AsignFMerge_LookUpData(cboType, oDt, iCount, "ParameterID")
                    End Select

                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub


    ''' <summary>
    ''' Builds three rows for the trial balance raw data report: entity, level, then the remove-zero
    ''' check box.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_TBRawData(ByRef sFormName As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox)
        Try

            'Initialize variables
            Dim oDt As New DataTable
            Dim oDt2 As New DataTable
            Dim iCount As Integer = 0
            Dim i As Integer

            oDt = gf_retrieveDataSetTable(True)

            'Delete existing record for same form
            gs_DeleteExistingData(oDt, sFormName)

            With oDt

                ' Three passes give three rows. Adding a control to the form means raising this
                ' upper bound and adding a matching Case.
                For i = 1 To 3
                    .Rows.Add()
                    iCount = .Rows.Count - 1
                    .Rows(iCount).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iCount).Item("GroupCode") = gCompanyCode
                    .Rows(iCount).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            gs_AsignFMerge_LookUpData(cboEntity, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboLevel, oDt, iCount, "ParameterID")
                        Case 3
                            ' The check box is last, so its row is the third in the group.
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, oDt, iCount)
                    End Select

                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub


    ''' <summary>
    ''' Builds five rows for the raw data comparison report, one for each lookup.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_TBRawDataCompare(ByRef sFormName As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboBased As DrateTix.FMerge_LookUp, ByRef cboCompareVerOne As DrateTix.FMerge_LookUp, ByRef cboCompareVerTwo As DrateTix.FMerge_LookUp, ByRef cboView As DrateTix.FMerge_LookUp)
        Try

            'Initialize variables
            Dim oDt As New DataTable
            Dim oDt2 As New DataTable
            Dim iCount As Integer = 0
            Dim i As Integer

            oDt = gf_retrieveDataSetTable(True)

            'Delete existing record for same form
            gs_DeleteExistingData(oDt, sFormName)

            With oDt

                ' Only the entity lookup at position 1 passes Fin_Entity_Main_Code. Positions 2 to
                ' 5 all pass ParameterID, so those four rows are distinguished solely by order:
                ' based on, first compare version, second compare version, then view.
                For i = 1 To 5
                    .Rows.Add()
                    iCount = .Rows.Count - 1
                    .Rows(iCount).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iCount).Item("GroupCode") = gCompanyCode
                    .Rows(iCount).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            gs_AsignFMerge_LookUpData(cboEntity, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboBased, oDt, iCount, "ParameterID")
                        Case 3
                            gs_AsignFMerge_LookUpData(cboCompareVerOne, oDt, iCount, "ParameterID")
                        Case 4
                            gs_AsignFMerge_LookUpData(cboCompareVerTwo, oDt, iCount, "ParameterID")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboView, oDt, iCount, "ParameterID")
                    End Select

                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub


    ''' <summary>
    ''' Builds five rows for the inconsistent chart-of-accounts mapping report: one entity lookup
    ''' followed by four check boxes.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_InconsistentCOAMap(ByRef sFormName As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkAllEntities As System.Windows.Forms.CheckBox, ByRef chkImplicit As System.Windows.Forms.CheckBox, ByRef chkAllCOAMap As System.Windows.Forms.CheckBox, ByRef chkAssociateJV As System.Windows.Forms.CheckBox)
        Try

            'Initialize variables
            Dim oDt As New DataTable
            Dim iCount As Integer = 0
            Dim i As Integer

            oDt = gf_retrieveDataSetTable(True)

            'Delete existing record for same form
            gs_DeleteExistingData(oDt, sFormName)

            With oDt

                ' After row 1, every row comes from the check box helper. The check boxes keep the
                ' order all entities, implicit, all mappings, then associate/JV.
                For i = 1 To 5
                    .Rows.Add()
                    iCount = .Rows.Count - 1
                    .Rows(iCount).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iCount).Item("GroupCode") = gCompanyCode
                    .Rows(iCount).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            gs_AsignFMerge_LookUpData(cboEntity, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(chkAllEntities, oDt, iCount)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(chkImplicit, oDt, iCount)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(chkAllCOAMap, oDt, iCount)
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(chkAssociateJV, oDt, iCount)
                    End Select

                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds three rows for the cash flow exchange-rate effect simulation: group lookup, entity
    ''' lookup, then the interco check box.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_CF_EffectExRateChanges_Simulation(ByRef sFormName As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkIntercoCF9 As System.Windows.Forms.CheckBox)
        Try

            'Initialize variables
            Dim oDt As New DataTable
            Dim iCount As Integer = 0
            Dim i As Integer

            oDt = gf_retrieveDataSetTable(True)

            'Delete existing record for same form
            gs_DeleteExistingData(oDt, sFormName)

            With oDt

                ' The group and entity lookups both pass Fin_Entity_Main_Code, so row 1 is the
                ' group and row 2 is the entity only by position.
                For i = 1 To 3
                    .Rows.Add()
                    iCount = .Rows.Count - 1
                    .Rows(iCount).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iCount).Item("GroupCode") = gCompanyCode
                    .Rows(iCount).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            ' Both lookups name the same column, unlike the ParameterID lookups in
                            ' the other reports.
                            gs_AsignFMerge_LookUpData(cboGroup, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboEntity, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(chkIntercoCF9, oDt, iCount)
                    End Select

                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds seven rows for the journal reversal register, the largest group in this class. The
    ''' rows are: all-group check, group lookup, all-entity check, entity lookup, and then the three
    ''' show check boxes for deleted journals, duplicates and error records.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_JrReversal_Register(ByRef sFormName As String, ByRef chkAllGroup01 As System.Windows.Forms.CheckBox, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef chkAllEntity01 As System.Windows.Forms.CheckBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkShowDeleteJournal As System.Windows.Forms.CheckBox, ByRef chkShowDuplicate As System.Windows.Forms.CheckBox, ByRef chkShowErrorRecord As System.Windows.Forms.CheckBox)
        Try

            'Initialize variables
            Dim oDt As New DataTable
            Dim iCount As Integer = 0
            Dim i As Integer

            oDt = gf_retrieveDataSetTable(True)

            'Delete existing record for same form
            gs_DeleteExistingData(oDt, sFormName)

            With oDt

                ' The upper bound of 7 must match the seven Case branches. A higher bound would
                ' add rows carrying only the three stamped columns, and a lower one would drop the
                ' last controls.
                For i = 1 To 7
                    .Rows.Add()
                    iCount = .Rows.Count - 1
                    .Rows(iCount).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iCount).Item("GroupCode") = gCompanyCode
                    .Rows(iCount).Item("FormName") = sFormName
                    Select Case i
                        Case 1
                            ' Each "all" check box is placed directly before the lookup it pairs
                            ' with, giving positions 1 and 2 for the group and 3 and 4 for the
                            ' entity.
                            gs_AsignCheckBoxRadioButtonData(chkAllGroup01, oDt, iCount)
                        Case 2
                            gs_AsignFMerge_LookUpData(cboGroup, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(chkAllEntity01, oDt, iCount)
                        Case 4
                            gs_AsignFMerge_LookUpData(cboEntity, oDt, iCount, "Fin_Entity_Main_Code")
                        Case 5
                            ' Positions 5 to 7 are plain check boxes saved through the same helper
                            ' as the "all" check boxes above them.
                            gs_AsignCheckBoxRadioButtonData(chkShowDeleteJournal, oDt, iCount)
                        Case 6
                            gs_AsignCheckBoxRadioButtonData(chkShowDuplicate, oDt, iCount)
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(chkShowErrorRecord, oDt, iCount)
                    End Select

                Next

            End With

        Catch ex As Exception
            ' The exception goes to gf_ErrorHandler with True, as in every method here, and any
            ' rows added before the failure stay in the table.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
End Class
