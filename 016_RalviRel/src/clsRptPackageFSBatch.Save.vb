' Replaces the stored report batch named in the form's batch combo box with what the form
' currently shows, all inside one database transaction. gf_SaveRecord first writes a delete audit
' entry if the batch already exists and runs the batch delete procedure. If any grid row is
' ticked, it then writes an insert audit entry, inserts the batch header and reads back its
' package code. That code drives one detail insert per ticked row, followed by a tab-specific save
' helper chosen by the row's tab code. Any helper failure or exception rolls the whole transaction
' back and yields False; otherwise it commits and yields True.
Imports DrateTix
Imports FMergeBusiness

Partial Public Class clsRptPackageFSBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Takes the report form by reference and reads its controls directly. The Boolean result tells
    ''' the caller whether the batch was committed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef RptForm As Rpt_Package_FS_Batch) As Boolean

        ' Despite its name, this only ever ends at 0 or 1, because the checking loop stops at the
        ' first ticked row.
        Dim lng_SaveBatchCount As Integer
        Dim sqlparGroupCode As SqlClient.SqlParameter
        Dim sqlparBatchName As SqlClient.SqlParameter
        Dim sqlparDefaultDirectory As SqlClient.SqlParameter
        Dim sqlparDefaultFileName As SqlClient.SqlParameter
        Dim sqlparDefaultName As SqlClient.SqlParameter
        Dim sqlparDoNotRemove As SqlClient.SqlParameter
        Dim sqlparSubGroupCode As SqlClient.SqlParameter
        Dim sqlparEntityCode As SqlClient.SqlParameter
        Dim sqlparPrefix As SqlClient.SqlParameter
        Dim sqlparSuffix As SqlClient.SqlParameter
        Dim sqlparFin_Rpt_Package_ReturnCode As SqlClient.SqlParameter
        Dim sqlParFin_Rpt_Package_Code As System.Data.SqlClient.SqlParameter
        Dim sqlParTabCode As System.Data.SqlClient.SqlParameter
        Dim sqlparDescription As System.Data.SqlClient.SqlParameter
        ' Holds the current row's tab code so that the detail insert and the Select Case below see
        ' the same value.
        Dim strDetailTabCode As String
        Dim strTabName As String
        Dim strFormID As String
        Dim strStoredProcedure As String
        Dim l_intRow As Integer

        Try
            ' The batch combo text is used twice: as the batch key passed to the procedures and as
            ' the record name written to the audit trail.
            strTabName = RptForm.cboBatch.Text
            strFormID = RptForm.Name

            ' The group code and batch name parameters are shared by the delete and the header
            ' insert. They are set once, before the delete, and reused unchanged.
            sqlparGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sqlparBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sqlparDefaultDirectory = New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            sqlparSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            sqlparEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sqlparPrefix = New SqlClient.SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            sqlparSuffix = New SqlClient.SqlParameter("@Suffix", SqlDbType.NVarChar, 20)
            ' The default-file-name flag is sent as a bit, taken straight from the checkbox state.
            sqlparDefaultFileName = New SqlClient.SqlParameter("@DefaultFileName", SqlDbType.Bit)
            sqlparDefaultName = New SqlClient.SqlParameter("@DefaultName", SqlDbType.NVarChar, 100)
            sqlparDoNotRemove = New SqlClient.SqlParameter("@DoNotRemove", SqlDbType.Bit)
            ' Created as an input here; its direction is switched to output only before the header
            ' insert, which fills it with the new package code.
            sqlparFin_Rpt_Package_ReturnCode = New SqlClient.SqlParameter("@Fin_Rpt_Package_ReturnCode", SqlDbType.Int)

            ' Every save starts by removing the existing batch of this name, so saving acts as a
            ' full replace rather than an in-place update.
            strStoredProcedure = "Finproc_Rpt_Package_FS_Batch_Delete"
            ' Every database call below, including the audit entries and the tab helpers, runs
            ' after this point. Each failure path rolls the transaction back before returning.
            gf_BeginTrans()

            sqlparGroupCode.Value = GroupId
            sqlparBatchName.Value = RptForm.cboBatch.Text

            'Audit Trail
            If gf_RetrieveDeleteRecord(strTabName) = RecordState.HasRecord Then
                ' A delete audit entry is written only when the batch already exists, so a
                ' first-time save logs just the insert entry.
                If Not gf_AuditTrialInsert(strFormID, "", "", "", "", strTabName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    Call gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete runs whether or not the audit check found a record, and it is keyed on
            ' group code and batch name only.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, sqlparGroupCode, sqlparBatchName)
            ' Loop to check at least one of the checkbox on display screen is checked
            lng_SaveBatchCount = 0
            ' Rows are counted only to learn whether any row is ticked. With an empty grid or no
            ' ticks, the batch stays deleted and the transaction still commits with True.
            With RptForm.dgvDetails
                If .Rows.Count > 0 Then
                    For l_intRow = 0 To .Rows.Count - 1
                        ' The first ticked row is enough, so Exit For ends the scan early. For
                        ' example, ticks on rows 3 and 5 stop the loop at row 3 with a count of 1.
                        If .Rows(l_intRow).Cells("Select").Value = True Then
                            lng_SaveBatchCount = lng_SaveBatchCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If lng_SaveBatchCount <> 0 Then

                'audit trail insert
                If Not gf_AuditTrialInsert(strFormID, "", "", "", "", strTabName, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    ' A failed insert audit undoes the delete already run in this transaction, so
                    ' the old batch remains in place.
                    Call gf_RollbackTrans()
                    Return False
                End If

                ' Header insert for the batch; the detail rows and tab settings below all hang off
                ' the package code it returns.
                strStoredProcedure = "Finproc_Rpt_Package_FS_Batch_MainInsert"

                ' The directory and the other text values are trimmed, so stray spaces typed on
                ' the form are not stored.
                sqlparDefaultDirectory.Value = Trim(RptForm.txtImportLocation.Text)

                ' Group and entity are mutually exclusive. When a group is chosen, its code goes
                ' to SubGroupCode and EntityCode is 0; otherwise SubGroupCode is 0 and the entity
                ' combo supplies EntityCode.
                If Not RptForm.cboGroup.Text.Trim = "" Then
                    sqlparSubGroupCode.Value = RptForm.cboGroup.Text("Fin_Entity_Main_Code")
                    sqlparEntityCode.Value = 0
                Else
                    sqlparSubGroupCode.Value = 0
                    sqlparEntityCode.Value = RptForm.cboEntity.Text("Fin_Entity_Main_Code")
                End If

                sqlparPrefix.Value = Trim(RptForm.txtPrefix.Text)
                sqlparSuffix.Value = Trim(RptForm.txtSuffix.Text)
                sqlparDefaultFileName.Value = RptForm.chkDefaultName.Checked

                ' When the default-name box is ticked, whatever is typed in the file-name text box
                ' is ignored and an empty string is sent in its place.
                If RptForm.chkDefaultName.Checked Then
                    sqlparDefaultName.Value = ""
                Else
                    sqlparDefaultName.Value = Trim(RptForm.txtFileName.Text)
                End If
                sqlparDoNotRemove.Value = RptForm.chkDoNotRemove.Checked
                ' This must be set before the call so that the package code returned by the
                ' procedure lands in this parameter's Value.
                sqlparFin_Rpt_Package_ReturnCode.Direction = ParameterDirection.Output

                ' Along with the header fields, the shared group and batch name parameters are
                ' sent again, with the same values set before the delete.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, sqlparGroupCode, sqlparBatchName, sqlparDefaultDirectory, sqlparSubGroupCode, sqlparEntityCode, sqlparPrefix, sqlparSuffix, sqlparDefaultFileName, sqlparDefaultName, sqlparDoNotRemove, sqlparFin_Rpt_Package_ReturnCode)

                ' The detail parameters are created once, and their values are overwritten for
                ' each ticked row, so each call sends only the current row's values.
                sqlParFin_Rpt_Package_Code = New System.Data.SqlClient.SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
                sqlParTabCode = New System.Data.SqlClient.SqlParameter("@TabCode", SqlDbType.NVarChar, 20)
                sqlparDescription = New System.Data.SqlClient.SqlParameter("@WsDesc", SqlDbType.NVarChar, 100)
                ' The package code output by the header insert is copied into the detail parameter
                ' next, which links every detail row and every tab helper to the new header.
                strStoredProcedure = "Finproc_Rpt_Package_FS_Batch_DetailInsert"
                'get fin_rpt_package_code from batch_main
                sqlParFin_Rpt_Package_Code.Value = sqlparFin_Rpt_Package_ReturnCode.Value
                strDetailTabCode = ""
                With RptForm.dgvDetails
                    If .Rows.Count > 0 Then

                        ' A second pass over the grid, this time visiting every ticked row;
                        ' unticked rows are skipped entirely.
                        For l_intRow = 0 To .Rows.Count - 1
                            If .Rows(l_intRow).Cells("Select").Value = True Then
                                ' The TabCode cell decides which save helper runs. A code that
                                ' matches none of the cases below still gets its detail row but no
                                ' extra settings.
                                strDetailTabCode = CType(.Rows(l_intRow).Cells("TabCode").Value, String)
                                sqlParTabCode.Value = strDetailTabCode
                                sqlparDescription.Value = .Rows(l_intRow).Cells("WsDesc").Value
                                ' For example, rows ticked with Tab01 and Tab09 give two detail
                                ' inserts, followed by gf_SaveFPPLOCIDisc and gf_SaveSOCF
                                ' respectively, all under the same package code.
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, sqlParFin_Rpt_Package_Code, sqlParTabCode, sqlparDescription)

                                'insert into batch_Ind_Param table
                                Select Case strDetailTabCode
                                    ' Each case passes the package code plus the controls numbered
                                    ' for that tab, so tab 1 reads rdYearToDate1, cboLevel1 and so
                                    ' on. Any False return sets the result to False, rolls back
                                    ' and leaves at once, discarding the rows already saved.
                                    Case Is = "Tab01"
                                        If Not gf_SaveFPPLOCIDisc(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, Nothing, Nothing, RptForm.rdYearToDate1, RptForm.rdAnalysisYearly1, RptForm.rdAnalysisQuarterly1, Nothing, Nothing, RptForm.rdAnalysisComparison1, RptForm.cboLevel1, RptForm.cboDetails1, RptForm.cboFormatType1, RptForm.chkRemoveZero1, RptForm.chkShowDetail1, RptForm.chkCustomDetailTotalOnly1) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab02"
                                        If Not gf_SaveFPPLOCIDisc(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, Nothing, Nothing, RptForm.rdYearToDate2, RptForm.rdAnalysisYearly2, RptForm.rdAnalysisQuarterly2, Nothing, Nothing, RptForm.rdAnalysisComparison2, RptForm.cboLevel2, RptForm.cboDetails2, RptForm.cboFormatType2, RptForm.chkRemoveZero2, RptForm.chkShowDetail2, RptForm.chkCustomDetailTotalOnly2) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab03"
                                        If Not gf_SaveFPPLOCIDisc(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, Nothing, Nothing, RptForm.rdYearToDate3, RptForm.rdAnalysisYearly3, RptForm.rdAnalysisQuarterly3, Nothing, Nothing, RptForm.rdAnalysisComparison3, RptForm.cboLevel3, RptForm.cboDetails3, RptForm.cboFormatType3, RptForm.chkRemoveZero3, RptForm.chkShowDetail3, RptForm.chkCustomDetailTotalOnly3) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    ' From tab 4 on, the year-to-period, year-to-quarter,
                                    ' multiple-quarterly and comparison-YTD options are passed;
                                    ' tabs 1 to 3 send Nothing in those slots.
                                    Case Is = "Tab04"
                                        If Not gf_SaveFPPLOCIDisc(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, RptForm.rdYearToPeriod4, RptForm.rdYearToQuarter4, RptForm.rdYearToDate4, RptForm.rdAnalysisYearly4, RptForm.rdAnalysisQuarterly4, RptForm.rdAnalysisComparison4, RptForm.rdMultipleQuarterly4, RptForm.rdAnalysisComparisonYTD4, RptForm.cboLevel4, RptForm.cboDetails4, RptForm.cboFormatType4, RptForm.chkRemoveZero4, RptForm.chkShowDetail4, RptForm.chkCustomDetailTotalOnly4) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab05"
                                        If Not gf_SaveFPPLOCIDisc(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, RptForm.rdYearToPeriod5, RptForm.rdYearToQuarter5, RptForm.rdYearToDate5, RptForm.rdAnalysisYearly5, RptForm.rdAnalysisQuarterly5, RptForm.rdAnalysisComparison5, RptForm.rdMultipleQuarterly5, RptForm.rdAnalysisComparisonYTD5, RptForm.cboLevel5, RptForm.cboDetails5, RptForm.cboFormatType5, RptForm.chkRemoveZero5, RptForm.chkShowDetail5, RptForm.chkCustomDetailTotalOnly5) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab06"
                                        If Not gf_SaveFPPLOCIDisc(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, RptForm.rdYearToPeriod6, RptForm.rdYearToQuarter6, RptForm.rdYearToDate6, RptForm.rdAnalysisYearly6, RptForm.rdAnalysisQuarterly6, RptForm.rdAnalysisComparison6, RptForm.rdMultipleQuarterly6, RptForm.rdAnalysisComparisonYTD6, RptForm.cboLevel6, RptForm.cboDetails6, RptForm.cboFormatType6, RptForm.chkRemoveZero6, RptForm.chkShowDetail6, RptForm.chkCustomDetailTotalOnly6) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab07"
                                        ' Tab 7 sends Nothing in the first and third combo slots
                                        ' and in the last checkbox slot, and passes cboLevel7 in
                                        ' the second combo slot. So the argument order differs
                                        ' from the other gf_SaveFPPLOCIDisc calls.
                                        If Not gf_SaveFPPLOCIDisc(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, RptForm.rdYearToPeriod7, RptForm.rdYearToQuarter7, RptForm.rdYearToDate7, RptForm.rdAnalysisYearly7, RptForm.rdAnalysisQuarterly7, RptForm.rdAnalysisComparison7, RptForm.rdMultipleQuarterly7, RptForm.rdAnalysisComparisonYTD7, Nothing, RptForm.cboLevel7, Nothing, RptForm.chkRemoveZero7, RptForm.chkShowDetail7, Nothing) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab08"
                                        ' Tab 8 uses gf_SaveSOCIE, which takes no tab code, only
                                        ' the package code and the tab-8 level, detail and display
                                        ' checkboxes.
                                        If Not gf_SaveSOCIE(sqlParFin_Rpt_Package_Code.Value, RptForm.rdYearToPeriod8, RptForm.rdYearToQuarter8, RptForm.rdYearToDate8, RptForm.cboLevel8, RptForm.cboDetails8, RptForm.chkRemoveZero8, RptForm.chkShowDetail8, RptForm.chkOCIAbovePL8, RptForm.chkHideOCI8, RptForm.chkHideOwnerTranx8, RptForm.chkVariance8, RptForm.chkHideAdjBalBf8, RptForm.chkHidePYA8) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If

                                    Case Is = "Tab09"
                                        ' Tab 9 needs only an option type and a level, so
                                        ' gf_SaveSOCF gets just those two controls.
                                        If Not gf_SaveSOCF(sqlParFin_Rpt_Package_Code.Value, RptForm.cboOptionType9, RptForm.cboLevel9) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If

                                    Case Is = "Tab10"
                                        ' Tab 10 uses the full set of period options but sends
                                        ' Nothing in the format-type slot.
                                        If Not gf_SaveFPPLOCIDisc(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, RptForm.rdYearToPeriod10, RptForm.rdYearToQuarter10, RptForm.rdYearToDate10, RptForm.rdAnalysisYearly10, RptForm.rdAnalysisQuarterly10, RptForm.rdAnalysisComparison10, RptForm.rdMultipleQuarterly10, RptForm.rdAnalysisComparisonYTD10, RptForm.cboLevel10, RptForm.cboDetails10, Nothing, RptForm.chkRemoveZero10, RptForm.chkShowDetail10, RptForm.chkCustomDetailTotalOnly10) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab11"
                                        ' Tabs 11 and 12 share gf_SaveSegment and differ only in
                                        ' which numbered controls they read.
                                        If Not gf_SaveSegment(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, RptForm.rdIndustries11, RptForm.rdLocation11, RptForm.rdAssets11, RptForm.rdSubGroup11, RptForm.rdMainGroup11, RptForm.cboLevel11, RptForm.cboFormatType11, RptForm.chkRemoveZero11, RptForm.chkShowDetail11) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab12"
                                        If Not gf_SaveSegment(sqlParFin_Rpt_Package_Code.Value, strDetailTabCode, RptForm.rdIndustries12, RptForm.rdLocation12, RptForm.rdAssets12, RptForm.rdSubGroup12, RptForm.rdMainGroup12, RptForm.cboLevel12, RptForm.cboFormatType12, RptForm.chkRemoveZero12, RptForm.chkShowDetail12) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab13"
                                        ' Tabs 13 and 14 carry group and entity selections of
                                        ' their own, separate from the batch-level group and
                                        ' entity combos read above.
                                        If Not gf_SaveJrList(sqlParFin_Rpt_Package_Code.Value, RptForm.cboGroup13, RptForm.cboEntity13, RptForm.chkManualSelection13, RptForm.cboAggGroup13, RptForm.cboAggEntity13) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab14"
                                        If Not gf_SaveJrCOA(sqlParFin_Rpt_Package_Code.Value, RptForm.cboGroup14, RptForm.cboEntity14, RptForm.chkAllGroup14, RptForm.chkManualSelection14, RptForm.cboAgrGroup14, RptForm.cboAgrEntity14, RptForm.cboView14, RptForm.cboSortBy14, RptForm.chkExcludeAutoReversal14, RptForm.chkChangePLDivtoRE14) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab15"
                                        If Not gf_SaveNCI(sqlParFin_Rpt_Package_Code.Value, RptForm.rbtnDirect15, RptForm.rbtnFixed15, RptForm.cboPercentageShareholding15, RptForm.cboLevel15, RptForm.chkRemoveZero15, RptForm.chkShowDetail15) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                    Case Is = "Tab16"
                                        If Not gf_SaveAsso(sqlParFin_Rpt_Package_Code.Value, RptForm.chkRemoveZero16, RptForm.chkShowDetail16) Then
                                            gf_SaveRecord = False
                                            Call gf_RollbackTrans()
                                            Exit Function
                                        End If
                                End Select
                            End If
                        Next
                    End If
                End With
            End If

            ' This is reached both after a full save and when no row was ticked. In the second
            ' case, the commit makes the delete permanent.
            Call gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception, including one raised inside a stored procedure call, rolls everything
            ' back, so neither the delete nor any partial inserts survive. The error goes to
            ' gclsError's handler before False is returned.
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
End Class
