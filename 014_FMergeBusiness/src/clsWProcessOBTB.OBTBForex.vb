' Loads, saves and deletes forex trial-balance rows for one entity, period and import type, and
' lists or removes pre-acquisition imports. gf_InitializeOBTBForex fills a grid with fixed cell
' positions: 0 date, 1 COA code, 2 description, 3 and 4 forex debit and credit, 5 rate, 6 and 7
' local debit and credit, 8 import type. Cell 1's Tag holds Fin_COA_Code. gf_OBTBForexInsert reads
' those same positions back, so the two must change together. Before writing, it calls
' gf_OBTBForexDelete for the same entity, period and import type, then inserts one main record and
' one detail row per grid row. gf_RetrieveAvailablePreAcq binds a checkable list that
' gf_DeleteSelectedPreAcq walks inside a single transaction.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsWProcessOBTB

    ''' <summary>
    ''' Returns True once the grid is filled, including when no rows are found, and False after the
    ''' shared error handler has reported a failure. Period and import type come from one of two
    ''' branches, chosen by chkImportPreAcq.
    ''' </summary>
    Public Function gf_InitializeOBTBForex(ByRef dgvTBForex As FMerge_DataGridViewEntry, _
                                     ByRef sEntityCode As String, _
                                     ByVal sImportType As String, ByRef blnTBRawData As Boolean, _
                                     Optional ByVal sPeriodCode As String = "", Optional ByVal chkImportPreAcq As Boolean = False, Optional ByVal dtDate As Date = Nothing) As Object
        Dim dsTrxTBForex As New DataSet
        Dim sSql As String
        Dim sPeriod As String
        Dim I As Integer
        Dim intCount As Integer
        Dim drv As DataGridViewRow
        Try

            ' Pre-acquisition mode ignores sPeriodCode and the caller's import type. The period
            ' comes from dtDate and the type is forced to "TB". The query uses Fin_Period_Code >=
            ' that period, so rows from every later period are returned too.
            If chkImportPreAcq = True Then
                sPeriod = gf_Period(dtDate)
                sImportType = "TB"
                sSql = "SELECT A.Trx_Date,A.Fin_COA_Code, C.COA_Code, C.Description, A.Forex_Rate, A.Forex_Debit,        A.Forex_Credit, A.Debit, A.Credit, Import_Type FROM Trx_TrialBalance_Forex_Details A WITH (NOLOCK) INNER JOIN Trx_TrialBalance_ForexMain B WITH (NOLOCK) ON      A.Fin_TrialBalance_ForexCode = B.Fin_TrialBalance_ForexCode      INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.Fin_COA_Code = C.Fin_COA_Code WHERE B.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND       ISNULL(B.EntityCode, 0) = ISNULL('" & Replace(sEntityCode, "'", "''") & "', 0) AND       ISNULL(B.SubGroupCode, 0) = 0 AND B.Fin_Period_Code >= '" & Replace(sPeriod, "'", "''") & "' AND       C.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Import_Type='" & Replace(sImportType, "'", "''") & "'"
            Else
                ' A non-empty sPeriodCode wins; otherwise the latest period found by
                ' gf_retrieveMaxPeriod for pf_getMinYear is used.
                If sPeriodCode <> "" Then
                    sPeriod = sPeriodCode
                Else
                    sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)

                End If
                ' TB imports are read through a stored procedure; blnTBRawData is appended as the
                ' Boolean's text. Every string value has its single quotes doubled so it stays
                ' inside its SQL literal.
                If sImportType = "TB" Then
                    sSql = "EXEC Movement_InitializeEquityMovTB '" & Replace(gCompanyCode, "'", "''") & "','" & Replace(sEntityCode, "'", "''") & "','" & Replace(sPeriod, "'", "''") & "','" & Replace(sImportType, "'", "''") & "'," & blnTBRawData
                Else
                    ' Other import types read the saved forex rows for exactly the chosen period,
                    ' with subgroup 0 and the group's chart of accounts.
                    sSql = "SELECT Trx_Date, A.Fin_COA_Code, COA_Code, Description, Forex_Rate, Forex_Debit, Forex_Credit, Debit, Credit, Import_Type FROM Trx_TrialBalance_Forex_Details A WITH (NOLOCK) INNER JOIN Trx_TrialBalance_ForexMain WITH (NOLOCK) ON      A.Fin_TrialBalance_ForexCode = Trx_TrialBalance_ForexMain.Fin_TrialBalance_ForexCode      INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON A.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code WHERE Trx_TrialBalance_ForexMain.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND       ISNULL(EntityCode, 0) = ISNULL('" & Replace(sEntityCode, "'", "''") & "', 0) AND       ISNULL(SubGroupCode, 0) = 0 AND Fin_Period_Code = '" & Replace(sPeriod, "'", "''") & "' AND       M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Import_Type='" & Replace(sImportType, "'", "''") & "'"
                End If

            End If


            ' Only the first result table is used; the lines below assume it carries the
            ' Forex_Rate, Debit, Credit and related columns named in the queries.
            dsTrxTBForex = gf_ExecuteDataset(sSql)
            With dsTrxTBForex
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The rate is reformatted inside the DataTable before any grid copy,
                            ' so cell 5 shows it in FinmergeExRateDecimalFormat. A null rate makes
                            ' CDbl throw, which sends control to the outer Catch.
                            For intCount = 0 To .Rows.Count - 1
                                With .Rows(intCount)

                                    'Purpose         :   To format the rate based on the setting.
                                    .Item("Forex_Rate") = clsExtend.gf_NumBoxFormatNumber(Format(CDbl(.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                End With
                            Next intCount
                        End If
                    End With
                End If
            End With

            ' Old rows are cleared, then Rows.Add(count) creates all blank rows at once so they
            ' can be filled by index. With no rows returned, the grid is left empty and the
            ' function still returns True.
            dgvTBForex.Rows.Clear()
            With dsTrxTBForex.Tables(0)
                If .Rows.Count > 0 Then
                    dgvTBForex.Rows.Add(dsTrxTBForex.Tables(0).Rows.Count)

                    With dsTrxTBForex.Tables(0)
                        Try
                            For I = 0 To .Rows.Count - 1
                                drv = dgvTBForex.Rows(I)
                                'Date
                                drv.Cells(0).Value = dsTrxTBForex.Tables(0).Rows(I)("Trx_Date")
                                'COA Code
                                drv.Cells(1).Value = dsTrxTBForex.Tables(0).Rows(I)("COA_Code")
                                'COA Description
                                drv.Cells(2).Value = dsTrxTBForex.Tables(0).Rows(I)("Description")
                                ' The Tags keep the internal COA key behind the displayed code.
                                ' gf_OBTBForexInsert saves Cells(1).Tag, not the visible text.
                                drv.Cells(1).Tag = dsTrxTBForex.Tables(0).Rows(I)("Fin_COA_Code")
                                drv.Cells(2).Tag = dsTrxTBForex.Tables(0).Rows(I)("Fin_COA_Code")
                                'Closing forex Debit
                                drv.Cells(3).Value = FormatNumber(dsTrxTBForex.Tables(0).Rows(I)("Forex_Debit"), True)
                                'Closing forex Credit
                                drv.Cells(4).Value = FormatNumber(dsTrxTBForex.Tables(0).Rows(I)("Forex_Credit"), True)
                                'Forex Rate
                                drv.Cells(5).Value = dsTrxTBForex.Tables(0).Rows(I)("Forex_Rate")
                                'Closing Local Debit
                                drv.Cells(6).Value = FormatNumber(Format(dsTrxTBForex.Tables(0).Rows(I)("Debit"), FinmergeDecimalFormat), True)
                                'Closing Local Credit
                                drv.Cells(7).Value = FormatNumber(Format(dsTrxTBForex.Tables(0).Rows(I)("Credit"), FinmergeDecimalFormat), True)
                                'Import Type
                                drv.Cells(8).Value = dsTrxTBForex.Tables(0).Rows(I)("Import_Type")

                            Next I
                        Catch ex As Exception
                            ' A failure while copying rows returns False with the grid partly
                            ' filled up to the failing row.
                            gclsError.gf_ErrorHandler(ex)
                            Return False
                        End Try
                    End With
                End If
            End With
            ' Only reached when no exception occurred. The Catch below sets the return value to
            ' False instead.
            Return True
        Catch ex As Exception
            gf_InitializeOBTBForex = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Removes saved forex rows through a stored procedure. The key is group, subgroup 0, entity,
    ''' period and import type. It returns True when the call does not throw.
    ''' </summary>
    Public Function gf_OBTBForexDelete(ByRef sEntityCode As String, _
                                 ByVal sImportType As String, Optional ByVal sPeriod As String = "", Optional ByVal chkImportPreAcq As Boolean = False) As Boolean
        Dim sqlParamGroupCode As SqlParameter
        Dim sqlParamEntityCode As SqlParameter
        Dim sqlParamSubGroupCode As SqlParameter
        Dim sqlParamFin_Period_Code As SqlParameter
        Dim sqlParamImportType As SqlParameter
        Dim sMaxPeriod As String
        Try
            ' Codes are sent as Int parameters, so sEntityCode and the period strings must hold
            ' numeric text when the command runs.
            sqlParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParamSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sqlParamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            sqlParamFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            sqlParamImportType = New SqlParameter("@Import_Type", SqlDbType.VarChar, 20)

            sqlParamGroupCode.Value = gCompanyCode
            ' Subgroup is always 0, matching the ISNULL(SubGroupCode, 0) = 0 filter used when
            ' reading.
            sqlParamSubGroupCode.Value = 0
            sqlParamEntityCode.Value = sEntityCode

            ' Pre-acquisition mode deletes under the shared sPrevReqMonth with type "TB" and
            ' ignores sPeriod and sImportType.
            If chkImportPreAcq = True Then
                sqlParamFin_Period_Code.Value = sPrevReqMonth
                sqlParamImportType.Value = "TB"
            Else
                ' The maximum period is looked up on every non-pre-acquisition call but only used
                ' when sPeriod is empty.
                sMaxPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
                If sPeriod <> "" Then
                    sqlParamFin_Period_Code.Value = sPeriod
                Else

                    sqlParamFin_Period_Code.Value = sMaxPeriod


                End If
                sqlParamImportType.Value = sImportType
            End If


            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                   "Finproc_Trx_TrialBalance_Forex_Delete", _
                                   sqlParamGroupCode, sqlParamSubGroupCode, sqlParamEntityCode, _
                                   sqlParamFin_Period_Code, sqlParamImportType)
            Return True
        Catch ex As Exception
            gf_OBTBForexDelete = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function
    ''' <summary>
    ''' Replaces the saved forex trial balance with the grid's contents. It deletes first, creates a
    ''' main record, then writes one detail per grid row. It returns False if the delete fails or
    ''' anything throws.
    ''' </summary>
    Public Function gf_OBTBForexInsert(ByRef dgvTBForex As FMerge_DataGridViewEntry, _
                                     ByRef sEntityCode As String, ByVal sImportType As String, _
                                     Optional ByVal sPeriod As String = "", Optional ByVal chkImportPreAcq As Boolean = False, Optional ByVal dtDate As Date = Nothing) As Boolean
        Dim sqlParamGroupCode As SqlParameter
        Dim sqlParamEntityCode As SqlParameter
        Dim sqlParamSubGroupCode As SqlParameter
        Dim sqlParamFin_Period_Code As SqlParameter
        Dim sqlParamImportType As SqlParameter
        Dim sqlParamFinTrxTBFXCodeReturn As SqlParameter
        Dim sqlParamFinTrxTBFXCode As SqlParameter
        Dim sqlParamTrxDate As SqlParameter

        Dim sqlParamFinCOACode As SqlParameter
        Dim sqlParamForexDebit As SqlParameter
        Dim sqlParamForexCredit As SqlParameter
        Dim sqlParamForexRate As SqlParameter
        Dim sqlParamDebit As SqlParameter
        Dim sqlParamCredit As SqlParameter
        Dim sMaxPeriod As String
        Dim intCount As Integer
        Dim sPeriod1 As String

        Try
            sqlParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParamSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sqlParamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            sqlParamFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            sqlParamImportType = New SqlParameter("@Import_Type", SqlDbType.VarChar, 20)

            sqlParamFinTrxTBFXCodeReturn = New SqlParameter("@Fin_TrialBalance_ForexCodeReturn", SqlDbType.Int)
            sqlParamFinTrxTBFXCode = New SqlParameter("@Fin_TrialBalance_ForexCode", SqlDbType.Int)

            sqlParamTrxDate = New SqlParameter("@Trx_Date", SqlDbType.DateTime)
            sqlParamFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sqlParamForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            sqlParamForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            sqlParamForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            sqlParamDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            sqlParamCredit = New SqlParameter("@Credit", SqlDbType.Decimal)

            ' The result starts as True. If the main insert returns no code, no detail rows are
            ' written and True is still returned.
            gf_OBTBForexInsert = True
            ' Lets pending UI messages run before the database calls start.
            Application.DoEvents()

            sqlParamGroupCode.Value = gCompanyCode
            sqlParamSubGroupCode.Value = 0
            sqlParamEntityCode.Value = sEntityCode
            ' Same period and import-type choice as gf_OBTBForexDelete, resolved here so the same
            ' values can be passed on to it.
            If chkImportPreAcq = True Then
                sqlParamFin_Period_Code.Value = sPrevReqMonth
                sqlParamImportType.Value = "TB"
            Else
                sMaxPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
                If sPeriod <> "" Then
                    sqlParamFin_Period_Code.Value = sPeriod
                Else
                    sqlParamFin_Period_Code.Value = sMaxPeriod

                End If
                sqlParamImportType.Value = sImportType
            End If
            ' If the delete reports failure, nothing is inserted and the function returns False.
            If gf_OBTBForexDelete(sEntityCode, sqlParamImportType.Value, sqlParamFin_Period_Code.Value, chkImportPreAcq) Then
                Application.DoEvents()
                ' In pre-acquisition mode the rows were deleted under sPrevReqMonth, but the main
                ' record is inserted under the period derived from dtDate, so the two keys can
                ' differ.
                If chkImportPreAcq = True Then
                    sPeriod1 = gf_Period(dtDate)
                    sqlParamFin_Period_Code.Value = sPeriod1
                End If
                ' Marked as output so the stored procedure can return the new main record's code.
                sqlParamFinTrxTBFXCodeReturn.Direction = ParameterDirection.Output

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                   "Finproc_Trx_TrialBalance_ForexMainInsert", _
                                   sqlParamGroupCode, sqlParamSubGroupCode, _
                                   sqlParamEntityCode, sqlParamFin_Period_Code, sqlParamImportType, _
                                   sqlParamFinTrxTBFXCodeReturn)

                ' Details are written only when IsDBNumberNull gives a non-empty result for the
                ' returned code.
                If IsDBNumberNull(sqlParamFinTrxTBFXCodeReturn.Value) <> "" Then

                    sqlParamFinTrxTBFXCode.Value = CInt(sqlParamFinTrxTBFXCodeReturn.Value)

                    With dgvTBForex
                        ' The same parameter objects are reused for each row with new values.
                        ' Description (cell 2) and import type (cell 8) are not saved per row; the
                        ' import type lives on the main record.
                        For intCount = 0 To .RowCount - 1
                            sqlParamTrxDate.Value = .Rows(intCount).Cells(0).Value
                            sqlParamFinCOACode.Value = IsDBNumberNull(.Rows(intCount).Cells(1).Tag)
                            sqlParamForexDebit.Value = IsDBNumberNull(.Rows(intCount).Cells(3).Value)
                            sqlParamForexCredit.Value = IsDBNumberNull(.Rows(intCount).Cells(4).Value)
                            sqlParamForexRate.Value = IsDBNumberNull(.Rows(intCount).Cells(5).Value)
                            sqlParamDebit.Value = IsDBNumberNull(.Rows(intCount).Cells(6).Value)
                            sqlParamCredit.Value = IsDBNumberNull(.Rows(intCount).Cells(7).Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                       "Finproc_Trx_TrialBalance_Forex_DetailsInsert", _
                                                       sqlParamFinTrxTBFXCode, sqlParamTrxDate, sqlParamFinCOACode, sqlParamForexDebit, sqlParamForexCredit, sqlParamForexRate, sqlParamDebit, sqlParamCredit)
                        Next intCount
                    End With
                End If
            Else

                gf_OBTBForexInsert = False
            End If
        Catch ex As Exception
            gf_OBTBForexInsert = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Fills dgvPreAcqList with the pre-acquisition imports of the entity selected in cboEntity,
    ''' plus a "Select" checkbox column, and returns True on success.
    ''' </summary>
    Public Function gf_RetrieveAvailablePreAcq(ByRef dgvPreAcqList As FMerge_DataGridViewEntry, _
                                       ByRef cboEntity As FMerge_LookUp, _
                                      Optional ByRef sType As String = "") As Boolean
        Dim dsPreAcq As New DataSet
        ' Two-state and editable, so each row is simply checked or unchecked for
        ' gf_DeleteSelectedPreAcq.
        Dim BooleanColumn As New DataGridViewCheckBoxColumn()
        Dim sSql As String
        Try


            dgvPreAcqList.Columns.Clear()
            BooleanColumn.HeaderText = "Select"
            BooleanColumn.Name = "Select"
            BooleanColumn.ThreeState = False
            BooleanColumn.ReadOnly = False

            ' Percentage is NoofSharePurchased divided by TotalShareIssued times 100, cut to its
            ' first 8 characters. "% /" and the share count are then appended. For example, a
            ' ratio text of 33.3333333 and 500 shares gives "33.33333% /500".
            sSql = "SELECT DISTINCT A.Trx_Date, A.PreAcqType, M_SystemParameter.Description,        EntityHistoryCode, SUBSTRING(CAST((ISNULL(NoofSharePurchased,0)/       ISNULL(TotalShareIssued,0))*100 AS NVarchar ),1,8) +  '% /' + CAST(NoOfSharePurchased AS Nvarchar)        AS 'Percentage' FROM Trx_PreAcq_TBImport A WITH (NOLOCK) INNER JOIN M_SystemParameter WITH (NOLOCK) ON      A.PreAcqType = M_SystemParameter.ParameterID      INNER JOIN Trx_Investing_Company WITH (NOLOCK) ON InvestingCompanyCode = EntityHistoryCode WHERE A.GroupCode= '" & Replace(gCompanyCode, "'", "''") & "' AND       ISNULL(A.SubGroupCode, 0) = '0' AND       (ISNULL(A.EntityCode, 0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "', 0)) "

            ' "New" keeps only NewAcq rows and "AddAcq" only AddAcq rows. Any other value,
            ' including the empty default, applies no type filter. The base query ends in a space,
            ' so the appended AND clause joins cleanly.
            If sType = "New" Then
                sSql = sSql & "AND ParameterID = 'NewAcq'"
            ElseIf sType = "AddAcq" Then
                sSql = sSql & "AND ParameterID = 'AddAcq'"
            End If

            dsPreAcq = gf_ExecuteDataset(sSql)
            ' Binding happens before the checkbox is added, so "Select" appears after the data
            ' columns. PreAcqType and EntityHistoryCode are hidden but still read by name in
            ' gf_DeleteSelectedPreAcq.
            With dgvPreAcqList
                .Columns.Clear()
                .DataSource = dsPreAcq.Tables(0)
                .Refresh()
                .Columns.Add(BooleanColumn)
                .ReadOnly = False
                .Columns("PreAcqType").Visible = False
                .Columns("Trx_Date").HeaderText = "Date"
                .Columns("Trx_Date").ReadOnly = True
                .Columns("Description").ReadOnly = True
                .Columns("EntityHistoryCode").Visible = False
                .Columns("Percentage").ReadOnly = True
                .AllowUserToAddRows = False
            End With
            Return True
        Catch ex As Exception
            gf_RetrieveAvailablePreAcq = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Deletes every checked pre-acquisition row inside one transaction. It returns False if any
    ''' row fails, and year-locked rows are skipped with an error shown on their row.
    ''' </summary>
    Public Function gf_DeleteSelectedPreAcq(ByRef dgvPreAcqList As FMerge_DataGridViewEntry, _
                                    ByRef cboEntity As FMerge_LookUp, _
                                    ByRef sEntityCode As String, ByVal chkImportPreAcq As CheckBox, _
                                    ByRef ProgressBarCOA As ProgressBar, ByRef sFormName As String) As Boolean
        ' The picker is only a date holder, because gf_ValidateYearLock and the clear functions
        ' take it.
        Dim dtDate As New DateTimePicker
        Dim sPreAcqType As String
        Dim I As Integer

        Dim sMsg As String
        Dim cboInvestingEntity As New FMerge_LookUp

        Dim sPercentage As String
        Try
            'get the entity history code
            gf_RetrieveEntityHistoryInfo(sEntityCode, cboInvestingEntity, False)

            ' A year-locked row sets the result to False but does not stop the loop. Other checked
            ' rows are still deleted and committed.
            gf_DeleteSelectedPreAcq = True
            ' Everything up to gf_CommitTrans shares one transaction, so any rollback below also
            ' undoes rows already processed.
            gf_BeginTrans()
            For I = 0 To dgvPreAcqList.Rows.Count - 1
                ProgressBarCOA.Maximum = dgvPreAcqList.Rows.Count
                If dgvPreAcqList.Rows(I).Cells("Select").Value = True Then

                    dtDate.Value = dgvPreAcqList.Rows(I).Cells("Trx_Date").Value
                    sPreAcqType = dgvPreAcqList.Rows(I).Cells("PreAcqType").Value

                    ' Preset before validation; whatever sMsg holds afterwards becomes the row's
                    ' error text if the year is locked.
                    sMsg = "a"
                    If gf_ValidateYearLock(dtDate, False, sMsg) = True Then

                        sPercentage = dgvPreAcqList.Rows(I).Cells("Percentage").Value

                        ' The audit entry is written before the deletion. Its failure rolls back
                        ' the whole batch and shows a warning.
                        If gf_AuditTrialInsert(sFormName, sPreAcqType, Format(dtDate.Value, "dd MMM yyyy"), sPercentage, "", "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Delete", True, "") = False Then
                            gf_RollbackTrans()
                            gf_DeleteSelectedPreAcq = False
                            gclsError.gf_ErrorHandler("Deletion of records fail", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                            Exit Function
                        End If
                        ' NewAcq rows clear trial-balance, forex and acquisition-cost records
                        ' through gf_ClearDuplicateTB in "Normal" mode. Other types first point
                        ' cboInvestingEntity at the row's EntityHistoryCode and then use
                        ' gf_ClearDuplicateAdditional.
                        If sPreAcqType = "NewAcq" Then
                            'Delete record from TrxTB, TrxTBForex, TrxAcquisitionCost
                            If gf_ClearDuplicateTB(sEntityCode, chkImportPreAcq, dtDate, sPreAcqType, "Normal") = False Then
                                ' This branch rolls back without showing the warning used by the
                                ' other failure paths.
                                gf_RollbackTrans()
                                gf_DeleteSelectedPreAcq = False
                                Exit Function
                            End If
                        Else
                            cboInvestingEntity.ReturnID(dgvPreAcqList.Rows(I).Cells("EntityHistoryCode").Value, "InvestingCompanyCode")
                            'Delete record from TrxTBForex, TrxAcquisitionCost
                            If gf_ClearDuplicateAdditional(sEntityCode, cboInvestingEntity, dtDate) = False Then
                                gf_RollbackTrans()
                                gf_DeleteSelectedPreAcq = False
                                gclsError.gf_ErrorHandler("Deletion of records fail", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                                Exit Function
                            End If
                        End If
                    Else

                        dgvPreAcqList.Rows(I).Cells("Select").ErrorText = sMsg
                        gf_DeleteSelectedPreAcq = False
                    End If
                End If
                ' The progress bar moves once for every row, checked or not, so it reaches the row
                ' count set as Maximum.
                ProgressBarCOA.Increment(1)
            Next I
            ' Commits all successful deletions, even when some rows were skipped for a year lock.
            gf_CommitTrans()
        Catch ex As Exception
            ' Any exception undoes the whole batch before being reported.
            gf_RollbackTrans()
            gf_DeleteSelectedPreAcq = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

End Class
