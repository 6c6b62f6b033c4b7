' Copies the rows of the cash-flow worksheet grids into export DataTables and produces the
' TB/Forex export file. gf_InitializeExportDetailTable walks eleven grids in turn and appends each
' kept row to its matching dtExport table. Those tables are declared outside this method, and this
' method only ever adds rows to them. In the five transfer grids, the amount's sign is flipped
' when the debit account's sub-category equals the selected one. gf_ExportCFTBForex builds a file
' name, then runs three steps in a fixed order: process the data, rename the tables, export. It
' stops at the first step that fails.
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports DrateTix
Imports Microsoft.Reporting.WinForms

Partial Public Class clsWCashFlowWorking
    Inherits clsData


#Region "Export Detail Steps"


    ''' <summary>
    ''' Fills the dtExport tables from the grids. It returns True unless an exception is raised. It
    ''' never clears the tables, so calling it twice without clearing them in between adds every row
    ''' a second time.
    ''' </summary>
    Private Function gf_InitializeExportDetailTable(ByRef cboSubCategory As FMerge_LookUp, _
                                                    ByRef dgCFMv1Top As FMerge_DataGridViewEntry, ByRef dgCFMv2Top As FMerge_DataGridViewEntry, _
                                                    ByRef dgCFTrf1Top As FMerge_DataGridViewEntry, ByRef dgCFTrf2Top As FMerge_DataGridViewEntry, _
                                                    ByRef dgCFTrf3Top As FMerge_DataGridViewEntry, ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry, _
                                                    ByRef dgCFNonCash1 As FMerge_DataGridViewEntry, ByRef dgCFNonCash2 As FMerge_DataGridViewEntry, _
                                                    ByRef dgMIAcqDisp As FMerge_DataGridViewEntry, _
                                                    ByRef dgCFNCIPLTop As FMerge_DataGridViewEntry, _
                                                    ByRef dgCFNCIPLBottom As FMerge_DataGridViewEntry) As Boolean
        Dim drNew As DataRow
        Dim iLoop As Integer
        ' Holds the amount as a Double so that a transfer amount can be negated before it is
        ' stored.
        Dim iAmount As Double
        Dim sSubCategoryCode, sDrAccSubCategoryCode As String

        Try
            ' The result is set to True first, so a run that finishes returns True. Only the Catch
            ' block below turns it to False.
            gf_InitializeExportDetailTable = True
            ' This is the selected sub-category code. The transfer grids compare each debit
            ' account's sub-category against it to decide the sign.
            sSubCategoryCode = cboSubCategory.Text("Fin_SubCategoryCode")

            'Movement (1690)
            With dgCFMv1Top
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        ' A row is exported only when the Tag of its SubGroup cell gives a
                        ' non-empty string. Rows without that Tag are skipped, and the other grids
                        ' apply the same filter to their own key cell.
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("SubGroup").Tag) <> "" Then
                            drNew = dtExportCFMov1.NewRow
                            drNew("SubGroup") = .Rows(iLoop).Cells("SubGroup").Value
                            ' Codes are read from the cells' Tag and display text from their
                            ' Value, so each exported row carries both the code and the
                            ' description.
                            drNew("Fin_HeaderCode") = .Rows(iLoop).Cells("Header").Tag
                            drNew("Header") = .Rows(iLoop).Cells("Header").Value
                            drNew("Fin_TransactionHeaderCode") = .Rows(iLoop).Cells("TransDesc").Tag
                            drNew("TransactionHeader") = .Rows(iLoop).Cells("TransDesc").Value
                            ' The amount goes through clsExtended.IsDBNumberNull before it is
                            ' stored. The exported Amount column is filled from that result, not
                            ' from the raw cell value.
                            drNew("Amount") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            ' Every exported row in every table gets the same RGroup value of "1".
                            drNew("RGroup") = "1"
                            dtExportCFMov1.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            With dgCFMv2Top
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        ' The entity-level grids use the Tag of the Entity cell as their filter
                        ' instead of SubGroup.
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("Entity").Tag) <> "" Then
                            drNew = dtExportCFMov2.NewRow
                            drNew("Entity") = .Rows(iLoop).Cells("Entity").Value
                            drNew("Fin_HeaderCode") = .Rows(iLoop).Cells("Header").Tag
                            drNew("Header") = .Rows(iLoop).Cells("Header").Value
                            drNew("Fin_TransactionHeaderCode") = .Rows(iLoop).Cells("TransDesc").Tag
                            drNew("TransactionHeader") = .Rows(iLoop).Cells("TransDesc").Value
                            ' This grid takes its amount from the LocalAmount column, not Amount.
                            drNew("Amount") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("LocalAmount").Value)
                            drNew("RGroup") = "1"
                            dtExportCFMov2.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'Transfer1 (1695)
            With dgCFTrf1Top
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("SubGroup").Tag) <> "" Then
                            ' The amount is read first so that the sign rule below can change it
                            ' before the row is built.
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            ' Looks up the sub-category of this row's debit account from the Tag
                            ' of its DrAccCode cell.
                            sDrAccSubCategoryCode = pf_RetrieveSubCategoryCode(.Rows(iLoop).Cells("DrAccCode").Tag)
                            ' Worked example: a row of 500 whose debit account falls in the
                            ' selected sub-category is stored as -500. A row whose debit account
                            ' falls in any other sub-category stays +500.
                            If sDrAccSubCategoryCode = sSubCategoryCode Then
                                iAmount = iAmount * -1
                            End If
                            drNew = dtExportCFTrf1.NewRow
                            drNew("SubGroup") = .Rows(iLoop).Cells("SubGroup").Value
                            drNew("DrAccCode") = .Rows(iLoop).Cells("DrAccCode").Value
                            drNew("DrAccDesc") = .Rows(iLoop).Cells("DrAccDesc").Value
                            ' The credit account code is taken from the cell's Tag, while the
                            ' debit code above is taken from the cell's Value.
                            drNew("CrAccCode") = .Rows(iLoop).Cells("CrAccCode").Tag
                            drNew("CrAccDesc") = .Rows(iLoop).Cells("CrAccDesc").Value
                            drNew("Amount") = iAmount
                            drNew("RGroup") = "1"
                            dtExportCFTrf1.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'Transfer2 (1696)
            With dgCFTrf2Top
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("Entity").Tag) <> "" Then
                            ' Same sign rule as the group-level grid, but applied to LocalAmount.
                            ' For example, 1200 becomes -1200 when the debit account's
                            ' sub-category matches the selected one.
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("LocalAmount").Value)
                            sDrAccSubCategoryCode = pf_RetrieveSubCategoryCode(.Rows(iLoop).Cells("DrAccCode").Tag)
                            If sDrAccSubCategoryCode = sSubCategoryCode Then
                                iAmount = iAmount * -1
                            End If
                            drNew = dtExportCFTrf2.NewRow
                            drNew("Entity") = .Rows(iLoop).Cells("Entity").Value
                            drNew("DrAccCode") = .Rows(iLoop).Cells("DrAccCode").Value
                            drNew("DrAccDesc") = .Rows(iLoop).Cells("DrAccDesc").Value
                            drNew("CrAccCode") = .Rows(iLoop).Cells("CrAccCode").Tag
                            drNew("CrAccDesc") = .Rows(iLoop).Cells("CrAccDesc").Value
                            drNew("Amount") = iAmount
                            drNew("RGroup") = "1"
                            dtExportCFTrf2.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'Transfer3Grp (1697)
            With dgCFTrf3Top
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("SubGroup").Tag) <> "" Then
                            ' Group-level rows for this transfer type, with the same filter and
                            ' sign rule as the first transfer grid.
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            sDrAccSubCategoryCode = pf_RetrieveSubCategoryCode(.Rows(iLoop).Cells("DrAccCode").Tag)
                            If sDrAccSubCategoryCode = sSubCategoryCode Then
                                iAmount = iAmount * -1
                            End If
                            drNew = dtExportCFTrf3Grp.NewRow
                            drNew("SubGroup") = .Rows(iLoop).Cells("SubGroup").Value
                            drNew("DrAccCode") = .Rows(iLoop).Cells("DrAccCode").Value
                            drNew("DrAccDesc") = .Rows(iLoop).Cells("DrAccDesc").Value
                            drNew("CrAccCode") = .Rows(iLoop).Cells("CrAccCode").Tag
                            drNew("CrAccDesc") = .Rows(iLoop).Cells("CrAccDesc").Value
                            drNew("Amount") = iAmount
                            drNew("RGroup") = "1"
                            dtExportCFTrf3Grp.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'Transfer3Entity (1698)
            With dgCFTrf3Bottom
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("Entity").Tag) <> "" Then
                            ' Entity-level rows for this transfer type. The amount comes from
                            ' LocalAmount and uses the same sign rule.
                            iAmount = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("LocalAmount").Value)
                            sDrAccSubCategoryCode = pf_RetrieveSubCategoryCode(.Rows(iLoop).Cells("DrAccCode").Tag)
                            If sDrAccSubCategoryCode = sSubCategoryCode Then
                                iAmount = iAmount * -1
                            End If
                            drNew = dtExportCFTrf3Entity.NewRow
                            drNew("Entity") = .Rows(iLoop).Cells("Entity").Value
                            drNew("DrAccCode") = .Rows(iLoop).Cells("DrAccCode").Value
                            drNew("DrAccDesc") = .Rows(iLoop).Cells("DrAccDesc").Value
                            drNew("CrAccCode") = .Rows(iLoop).Cells("CrAccCode").Tag
                            drNew("CrAccDesc") = .Rows(iLoop).Cells("CrAccDesc").Value
                            drNew("Amount") = iAmount
                            drNew("RGroup") = "1"
                            dtExportCFTrf3Entity.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'NonCash1 (1691)
            With dgCFNonCash1
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        ' The non-cash grids keep the amount exactly as entered, with no sign
                        ' adjustment.
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("SubGroup").Tag) <> "" Then
                            drNew = dtExportCFNonCash1.NewRow
                            drNew("SubGroup") = .Rows(iLoop).Cells("SubGroup").Value
                            ' The grid's AccCode and AccDesc columns are stored in the COA_Code
                            ' and Level4 columns of the export table.
                            drNew("COA_Code") = .Rows(iLoop).Cells("AccCode").Value
                            drNew("Level4") = .Rows(iLoop).Cells("AccDesc").Value
                            drNew("Amount") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            drNew("RGroup") = "1"
                            dtExportCFNonCash1.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'NonCash2 (1692)
            With dgCFNonCash2
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("Entity").Tag) <> "" Then
                            drNew = dtExportCFNonCash2.NewRow
                            drNew("Entity") = .Rows(iLoop).Cells("Entity").Value
                            drNew("COA_Code") = .Rows(iLoop).Cells("AccCode").Value
                            drNew("Level4") = .Rows(iLoop).Cells("AccDesc").Value
                            drNew("Amount") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            drNew("RGroup") = "1"
                            dtExportCFNonCash2.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'NCI-Acq/Disp (1693)
            With dgMIAcqDisp
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        ' This grid is filtered on the Tag of its Code cell. Code and Description
                        ' are stored as CashFlow_Extra_Code and CashFlowExtra.
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("Code").Tag) <> "" Then
                            drNew = dtExportCFNCIAcq.NewRow
                            drNew("CashFlow_Extra_Code") = .Rows(iLoop).Cells("Code").Value
                            drNew("CashFlowExtra") = .Rows(iLoop).Cells("Description").Value
                            drNew("Amount") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            drNew("RGroup") = "1"
                            dtExportCFNCIAcq.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'NCI-Profit/Loss
            'TopGrid (1694)
            With dgCFNCIPLTop
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("SubGroup").Tag) <> "" Then
                            ' The group-level rows of this grid also keep SubGroup, on top of the
                            ' extra code and description.
                            drNew = dtExportCFNCIMIPLGrp.NewRow
                            drNew("SubGroup") = .Rows(iLoop).Cells("SubGroup").Value
                            drNew("CashFlow_Extra_Code") = .Rows(iLoop).Cells("Code").Value
                            drNew("CashFlowExtra") = .Rows(iLoop).Cells("Description").Value
                            drNew("Amount") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            drNew("RGroup") = "1"
                            dtExportCFNCIMIPLGrp.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            'BottomGrid (1699)
            With dgCFNCIPLBottom
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("Entity").Tag) <> "" Then
                            ' The entity-level rows keep Entity in place of SubGroup, with the
                            ' same extra code, description and amount.
                            drNew = dtExportCFNCIMIPLEntity.NewRow
                            drNew("Entity") = .Rows(iLoop).Cells("Entity").Value
                            drNew("CashFlow_Extra_Code") = .Rows(iLoop).Cells("Code").Value
                            drNew("CashFlowExtra") = .Rows(iLoop).Cells("Description").Value
                            drNew("Amount") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            drNew("RGroup") = "1"
                            dtExportCFNCIMIPLEntity.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' The error handler is called with False and the method returns False. Any rows
            ' already added to the tables before the exception stay in them.
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeExportDetailTable = False
        End Try
    End Function

#End Region

#Region "Export TB & Forex Report Function"

    'Cash Flow Export TB Forex
    Public Function gf_ExportCFTBForex(ByRef sLocation As String, _
                                        ByRef cboGroup As FMerge_LookUp, _
                                        ByRef cboEntity As FMerge_LookUp, _
                                        ByRef cboSubCategory As FMerge_LookUp, _
                                        ByRef cboPeriod As FMerge_LookUp) As Boolean
        ' Builds the output file name, then calls three routines in order: process the data into
        ' dsCF, rename its tables, and export the report. A False result or an exception at any
        ' step makes the whole method return False.
        Dim bFlag As Boolean
        Dim dsCF As DataSet
        Dim sPeriod, sFileName As String

        Try
            bFlag = True
            dsCF = New DataSet

            sPeriod = cboPeriod.Text

            ' Pads a single-digit period to two digits, so "3" becomes "03" and "12" is left as
            ' is. This keeps the period part of file names a constant width.
            If sPeriod.Length = 1 Then
                sPeriod = "0" & sPeriod
            End If

            ' The file name starts with the short description of the group or entity, taken from
            ' the two lookups.
            sFileName = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)
            ' Worked example: a short description of "ABC", period "03" and sub-category "XYZ"
            ' give "ABC_<CurrentYear>_03_CF_TB_Forex_XYZ_W".
            sFileName = sFileName & "_" & CurrentYear & "_" & sPeriod & "_CF_TB_Forex_" & cboSubCategory.Text & "_W"
            ' The name is passed to a routine that replaces characters not allowed in file names
            ' before the export uses it.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' Fills dsCF with the processed TB/Forex data. The next two steps work on this
            ' DataSet, so it must be filled first.
            If Not pclsCashFlowStatement.gf_ProcessTBForexData(cboPeriod, cboGroup, cboEntity, cboSubCategory, dsCF) Then
                bFlag = False
                ' Leaving here returns False, because the function's result has not been assigned
                ' yet and a Boolean result defaults to False.
                Exit Function
            End If

            ' The table names in dsCF are changed before the export call, which runs next and
            ' receives the same DataSet.
            If Not pclsCashFlowStatement.gf_ChangeDataSetTableName(dsCF, 1) Then
                bFlag = False
                Exit Function
            End If

            ' Writes the report to sLocation under sFileName, passing the processed DataSet and
            ' the four lookup selections.
            If pclsCashFlowStatement.gf_ExportForexReport(sLocation, sFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, dsCF, 1, True) = False Then
                bFlag = False
                Exit Function
            End If

            ' The result is assigned only after all three steps have succeeded.
            gf_ExportCFTBForex = bFlag

        Catch ex As Exception
            ' The error handler is called with False and the method returns False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFTBForex = False
        End Try
    End Function

#End Region

End Class
