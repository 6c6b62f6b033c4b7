' Saves the line items and derived summaries of a journal entry whose header row already exists in
' Trx_Journal_Main. The first gf_SaveRecord overload confirms the header, writes grid lines
' through pf_SaveDetail, runs summary-insert procedures and pf_SaveSummaryRecompute, optionally
' stores segment lines via pf_SaveExtra, then numbers the journal and triggers dividend
' recalculation in pf_Divindend. Each False return in that overload is preceded by
' gf_RollbackTrans, as is the exception path, so the work is meant to run inside a transaction the
' caller opened. The stored procedures are keyed by the journal code, supplied as a string into an
' Int parameter. The second overload only renames the journal number of an existing entry after
' writing an audit-trail row.
Imports System.Data.SqlClient
Imports System.Data.DataTable

Partial Public Class clsJournalEntry
    Inherits clsData

#Region "Method"
#Region "Function"
    ''' <summary>
    ''' sReturnJournalCode is the journal key used by every query and procedure here, while an empty
    ''' sFinCode marks a new entry: it suppresses the missing-record message and turns on auto
    ''' numbering. Returns True only when every step below passes.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sReturnJournalCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef chkIncludeSegment As CheckBox, ByRef blnAutoReversal As Boolean, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef blnSegment As Boolean, ByRef dgvSegmentDetails As DrateTix.FMerge_DataGridView, ByRef chkReminder As CheckBox, ByRef PrevGroup As String, ByRef PrevEntity As String) As Boolean
        Dim sSQL, sErrorMsg As String
        Dim ds As New DataSet
        Dim blnRecordExist As Boolean = False
        Dim blnHasData As Boolean = False
        ' One parameter object serves every journal-keyed procedure call; its Value is set again
        ' before each call.
        Dim clsParameter As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
        Dim sProcedureName As String
        Dim oValue As Object

        Try
            ' The header lookup is kept in sSQL and rerun after the detail insert and summary
            ' procedures, so the existence check happens twice.
            sSQL = "SELECT * FROM Trx_Journal_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                   "Fin_JournalCode = '" & sReturnJournalCode.Replace("'", "''") & "'"

            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnRecordExist = True
                        End If
                    End With
                End If
            End With

            ' A missing header shows UpdateNoRecord only when editing (non-empty sFinCode); for a
            ' new entry it fails silently, and both cases roll back.
            If Not blnRecordExist Then
                If Not sFinCode = "" Then
                    gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                End If
                gf_RollbackTrans()
                Return False
            Else
                ' Details must be written before the COA summary procedures, which are run against
                ' the same journal code.
                If Not pf_SaveDetail(sReturnJournalCode, dgDetailEntry, chkIncludeSegment) Then
                    gf_RollbackTrans()
                    Return False
                End If

                sProcedureName = "Finproc_Trx_Journal_COASummaryInsert"
                clsParameter.Value = sReturnJournalCode
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlParameter() {clsParameter})

                sProcedureName = "Finproc_Trx_Journal_COASummaryL4Insert"
                clsParameter.Value = sReturnJournalCode
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlParameter() {clsParameter})

                ' The flag is cleared before the second check; left True from the first check, it
                ' would hide a header that has since disappeared.
                blnRecordExist = False
                ds = gf_ExecuteDataset(sSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                blnRecordExist = True
                            End If
                        End With
                    End If
                End With

                If Not blnRecordExist Then
                    If Not sFinCode = "" Then
                        gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    End If
                    gf_RollbackTrans()
                    Return False
                Else
                    ' blnReverse is False here, so the extra-detail recompute inside
                    ' pf_SaveSummaryRecompute is skipped; when blnSegment is set, segment lines
                    ' are saved, their own summaries built, and pf_SaveExtraDetailRecompute is
                    ' called explicitly instead.
                    If pf_SaveSummaryRecompute(sReturnJournalCode, False) Then
                        If blnSegment Then
                            If pf_SaveExtra(sReturnJournalCode, dgvSegmentDetails) Then
                                sProcedureName = "Finproc_Trx_Journal_ExtraCOASummaryInsert"
                                clsParameter.Value = sReturnJournalCode
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlParameter() {clsParameter})

                                sProcedureName = "Finproc_Trx_Journal_ExtraCOASummaryL4Insert"
                                clsParameter.Value = sReturnJournalCode
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlParameter() {clsParameter})

                                If Not pf_SaveExtraDetailRecompute(sReturnJournalCode) Then
                                    gf_RollbackTrans()
                                    Return False
                                End If
                            Else
                                gf_RollbackTrans()
                                Return False
                            End If
                        End If
                    Else
                        gf_RollbackTrans()
                        Return False
                    End If

                    ' Looks for level-four summary rows on accounts with level-one code '51',
                    ' leaving out the group's RetainEarning account. The result is captured before
                    ' the summary-details delete below and handed to pf_Divindend as
                    ' blnPreviousGotDiv, so dividends are still recalculated when these stored
                    ' rows exist even if no grid line matches.
                    sSQL = "SELECT * FROM Trx_Journal_COASummaryL4 A WITH (NOLOCK) INNER JOIN ListCOA B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                           "WHERE Fin_JournalCode = '" & sReturnJournalCode.Replace("'", "''") & "' AND COA_LevelOne_Code = '51' AND " & _
                           "      A.Fin_COA_Code NOT IN (SELECT RetainEarning FROM M_GroupProfile WITH (NOLOCK) " & _
                           "                             WHERE GroupCode = '" & gCompanyCode & "')"
                    ds = gf_ExecuteDataset(sSQL)
                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    blnHasData = True
                                End If
                            End With
                        End If
                    End With

                    ''Start ''Dividend Payment''
                    sProcedureName = "Finproc_Trx_Journal_COASummaryDetailsDelete"
                    clsParameter.Value = sReturnJournalCode
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlParameter() {clsParameter})

                    ' Only a new journal gets a number. The sequence key follows the reversal
                    ' flag: blnAutoReversal True passes "JournalAuto", otherwise "JounalAdj";
                    ' txtJournalNo is passed along to gf_AutoNumber.
                    If sFinCode = "" Then
                        oValue = ""
                        If blnAutoReversal Then
                            oValue = "JournalAuto"
                        Else
                            oValue = "JounalAdj"
                        End If

                        If Not gf_AutoNumber(oValue, txtJournalNo, "", "", True) Then
                            gf_RollbackTrans()
                            Return False
                        End If
                    End If

                    ' A reminder row is inserted only when the reminder box is ticked.
                    If chkReminder.Checked Then
                        clsParameter.Value = sReturnJournalCode
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Journal_ReminderInsert", New SqlParameter() {clsParameter})
                    End If

                    sErrorMsg = ""
                    ' Dividend recalculation comes last; pf_Divindend fills sErrorMsg, which is
                    ' shown before the rollback.
                    If Not pf_Divindend(cboInvestingCo, cboEntity, dgDetailEntry, PrevGroup, PrevEntity, dtDate, sErrorMsg, blnHasData) Then
                        gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        gf_RollbackTrans()
                        Return False
                        ''End Dividend Payment''
                    End If
                End If
            End If

            ' Reaching here means every step passed; this method issues no commit of its own.
            Return True
        Catch ex As Exception
            ' Any exception rolls back and is reported before returning False.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changes only the JournalNo of the row with the given fin code, writing an audit-trail entry
    ''' first; gf_RetrieveExistingRecord is handed sJournalNo, sYear and sPeriod by reference, and
    ''' they are then compared and logged. If the audit insert fails, the UPDATE is never run.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Dim sSQL As String = ""
        Dim sJournalNo As String = ""
        Dim sNewJournalNo As String = ""
        Dim sPeriod As String = ""
        Dim sYear As String = ""
        Dim sErrMsg As String = ""

        Try
            ' The result is preset to True, so only a failed audit insert or an exception returns
            ' False.
            gf_SaveRecord = True

            ' Quotes are doubled only in the copy placed in the SQL literal; the raw text is used
            ' for the comparison and the audit row.
            sNewJournalNo = txtJournalNo.Text.Replace("'", "''")

            gf_RetrieveExistingRecord(sFinCode, sJournalNo, sYear, sPeriod)

            ' The message is built only when the number changed, e.g. old JV-001 and new JV-002
            ' give: Journal No has been change from "JV-001" to "JV-002". An unchanged number
            ' still logs an "Update" with an empty message.
            If Not sJournalNo = txtJournalNo.Text Then
                sErrMsg = "Journal No has been change from " & Chr(34) & sJournalNo & Chr(34) & " to " & Chr(34) & txtJournalNo.Text & Chr(34)
            End If

            If Not gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtJournalNo.Text, "", "", "", "", sYear, sPeriod, _
                                       sErrMsg, "Update", False, "") Then
                Return False
            End If


            sSQL = "UPDATE Trx_Journal_Main SET JournalNo = '" & sNewJournalNo & "' WHERE Fin_JournalCode = '" & sFinCode.Replace("'", "''") & "' "

            ' The UPDATE goes through gf_ExecuteDataset and its result is not inspected.
            gf_ExecuteDataset(sSQL)
        Catch ex As Exception
            ' Exceptions just return False here, with no rollback or message from this method.
            Return False
        End Try
    End Function
#End Region

#Region "Private Function"
    ''' <summary>
    ''' Inserts one row per entry-grid line through Finproc_Trx_Journal_DetailsInsert. Cell 0 holds
    ''' the account text with its COA code in Tag, cells 2 and 3 the debit and credit, and cells 4
    ''' to 6 carry segment codes in their Tags. The parameter objects are created once and
    ''' overwritten on each row.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef FinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef chkIncludeSegment As CheckBox) As Boolean
        Dim sSQL As String
        Dim clsParameterCOACode As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
        Dim clsParameterDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
        Dim clsParameterCredit As New SqlParameter("@Credit", SqlDbType.Decimal)
        Dim clsParameterForexRate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
        Dim clsParameterForexDebit As New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
        Dim clsParameterForexCredit As New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
        Dim clsParameterBussSegment As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
        Dim clsParameterLocSegment As New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
        Dim clsParameterAssetsSegment As New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)
        Dim clsParameterJournalCode As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

        Try
            pf_SaveDetail = True
            sSQL = "Finproc_Trx_Journal_DetailsInsert"
            With dgDetailEntry
                If .Rows.Count > 0 Then
                    Dim iIndex As Integer

                    ' Lines whose first cell is empty, such as an unfilled row, are skipped.
                    For iIndex = 0 To .Rows.Count - 1
                        ''Create detail for non-balance sheet only''

                        If Not CStr(.Rows(iIndex).Cells.Item(0).Value) = "" Then
                            clsParameterJournalCode.Value = FinCode

                            clsParameterCOACode.Value = .Rows(iIndex).Cells.Item(0).Tag

                            clsParameterDebit.Value = clsExtended.FormatNumber(.Rows(iIndex).Cells(2).Value, True)

                            clsParameterCredit.Value = clsExtended.FormatNumber(.Rows(iIndex).Cells(3).Value, True)

                            ' The forex rate is fixed at 1, so forex amounts equal the base
                            ' amounts, e.g. debit 250.00 gives forex debit 250.00 × 1 = 250.00.
                            clsParameterForexRate.Value = 1
                            clsParameterForexDebit.Value = clsParameterDebit.Value * clsParameterForexRate.Value
                            clsParameterForexCredit.Value = clsParameterCredit.Value * clsParameterForexRate.Value

                            ' Because the parameter objects are reused, the segment values are
                            ' cleared to Nothing when segments are excluded, so a previous row's
                            ' codes cannot carry over.
                            If chkIncludeSegment.Checked = True Then
                                clsParameterBussSegment.Value = clsExtended.IsDBNumberNothing(.Rows(iIndex).Cells(4).Tag)
                                clsParameterLocSegment.Value = clsExtended.IsDBNumberNothing(.Rows(iIndex).Cells(5).Tag)
                                clsParameterAssetsSegment.Value = clsExtended.IsDBNumberNothing(.Rows(iIndex).Cells(6).Tag)
                            Else
                                clsParameterBussSegment.Value = Nothing
                                clsParameterLocSegment.Value = Nothing
                                clsParameterAssetsSegment.Value = Nothing
                            End If

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {clsParameterJournalCode, clsParameterCOACode, clsParameterDebit, clsParameterCredit, _
                                                  clsParameterBussSegment, clsParameterLocSegment, clsParameterForexRate, clsParameterForexDebit, _
                                                  clsParameterForexCredit, clsParameterAssetsSegment})

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Any exception returns False; the caller then rolls back.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decides whether dividends need recalculating and, if so, runs gf_CalculateDiv for the period
    ''' of dtDate. A recalculation is needed when a grid line's account has level-one code '51' and
    ''' is not gRetainedEarning, or when blnPreviousGotDiv is set. If the previous group or entity
    ''' differs from the current selection, the previous pair is recalculated as well. A failed
    ''' calculation makes the result False but does not stop the second one.
    ''' </summary>
    Public Function pf_Divindend(ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sPrevGroup As String, ByRef sPrevEntity As String, ByRef dtDate As DateTimePicker, ByRef ErrorMsg As String, ByRef blnPreviousGotDiv As Boolean) As Boolean
        Dim iCount As Integer
        Dim ds As DataSet
        Dim sSQL As String
        Dim xRow() As DataRow
        Dim iIndex As Integer
        Dim sEntityCode, sGroupCode, sPrevEntityCode, sPrevGroupCode As String

        Try
            pf_Divindend = True

            ds = New DataSet

            ' All of the company's accounts are loaded once and then filtered in memory for each
            ' grid line.
            sSQL = "SELECT Fin_COA_Code, COA_LevelOne_Code FROM ListCOA WITH (NOLOCK) WHERE Groupcode='" & gCompanyCode & "'"
            ds = gf_ExecuteDataset(sSQL)

            iCount = 0

            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For iIndex = 0 To .Rows.Count - 1
                        ''Create detail for non-balance sheet only''

                        If Not .Rows(iIndex).Cells(0).Value = "" Then
                            If ds.Tables.Count > 0 Then
                                If ds.Tables(0).Rows.Count > 0 Then
                                    ' The row's COA code (cell 0 Tag) is matched against the
                                    ' loaded accounts through a DataTable.Select filter.
                                    xRow = ds.Tables(0).Select("Fin_COA_Code = '" & .Rows(iIndex).Cells(0).Tag & "'")

                                    If xRow.Length > 0 Then
                                        If xRow(0).Item("COA_LevelOne_Code") = "51" Then
                                            If Not .Rows(iIndex).Cells(0).Tag = gRetainedEarning Then
                                                iCount = 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' iCount is a 0/1 flag; a previously stored dividend line forces the recalculation
            ' even when no current line qualifies.
            If iCount = 0 Then
                If blnPreviousGotDiv Then
                    iCount = 1
                End If
            End If

            If iCount = 1 Then
                ' On failure only the result is cleared; the previous-pair calculation below still
                ' runs and may overwrite ErrorMsg.
                If Not pclsWProcessOBTB.gf_CalculateDiv(cboInvestingCo, cboEntity, clsExtended.gf_Period(dtDate.Value), ErrorMsg) Then
                    pf_Divindend = False
                End If

                ' Blank codes normalise to "0" on both sides before comparing. Example: previous
                ' entity "", previous group "12", entity box blank and investing company "12": the
                ' entity codes compare "0" with "0" and the group codes "12" with "12", so no
                ' second calculation runs.
                If Not sPrevEntity = "" Or Not sPrevGroup = "" Then
                    sEntityCode = "0"
                    sGroupCode = "0"
                    sPrevEntityCode = sPrevEntity
                    sPrevGroupCode = sPrevGroup

                    If sPrevEntityCode = "" Then
                        sPrevEntityCode = "0"
                    End If

                    If sPrevGroupCode = "" Then
                        sPrevGroupCode = "0"
                    End If

                    ' The current code is read from the lookup's Text indexed by
                    ' Fin_Entity_Main_Code.
                    If Not cboEntity.Text.Trim = "" Then
                        sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                    End If

                    If Not cboInvestingCo.Text.Trim = "" Then
                        sGroupCode = cboInvestingCo.Text("Fin_Entity_Main_Code")
                    End If

                    If Not sPrevEntityCode = sEntityCode Or Not sPrevGroupCode = sGroupCode Then
                        ' Fresh lookups are built and positioned on the previous codes with
                        ' ReturnID, so gf_CalculateDiv can run for the group and entity the
                        ' journal used to belong to.
                        Dim cboGroup2 As New DrateTix.FMerge_LookUp
                        Dim cboEntity2 As New DrateTix.FMerge_LookUp

                        gf_IntializeGrpEntity(cboEntity2, cboGroup2)
                        cboGroup2.ReturnID(sPrevGroup, "FIn_Entity_Main_Code")
                        cboEntity2.ReturnID(sPrevEntity, "Fin_Entity_Main_Code")

                        If Not pclsWProcessOBTB.gf_CalculateDiv(cboGroup2, cboEntity2, clsExtended.gf_Period(dtDate.Value), ErrorMsg) Then
                            pf_Divindend = False
                        End If
                    End If
                End If
            End If


        Catch ex As Exception
            ' The exception text is returned through ErrorMsg for the caller to display.
            ErrorMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_Journal_RecomputeCOASummary for the company and journal, then
    ''' gf_CalculateYearly for the journal; when blnReverse is True it also runs
    ''' pf_SaveExtraDetailRecompute. It returns False on any failure without rolling back itself.
    ''' </summary>
    Public Function pf_SaveSummaryRecompute(ByRef sFinCode As String, ByRef blnReverse As Boolean) As Boolean
        Dim clsParameterGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim clsParameterJournalCode As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
        Dim sProcedureName As String
        Try
            pf_SaveSummaryRecompute = True

            sProcedureName = "Movement_Journal_RecomputeCOASummary"

            ' gCompanyCode is passed into an Int-typed parameter.
            clsParameterGroupCode.Value = gCompanyCode
            clsParameterJournalCode.Value = sFinCode

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlParameter() {clsParameterGroupCode, clsParameterJournalCode})

            If Not pclsWProcessOBTB.gf_CalculateYearly(0, 0, 0, sFinCode) Then
                Return False
            End If

            ''End Computation''

            If blnReverse = True Then
                If Not pf_SaveExtraDetailRecompute(sFinCode) Then
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one Finproc_Trx_Journal_ExtraInsert row per segment-grid row, reading cells by
    ''' column name. Unlike pf_SaveDetail, no rows are skipped. On an exception it rolls back and
    ''' reports the error itself before returning False.
    ''' </summary>
    Private Function pf_SaveExtra(ByRef sFinJournalCode As String, ByRef dgvSegmentDetails As DrateTix.FMerge_DataGridView) As Boolean
        Dim sProcedureName As String
        Dim clsParameterCOACode As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
        Dim clsParameterFinJournalCode As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
        Dim clsParameterDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
        Dim clsParameterCredit As New SqlParameter("@Credit", SqlDbType.Decimal)
        Dim clsParameterForexRate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
        Dim clsParameterForexDebit As New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
        Dim clsParameterForexCredit As New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
        Dim clsParameterBussSegment As New SqlParameter("@IndustriesSegmentType", SqlDbType.NVarChar)
        Dim clsParameterLocSegment As New SqlParameter("@CustomerLocationSegmentType", SqlDbType.NVarChar)
        Dim clsParameterAssetsSegment As New SqlParameter("@CustomerAssetsSegmentType", SqlDbType.NVarChar)

        Try
            pf_SaveExtra = True
            sProcedureName = "Finproc_Trx_Journal_ExtraInsert"

            With dgvSegmentDetails
                If .Rows.Count > 0 Then
                    Dim iIndex As Integer

                    For iIndex = 0 To .Rows.Count - 1
                        ''Create extra detail for non-balance sheet only that include extra segment''
                        With .Rows.Item(iIndex)
                            clsParameterFinJournalCode.Value = sFinJournalCode

                            clsParameterCOACode.Value = .Cells("Fin_COA_Code").Value

                            clsParameterDebit.Value = clsExtended.FormatNumber(.Cells("Debit").Value, True)

                            clsParameterCredit.Value = clsExtended.FormatNumber(.Cells("Credit").Value, True)

                            ' Forex fields are sent as zero here, whereas pf_SaveDetail sends rate
                            ' 1 and copies the amounts.
                            clsParameterForexRate.Value = 0
                            clsParameterForexDebit.Value = 0
                            clsParameterForexCredit.Value = 0

                            ' Each segment sends the cell's Tag when its displayed value is
                            ' non-empty, and an empty string otherwise.
                            If Not .Cells("Business").Value = "" Then
                                clsParameterBussSegment.Value = .Cells("Business").Tag
                            Else
                                clsParameterBussSegment.Value = ""
                            End If

                            If Not .Cells("Location").Value = "" Then
                                clsParameterLocSegment.Value = .Cells("Location").Tag
                            Else
                                clsParameterLocSegment.Value = ""
                            End If

                            If Not .Cells("Asssts").Value = "" Then
                                clsParameterAssetsSegment.Value = .Cells("Asssts").Tag
                            Else
                                clsParameterAssetsSegment.Value = ""
                            End If

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlParameter() {clsParameterFinJournalCode, clsParameterCOACode, _
                                                  clsParameterDebit, clsParameterCredit, clsParameterForexRate, _
                                                  clsParameterForexDebit, clsParameterForexCredit, clsParameterBussSegment, _
                                                  clsParameterLocSegment, clsParameterAssetsSegment})
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region
#End Region
End Class
