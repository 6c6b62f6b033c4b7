' Loads a saved report-package batch for the current group and the batch name shown in the form,
' and fills the form from it. A stored procedure returns one data set: its first table holds the
' batch header and one row per included tab, and the other tables, named by position, hold the
' settings for each kind of tab. The function can act only as an existence check. Otherwise it
' reports through bBatchValidate whether the batch was found, restores the header fields and the
' group-or-entity choice, and walks the form's tab grid. For each included tab it ticks the grid
' row and hands that tab's table and controls to a matching retrieve helper, then hides the
' unticked rows. It returns False when the data set does not hold exactly nine tables, when a
' helper fails, or when an exception is raised.
Imports DrateTix
Imports FMergeBusiness
Imports MelbeTor
Partial Public Class clsRptPackageFSBatch
    Inherits clsData

    ''' <summary>
    ''' RptForm is both the source of the batch name and the target of every loaded value.
    ''' bIsValidatedData switches the call to a pure existence check. Otherwise bBatchValidate comes
    ''' back True only when the first table has rows and the data set has nine tables. chkShowAll is
    ''' optional and is only ever unchecked.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef RptForm As Rpt_Package_FS_Batch,
                                      Optional ByRef bBatchValidate As Boolean = False,
                                      Optional ByRef chkShowAll As CheckBox = Nothing,
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            ' The group code comes from GroupId and the batch name from the combo box text, so the
            ' batch loaded is whatever cboBatch shows when the call is made.
            Dim GroupCode As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim BatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim strLoadRecord As String = "Finproc_Rpt_Package_FS_Batch_Select"

            GroupCode.Value = GroupId
            BatchName.Value = RptForm.cboBatch.Text

            ' Every result set of the stored procedure arrives in rds. Table 0 serves as the
            ' existence test, the header source and the list of included tabs.
            Dim rds As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strLoadRecord, GroupCode, BatchName)

            ' In existence-check mode the function returns as soon as it knows whether table 0 has
            ' any row, leaving the form and bBatchValidate untouched.
            If bIsValidatedData Then
                With rds
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End With
            Else
                With rds
                    If .Tables.Count > 0 Then
                        ' A found batch unchecks the optional show-all box and the form's ChkAll,
                        ' and raises bBatchValidate. The table-count check below can still lower
                        ' the flag again.
                        If .Tables(0).Rows.Count > 0 Then
                            Dim dt As DataTable = rds.Tables(0)
                            If Not chkShowAll Is Nothing Then
                                chkShowAll.Checked = False
                            End If
                            RptForm.ChkAll.Checked = False
                            bBatchValidate = True
                        Else
                            ' With no header rows the flag is only lowered here, never raised, so
                            ' a caller's False stays False.
                            If bBatchValidate Then
                                bBatchValidate = False
                            End If
                        End If
                    Else
                        If bBatchValidate Then
                            bBatchValidate = False
                        End If
                    End If

                End With
            End If

            With rds
                If .Tables.Count > 0 Then
                    ' Exactly nine result sets are expected. They are renamed by position, from
                    ' index 0 as dtMainDetail up to index 8 as dtAsso, because the tab dispatch
                    ' below looks each table up by these names. For example, the Tab08 branch
                    ' reads rds.Tables("dtSOCIE"), which is index 2.
                    If .Tables.Count = 9 Then
                        'SOCIE Retrieve Table Name
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then
                                .Tables(i).TableName = "dtMainDetail"
                            End If
                            If i = 1 Then
                                .Tables(i).TableName = "dtFPPLOCIDisc"
                            End If
                            If i = 2 Then
                                .Tables(i).TableName = "dtSOCIE"
                            End If
                            If i = 3 Then
                                .Tables(i).TableName = "dtSOCF"
                            End If
                            If i = 4 Then
                                .Tables(i).TableName = "dtSegment"
                            End If
                            If i = 5 Then
                                .Tables(i).TableName = "dtJrList"
                            End If
                            If i = 6 Then
                                .Tables(i).TableName = "dtJrCOA"
                            End If
                            If i = 7 Then
                                .Tables(i).TableName = "dtNCI"
                            End If
                            If i = 8 Then
                                .Tables(i).TableName = "dtAsso"
                            End If

                        Next
                    Else
                        ' Any other table count lowers the flag and stops before the form is
                        ' touched, even when a header row was found.
                        bBatchValidate = False
                        Return False
                    End If
                Else
                    ' A data set with no result sets is handled the same way.
                    bBatchValidate = False
                    Return False
                End If
            End With

            ' Header fields and tab settings are restored only when the grid already has rows and
            ' the batch has at least one header row. A batch loaded into an empty grid leaves the
            ' form's fields unchanged but still returns True.
            With RptForm.dgvDetails
                If .Rows.Count > 0 Then
                    If rds.Tables(0).Rows.Count > 0 Then

                        ' Header values come from the first row of table 0. The other rows of that
                        ' table are read only for their TabCode and WsDesc.
                        RptForm.cboBatch.Text = rds.Tables(0).Rows(0)("BatchName")
                        RptForm.txtImportLocation.Text = clsExtended.IsDBStrNull(rds.Tables(0).Rows(0)("DefaultDirectory"))
                        RptForm.txtPrefix.Text = clsExtended.IsDBStrNull(rds.Tables(0).Rows(0)("Prefix"))
                        RptForm.txtSuffix.Text = clsExtended.IsDBStrNull(rds.Tables(0).Rows(0)("Suffix"))
                        RptForm.chkDefaultName.Checked = rds.Tables(0).Rows(0)("DefaultFileName")
                        ' With the default-name option on, the file name box is locked, and
                        ' gf_IntializeForm is given the prefix, suffix and file name boxes.
                        ' Otherwise the saved DefaultName is shown in an editable box.
                        If RptForm.chkDefaultName.Checked Then
                            RptForm.txtFileName.Enabled = False
                            RptForm.txtFileName.BackColor = Color.WhiteSmoke
                            Call gf_IntializeForm(RptForm.txtPrefix, RptForm.txtSuffix, RptForm.txtFileName)
                        Else
                            RptForm.txtFileName.Enabled = True
                            RptForm.txtFileName.BackColor = Color.White
                            RptForm.txtFileName.Text = clsExtended.IsDBStrNull(rds.Tables(0).Rows(0)("DefaultName"))
                        End If
                        ' SubGroupCode decides whether the batch targets a sub-group or a single
                        ' entity. For example, "12" selects that code in cboGroup and disables the
                        ' entity box, while "0" selects EntityCode in cboEntity and disables the
                        ' group box. The box not in use is blanked, so only one target shows.
                        Dim strSubGroupCode As String = clsExtended.IsDBStrNull(rds.Tables(0).Rows(0)("SubGroupCode"))
                        Dim strEntityCode As String = clsExtended.IsDBStrNull(rds.Tables(0).Rows(0)("EntityCode"))
                        If Not strSubGroupCode = "0" Then
                            RptForm.cboGroup.ReturnID(strSubGroupCode, "Fin_Entity_Main_Code")
                            RptForm.cboEntity.Text = ""
                            RptForm.cboGroup.Enabled = True
                            RptForm.cboEntity.Enabled = False
                        Else
                            RptForm.cboEntity.ReturnID(strEntityCode, "Fin_Entity_Main_Code")
                            RptForm.cboGroup.Text = ""
                            RptForm.cboGroup.Enabled = False
                            RptForm.cboEntity.Enabled = True
                        End If
                        RptForm.chkDoNotRemove.Checked = rds.Tables(0).Rows(0)("DoNotRemove")
                        ' These hold the values for the tab being matched. strTabCode is read from
                        ' the grid cell and drives the dispatch below.
                        Dim strTabCode As String = ""
                        Dim strWsDesc As String = ""
                        ' Each grid row is matched against table 0 by its TabCode. A match ticks
                        ' the row's Select cell and loads that tab's settings; no match unticks
                        ' it. For example, a grid row with TabCode Tab09 and a table 0 row with
                        ' TabCode 'Tab09' ticks the row and calls gf_RetrieveSOCF with dtSOCF.
                        For i As Integer = 0 To .Rows.Count - 1
                            ' The filter text wraps the grid cell value in single quotes. More
                            ' than one table row may match, and only the first match is read for
                            ' WsDesc.
                            Dim ob() As DataRow = rds.Tables(0).Select("TabCode='" & .Rows(i).Cells("TabCode").Value & "'")
                            If ob.Length > 0 Then
                                .Rows(i).Cells("Select").Value = True
                                strTabCode = .Rows(i).Cells("TabCode").Value
                                strWsDesc = clsExtended.IsDBStrNull(ob(0)("WsDesc"))
                                ' An empty saved description keeps the grid's existing WsDesc text
                                ' rather than blanking it.
                                If Not strWsDesc = "" Then
                                    .Rows(i).Cells("WsDesc").Value = strWsDesc
                                End If
                                ' Each tab code routes to the helper for its own result table and
                                ' its own controls. Nothing is passed for controls that a tab
                                ' lacks: Tab01–Tab03 have no year-to-period, year-to-quarter,
                                ' multiple-quarterly or comparison-YTD options, and Tab07 and
                                ' Tab10 have no format type. Each call passes its controls in the
                                ' slots gf_SaveFPPLOCIDisc saved them from: Tab01–Tab03's comparison
                                ' button in the multi-YTD slot, and Tab07's level in the details slot.
                                ' The first helper that fails ends the load with False, and later grid
                                ' rows keep their earlier state.
                                Select Case strTabCode
                                    Case "Tab01"
                                        If Not gf_RetrieveFPPLOCIDisc(rds.Tables("dtFPPLOCIDisc"), strTabCode, Nothing, Nothing, RptForm.rdYearToDate1, RptForm.rdAnalysisYearly1, RptForm.rdAnalysisQuarterly1, Nothing, Nothing, RptForm.rdAnalysisComparison1, RptForm.cboLevel1, RptForm.cboDetails1, RptForm.cboFormatType1, RptForm.chkRemoveZero1, RptForm.chkShowDetail1, RptForm.chkCustomDetailTotalOnly1) Then Return False
                                    Case "Tab02"
                                        If Not gf_RetrieveFPPLOCIDisc(rds.Tables("dtFPPLOCIDisc"), strTabCode, Nothing, Nothing, RptForm.rdYearToDate2, RptForm.rdAnalysisYearly2, RptForm.rdAnalysisQuarterly2, Nothing, Nothing, RptForm.rdAnalysisComparison2, RptForm.cboLevel2, RptForm.cboDetails2, RptForm.cboFormatType2, RptForm.chkRemoveZero2, RptForm.chkShowDetail2, RptForm.chkCustomDetailTotalOnly2) Then Return False
                                    Case "Tab03"
                                        If Not gf_RetrieveFPPLOCIDisc(rds.Tables("dtFPPLOCIDisc"), strTabCode, Nothing, Nothing, RptForm.rdYearToDate3, RptForm.rdAnalysisYearly3, RptForm.rdAnalysisQuarterly3, Nothing, Nothing, RptForm.rdAnalysisComparison3, RptForm.cboLevel3, RptForm.cboDetails3, RptForm.cboFormatType3, RptForm.chkRemoveZero3, RptForm.chkShowDetail3, RptForm.chkCustomDetailTotalOnly3) Then Return False
                                    Case "Tab04"
                                        If Not gf_RetrieveFPPLOCIDisc(rds.Tables("dtFPPLOCIDisc"), strTabCode, RptForm.rdYearToPeriod4, RptForm.rdYearToQuarter4, RptForm.rdYearToDate4, RptForm.rdAnalysisYearly4, RptForm.rdAnalysisQuarterly4, RptForm.rdAnalysisComparison4, RptForm.rdMultipleQuarterly4, RptForm.rdAnalysisComparisonYTD4, RptForm.cboLevel4, RptForm.cboDetails4, RptForm.cboFormatType4, RptForm.chkRemoveZero4, RptForm.chkShowDetail4, RptForm.chkCustomDetailTotalOnly4) Then Return False
                                    Case "Tab05"
                                        If Not gf_RetrieveFPPLOCIDisc(rds.Tables("dtFPPLOCIDisc"), strTabCode, RptForm.rdYearToPeriod5, RptForm.rdYearToQuarter5, RptForm.rdYearToDate5, RptForm.rdAnalysisYearly5, RptForm.rdAnalysisQuarterly5, RptForm.rdAnalysisComparison5, RptForm.rdMultipleQuarterly5, RptForm.rdAnalysisComparisonYTD5, RptForm.cboLevel5, RptForm.cboDetails5, RptForm.cboFormatType5, RptForm.chkRemoveZero5, RptForm.chkShowDetail5, RptForm.chkCustomDetailTotalOnly5) Then Return False
                                    Case "Tab06"
                                        If Not gf_RetrieveFPPLOCIDisc(rds.Tables("dtFPPLOCIDisc"), strTabCode, RptForm.rdYearToPeriod6, RptForm.rdYearToQuarter6, RptForm.rdYearToDate6, RptForm.rdAnalysisYearly6, RptForm.rdAnalysisQuarterly6, RptForm.rdAnalysisComparison6, RptForm.rdMultipleQuarterly6, RptForm.rdAnalysisComparisonYTD6, RptForm.cboLevel6, RptForm.cboDetails6, RptForm.cboFormatType6, RptForm.chkRemoveZero6, RptForm.chkShowDetail6, RptForm.chkCustomDetailTotalOnly6) Then Return False
                                    Case "Tab07"
                                        If Not gf_RetrieveFPPLOCIDisc(rds.Tables("dtFPPLOCIDisc"), strTabCode, RptForm.rdYearToPeriod7, RptForm.rdYearToQuarter7, RptForm.rdYearToDate7, RptForm.rdAnalysisYearly7, RptForm.rdAnalysisQuarterly7, RptForm.rdAnalysisComparison7, RptForm.rdMultipleQuarterly7, RptForm.rdAnalysisComparisonYTD7, Nothing, RptForm.cboLevel7, Nothing, RptForm.chkRemoveZero7, RptForm.chkShowDetail7, Nothing) Then Return False
                                    Case "Tab08"
                                        If Not gf_RetrieveSOCIE(rds.Tables("dtSOCIE"), RptForm.rdYearToPeriod8, RptForm.rdYearToQuarter8, RptForm.rdYearToDate8, RptForm.cboLevel8, RptForm.cboDetails8, RptForm.chkRemoveZero8, RptForm.chkShowDetail8, RptForm.chkOCIAbovePL8, RptForm.chkHideOCI8, RptForm.chkHideOwnerTranx8, RptForm.chkVariance8, RptForm.chkHideAdjBalBf8, RptForm.chkHidePYA8) Then Return False
                                    Case "Tab09"
                                        If Not gf_RetrieveSOCF(rds.Tables("dtSOCF"), RptForm.cboOptionType9, RptForm.cboLevel9) Then Return False
                                    Case "Tab10"
                                        If Not gf_RetrieveFPPLOCIDisc(rds.Tables("dtFPPLOCIDisc"), strTabCode, RptForm.rdYearToPeriod10, RptForm.rdYearToQuarter10, RptForm.rdYearToDate10, RptForm.rdAnalysisYearly10, RptForm.rdAnalysisQuarterly10, RptForm.rdAnalysisComparison10, RptForm.rdMultipleQuarterly10, RptForm.rdAnalysisComparisonYTD10, RptForm.cboLevel10, RptForm.cboDetails10, Nothing, RptForm.chkRemoveZero10, RptForm.chkShowDetail10, RptForm.chkCustomDetailTotalOnly10) Then Return False
                                    Case "Tab11"
                                        If Not gf_RetrieveSegment(rds.Tables("dtSegment"), strTabCode, RptForm.rdIndustries11, RptForm.rdLocation11, RptForm.rdAssets11, RptForm.rdSubGroup11, RptForm.rdMainGroup11, RptForm.cboLevel11, RptForm.cboFormatType11, RptForm.chkRemoveZero11, RptForm.chkShowDetail11) Then Return False
                                    Case "Tab12"
                                        If Not gf_RetrieveSegment(rds.Tables("dtSegment"), strTabCode, RptForm.rdIndustries12, RptForm.rdLocation12, RptForm.rdAssets12, RptForm.rdSubGroup12, RptForm.rdMainGroup12, RptForm.cboLevel12, RptForm.cboFormatType12, RptForm.chkRemoveZero12, RptForm.chkShowDetail12) Then Return False
                                    Case "Tab13"
                                        If Not gf_RetrieveJrList(rds.Tables("dtJrList"), RptForm.cboGroup, RptForm.cboEntity, RptForm.cboGroup13, RptForm.cboEntity13, RptForm.chkManualSelection13, RptForm.cboAggGroup13, RptForm.cboAggEntity13) Then Return False
                                    Case "Tab14"
                                        If Not gf_RetrieveJrCOA(rds.Tables("dtJrCOA"), RptForm.cboGroup, RptForm.cboEntity, RptForm.cboGroup14, RptForm.cboEntity14, RptForm.chkAllGroup14, RptForm.chkManualSelection14, RptForm.cboAgrGroup14, RptForm.cboAgrEntity14, RptForm.cboView14, RptForm.cboSortBy14, RptForm.chkExcludeAutoReversal14, RptForm.chkChangePLDivtoRE14) Then Return False
                                    Case "Tab15"
                                        If Not gf_RetrieveNCI(rds.Tables("dtNCI"), RptForm.rbtnDirect15, RptForm.rbtnFixed15, RptForm.cboPercentageShareholding15, RptForm.cboLevel15, RptForm.chkRemoveZero15, RptForm.chkShowDetail15) Then Return False
                                    Case "Tab16"
                                        If Not gf_RetrieveAsso(rds.Tables("dtAsso"), RptForm.chkRemoveZero16, RptForm.chkShowDetail16) Then Return False
                                End Select
                            Else
                                ' Tabs not in the batch are unticked here, and the unticked rows
                                ' are hidden further down.
                                .Rows(i).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With
            ' A DataGridView will not hide the row that holds the current cell, so the current
            ' cell is cleared before the visibility loop.
            RptForm.dgvDetails.CurrentCell = Nothing
            ' Rows are shown or hidden by their Select value only when the batch has header rows.
            ' An empty batch leaves every row's visibility as it was.
            If rds.Tables(0).Rows.Count > 0 Then
                For r As Integer = 0 To RptForm.dgvDetails.RowCount - 1
                    If RptForm.dgvDetails.Rows(r).Cells("Select").Value = False Then
                        RptForm.dgvDetails.Rows(r).Visible = False
                    Else
                        RptForm.dgvDetails.Rows(r).Visible = True
                    End If
                Next
            End If
            ' This point is reached once every included tab has loaded. An exception inside the
            ' Try falls into the empty Catch, and the function then ends without a Return, which
            ' in Visual Basic yields the Boolean default False.
            Return True

        Catch ex As Exception

        End Try
    End Function

End Class
