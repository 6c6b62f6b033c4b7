' Exports foreign-exchange cash-flow reports to a location for a chosen group, entity,
' sub-category and period. Both public exports build a file name from the entity/group short
' description, the current year, a two-digit period and a report suffix, then strip disallowed
' characters. The CF forex export gathers distinct account codes from grid rows into a comma list
' and passes it through three pclsCashFlowStatement steps: fetch data, rename tables, export. The
' adjustment export clears and rebuilds two class-level DataTables, fills them from three grids,
' then writes the report. An exception goes to the error handler and returns False.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class clsWCashFlowWorking
    Inherits clsData


    ''' <summary>
    ''' Returns True unless a step returns False or throws. Each failing step exits at once, so
    ''' later steps run only after earlier ones succeed. iType picks the suffix: 3 gives
    ''' "_CF_CF_Forex_&lt;sub&gt;_W" and 4 gives "_CF_W_Avg_Forex_&lt;sub&gt;". Any other value
    ''' leaves just the entity/group description, and iType is also passed on to every downstream
    ''' step.
    ''' </summary>
    Public Function gf_ExportCFCFForex(ByRef sLocation As String, ByRef cboGroup As FMerge_LookUp, _
                                        ByRef cboEntity As FMerge_LookUp, _
                                        ByRef cboSubCategory As FMerge_LookUp, _
                                        ByRef cboPeriod As FMerge_LookUp, _
                                        ByRef dgCFNonCash2 As FMerge_DataGridViewEntry, _
                                        ByRef blnShowFailMsg As Boolean, _
                                        ByRef iType As Integer) As Boolean
        Try

            gf_ExportCFCFForex = True

            Dim dsForex As New DataSet

            Dim FileName, sAccCode As String
            Dim sPeriodCode As String
            sPeriodCode = cboPeriod.Text
            ' The list is seeded with "0," so it is never empty. For example, codes A and B give
            ' "0,A,B," which becomes "0,A,B" after trimming. With no qualifying rows the list is
            ' just "0".
            sAccCode = "0,"
            ' A one-character period is padded, so "7" becomes "07". Longer period text is kept as
            ' is.
            If sPeriodCode.Length = 1 Then
                sPeriodCode = "0" & sPeriodCode
            End If

            FileName = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)
            If iType = 3 Then
                FileName = FileName & "_" & CurrentYear & "_" & sPeriodCode & "_CF_CF_Forex_" & cboSubCategory.Text & "_W"
            End If

            If iType = 4 Then
                FileName = FileName & "_" & CurrentYear & "_" & sPeriodCode & "_CF_W_Avg_Forex_" & cboSubCategory.Text
            End If

            gs_ReplaceFileNameNotAllowSpecialChar(FileName)


            ' Serves only as a lookup set, so each account code is appended to sAccCode once
            ' however many rows share it.
            Dim dtAcc As DataTable
            dtAcc = New DataTable
            dtAcc.Columns.Add("Fin_COA_Code", GetType(String))

            With dgCFNonCash2
                Dim r As Integer
                Dim drow() As DataRow
                Dim dr As DataRow

                If .Rows.Count > 0 Then
                    For r = 0 To .Rows.Count - 1
                        ' Rows with an empty Entity tag are ignored. Rows with an entity but an
                        ' empty AccCode tag are skipped as well.
                        If IsDBStrNull(.Rows(r).Cells("Entity").Tag) <> "" Then
                            If IsDBStrNull(.Rows(r).Cells("AccCode").Tag) = "" Then
                                Continue For
                            End If

                            ' The code is placed inside single quotes in the Select filter. A
                            ' non-empty result means the code was already collected.
                            drow = dtAcc.Select("Fin_COA_Code = '" & .Rows(r).Cells("AccCode").Tag & "'")

                            If drow.Length = 0 Then
                                sAccCode = sAccCode & .Rows(r).Cells("AccCode").Tag & ","
                                dr = dtAcc.NewRow()
                                dr.Item("Fin_COA_Code") = .Rows(r).Cells("AccCode").Tag
                                dtAcc.Rows.Add(dr)
                            End If
                        End If
                    Next
                End If
            End With

            ' Drops the trailing comma. The "0," seed makes the string at least two characters
            ' long, so this never cuts below "0".
            sAccCode = sAccCode.Substring(0, sAccCode.Length - 1)


            'GET DATA 
            If pclsCashFlowStatement.gf_ProcessCFForexData(cboPeriod, cboGroup, cboEntity, cboSubCategory, sAccCode, iType, dsForex) = False Then
                gf_ExportCFCFForex = False
                Exit Function
            End If

            If pclsCashFlowStatement.gf_ChangeDataSetTableName(dsForex, iType) = False Then
                gf_ExportCFCFForex = False
                Exit Function
            End If

            'EXPORT REPORT
            If pclsCashFlowStatement.gf_ExportForexReport(sLocation, FileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, dsForex, iType, True) = False Then
                gf_ExportCFCFForex = False
                Exit Function
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFCFForex = False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Uses the same file-name pattern with suffix "_CF_Adj_Forex_". Success depends only on the
    ''' final report export.
    ''' </summary>
    Public Function gf_ExportAdjForex(ByRef sLocation As String, ByRef cboGroup As FMerge_LookUp, _
                                        ByRef cboEntity As FMerge_LookUp, _
                                        ByRef cboSubCategory As FMerge_LookUp, _
                                        ByRef cboPeriod As FMerge_LookUp, _
                                        ByRef dgCFMv2Top As FMerge_DataGridViewEntry, _
                                        ByRef dgCFTrf2Top As FMerge_DataGridViewEntry, _
                                        ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ExportAdjForex = True

            Dim FileName As String
            Dim sPeriodCode As String
            sPeriodCode = cboPeriod.Text
            If sPeriodCode.Length = 1 Then
                sPeriodCode = "0" & sPeriodCode
            End If

            FileName = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)
            FileName = FileName & "_" & CurrentYear & "_" & sPeriodCode & "_CF_Adj_Forex_" & cboSubCategory.Text
            gs_ReplaceFileNameNotAllowSpecialChar(FileName)

            ' The order matters: clear, then build, then fill. Both tables persist on the class
            ' between calls, and adding columns that already exist would throw a duplicate-name
            ' error on a second export.
            gs_ClearAdjForexDatatable()


            gs_BuildAdjForexDatatable()

            ' Fills the freshly built tables from the three grids before gf_ExportAdjForexReport
            ' reads them.
            gf_InitializeExportAdjForexTable(cboGroup, cboEntity, cboSubCategory, cboPeriod, _
                                              dgCFMv2Top, dgCFTrf2Top, dgCFTrf3Bottom)

            If gf_ExportAdjForexReport(sLocation, FileName, cboGroup, cboEntity, _
            cboSubCategory, cboPeriod) = False Then
                gf_ExportAdjForex = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportAdjForex = False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Removes rows before columns on each table. Any exception here is swallowed, so a failure
    ''' surfaces only when the columns are re-added.
    ''' </summary>
    Private Sub gs_ClearAdjForexDatatable()
        Try
            dtExportAdjForexSummary.Rows.Clear()
            dtExportAdjForexSummary.Columns.Clear()
            dtExportAdjForexDetail.Rows.Clear()
            dtExportAdjForexDetail.Columns.Clear()
        Catch ex As Exception

        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Defines the schemas: five summary columns and nineteen detail columns. Amounts are Double,
    ''' codes are Integer, and both rate columns are held as strings. Errors are swallowed silently.
    ''' </summary>
    Private Sub gs_BuildAdjForexDatatable()
        Try

            With dtExportAdjForexSummary.Columns
                .Add("EntityCode", GetType(Integer))
                .Add("Entity", Type.GetType("System.String"))
                .Add("Fin_Period_Code", GetType(Integer))
                .Add("AdjForexAmt", GetType(Double))
                .Add("GroupType", GetType(Integer))
            End With

            With dtExportAdjForexDetail.Columns
                .Add("EntityCode", GetType(Integer))
                .Add("Entity", Type.GetType("System.String"))
                .Add("Fin_Year_Code", GetType(Integer))
                .Add("FiscalYear", Type.GetType("System.String"))
                .Add("Fin_Period_Code", GetType(Integer))
                .Add("FiscalPeriod", Type.GetType("System.String"))
                .Add("Fin_Code", GetType(Integer))
                .Add("Code", Type.GetType("System.String"))
                .Add("Description", Type.GetType("System.String"))
                .Add("Fin_Code2", GetType(Integer))
                .Add("Code2", Type.GetType("System.String"))
                .Add("Description2", Type.GetType("System.String"))
                .Add("CMMVAmt", GetType(Double))
                .Add("CurImportRate", Type.GetType("System.String"))
                .Add("CurAvgRate", Type.GetType("System.String"))
                .Add("ForexAmt", GetType(Double))
                .Add("Position", GetType(Integer))
                .Add("GroupType", GetType(Integer))
                .Add("GroupTypEMain", GetType(Integer))
            End With


        Catch ex As Exception

        Finally
        End Try
    End Sub
End Class
