' Validates and saves a reversal journal record from controls that a form passes in by reference.
' Header checks stop at the first empty field. They then check the year lock for the entered date
' and the lock for the period already stored for the record. The grid and type-specific checks run
' separately, select the tab holding the first problem, and return False. Saving runs inside one
' database transaction: it writes an audit entry, inserts or updates the header through a stored
' procedure, clears the existing extra and detail rows for the returned code, writes new child
' rows through other methods, and commits. Validation is expected to pass before
' gf_SaveReversalJournal is called, because the save reads the lookups and grids without checking
' them again.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Public Class clsTrxReversalJournalScheduleMain
    Inherits clsData
    ' Names of the lookup and result grid columns read by column name.
    Private Const Fin_COA_Code As String = "Fin_COA_Code", Description As String = "Description", Debit As String = "Debit", Credit As String = "Credit"
    ''' <summary>
    ''' Holds the column name used to read a code from a lookup row.
    ''' </summary>
    Private NotInheritable Class CodeDescription
        Public Const Code As String = "Code"
    End Class
    ''' <summary>
    ''' Helper objects created with each instance. The save uses the ratio helper to store the extra
    ''' rows for ratio-based types.
    ''' </summary>
    Private pclsTrxGoodwillScheduleMain As New clsTrxGoodwillScheduleMain
    Private pclsChartOfAccount As New clsCOA_LevelFour
    Private gclsReport As New MelbeTor.clsReportView
    Private pclsWReversalJournalEntryRatio As New clsWReversalJournalEntryRatio
    ''' <summary>
    ''' Each DataSet is created with one named table at construction, so the paired DataTable field
    ''' refers to that table from the start. Three of the sets share the DataSet name Reversal but
    ''' hold differently named tables.
    ''' </summary>
    Dim dsReversalMI As New DataSet("Reversal")
    Dim dtblReversalMI As DataTable = dsReversalMI.Tables.Add("ReversalMI")
    Dim dsReversalGWAmortised As New DataSet("Reversal")
    Dim dtblReversalGWAmortised As DataTable = dsReversalGWAmortised.Tables.Add("ReversalGWAmortised")
    Dim dsReversalAssociatesDeemed As New DataSet("Reversal")
    Dim dtblReversalAssociatesDeemed As DataTable = dsReversalAssociatesDeemed.Tables.Add("ReversalAssociatesDeemed")
    Dim dsReversalJr As New DataSet("ReversalJr")
    Dim dtblReversalJr As DataTable = dsReversalJr.Tables.Add("ReversalJr")
    Dim dsReversalJrRatio As New DataSet("ReversalJrRatio")
    Dim dtblReversalJrRatio As DataTable = dsReversalJrRatio.Tables.Add("ReversalJrRatio")

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean


    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Header validation for entity, type and aggregate code 2. Each check clears nothing but its
    ''' own result and returns at the first failure, so at most one error icon is shown. The date is
    ''' checked against the year lock first. Then gf_validateRecord checks the period the record was
    ''' saved under, which matters when an existing record is moved out of a locked period.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, ByRef dtpDate As DateTimePicker, ByRef sFinCode As String) As Boolean
        Dim gsErrorMsg As String
        Try
            ErrorProvider.Clear()
            gsErrorMsg = ""

            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If
            If cboType.Text = "" Then
                ErrorProvider.SetError(cboType, resourcesError.GetString("GW_Type"))
                Return False
            End If
            If txtAggregateCode2.Text = "" Then
                ErrorProvider.SetError(txtAggregateCode2, resourcesError.GetString("InvalidAggregateCode2"))
                Return False
            End If
            ' The third argument False is passed through unchanged, and the date picker is where
            ' any lock error is shown.
            If Not gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then Return False

            ' The date picker is passed as the control that receives the error, so stored-period
            ' lock errors appear beside the date.
            If gf_validateRecord(ErrorProvider, sFinCode, False, dtpDate) = False Then Return False
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Looks up the period stored for an existing reversal journal and asks
    ''' gf_ValidateYearLockRecord whether that period is locked. The function value starts as True,
    ''' so each Exit Function path returns True unless a check sets False. bIsDelete is forwarded so
    ''' the lock check can treat deletes and saves separately.
    ''' </summary>
    Public Function gf_validateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef objObject As Object) As Boolean
        'Purpose    :   This function will be call everytime when save button is clicked
        '              Existing Year Lock will be retrieved and compare with the date of transaction
        '              If date entered is less than the year lock, validation process will stop
        '              and flag to exist while loop in function gf_Save
        Try
            gf_validateRecord = True
            Dim sErr As String
            Dim ds As DataSet
            Dim dt As DataTable
            Dim sSQL As String
            Dim dYearLock As String
            ' An empty or "0" code means the record has not been saved yet, so there is no stored
            ' period to check and the result stays True.
            If sFinCode = "" Or sFinCode = "0" Then
                Exit Function
            End If
            ' When no row is found, "0" is passed as the period to the lock check.
            dYearLock = "0"

            ds = New DataSet
            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal. The company code comes from the global gCompanyCode.
            sSQL = "SELECT Fin_Period_Code " & _
                   "FROM Trx_JournalReversal_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & gCompanyCode & "' " & _
                   "AND Fin_ReversalJournalCode = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' Only the first row is read. The stored period code is what gets compared
                        ' with the lock.
                        dYearLock = dt.Rows(0)("Fin_Period_Code")
                    End If
                    dt = Nothing
                End If
            End With

            sErr = ""
            ' The lock check returns its message through sErr, which is then shown on the control
            ' passed as objObject.
            If gf_ValidateYearLockRecord(dYearLock, bIsDelete, True, sErr) = False Then
                ErrorProvider.SetError(objObject, sErr)
                Return False
            End If

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates the detail and result grids for the five reversal types, then the controls that
    ''' only some types use. In the first grid, every row is checked and all problems are marked on
    ''' cells before returning. The other checks stop at the first failure. A type outside the
    ''' listed codes passes straight through to True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboType As DrateTix.FMerge_LookUp, ByRef TabDetails As System.Windows.Forms.TabControl, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dtpDate As DateTimePicker, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboMI As DrateTix.FMerge_LookUp, ByRef txtRatioFrom As DrateTix.FMerge_NumberBox, ByRef txtRatioTo As DrateTix.FMerge_NumberBox, ByRef cboGoodwill As DrateTix.FMerge_LookUp, ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, ByRef cboInvestmentDeemed As DrateTix.FMerge_LookUp) As Boolean
        Dim i, iErr As Integer
        Dim sType As String
        Try
            ErrorProvider.Clear()
            ' The type is taken from the lookup's "code" column, not its displayed text.
            sType = cboType.Text("code")
            Select Case sType
                Case "W_ReversalNCI", "W_ReversalGoodwillAmortised", "W_PiecemealAssociatedDisposalDeamed", "W_ReversalJournalEntry", "W_ReversalJournalEntryRatio"
                    ' With fewer than two rows, an empty first cell in the first row counts as no
                    ' journal entries. A grid with no rows at all makes Rows(0) throw, and the
                    ' catch returns False.
                    If dgTB.Rows.Count < 2 Then
                        If IsDBStrNull(dgTB.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgTB, resourcesError.GetString("NoJournalTrans"))
                            TabDetails.SelectTab("TabTB1")
                            Return False
                        End If
                    End If
                    iErr = 0
                    ' The account code and journal number are read from cell Tags, not Values. A
                    ' row must have both or neither; a row with only one gets an error on the
                    ' missing cell.
                    With dgTB
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count() - 1
                                If IsDBStrNull(.Rows(i).Cells("Fin_COA_Code").Tag) <> "" Then
                                    If IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) = "" Then
                                        .Rows(i).Cells("JournalNo").ErrorText = resourcesError.GetString("TrxJournalNo")
                                        iErr = iErr + 1
                                    End If
                                End If
                                If IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) <> "" Then
                                    If IsDBStrNull(.Rows(i).Cells("Fin_COA_Code").Tag) = "" Then
                                        .Rows(i).Cells("Fin_COA_Code").ErrorText = resourcesError.GetString("TrxJournalAccCode")
                                        iErr = iErr + 1
                                    End If
                                End If
                                If (IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("Fin_COA_Code").Tag) <> "") Then
                                    ' Both dates are formatted to day, month and year and parsed
                                    ' back, so the time of day is dropped. A journal at 10:00 and
                                    ' a transaction at 09:00 on the same day compare equal and
                                    ' pass; only a later calendar day fails.
                                    If CDate(Format(.Rows(i).Cells("JournalDate").Value, "dd MMM yyyy")) > CDate(Format(dtpDate.Value, "dd MMM yyyy")) Then
                                        .Rows(i).Cells("JournalDate").ErrorText = resourcesError.GetString("JournalDateMoreTransDate")
                                        iErr = iErr + 1
                                    End If
                                End If
                            Next
                        End If
                    End With
                    ' Cell errors are counted across all rows so every bad cell is marked before
                    ' the tab switches.
                    If iErr > 0 Then
                        TabDetails.SelectTab("TabTB1")
                        Return False
                    End If

                    ' The result grid uses the same empty test. An empty first row means the
                    ' result has not been generated yet.
                    If dgResult.Rows.Count < 2 Then
                        If IsDBStrNull(dgResult.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult, resourcesError.GetString("Generate_Data"))
                            TabDetails.SelectTab("TabReversalResult")
                            Return False
                        End If
                    End If
            End Select
            ' Second pass for type-specific controls. W_ReversalJournalEntry has no extra checks
            ' here.
            Select Case sType
                Case "W_ReversalNCI"
                    If cboMI.Text = "" Then
                        ErrorProvider.SetError(cboMI, resourcesError.GetString("GW_MI"))
                        TabDetails.SelectTab("TabReversalResult")
                        Return False
                    End If
                Case "W_ReversalGoodwillAmortised"
                    If gf_Validate(ErrorProvider, txtRatioFrom, txtRatioTo, cboGoodwill, cboInvestmentAssociates, TabDetails) = False Then
                        Return False
                    End If
                Case "W_PiecemealAssociatedDisposalDeamed"
                    ' Only this lookup is trimmed, so a whitespace-only value counts as empty
                    ' here.
                    If cboInvestmentDeemed.Text.Trim = "" Then
                        ErrorProvider.SetError(cboInvestmentDeemed, resourcesError.GetString("GW_MI"))
                        TabDetails.SelectTab("TabReversalResult")
                        Return False
                    End If
                Case "W_ReversalJournalEntryRatio"
                    If gf_Validate(ErrorProvider, txtRatioFrom, txtRatioTo, TabDetails) = False Then
                        Return False
                    End If
            End Select
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Ratio check. A value that IsDBNumberNull turns into 0 is rejected, so a ratio of zero fails.
    ''' From is checked before To, and only the first failing box gets an error.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtRatioFrom As DrateTix.FMerge_NumberBox, ByRef txtRatioTo As DrateTix.FMerge_NumberBox, ByRef TabDetails As System.Windows.Forms.TabControl) As Boolean
        Try
            ErrorProvider.Clear()
            If IsDBNumberNull(txtRatioFrom.Text) = 0 Then
                ErrorProvider.SetError(txtRatioFrom, resourcesError.GetString("RatioFromNo"))
                TabDetails.SelectTab("TabReversalResult")
                Return False
            End If
            If IsDBNumberNull(txtRatioTo.Text) = 0 Then
                ErrorProvider.SetError(txtRatioTo, resourcesError.GetString("RatioFromTo"))
                TabDetails.SelectTab("TabReversalResult")
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Goodwill ratio check. The ratio range is validated first, then both account lookups, which
    ''' use the same message.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtRatioFrom As DrateTix.FMerge_NumberBox, ByRef txtRatioTo As DrateTix.FMerge_NumberBox, ByRef cboGoodwill As DrateTix.FMerge_LookUp, ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, ByRef TabDetails As System.Windows.Forms.TabControl) As Boolean
        Try
            ErrorProvider.Clear()
            If gf_Validate(ErrorProvider, txtRatioFrom, txtRatioTo, TabDetails) = False Then
                Return False
            End If
            If cboGoodwill.Text = "" Then
                ErrorProvider.SetError(cboGoodwill, resourcesError.GetString("NoLevelFourCOA"))
                TabDetails.SelectTab("TabReversalResult")
                Return False
            End If
            If cboInvestmentAssociates.Text = "" Then
                ErrorProvider.SetError(cboInvestmentAssociates, resourcesError.GetString("NoLevelFourCOA"))
                TabDetails.SelectTab("TabReversalResult")
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the header and rebuilds its child rows inside one transaction. On an update, it first
    ''' compares the stored header with the new values to build audit text. The header procedure
    ''' returns the record code in prmFinReversalReturnCode. That code keys the deletes of existing
    ''' extra and detail rows and the writes of new ones, so a re-save replaces the children instead
    ''' of adding to them.
    ''' </summary>
    Public Function gf_SaveReversalJournal(ByRef sFinReversalJournalCode As String, ByRef dtDate As DateTimePicker, ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sInvestingCompanyCode As String, ByRef sFinCOACode As String, ByRef numReversalJournalAmt As Double, ByRef sAggregateCode2 As String, ByRef sRemarks As String, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef sFinFilterCOACodeOne As String, ByRef sFinFilterCOACodeTwo As String, ByRef numRatioFrom As Double, ByRef numRatioTo As Double, ByRef sFormName As String) As Boolean
        Dim sSQL, sAuditTrail, sTransDescInfo As String
        Dim sTransType, sPreSetupCode As String
        Dim sOldEntityCode, sOldEntityName, sOldAggregateCode2 As String
        Dim sNewFinReversalJournalCode As String
        Dim ds As DataSet
        Dim iFinPeriodCode As Integer
        Dim prmFinReversalJournalType As SqlParameter
        Dim prmGroupCode As SqlParameter
        Dim prmFinPeriodCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmInvestingCompanyCode As SqlParameter
        Dim prmFinCOACode As SqlParameter
        Dim prmReversalJournalAmt As SqlParameter
        Dim prmAggregateCode As SqlParameter
        Dim prmRemark As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmFinReversalReturnCode As SqlParameter
        Dim sFromDate As String
        Dim sAuditTrailAction, mdlTrxGeneralJournalNo As String
        Dim bReturn As Boolean
        Try
            gf_SaveReversalJournal = True

            mdlTrxGeneralJournalNo = ""
            sAuditTrailAction = ""
            sAuditTrail = ""
            sTransType = ""
            sTransDescInfo = ""
            sPreSetupCode = ""
            sFromDate = ""
            sOldEntityCode = ""
            sOldEntityName = ""
            sOldAggregateCode2 = ""

            ' The period code is derived from the transaction date, and the type code from the
            ' lookup's "code" column. Both feed the header parameters and the audit comparison.
            iFinPeriodCode = gf_Period(dtDate.Value)
            mdlTrxGeneralJournalNo = cboType.Text("code")

            ' Every step up to gf_CommitTrans runs inside this transaction, and the catch block
            ' rolls it back on any exception.
            gf_BeginTrans()

            '-------------------------------Variables Declaration's----------------------------------------------------
            prmFinReversalJournalType = New SqlParameter("@Fin_ReversalJournalType", SqlDbType.NVarChar, 100)

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)

            prmFinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)

            prmInvestingCompanyCode = New SqlParameter("@InvestingCompanyCode", SqlDbType.Int)

            prmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            prmReversalJournalAmt = New SqlParameter("@ReversalJournalAmt", SqlDbType.Float)

            prmAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)

            prmRemark = New SqlParameter("@Remark", SqlDbType.NVarChar, 100)

            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)

            prmFinReversalReturnCode = New SqlParameter("@Fin_ReversalReturnCode", SqlDbType.Int)

            '*************************************************TRX JOURNAL REVERSAL MAIN**************************************************************
            '----------------------------------------------Transaction--------------------------------------------------
            If sFinReversalJournalCode = 0 Then
                ' A code of 0 marks a new record. The insert procedure gets the return-code
                ' parameter as an output, so the procedure supplies the new code.
                sSQL = "Finproc_Trx_JournalReversal_Main_Insert"
                prmFinReversalReturnCode.Direction = ParameterDirection.Output
                prmFinReversalReturnCode.Value = ""

                prmFinReversalReturnCode.Value = 0

                sAuditTrailAction = "Insert"
            Else

                ' For an update, the stored type, description, period, period label, entity and
                ' aggregate code are read into the locals that the comparisons below use.
                Call gf_RetrieveRecord(sFinReversalJournalCode, sTransType, sTransDescInfo, sPreSetupCode, sFromDate, sOldEntityCode, sOldEntityName, sOldAggregateCode2)

                ' Each changed field adds one sentence to the audit text, with a newline only
                ' between sentences. A change of type and entity gives two lines; no change leaves
                ' the text empty.
                If sTransType <> mdlTrxGeneralJournalNo Then
                    sAuditTrail = "Transaction type has been change from """ & sTransDescInfo & """ to """ & cboType.Text & """"
                End If

                ' Periods are compared as numbers. The new period is then converted to its display
                ' label so the audit text shows labels, not codes.
                If IsDBNumberNothing(sPreSetupCode) <> iFinPeriodCode Then
                    If sAuditTrail <> "" Then
                        sAuditTrail = sAuditTrail & vbNewLine
                    End If
                    Dim sFinYearCode, sFinPeriodCode As String
                    sFinYearCode = ""

                    sFinPeriodCode = ""

                    ' The new period code is turned into its display form for the audit text.
                    Call gs_RetrieveFinancialYearNPeriod(iFinPeriodCode, sFinYearCode, sFinPeriodCode)
                    sAuditTrail = sAuditTrail & "Transaction period has been change from """ & sFromDate & """ to """ & sFinPeriodCode & """"

                End If

                ' Entities are compared by code but described by name, so a renamed entity with
                ' the same code is not reported.
                If sOldEntityCode <> cboEntity.Text("Fin_Entity_Main_Code") Then
                    If sAuditTrail <> "" Then
                        sAuditTrail = sAuditTrail & vbNewLine
                    End If
                    sAuditTrail = sAuditTrail & "Entity has been change from """ & sOldEntityName & """ to """ & cboEntity.Text & """"
                End If

                If sOldAggregateCode2 <> sAggregateCode2 Then
                    If sAuditTrail <> "" Then
                        sAuditTrail = sAuditTrail & vbNewLine
                    End If
                    sAuditTrail = sAuditTrail & "Aggregate code 2 has been change from """ & sOldAggregateCode2 & """ to """ & sAggregateCode2 & """"
                End If

                ' The update passes the existing code in the return-code parameter, left at its
                ' default direction, so the value read after the call is the same code.
                sSQL = "Finproc_Trx_JournalReversal_Main_Update"

                prmFinReversalReturnCode.Value = sFinReversalJournalCode

                sAuditTrailAction = "Update"
            End If

            ' Each value is assigned after the insert or update branch, so both paths send the
            ' same header fields.
            prmFinReversalJournalType.Value = mdlTrxGeneralJournalNo
            prmGroupCode.Value = gCompanyCode
            prmFinPeriodCode.Value = iFinPeriodCode
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmInvestingCompanyCode.Value = sInvestingCompanyCode
            prmFinCOACode.Value = sFinCOACode
            prmReversalJournalAmt.Value = numReversalJournalAmt
            prmAggregateCode.Value = sAggregateCode2
            prmRemark.Value = sRemarks
            prmLoginId.Value = gLoginId

            'This is for audit trail purpose only
            Dim sAuditFinYearCode, sAuditFinPeriodCode As String
            sAuditFinYearCode = ""

            sAuditFinPeriodCode = ""

            ' The period is turned into year and period labels only for the audit entry.
            Call gs_RetrieveFinancialYearNPeriod(iFinPeriodCode, sAuditFinYearCode, sAuditFinPeriodCode)
            ' The audit entry is written before the header procedure. If it fails, the transaction
            ' is rolled back and nothing is saved.
            If gf_AuditTrialInsert(sFormName, cboType.Text, "", "", prmAggregateCode.Value, "", "", "", cboEntity.Text.Trim, "", "", sAuditFinYearCode, sAuditFinPeriodCode, sAuditTrail, sAuditTrailAction, True, "") = False Then
                Call gf_RollbackTrans()
                gf_SaveReversalJournal = False
                Exit Function
            End If

            ' After this call, prmFinReversalReturnCode.Value holds the record code for both
            ' insert and update, and the following steps rely on it.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmFinReversalJournalType, prmGroupCode, prmFinPeriodCode, prmEntityCode, prmInvestingCompanyCode, prmFinCOACode, prmReversalJournalAmt, prmAggregateCode, prmRemark, prmLoginId, prmFinReversalReturnCode)


            'To delete trx journal reversal extra
            sSQL = "DELETE FROM Trx_JournalReversal_Extra WHERE Fin_ReversalJournalCode='" & prmFinReversalReturnCode.Value & "'"
            ' Existing extra and detail rows for this code are removed before new ones are
            ' written. For a new record there are none to remove.
            ds = gf_ExecuteDataset(sSQL)

            'To delete trx journal reversal Detail
            sSQL = "DELETE FROM Trx_JournalReversal_Detail WHERE Fin_ReversalJournalCode='" & prmFinReversalReturnCode.Value & "'"
            ds = gf_ExecuteDataset(sSQL)

            ' The code is copied so the child writes below all use the same value.
            sNewFinReversalJournalCode = prmFinReversalReturnCode.Value

            Select Case mdlTrxGeneralJournalNo
                Case "W_ReversalNCI", "W_ReversalGoodwillAmortised", "W_PiecemealAssociatedDisposalDeamed", "W_ReversalJournalEntry", "W_ReversalJournalEntryRatio"
                    ' The overload that takes the grids writes the detail rows. A False result
                    ' rolls back the whole save, including the header and audit entry.
                    bReturn = gf_SaveReversalJournal(sNewFinReversalJournalCode, dgTB, dgResult, dtDate)
                    If bReturn = False Then
                        gf_SaveReversalJournal = False
                        Call gf_RollbackTrans()
                        Exit Function
                    End If
            End Select
            ' Only the two ratio-based types also store the filter account codes and the ratio
            ' range as extra rows.
            If (mdlTrxGeneralJournalNo = "W_ReversalGoodwillAmortised" Or mdlTrxGeneralJournalNo = "W_ReversalJournalEntryRatio") Then
                bReturn = pclsWReversalJournalEntryRatio.gf_SaveReversalJournalExtra(sNewFinReversalJournalCode, sFinFilterCOACodeOne, sFinFilterCOACodeTwo, numRatioFrom, numRatioTo)
                If bReturn = False Then
                    gf_SaveReversalJournal = False
                    Exit Function
                End If
            End If
            ' The commit runs only after the header, the deletes and all child writes have
            ' finished.
            Call gf_CommitTrans()

            Exit Function

        Catch ex As Exception
            ' Any exception returns False and rolls back, so a partly written header or detail set
            ' is not committed.
            gf_SaveReversalJournal = False
            Call gf_RollbackTrans()
            Exit Function
        End Try
    End Function

End Class
