' Walks the template table row by row and turns each template into one insert or update
' stored-procedure call, followed by saves of the cash flow and notes rows under the same template
' key. A template is linked to its rows in the budget, segment, inter-company, journal, cash flow
' and notes tables by the exact pair of trimmed code and description, which is built once per row
' as a Select filter. The order of steps for each row is fixed: clear the stored detail rows
' (updates only), collect the sub-sheet options, write the audit record, run the procedure, then
' hand the key to the two detail saves. For an insert the key exists only after the procedure has
' run, so it is copied into the waiting detail rows before they are saved.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended

Partial Public Class clsAutomationDEETemptSetup

    ''' <summary>
    ''' Saves each imported template of dtblDEETemptSetup, inside the caller's transaction: an
    ''' insert for a new template, or an update after its detail rows are cleared for a stored one.
    ''' The budget, segment, inter-company and journal options come from the sub-sheet row with the
    ''' same code and description; cash flow and notes rows are then saved under the template key.
    ''' Any failure returns False at once and leaves the rollback to the caller.
    ''' </summary>
    Private Function gf_SaveDEETemptSetupMain(ByRef dtblDEETemptSetup As DataTable, _
                                              ByRef dtblDEEBudget As DataTable, _
                                              ByRef dtblDEESegment As DataTable, _
                                              ByRef dtblDEENTFS As DataTable, _
                                              ByRef dtblDEECF As DataTable, _
                                              ByRef dtblDEEInterCo As DataTable, _
                                              ByRef dtblDEEJr As DataTable) As Boolean
        Dim idx As Integer
        Dim sFinCode As String
        Dim sCode, sDesc As String
        Dim strStoredProc As String
        Dim strAction As String
        Dim strAuditNewData As String
        ' These hold the stored values read back for an update; only the code, data source and
        ' data format texts feed the audit message.
        Dim strOldCode, strOldDataSourceCode, strOldDataSource, strOldDataFormatCode, strOldDataFormat As String
        Dim drSub As DataRow()
        Dim sFilter As String

        Try
            gf_SaveDEETemptSetupMain = True

            With dtblDEETemptSetup
                For idx = 0 To .Rows.Count - 1
                    sFinCode = Trim(IsDBStrNull(.Rows(idx)("Fin_DataExtractExport_Tempt_Code")))
                    sCode = Trim(IsDBStrNull(.Rows(idx)("TemptSetupCode")))
                    sDesc = Trim(IsDBStrNull(.Rows(idx)("TemptSetupDesc")))
                    ' Quotes are doubled so each value stays one literal, for example code O'Neil
                    ' becomes 'O''Neil'. The same filter is reused against all six sub-tables, so
                    ' every sub-sheet must hold the identical trimmed code and description.
                    sFilter = "TemptSetupCode = '" & sCode.Replace("'", "''") & "' AND TemptSetupDesc = '" & sDesc.Replace("'", "''") & "'"
                    ' Reset for every row; for an insert it stays empty, so only an update can
                    ' carry change text into the audit record.
                    strAuditNewData = ""

                    ' New parameter objects are created for each row because an SqlParameter
                    ' cannot belong to two commands' parameter collections at once, and earlier
                    ' rows' values must not carry over.
                    Dim ParamFinCode As New SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)
                    Dim ParamReturnFinCode As New SqlParameter("@Fin_DataExtractExportTemptReturnCode", SqlDbType.Int)
                    Dim ParamSegmentType As New SqlParameter("@SegmentType", SqlDbType.Int)
                    Dim ParamSegmentListing As New SqlParameter("@SegmentListing", SqlDbType.Int)
                    Dim ParamSegment As New SqlParameter("@Segment", SqlDbType.Int)
                    Dim ParamBudgetPlan As New SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
                    Dim ParamBudgetJrActual1 As New SqlParameter("@BudgetJrActual1", SqlDbType.Int)
                    Dim ParamBudgetJrActual2 As New SqlParameter("@BudgetJrActual2", SqlDbType.Int)
                    Dim ParamInterCoExcludeGrpJr As New SqlParameter("@InterCoExcludeGrpJr", SqlDbType.Bit)
                    Dim ParamJrChangePLDivtoRE As New SqlParameter("@JrChangePLDivtoRE", SqlDbType.Bit)
                    Dim ParamJrExcludeAutoReversal As New SqlParameter("@JrExcludeAutoReversal", SqlDbType.Bit)

                    ' An empty key marks a template that has no stored record yet.
                    If sFinCode = "" Then
                        strStoredProc = "Finproc_M_DataExtractExport_TemptSetup_Consol_Insert"
                        ' The procedure writes the new key into this parameter, and that key is
                        ' read back after the call.
                        ParamReturnFinCode.Direction = ParameterDirection.Output
                        ParamFinCode.Value = 0
                        strAction = "Insert"
                    Else
                        ' The stored code, source and format are read before the update so the
                        ' audit text can show the earlier values.
                        strOldCode = "" : strOldDataSourceCode = "" : strOldDataSource = "" : strOldDataFormatCode = "" : strOldDataFormat = ""
                        gf_RetrieveRecord(sFinCode, strOldCode, strOldDataSourceCode, strOldDataSource, strOldDataFormatCode, strOldDataFormat)
                        ' For example, a stored code T1 and an imported code T2 give the text:
                        ' Code has been change from "T1" to "T2".
                        If strOldCode <> sCode Then
                            strAuditNewData = "Code has been change from """ & strOldCode & """ to """ & sCode & """"
                        End If
                        ' The data source is compared by its description text, not by its code.
                        If strOldDataSource <> Trim(IsDBStrNull(.Rows(idx)("DataSourceDesc"))) Then
                            ' A line break is added only when text already exists, so the message
                            ' never starts with an empty line.
                            If strAuditNewData <> "" Then strAuditNewData = strAuditNewData & vbCrLf
                            strAuditNewData = strAuditNewData & "Data source has been change from """ & strOldDataSource & _
                                              """ to """ & Trim(IsDBStrNull(.Rows(idx)("DataSourceDesc"))) & """"
                        End If
                        If strOldDataFormat <> Trim(IsDBStrNull(.Rows(idx)("DataFormatDesc"))) Then
                            If strAuditNewData <> "" Then strAuditNewData = strAuditNewData & vbCrLf
                            strAuditNewData = strAuditNewData & "Data format has been change from """ & strOldDataFormat & _
                                              """ to """ & Trim(IsDBStrNull(.Rows(idx)("DataFormatDesc"))) & """"
                        End If

                        strStoredProc = "Finproc_M_DataExtractExport_TemptSetup_Consol_Update"
                        ParamFinCode.Value = sFinCode
                        strAction = "Update"
                        ' The cash flow and notes rows are written afresh below.
                        If gf_DeleteRecord(sFinCode) = False Then
                            ' Returning here skips the audit record and the procedure for this
                            ' template and for every later row.
                            Return False
                        End If
                    End If

                    ' Options of another kind of template are stored as 0.
                    ParamBudgetPlan.Value = 0 : ParamBudgetJrActual1.Value = 0 : ParamBudgetJrActual2.Value = 0
                    ' The budget import accepts each code and description pair only once, so at
                    ' most one row can match and drSub(0) is that row.
                    drSub = dtblDEEBudget.Select(sFilter)
                    If drSub.Length > 0 Then
                        ParamBudgetPlan.Value = IsDBNumberNull(drSub(0)("Fin_BudgetPlan_Code"))
                        ParamBudgetJrActual1.Value = IsDBNumberNull(drSub(0)("BudgetJrActual1"))
                        ParamBudgetJrActual2.Value = IsDBNumberNull(drSub(0)("BudgetJrActual2"))
                    End If

                    ' Segment options default to 0 in the same way when the template has no
                    ' segment row.
                    ParamSegmentType.Value = 0 : ParamSegmentListing.Value = 0 : ParamSegment.Value = 0
                    drSub = dtblDEESegment.Select(sFilter)
                    If drSub.Length > 0 Then
                        ParamSegmentType.Value = IsDBNumberNull(drSub(0)("SegmentType"))
                        ParamSegmentListing.Value = IsDBNumberNull(drSub(0)("SegmentListing"))
                        ParamSegment.Value = IsDBNumberNull(drSub(0)("Segment"))
                    End If

                    ' The sheets hold the flags as "Yes" or "No".
                    ParamInterCoExcludeGrpJr.Value = 0
                    drSub = dtblDEEInterCo.Select(sFilter)
                    If drSub.Length > 0 Then
                        ' Any value other than "Yes" after trimming, including a blank cell, is
                        ' saved as 0.
                        ParamInterCoExcludeGrpJr.Value = IIf(Trim(IsDBStrNull(drSub(0)("InterCoExcludeGrpJr"))) = "Yes", 1, 0)
                    End If

                    ' Both journal flags default to 0 and are set only from a matching journal
                    ' row.
                    ParamJrChangePLDivtoRE.Value = 0 : ParamJrExcludeAutoReversal.Value = 0
                    drSub = dtblDEEJr.Select(sFilter)
                    If drSub.Length > 0 Then
                        ParamJrChangePLDivtoRE.Value = IIf(Trim(IsDBStrNull(drSub(0)("JrChangePLDivtoRE"))) = "Yes", 1, 0)
                        ParamJrExcludeAutoReversal.Value = IIf(Trim(IsDBStrNull(drSub(0)("JrExcludeAutoReversal"))) = "Yes", 1, 0)
                    End If

                    ' The audit record is written before the procedure runs; if the audit insert
                    ' fails, nothing is saved for this template.
                    If gf_AuditTrialInsert("M_DataExtractExport_TemptSetup", "", "", "", sCode, "", _
                                           "", "", "", Trim(IsDBStrNull(.Rows(idx)("DataSourceDesc"))), Trim(IsDBStrNull(.Rows(idx)("DataFormatDesc"))), "", "", _
                                           strAuditNewData, strAction, True, "") = False Then
                        Return False
                    End If

                    ' The return-code parameter is passed only for an insert, where it is an output.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, ParamFinCode, _
                                              New SqlParameter("@GroupCode", GroupId), _
                                              New SqlParameter("@Code", sCode), _
                                              New SqlParameter("@Description", sDesc), _
                                              New SqlParameter("@DataSource", IsDBNumberNull(.Rows(idx)("DataSource"))), _
                                              New SqlParameter("@DataFormat", IsDBNumberNull(.Rows(idx)("DataFormat"))), _
                                              New SqlParameter("@PrimaryRptGrpEntity", IsDBNumberNull(.Rows(idx)("PrimaryRptGrpEntity"))), _
                                              New SqlParameter("@SecondaryRptGrpEntity", IsDBNumberNull(.Rows(idx)("SecondaryRptGrpEntity"))), _
                                              New SqlParameter("@NumberOfYrQtrPeriod", IsDBNumberNull(.Rows(idx)("NoOfYrQtrPeriod"))), _
                                              New SqlParameter("@CurrentYrDataOnly", Trim(IsDBStrNull(.Rows(idx)("CurrentYrDataOnly"))) = "Yes"), _
                                              New SqlParameter("@LatestYrQtrPeriodLeft", Trim(IsDBStrNull(.Rows(idx)("LatestOnTheLeft"))) = "Yes"), _
                                              ParamSegmentType, ParamSegmentListing, ParamSegment, _
                                              ParamBudgetPlan, ParamBudgetJrActual1, ParamBudgetJrActual2, _
                                              ParamInterCoExcludeGrpJr, ParamJrChangePLDivtoRE, ParamJrExcludeAutoReversal, _
                                              IIf(sFinCode = "", ParamReturnFinCode, Nothing))

                    ' A new template's key exists only now; it is written into its cash flow and
                    ' notes rows, which still carry ''.
                    If sFinCode = "" Then
                        ' The output parameter holds the key assigned by the insert procedure.
                        sFinCode = IsDBStrNull(ParamReturnFinCode.Value)
                        ' Only rows that still have an empty key and the same code and description
                        ' are updated, so rows of other templates and rows already keyed are left
                        ' as they are.
                        For Each drRow As DataRow In dtblDEECF.Select("Fin_DataExtractExport_Tempt_Code = '' AND " & sFilter)
                            drRow("Fin_DataExtractExport_Tempt_Code") = sFinCode
                        Next
                        For Each drRow As DataRow In dtblDEENTFS.Select("Fin_DataExtractExport_Tempt_Code = '' AND " & sFilter)
                            drRow("Fin_DataExtractExport_Tempt_Code") = sFinCode
                        Next
                    End If

                    ' The whole cash flow table is passed together with this template's key; this
                    ' call runs only after any new key has been copied into the rows.
                    If pf_SaveCashFlowSetting(sFinCode, dtblDEECF) = False Then
                        Return False
                    End If

                    ' Notes rows are saved after the cash flow rows, under the same key.
                    If pf_SaveNTFSSetting(sFinCode, dtblDEENTFS) = False Then
                        Return False
                    End If
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' An exception reports False to the caller in the same way as the early returns, and
            ' the remaining rows are not processed.
            gf_SaveDEETemptSetupMain = False
        End Try
    End Function

End Class
