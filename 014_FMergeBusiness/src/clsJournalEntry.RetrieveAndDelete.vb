' Deletes journal entries, and rebuilds their chart-of-accounts summaries, through stored
' procedures. It also reads back the journal fields that the delete path needs. The
' fourteen-argument gf_DeleteRecord drives the flow: it captures the details and dates of the
' journal and of any reverse journal, deletes them through the four-argument gf_DeleteRecord, and
' replays the captured data through pf_Divindend. It calls gf_RollbackTrans and returns False at
' each failure. A row in Trx_Journal_Check for the journal code is inserted at the start of a
' delete transaction and removed just before its commit. If a row is already there, the delete
' stops with the UpDelNoRecord message. Nested calls pass False as their transaction flag, so they
' never begin or commit a transaction of their own.
Imports DrateTix
Imports System.Data.SqlClient

Partial Public Class clsJournalEntry
    Inherits clsData


#Region "Private Save/Delete Functions"

    ''' <summary>
    ''' Runs Movement_JournalExtra_RecomputeCOASummary for the current company and the given journal
    ''' code. It returns True unless the call throws, in which case the exception goes to gclsError
    ''' and the result is False.
    ''' </summary>
    Private Function pf_SaveExtraDetailRecompute(ByRef sFinJournalCode As String) As Boolean

        Try

            ' The result is set before any work, so a normal fall-through reports success.
            pf_SaveExtraDetailRecompute = True

            Dim strSPName As String = "Movement_JournalExtra_RecomputeCOASummary"

            Dim pComCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim newFinCode As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            pComCode.Value = gCompanyCode
            newFinCode.Value = sFinJournalCode

            ' In VB, Dim para(1) makes two elements (indices 0 and 1), one for each parameter.
            Dim para(1) As SqlParameter

            para(0) = pComCode
            para(1) = newFinCode

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, para)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveExtraDetailRecompute = False
        End Try

    End Function

    ''' <summary>
    ''' Finds the journal number, fiscal year and fiscal period of a journal. It places JournalDate
    ''' inside the matching M_Period date range and joins that period to M_Year. Results come back
    ''' only through the ByRef arguments. When no row matches, or the query throws, they keep the
    ''' values the caller passed in, so the caller should preset them, as the four-argument
    ''' gf_DeleteRecord does with empty strings.
    ''' </summary>
    Public Sub gf_RetrieveExistingRecord(ByRef sFinCode As String, ByRef sExistingJournalNo As String, ByRef sExistingYear As String, ByRef sExistingPeriod As String)

        Dim dsRecord As DataSet
        Dim sSQLCmd As String

        Try

            dsRecord = New DataSet

            ' Both range ends are inclusive, so a journal dated exactly on a period's EndDate
            ' still belongs to that period. Single quotes are doubled so that the values stay
            ' inside their SQL string literals.
            sSQLCmd = "SELECT JournalNo, FiscalYear, FiscalPeriod FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON" & _
                         "      A.GroupCode = B.GroupCode And JournalDate >= B.StartDate And JournalDate <= B.EndDate" & _
                         "      INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code" & _
                         " WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                         " AND Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsRecord = clsConnection.gf_ExecuteDataset(sSQLCmd)

            With dsRecord
                If .Tables.Count > 0 Then
                    Dim rsCOA As DataTable
                    Dim rowCOA As DataRow

                    rsCOA = .Tables(0)
                    If rsCOA.Rows.Count > 0 Then
                        ' Only the first row is read. If a date fell inside more than one period
                        ' for the group, whichever row the server returned first would decide the
                        ' result.
                        rowCOA = rsCOA.Rows(0)
                        sExistingJournalNo = rowCOA("JournalNo")
                        sExistingYear = rowCOA("FiscalYear")
                        sExistingPeriod = rowCOA("FiscalPeriod")
                    End If
                    rsCOA = Nothing
                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' In delete mode (bIsDelete True) this removes the journal, and any reverse journal, inside
    ''' one transaction that it begins and commits itself. In the other mode it captures each
    ''' journal's details and date, deletes the stored rows, and replays the captured data through
    ''' pf_Divindend. In that mode it neither begins nor commits a transaction, although its failure
    ''' paths still call gf_RollbackTrans. The result is True on success, and also when sFinCode is
    ''' empty or "0".
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinReverseCode As String, ByRef bIsDelete As Boolean, ByRef dtNextDate As DateTimePicker, ByRef dgNextDetails As FMerge_DataGridViewEntry, ByRef chkIncludeSegment As CheckBox, ByRef chkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef PrevGroup As String, ByRef PrevEntity As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean

        Dim dsRecord As DataSet
        Dim sCommandSQL As String
        Dim sSPName As String

        Dim sValue As String
        Dim dgNext As FMerge_DataGridViewEntry
        Dim dtNext As DateTimePicker
        Dim rNext_Year As String
        Dim rOri_Year As String

        Dim newFinCode As SqlParameter

        Try

            gf_DeleteRecord = True
            sCommandSQL = ""
            sSPName = ""
            Dim chkValue As Boolean = False

            dsRecord = New DataSet

            ' An empty code returns True with nothing done.
            If sFinCode = "" Then Exit Function

            ' A code of "0" also skips all the work and returns True.
            If sFinCode <> "0" Then

                'begin trans
                If bIsDelete = True Then clsConnection.gf_BeginTrans()

                newFinCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

                ' The journal is claimed through Trx_Journal_Check. An existing row there stops
                ' the delete with UpDelNoRecord and a rollback. Otherwise
                ' Finproc_Trx_Journal_CheckInsert adds a row, which
                ' Finproc_Trx_Journal_CheckDelete removes just before the commit at the end.
                If bIsDelete = True Then

                    'check for record exist or not
                    sCommandSQL = "SELECT * FROM Trx_Journal_Check WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"

                    dsRecord = clsConnection.gf_ExecuteDataset(sCommandSQL)

                    With dsRecord
                        If .Tables.Count > 0 Then
                            Dim rsCOA As DataTable
                            rsCOA = .Tables(0)
                            If rsCOA.Rows.Count > 0 Then
                                chkValue = True
                            Else
                                chkValue = False
                            End If
                            rsCOA = Nothing
                        End If
                    End With

                    If chkValue = False Then
                        sSPName = "Finproc_Trx_Journal_CheckInsert"
                        newFinCode.Value = sFinCode

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})
                    Else
                        gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        If bIsDelete = True Then clsConnection.gf_RollbackTrans()

                        gf_DeleteRecord = False
                        Exit Function
                    End If

                End If


                If bIsDelete = True Then
                    ' sFinReverseCode is passed ByRef. Whatever it holds after this call decides
                    ' whether the reverse-journal branch below runs.
                    Call gf_CheckAutoReversal(sFinCode, sFinReverseCode, "")
                End If
                sValue = ""
                ' The reverse journal's details and date are loaded into dgNextDetails and
                ' PrevDate before any deletion, because the deletes remove the rows these
                ' retrievals read.
                If sFinReverseCode <> "" Then
                    If bIsDelete = True Then
                        ' In delete mode the reverse journal must pass gf_ValidateYLRecord first.
                        ' On failure, the message written into sValue is shown and the transaction
                        ' is rolled back.
                        If gf_ValidateYLRecord(Nothing, sFinReverseCode, True, dtNextDate, True, sValue) = False Then
                            gclsError.gf_ErrorHandler(sValue, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                            clsConnection.gf_RollbackTrans()
                            gf_DeleteRecord = False
                            Exit Function
                        End If

                    End If
                    ' The grid is reinitialised with size 0 before the three-argument
                    ' gf_RetrieveRecord fills it.
                    pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgNextDetails, 0)
                    gf_RetrieveRecord(sFinReverseCode, dgNextDetails, chkIncludeSegment)

                    Dim PrevDate As New DateTimePicker
                    ' This two-argument overload only sets PrevDate.Value to the stored
                    ' JournalDate. If no row is found, the new control keeps its default value.
                    gf_RetrieveRecord(sFinReverseCode, PrevDate)
                    ' In this mode bAll is True only when both the auto-reversal and the reclass
                    ' boxes are unchecked. IIf returns an Object, which is converted to the ByRef
                    ' Boolean argument. In that same case gf_DeleteJustMainRecord also runs for
                    ' the reverse code.
                    If bIsDelete = False Then

                        'delete all data and recompute for revert back to previous
                        If gf_DeleteRecord(sFinReverseCode, IIf(chkAutoReversal.Checked = False And chkReclassType.Checked = False, True, False), False, sFormName) = False Then
                            clsConnection.gf_RollbackTrans()
                            gf_DeleteRecord = False
                            Exit Function
                        Else

                            If chkAutoReversal.Checked = False And chkReclassType.Checked = False Then
                                If gf_DeleteJustMainRecord(sFinReverseCode, sFormName) = False Then
                                    clsConnection.gf_RollbackTrans()
                                    gf_DeleteRecord = False
                                    Exit Function
                                End If
                            End If

                        End If

                        ' The captured reverse-journal details are replayed against dtNextDate
                        ' first. A second replay against PrevDate follows only when the two dates
                        ' fall in different financial years.
                        If pf_Divindend(cboInvestingCo, cboEntity, dgNextDetails, PrevGroup, PrevEntity, dtNextDate, sValue, False) = False Then
                            gclsError.gf_ErrorHandler(sValue, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                            clsConnection.gf_RollbackTrans()
                            gf_DeleteRecord = False
                            Exit Function
                        End If

                        Dim intNextPeriod As Integer
                        Dim intPrevPeriod As Integer

                        intNextPeriod = clsExtended.gf_Period(dtNextDate.Value)
                        intPrevPeriod = clsExtended.gf_Period(PrevDate.Value)

                        ' Both codes come from gf_RetrieveFinYearCode, which returns "" for an
                        ' unknown period. Two unknown periods therefore compare equal and skip the
                        ' second replay. For example, codes "7" and "8" differ and trigger it,
                        ' while "7" and "7" do not.
                        rNext_Year = gf_RetrieveFinYearCode(intNextPeriod)
                        rOri_Year = gf_RetrieveFinYearCode(intPrevPeriod)

                        If rNext_Year <> rOri_Year Then

                            If pf_Divindend(cboInvestingCo, cboEntity, dgNextDetails, PrevGroup, PrevEntity, PrevDate, sValue, False) = False Then

                                gclsError.gf_ErrorHandler(sValue, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                clsConnection.gf_RollbackTrans()
                                gf_DeleteRecord = False
                                Exit Function
                            End If
                        End If
                    Else
                        'delete all data and recompute for revert back to previous
                        If gf_DeleteRecord(sFinReverseCode, True, False, sFormName) = False Then
                            clsConnection.gf_RollbackTrans()
                            gf_DeleteRecord = False
                            Exit Function
                        Else

                            ' In delete mode the reverse journal is deleted in full, and then both
                            ' replays run unconditionally, against dtNextDate and against
                            ' PrevDate. There is no financial-year comparison on this path.
                            If pf_Divindend(cboInvestingCo, cboEntity, dgNextDetails, PrevGroup, PrevEntity, dtNextDate, sValue, False) = False Then

                                gclsError.gf_ErrorHandler(sValue, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)

                                clsConnection.gf_RollbackTrans()
                                gf_DeleteRecord = False
                                Exit Function
                            End If
                            If pf_Divindend(cboInvestingCo, cboEntity, dgNextDetails, PrevGroup, PrevEntity, PrevDate, sValue, False) = False Then

                                gclsError.gf_ErrorHandler(sValue, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                clsConnection.gf_RollbackTrans()
                                gf_DeleteRecord = False
                                Exit Function
                            End If
                        End If

                    End If
                    ' PrevDate is a control created only to carry a date value, and it is disposed
                    ' once the reverse-journal work succeeds.
                    PrevDate.Dispose()

                End If

                '=================================================
                'Revert back to the previous details
                Const iDESIZE As Integer = 0
                ' The main journal follows the same pattern: its details and date are captured
                ' into new, unsited controls before its rows are deleted.
                dgNext = New FMerge_DataGridViewEntry
                pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgNext, iDESIZE)


                gf_RetrieveRecord(sFinCode, dgNext, chkIncludeSegment)
                dtNext = New DateTimePicker
                gf_RetrieveRecord(sFinCode, dtNext)

                ' Update mode deletes only the details (bAll False) and keeps the main row. Delete
                ' mode passes bAll True, which also deletes the main row. Both inner calls pass
                ' bDelete False, so they open no transaction of their own.
                If bIsDelete = False Then

                    'delete all data before rebuild back to the original record
                    If gf_DeleteRecord(sFinCode, False, False, sFormName) = False Then
                        clsConnection.gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                Else
                    'delete all data
                    If gf_DeleteRecord(sFinCode, True, False, sFormName) = False Then
                        clsConnection.gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                End If

                ' The captured details of sFinCode are replayed through pf_Divindend with the
                ' journal's own stored date.
                If pf_Divindend(cboInvestingCo, cboEntity, dgNext, PrevGroup, PrevEntity, dtNext, sValue, False) = False Then

                    gclsError.gf_ErrorHandler(sValue, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If


                dtNext.Dispose()

                dgNext.Dispose()
                ' Only delete mode removes the Trx_Journal_Check row and commits. In update mode
                ' nothing is committed here.
                If bIsDelete = True Then
                    sSPName = "Finproc_Trx_Journal_CheckDelete"
                    newFinCode.Value = sFinCode

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})

                    clsConnection.gf_CommitTrans()

                End If

            End If

        Catch ex As Exception

            ' Any exception leads to gf_RollbackTrans and a False result in both modes. Unlike the
            ' four-argument overload, no error message is raised here.
            clsConnection.gf_RollbackTrans()
            gf_DeleteRecord = False

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Copies the JournalDate of the first matching row into the control. When no row matches, the
    ''' control is left unchanged and the result is still True. False comes only from an exception,
    ''' for example a DBNull date that cannot convert to Date, or a date outside the picker's
    ''' MinDate to MaxDate range.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dtOriJournalDate As DateTimePicker) As Boolean
        '---------------------------------------------------------------
        'Procedure Name :   gf_RetrieveRecord()
        'Parameter      :   Fin_JournalCode
        'Purpose        :   Retrieve the journal date from SQL server and display it onto the date control
        'Date           :   15 Nov 2007
        'Return         :   True (Success)
        '               :   False (Fail)
        '---------------------------------------------------------------

        Dim dsRecord As DataSet
        Dim sCommandSQL As String

        Try
            gf_RetrieveRecord = True

            dsRecord = New DataSet

            ' The lookup filters on the journal code alone, with no GroupCode condition.
            sCommandSQL = "SELECT JournalDate FROM Trx_Journal_Main WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsRecord = clsConnection.gf_ExecuteDataset(sCommandSQL)
            With dsRecord
                If .Tables.Count > 0 Then
                    Dim rs As DataTable
                    Dim row As DataRow

                    rs = .Tables(0)

                    If rs.Rows.Count > 0 Then
                        row = rs.Rows(0)
                        dtOriJournalDate.Value = row("JournalDate")
                    End If

                    rs = Nothing
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Returns "" both when no M_Period row matches the group and period code and when the query
    ''' throws. The caller compares these results directly, so "" stands for an unknown year.
    ''' </summary>
    Public Function gf_RetrieveFinYearCode(ByRef iPeriodCode As Integer) As String
        '---------------------------------------------------------------
        'Procedure Name :   gf_RetrieveFinYearCode()
        'Parameter      :   Fin_Period_Code
        'Purpose        :   Retrieve the financial year code of the period from SQL server
        'Date           :   15 Nov 2007
        'Return         :   Fin_Year_Code (Success)
        '               :   Empty string (Fail)
        '---------------------------------------------------------------

        Dim dsRecord As DataSet
        Dim sCommandSQL As String

        Try
            gf_RetrieveFinYearCode = ""

            dsRecord = New DataSet

            ' iPeriodCode is an Integer, so concatenating it into the quoted literal adds no quote
            ' characters.
            sCommandSQL = "SELECT * FROM M_Period WITH (NOLOCK)" & _
                            " WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                            " AND Fin_Period_Code = '" & iPeriodCode & "'"

            dsRecord = clsConnection.gf_ExecuteDataset(sCommandSQL)
            With dsRecord
                If .Tables.Count > 0 Then
                    Dim rs As DataTable
                    Dim row As DataRow

                    rs = .Tables(0)

                    If rs.Rows.Count > 0 Then
                        row = rs.Rows(0)
                        ' Assigning the field to the String result converts it. A DBNull
                        ' Fin_Year_Code throws, and the Catch then returns "".
                        gf_RetrieveFinYearCode = row("Fin_Year_Code")
                    End If

                    rs = Nothing
                End If
            End With

        Catch ex As Exception
            gf_RetrieveFinYearCode = ""
        End Try

    End Function

    ''' <summary>
    ''' The steps run in this order. First, when bDelete is True, the journal is claimed through
    ''' Trx_Journal_Check. Next, detail rows must exist, and the four summary procedures run while
    ''' they still do. The details are then checked again and deleted. When bAll is True, the
    ''' summary is recomputed, the summary details are deleted, an audit row is written, and the
    ''' budget and main rows are deleted. An empty code returns True with nothing done.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        '---------------------------------------------------------------
        'Procedure Name :   gf_DeleteRecord()
        'Purpose        :   Delete the journal details from SQL Server and, if bAll is True, also the main record.
        '               :   If bDelete is True, the deletion runs in its own transaction
        'Date           :   23 Oct 2006
        'Return         :   True (Success)
        '               :   False (Fail)
        '---------------------------------------------------------------
        Dim dsRecord As DataSet
        Dim sCommandSQL As String
        Dim sCommandSQL1 As String
        Dim sCommandSQL2 As String
        Dim sSPName As String

        Dim sJournalNo As String
        Dim sJournalYear As String
        Dim sJournalPeriod As String

        Dim newFinCode As SqlParameter

        Dim chkValue As Boolean = False

        Try
            gf_DeleteRecord = True

            sJournalNo = ""
            sJournalYear = ""
            sJournalPeriod = ""
            sCommandSQL = ""
            sCommandSQL1 = ""
            sCommandSQL2 = ""

            dsRecord = New DataSet

            If sFinCode = "" Then Exit Function

            sCommandSQL1 = "SELECT * FROM Trx_Journal_Details WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"
            sCommandSQL2 = "SELECT * FROM Trx_Journal_Check WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            ' One parameter object is reused for every procedure call. Its Value is set to
            ' sFinCode before each call, and the final CheckDelete reuses the value already set.
            newFinCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            If bDelete = True Then

                'begin transaction
                clsConnection.gf_BeginTrans()
                'check for record exist or not
                sCommandSQL = sCommandSQL2

                dsRecord = clsConnection.gf_ExecuteDataset(sCommandSQL)
                With dsRecord
                    If .Tables.Count > 0 Then
                        Dim rsCOA As DataTable
                        rsCOA = .Tables(0)
                        If rsCOA.Rows.Count > 0 Then
                            chkValue = True
                        Else
                            chkValue = False
                        End If
                        rsCOA = Nothing
                    End If
                End With
                ' This is the same claim as in the fourteen-argument overload. A row that already
                ' exists means UpDelNoRecord, a rollback of the transaction just begun, and False.
                If chkValue = False Then
                    'insert record into check table

                    sSPName = "Finproc_Trx_Journal_CheckInsert"
                    newFinCode.Value = sFinCode

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})
                Else
                    gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    If bDelete = True Then clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

            End If

            ' A journal without any Trx_Journal_Details rows is rejected with UpDelNoRecord before
            ' any summary procedure runs.
            sCommandSQL = sCommandSQL1
            'check for record exist or not

            dsRecord = clsConnection.gf_ExecuteDataset(sCommandSQL)
            With dsRecord
                If .Tables.Count > 0 Then
                    Dim rsCOA As DataTable
                    rsCOA = .Tables(0)
                    If rsCOA.Rows.Count > 0 Then
                        chkValue = True
                    Else
                        chkValue = False
                    End If
                    rsCOA = Nothing
                End If
            End With
            If chkValue = False Then
                gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                If bDelete = True Then clsConnection.gf_RollbackTrans()
                gf_DeleteRecord = False
                Exit Function
            End If

            ' The four summary procedures run in a fixed order: COASummary, COASummaryL4,
            ' ExtraCOASummary, then ExtraCOASummaryL4. All of them run before the details are
            ' deleted.
            sSPName = "Finproc_Trx_Journal_COASummaryInsert"
            newFinCode.Value = sFinCode
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})

            sSPName = "Finproc_Trx_Journal_COASummaryL4Insert"
            newFinCode.Value = sFinCode
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})

            sSPName = "Finproc_Trx_Journal_ExtraCOASummaryInsert"
            newFinCode.Value = sFinCode
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})

            sSPName = "Finproc_Trx_Journal_ExtraCOASummaryL4Insert"
            newFinCode.Value = sFinCode
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})

            ' The details are checked a second time after the summary procedures. If none remain,
            ' the delete stops with UpDelNoRecord instead of reaching the details delete.
            chkValue = False

            sCommandSQL = sCommandSQL1

            dsRecord = clsConnection.gf_ExecuteDataset(sCommandSQL)
            With dsRecord
                If .Tables.Count > 0 Then
                    Dim rsCOA As DataTable
                    rsCOA = .Tables(0)
                    If rsCOA.Rows.Count > 0 Then
                        chkValue = True
                    Else
                        chkValue = False
                    End If
                    rsCOA = Nothing
                End If
            End With
            If chkValue = False Then
                gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                If bDelete = True Then clsConnection.gf_RollbackTrans()
                gf_DeleteRecord = False
                Exit Function
            End If

            'delete existing details record
            sSPName = "Finproc_Trx_Journal_DetailsDelete"
            newFinCode.Value = sFinCode

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})

            'COA Summary
            If bAll = True Then
                ' pf_SaveSummaryRecompute runs with True after the details are gone. A False
                ' result rolls back only the transaction this call began, if any, and returns
                ' False.
                If pf_SaveSummaryRecompute(sFinCode, True) = False Then
                    If bDelete = True Then clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sSPName = "Finproc_Trx_Journal_COASummaryDetailsDelete"
                newFinCode.Value = sFinCode

                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})
            End If


            'Delete Main Data

            If bAll = True Then
                ' The journal number, year and period for the audit row are read before the main
                ' row is deleted. They stay empty strings if the lookup finds nothing.
                gf_RetrieveExistingRecord(sFinCode, sJournalNo, sJournalYear, sJournalPeriod)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", sJournalNo, "", "", "", "", sJournalYear, sJournalPeriod, "", "Delete", True, "") = False Then
                    gf_DeleteRecord = False
                    Exit Function
                End If


                ' The budget exclusion delete takes GroupId rather than gCompanyCode, zero for
                ' both the period and subgroup codes, and the shared journal-code parameter.
                Dim pCompCode As New SqlParameter("@GroupCode", SqlDbType.Int)
                Dim pYearCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                pCompCode.Value = GroupId
                pYearCode.Value = 0

                Dim pSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
                pSubGroupCode.Value = 0

                sSPName = "Finproc_Trx_Budget_Journal_GrpETRpt_ExcludeDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {pCompCode, pYearCode, pSubGroupCode, newFinCode})

                sSPName = "Finproc_Trx_Journal_MainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})
            End If

            ' Only a call that began its own transaction removes its Trx_Journal_Check row and
            ' commits. Nested calls leave both steps to the caller.
            If bDelete = True Then
                sSPName = "Finproc_Trx_Journal_CheckDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, New SqlParameter() {newFinCode})
                clsConnection.gf_CommitTrans()
            End If

        Catch ex As Exception

            ' The rollback is limited to the transaction this call began. The exception is still
            ' reported through gclsError in both modes.
            If bDelete = True Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False

        End Try

    End Function

    ''' <summary>
    ''' Reads SubGroupCode and EntityCode from the journal's main row into the ByRef strings, after
    ''' first clearing both to "". A missing row or an exception therefore leaves them empty. The
    ''' function's return value is never assigned, so it returns False, and results come back only
    ''' through the two arguments.
    ''' </summary>
    Public Function gf_RetrievePrevEntityGrp(ByRef sFinCode As String, ByRef sPrevGroup As String, ByRef sPrevEntity As String) As Boolean

        Dim dsRecord As DataSet
        Dim sCommandSQL As String

        Try
            sPrevGroup = ""
            sPrevEntity = ""
            dsRecord = New DataSet

            sCommandSQL = "SELECT * FROM Trx_Journal_Main WITH (NOLOCK) WHERE Fin_JournalCode= '" & Replace(sFinCode, "'", "''") & "'"
            dsRecord = clsConnection.gf_ExecuteDataset(sCommandSQL)

            With dsRecord

                If .Tables.Count > 0 Then
                    Dim rsCOA As DataTable
                    Dim rowCOA As DataRow

                    rsCOA = .Tables(0)

                    If rsCOA.Rows.Count > 0 Then
                        rowCOA = rsCOA.Rows(0)
                        ' Both fields pass through clsExtended.IsDBStrNull before being assigned
                        ' to the strings.
                        sPrevGroup = clsExtended.IsDBStrNull(rowCOA("SubGroupCode"))
                        sPrevEntity = clsExtended.IsDBStrNull(rowCOA("EntityCode"))
                    End If
                    rsCOA = Nothing
                End If
            End With

        Catch ex As Exception

        End Try

    End Function


End Class
