' Checks period locks and saves a journal of type JAS, with its header, its detail lines and its
' chart-of-account summaries, all inside one database transaction. gf_ValidateRecord runs first
' for an existing journal. It finds the period that the saved journal date falls in and refuses
' the save when clsData reports that period locked. The public gf_SaveRecord opens the transaction
' and places a marker row for an existing journal. It then writes the header, the audit trail, the
' details (through the private overload) and the summaries, and for a new journal it also takes an
' auto number, before committing. Both overloads rely on gCompanyCode, gLoginId and the
' transaction held by clsConnection.
Option Explicit On

Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms


Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

#Region "Save Function..."

#Region "gf_ValidateRecord..."
    ''' <summary>
    ''' Returns True when the save may go ahead. A blank sFinCode means a new journal, and the lock
    ''' check is skipped for it. bIsDelete is passed on so the lock check can treat a delete
    ''' differently from an edit.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef dtpDate As DateTimePicker) As Boolean
        Try
            gf_ValidateRecord = True

            Dim sPeriodCode As String
            Dim dtsPeriod As DataSet
            Dim sYrNo As String
            Dim sErrmsg As String

            If Not sFinCode = "" Then
                ' Stays "0" when no period matches, for example a journal with no row for this
                ' group and type, and "0" is then what gets lock-checked.
                sPeriodCode = "0"
                dtsPeriod = New DataSet

                ' Finds the period whose StartDate to EndDate range holds the stored JournalDate,
                ' so the lock check uses the date already saved rather than the date now on
                ' screen.
                sYrNo = "SELECT Fin_Period_Code FROM Trx_Journal_Main A WITH (NOLOCK)" & _
                        " INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                        "     A.GroupCode = B.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate" & _
                        " WHERE A.GroupCode = '" & Replace(CStr(gCompanyCode), "'", "''") & "' AND JournalType = 'JAS' AND " & _
                        "       Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"
                dtsPeriod = clsConnection.gf_ExecuteDataset(sYrNo)
                With dtsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then sPeriodCode = CStr(.Rows(0).Item("Fin_Period_Code"))
                        End With
                    End If
                End With

                sErrmsg = ""
                ' On a locked period the message is attached to the date picker through the
                ' ErrorProvider, and the function returns False without raising an error.
                If Not clsData.gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, True, sErrmsg) Then
                    ErrorProvider.SetError(dtpDate, sErrmsg)
                    Return False
                End If
            End If

        Catch ex As Exception
            ' Errors are reported and the function returns False, so the caller stops the save.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function
#End Region

#Region "gf_SaveRecord..."
    ''' <summary>
    ''' Blank sFinCode inserts a new journal, and a non-blank code updates that journal. The return
    ''' value is True unless a failure path sets it to False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, ByRef chkIncludeSegment As CheckBox, ByRef txtJournalNo As FMerge_TextBox, ByRef txtAggregate As FMerge_TextBox, ByRef chkSegment As CheckBox, ByRef cboAggregate As FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef cboSegmentType As FMerge_LookUp, ByRef sFormName As String) As Boolean

        Try
            gf_SaveRecord = True

            Dim sProcName As String
            Dim sQuery As String
            Dim sOldJournalNo As String
            Dim sOldEntityCode As String
            Dim sOldPeriodCode As String
            Dim sValue As String
            Dim sResult As String
            Dim bIsExist As Boolean
            Dim sCreationDate As String
            Dim sFiscalYear As String

            Dim dtsSave As DataSet
            Dim prmFinCode As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmJournalType As SqlParameter
            Dim prmJournalNo As SqlParameter
            Dim prmRemarks As SqlParameter
            Dim prmIncludeSegment As SqlParameter
            Dim prmJournalDate As SqlParameter
            Dim prmAggregateCode As SqlParameter
            Dim prmAggregateEntityCode As SqlParameter
            Dim prmAggregateGroupCode As SqlParameter
            Dim prmLoginId As SqlParameter
            Dim prmFinCodeReturn As SqlParameter

            sResult = ""
            sValue = ""
            sOldJournalNo = ""
            sOldPeriodCode = ""
            sOldEntityCode = ""
            sQuery = ""
            bIsExist = False
            dtsSave = New DataSet

            sCreationDate = ""
            sFiscalYear = ""

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmJournalType = New SqlParameter("@JournalType", SqlDbType.NVarChar)
            prmJournalNo = New SqlParameter("@JournalNo", SqlDbType.NVarChar)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            prmIncludeSegment = New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            prmJournalDate = New SqlParameter("@JournalDate", SqlDbType.DateTime)
            prmAggregateEntityCode = New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            prmAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            prmAggregateGroupCode = New SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmFinCodeReturn = New SqlParameter("@Fin_JournalCodeReturn", SqlDbType.Int)

            ' The transaction begins before the marker row is written, so the marker, header,
            ' details and summaries commit or roll back together.
            clsConnection.gf_BeginTrans()

            prmFinCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            If Not sFinCode = "" Then
                ' A row in Trx_Journal_Check for this code makes the save stop with the
                ' "UpDelNoRecord" message. Otherwise a marker row is inserted here and removed by
                ' Finproc_Trx_Journal_CheckDelete just before the commit.
                sQuery = "SELECT * FROM Trx_Journal_Check WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"
                dtsSave = clsConnection.gf_ExecuteDataset(sQuery)
                With dtsSave
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                bIsExist = True
                            End If
                        End With
                    End If
                End With

                If Not bIsExist Then
                    sProcName = "Finproc_Trx_Journal_CheckInsert"
                    prmFinCode.Value = sFinCode
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode)
                Else
                    gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If


            If sFinCode = "" Then
                sProcName = "Finproc_Trx_Journal_MainInsert"
                ' The new journal's code comes back in this output parameter, which starts at 0.
                ' The header re-read, the details and the summaries all key on its value after the
                ' procedure runs.
                prmFinCodeReturn.Direction = ParameterDirection.Output
                prmFinCodeReturn.Value = ""
                prmFinCodeReturn.Value = 0

                sResult = "Insert"
                GoTo dbInsert
            Else
                ' Fills the old journal number, period and entity through ByRef arguments. Only
                ' the journal number feeds the audit text; for example, "J-1" edited to "J-2"
                ' gives: Journal no has been change from "J-1" to "J-2".
                gf_RetrieveExistingRecord(sFinCode, sOldJournalNo, sOldPeriodCode, sOldEntityCode)

                If Not sOldJournalNo = txtJournalNo.Text Then
                    sValue = "Journal no has been change from """ & sOldJournalNo & """ to """ & txtJournalNo.Text & """"
                End If

                sProcName = "Finproc_Trx_Journal_MainUpdate"

                ' On update the same variable becomes an input parameter that holds the existing
                ' code. From here on both paths read the journal code from prmFinCodeReturn.Value.
                prmFinCodeReturn = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
                prmFinCodeReturn.Value = sFinCode

                ' gf_DeleteRecord runs for the existing code inside the open transaction. When it
                ' returns False the transaction is rolled back and the function leaves through
                ' SkipDel.
                If Not gf_DeleteRecord(sFinCode, False, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    GoTo SkipDel      'false
                End If

                sResult = "Update"

            End If

            '' Data to save
dbInsert:
            ' The insert path jumps straight here, so both paths fill the same header parameters
            ' from the form controls.
            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmJournalType.Value = "JAS"
            prmJournalNo.Value = txtJournalNo.Text
            prmRemarks.Value = txtRemarks.Text
            prmIncludeSegment.Value = chkIncludeSegment.Checked
            prmJournalDate.Value = dtDate.Value

            ' The aggregate lookup's code goes into only one of two columns, and the other column
            ' gets 0. For example, with code 12 and chkIsGroup checked, AggregateGroupCode is 12
            ' and AggregateEntityCode is 0; unchecked, they swap.
            If chkIsGroup.Checked Then
                prmAggregateEntityCode.Value = 0
                prmAggregateGroupCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
            Else
                prmAggregateEntityCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
                prmAggregateGroupCode.Value = 0
            End If

            prmAggregateCode.Value = txtAggregate.Text
            prmLoginId.Value = gLoginId

            ' Derives the creation date and fiscal year from the date picker's text through ByRef
            ' arguments, for the audit trail entry. The entry is written before the header
            ' procedure runs, and a failed entry exits through SkipDel without running it.
            clsExtended.gf_RetrieveFiscalYearPeriod(dtDate.Text, sCreationDate, sFiscalYear)

            '' Audit Trial...
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtJournalNo.Text, "", "", "", "", sCreationDate, sFiscalYear, sValue, sResult, True, "") Then
                gf_SaveRecord = False
                GoTo SkipDel
            End If

            ' Runs either Finproc_Trx_Journal_MainInsert or Finproc_Trx_Journal_MainUpdate,
            ' whichever sProcName was set to above, with the same parameter list.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmGroupCode, prmSubGroupCode, prmEntityCode, prmJournalType, prmJournalNo, prmRemarks, prmIncludeSegment, prmJournalDate, prmAggregateEntityCode, prmAggregateCode, prmAggregateGroupCode, prmLoginId, prmFinCodeReturn)

            '' main
            bIsExist = False
            ' Re-reads the header by company and journal code to confirm the procedure produced
            ' it. sQuery is kept and run again after the details are saved.
            sQuery = "SELECT * FROM Trx_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_JournalCode = '" & prmFinCodeReturn.Value & "'"
            dtsSave = clsConnection.gf_ExecuteDataset(sQuery)
            With dtsSave
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bIsExist = True
                        End If
                    End With
                End If
            End With
            If Not bIsExist Then
                ' The "UpdateNoRecord" message is shown only for an update. A missing header on
                ' insert rolls back with no message.
                If Not sFinCode = "" Then gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If


            '' detail
            If Not gf_SaveRecord(prmFinCodeReturn.Value, dgDetailEntry, cboSegmentType) Then
                ' Any failing detail row rolls back the whole journal, header included. The detail
                ' overload only reports the error and leaves the rollback to this caller.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If


            ''save
            bIsExist = False
            ' Repeats the same header check after the details are inserted, and fails the same way
            ' when the header is gone.
            dtsSave = clsConnection.gf_ExecuteDataset(sQuery)
            With dtsSave
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bIsExist = True
                        End If
                    End With
                End If
            End With
            If Not bIsExist Then
                If Not sFinCode = "" Then gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' Runs four steps in order on the saved code: the COA summary insert, the level-4
            ' summary insert, the recompute through pf_SaveSummaryRecompute, and then
            ' Finproc_Trx_Journal_COASummaryDetailsDelete. Only a False from the recompute stops
            ' the save here.
            sProcName = "Finproc_Trx_Journal_COASummaryInsert"
            prmFinCode.Value = prmFinCodeReturn.Value
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode)

            sProcName = "Finproc_Trx_Journal_COASummaryL4Insert"
            prmFinCode.Value = prmFinCodeReturn.Value
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode)

            If Not pf_SaveSummaryRecompute(prmFinCodeReturn.Value, False) Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            sProcName = "Finproc_Trx_Journal_COASummaryDetailsDelete"
            prmFinCode.Value = prmFinCodeReturn.Value
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode)


            If sFinCode = "" Then
                ' Only a new journal calls the "JournalSegment" auto number, and only after
                ' everything else has been written. A failure here still rolls back the whole
                ' journal.
                If Not clsExtended.gf_AutoNumber("JournalSegment", txtJournalNo, "", "", True) Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            If Not sFinCode = "" Then
                ' Removes the marker row added at the start of an update, within the same
                ' transaction, so the commit does not leave it behind.
                sProcName = "Finproc_Trx_Journal_CheckDelete"
                prmFinCode.Value = sFinCode
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode)
            End If

            clsConnection.gf_CommitTrans()

            GoTo NormalExit

' Reached from the failed-delete and failed-audit paths; it exits without committing.
SkipDel:
            Exit Function

        Catch ex As Exception
            ' Any exception undoes the whole transaction, reports the error and returns False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

NormalExit:
    End Function
#End Region

#Region "gf_SaveRecord - Details..."
    ''' <summary>
    ''' Inserts one detail row for each grid row whose first cell is not blank, so blank rows are
    ''' skipped. The COA code comes from the Tag of cell 0; debit, credit, forex debit and forex
    ''' credit come from cells 2, 3, 5 and 6; and the forex rate comes from cell 4.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboSegmentType As FMerge_LookUp) As Boolean
        Try
            gf_SaveRecord = True

            Dim sProcName As String
            Dim prmFinCode As SqlParameter
            Dim prmCoaCode As SqlParameter
            Dim prmDebit As SqlParameter
            Dim prmCredit As SqlParameter
            Dim prmForexRate As SqlParameter
            Dim prmForexDebit As SqlParameter
            Dim prmForexCredit As SqlParameter
            Dim prmIndustriesCode As SqlParameter
            Dim prmLocationCode As SqlParameter
            Dim prmAssetsCode As SqlParameter
            Dim i As Integer


            sProcName = "Finproc_Trx_Journal_DetailsInsert"

            With dgDetailEntry
                If .Rows.Count > 0 Then
                    ' The parameter objects are created once and their values are overwritten for
                    ' each row, so a value left unset for a row carries over from the previous
                    ' row.
                    prmFinCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
                    prmCoaCode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
                    prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
                    prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
                    prmForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
                    prmForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
                    prmForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
                    prmIndustriesCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
                    prmLocationCode = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
                    prmAssetsCode = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

                    For i = 0 To .Rows.Count - 1
                        If Not CType(.Rows(i).Cells(0).Value, String) = "" Then
                            prmFinCode.Value = sFinCode
                            prmCoaCode.Value = .Rows(i).Cells(0).Tag
                            prmDebit.Value = clsExtended.FormatNumber(.Rows(i).Cells(2).Value, True)
                            prmCredit.Value = clsExtended.FormatNumber(.Rows(i).Cells(3).Value, True)
                            prmForexRate.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(4).Value)
                            prmForexDebit.Value = clsExtended.FormatNumber(.Rows(i).Cells(5).Value, True)
                            prmForexCredit.Value = clsExtended.FormatNumber(.Rows(i).Cells(6).Value, True)

                            ' The segment type picks which one code the row sends: the Tag of cell
                            ' 7 for "IsIndustries", cell 8 for "IsLocation" or cell 9 for
                            ' "IsAssets". The other two codes are sent as 0.
                            If cboSegmentType.Text("Code") = "IsIndustries" Then
                                prmIndustriesCode.Value = clsExtended.IsDBNumberNothing(.Rows(i).Cells(7).Tag)
                                prmLocationCode.Value = 0
                                prmAssetsCode.Value = 0

                            ElseIf cboSegmentType.Text("Code") = "IsLocation" Then
                                prmIndustriesCode.Value = 0
                                prmLocationCode.Value = clsExtended.IsDBNumberNothing(.Rows(i).Cells(8).Tag)
                                prmAssetsCode.Value = 0

                            ElseIf cboSegmentType.Text("Code") = "IsAssets" Then
                                prmIndustriesCode.Value = 0
                                prmLocationCode.Value = 0
                                prmAssetsCode.Value = clsExtended.IsDBNumberNothing(.Rows(i).Cells(9).Tag)

                            End If


                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmFinCode, prmCoaCode, prmDebit, prmCredit, prmIndustriesCode, prmLocationCode, prmForexRate, prmForexDebit, prmForexCredit, prmAssetsCode)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Reports the error and returns False without rolling back, because the transaction
            ' belongs to the public gf_SaveRecord, which rolls back when this returns False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function
#End Region

#End Region

End Class
