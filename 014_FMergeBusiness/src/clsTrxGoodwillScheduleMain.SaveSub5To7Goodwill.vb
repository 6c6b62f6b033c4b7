' Writes the goodwill schedule grids to the database by calling a stored procedure once for each
' qualifying grid row. gf_SaveSub5Goodwill and gf_SaveSub6Goodwill send detail lines to
' Finproc_Trx_Goodwill_Detail_Insert, tagged with the goodwill code, the schedule date and a
' group-type label. gf_SaveSub7Goodwill sends journal lines to
' Finproc_Trx_Goodwill_JournalData_Insert. Each method builds one set of SqlParameter objects up
' front and overwrites their values before each call. The wizard name decides whether some grids
' are written at all; in every method the forex rate is fixed at 1.
Imports System.Data.SqlClient
Imports FMerge.clsReport
Imports FMergeSecurity
Imports System.Math
Imports FMergeControl
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData
#Region "Save To Database"

    ''' <summary>
    ''' Saves two trial-balance style grids, each under its own group-type label, and then, for the
    ''' piecemeal associated disposal wizard only, a result grid whose single signed Amount column
    ''' is split into debit and credit. dgTB and dgTB2 are written whatever sWizard holds. No ByRef
    ''' argument is reassigned here, so the caller's variables come back unchanged.
    ''' </summary>
    Private Sub gf_SaveSub5Goodwill(ByRef sFinGoodwillCode As Integer, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult7 As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, ByRef sType As String, ByRef sType2 As String, ByRef sWizard As String)
        Try
            Dim sSQL As String
            ' All three grids in this method share this procedure and parameter set. Only the
            ' group-type value and the source cells differ between the loops.
            sSQL = "Finproc_Trx_Goodwill_Detail_Insert"
            ' These parameter objects are reused across every row and every grid below. Any value
            ' left unset in a loop would carry over from the previous row, which is why each loop
            ' assigns all nine values before calling.
            Dim paramFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim paramFin_GoodwillGroup As New SqlParameter("@Fin_GoodwillGroup", SqlDbType.DateTime)
            Dim paramFin_GoodwillGroupType As New SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            Dim paramFinCOACode As New SqlParameter("@FinCOACode", SqlDbType.Int)
            Dim paramDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim paramCredit As New SqlParameter("@Credit", SqlDbType.Float)
            Dim paramForex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim paramForex_Debit As New SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim paramForex_Credit As New SqlParameter("@Forex_Credit", SqlDbType.Float)
            ' An empty grid skips the loop entirely, so nothing is inserted for it.
            With dgTB
                If .Rows.Count > 0 Then
                    For rowIndex = 0 To .Rows.Count - 1
                        paramFin_GoodwillCode.Value = sFinGoodwillCode
                        ' Every row of every grid in one call gets the same schedule date, taken
                        ' from the picker when the row is sent.
                        paramFin_GoodwillGroup.Value = dtDate.Value
                        paramFin_GoodwillGroupType.Value = sType
                        ' The chart-of-account code is read from the cell's Tag, not its displayed
                        ' Value. A row whose Tag was never set is still sent whenever its amounts
                        ' pass the check below.
                        paramFinCOACode.Value = .Rows(rowIndex).Cells("Fin_COA_Code").Tag
                        paramDebit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Debit").Value)
                        paramCredit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Credit").Value)
                        ' The rate is fixed at 1, and the forex debit and credit repeat the base
                        ' debit and credit. For example, a row with Debit 500 sends 500 in both
                        ' the Debit and Forex_Debit parameters.
                        paramForex_Rate.Value = 1
                        paramForex_Debit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Debit").Value)
                        paramForex_Credit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Credit").Value)
                        ' Lines are stored only if at least one side is nonzero. A row with Debit
                        ' 0 and Credit 0 produces no insert, while Debit 0 with Credit 120 does.
                        If clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Debit").Value) <> 0 Or clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Credit").Value) <> 0 Then
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {paramFin_GoodwillCode, paramFin_GoodwillGroup, paramFin_GoodwillGroupType, paramFinCOACode, paramDebit, paramCredit, paramForex_Rate, paramForex_Debit, paramForex_Credit, Nothing})
                        End If
                    Next
                End If
            End With
            ' The second grid goes through the same loop as the first. Only the group-type label
            ' differs: sType2 here instead of sType.
            With dgTB2
                If .Rows.Count > 0 Then
                    For rowIndex = 0 To .Rows.Count - 1
                        paramFin_GoodwillCode.Value = sFinGoodwillCode
                        paramFin_GoodwillGroup.Value = dtDate.Value
                        paramFin_GoodwillGroupType.Value = sType2
                        paramFinCOACode.Value = .Rows(rowIndex).Cells("Fin_COA_Code").Tag
                        paramDebit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Debit").Value)
                        paramCredit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Credit").Value)
                        paramForex_Rate.Value = 1
                        paramForex_Debit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Debit").Value)
                        paramForex_Credit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Credit").Value)
                        If clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Debit").Value) <> 0 Or clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Credit").Value) <> 0 Then
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {paramFin_GoodwillCode, paramFin_GoodwillGroup, paramFin_GoodwillGroupType, paramFinCOACode, paramDebit, paramCredit, paramForex_Rate, paramForex_Debit, paramForex_Credit, Nothing})
                        End If
                    Next
                End If
            End With
            ' For any wizard name other than this one, dgResult7 is ignored and the method ends
            ' after the two grids above.
            Select Case sWizard
                Case "W_PiecemealAssociatedDisposal"
                    With dgResult7
                        If .Rows.Count > 0 Then
                            For rowIndex = 0 To .Rows.Count - 1
                                paramFin_GoodwillCode.Value = sFinGoodwillCode
                                paramFin_GoodwillGroup.Value = dtDate.Value
                                ' Result lines carry the fixed label "Result" instead of a
                                ' caller-supplied type. The account code here comes from a column
                                ' named FinCOACode, not Fin_COA_Code.
                                paramFin_GoodwillGroupType.Value = "Result"
                                paramFinCOACode.Value = .Rows(rowIndex).Cells("FinCOACode").Tag
                                paramForex_Rate.Value = 1
                                ' A positive Amount becomes a debit. Anything else becomes a
                                ' credit of the negated amount, so Amount 250 gives Debit 250 and
                                ' Credit 0, while Amount -250 gives Debit 0 and Credit 250.
                                If clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Amount").Value) > 0 Then
                                    paramDebit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Amount").Value)
                                    paramCredit.Value = 0
                                    paramForex_Debit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Amount").Value)
                                    paramForex_Credit.Value = 0
                                Else
                                    paramDebit.Value = 0
                                    paramCredit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Amount").Value) * -1
                                    paramForex_Debit.Value = 0
                                    paramForex_Credit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Amount").Value) * -1
                                End If
                                ' An Amount of exactly 0 falls into the credit branch above but is
                                ' filtered out here, so it is never inserted.
                                If clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Amount").Value) <> 0 Then
                                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {paramFin_GoodwillCode, paramFin_GoodwillGroup, paramFin_GoodwillGroupType, paramFinCOACode, paramDebit, paramCredit, paramForex_Rate, paramForex_Debit, paramForex_Credit, Nothing})
                                End If
                            Next
                        End If
                    End With
            End Select
        Catch ex As Exception
            ' Exceptions are rethrown unchanged to the caller. Rows already inserted by earlier
            ' calls are not undone by anything in this method.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes one result grid as detail lines, but only for the two re-measurement wizards listed
    ''' below; any other wizard name writes nothing. sFinGoodwillCode is a String here and is
    ''' assigned to an Int parameter.
    ''' </summary>
    Private Sub gf_SaveSub6Goodwill(ByRef sFinGoodwillCode As String, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, ByRef sWizard As String)
        Try
            Dim sSQL As String
            sSQL = "Finproc_Trx_Goodwill_Detail_Insert"
            Dim paramFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim paramFin_GoodwillGroup As New SqlParameter("@Fin_GoodwillGroup", SqlDbType.DateTime)
            Dim paramFin_GoodwillGroupType As New SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            Dim paramFinCOACode As New SqlParameter("@FinCOACode", SqlDbType.Int)
            Dim paramDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim paramCredit As New SqlParameter("@Credit", SqlDbType.Float)
            Dim paramForex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim paramForex_Debit As New SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim paramForex_Credit As New SqlParameter("@Forex_Credit", SqlDbType.Float)
            ' Both wizard names share the same handling, so adding another wizard that needs this
            ' grid means adding it to this Case list.
            Select Case sWizard
                Case "W_ReMeasurementGainLossPreSubsi", "W_ReMeasureGainLossOthInvPreSubsi"
                    With dgResult
                        If .Rows.Count > 0 Then
                            For rowIndex = 0 To .Rows.Count - 1
                                ' Rows with an empty account Tag, such as heading or blank rows,
                                ' are skipped. Unlike the other detail loops, there is no check
                                ' for zero amounts, so a row with an account but no amounts is
                                ' still inserted.
                                If clsExtended.IsDBStrNull(.Rows(rowIndex).Cells("Fin_COA_Code").Tag) <> "" Then
                                    paramFin_GoodwillCode.Value = sFinGoodwillCode
                                    paramFin_GoodwillGroup.Value = dtDate.Value
                                    ' Every line written by this method carries the fixed group
                                    ' type "Result".
                                    paramFin_GoodwillGroupType.Value = "Result"
                                    paramFinCOACode.Value = .Rows(rowIndex).Cells("Fin_COA_Code").Tag
                                    paramDebit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Forex_Debit").Value)
                                    paramCredit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Forex_Credit").Value)
                                    paramForex_Rate.Value = 1
                                    paramForex_Debit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Debit").Value)
                                    paramForex_Credit.Value = clsExtended.IsDBNumberNull(.Rows(rowIndex).Cells("Credit").Value)


                                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {paramFin_GoodwillCode, paramFin_GoodwillGroup, paramFin_GoodwillGroupType, paramFinCOACode, paramDebit, paramCredit, paramForex_Rate, paramForex_Debit, paramForex_Credit})
                                End If
                            Next
                        End If
                    End With
            End Select
        Catch ex As Exception
            ' Rethrown to the caller as is. Earlier rows remain inserted as far as this method is
            ' concerned.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes journal-level lines from three grids, but only for the
    ''' W_ReMeasurementGainLossPreSubsi wizard. Each grid is tagged with its own fixed group-type
    ''' label and sent to the journal-data procedure, which takes a journal number and date instead
    ''' of the schedule date.
    ''' </summary>
    Private Sub gf_SaveSub7Goodwill(ByRef sFinGoodwillCode As String, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult1 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult2 As DrateTix.FMerge_DataGridViewEntry, ByRef sWizard As String)
        Try
            Dim sSQL As String
            ' This procedure differs from the detail one: it has no @Fin_GoodwillGroup parameter
            ' and adds @JournalNo and @JournalDate.
            sSQL = "Finproc_Trx_Goodwill_JournalData_Insert"
            Dim paramFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim paramFin_GoodwillGroupType As New SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            Dim paramJournalNo As New SqlParameter("@JournalNo", SqlDbType.NVarChar, 20)
            Dim paramJournalDate As New SqlParameter("@JournalDate", SqlDbType.DateTime)
            Dim paramFinCOACode As New SqlParameter("@FinCOACode", SqlDbType.Int)
            Dim paramDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim paramCredit As New SqlParameter("@Credit", SqlDbType.Float)
            Dim paramForex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim paramForex_Debit As New SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim paramForex_Credit As New SqlParameter("@Forex_Credit", SqlDbType.Float)

            ' Only one wizard name is handled. Any other value, including the second
            ' re-measurement wizard accepted by gf_SaveSub6Goodwill, returns without inserting
            ' anything.
            Select Case sWizard
                Case "W_ReMeasurementGainLossPreSubsi"
                    With dgTB1
                        If .Rows.Count > 0 Then
                            For rowIndex = 0 To .Rows.Count - 1
                                With .Rows(rowIndex)
                                    ' A row is sent only when both the JournalNo and Fin_COA_Code
                                    ' cells have a non-empty Tag. VB's And evaluates both tests
                                    ' for every row rather than stopping at the first false one.
                                    If clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("Fin_COA_Code").Tag) <> "" Then
                                        paramFin_GoodwillCode.Value = sFinGoodwillCode
                                        paramFin_GoodwillGroupType.Value = "Data"
                                        ' The check above reads the JournalNo cell's Tag, but the
                                        ' number actually sent is the cell's displayed Value.
                                        paramJournalNo.Value = .Cells("JournalNo").Value
                                        ' The date is passed as text in "dd MMM yyyy" form, so any
                                        ' time-of-day part is dropped. The text is converted back
                                        ' into the DateTime parameter type.
                                        paramJournalDate.Value = Format(.Cells("JournalDate").Value, "dd MMM yyyy")
                                        paramFinCOACode.Value = .Cells("Fin_COA_Code").Tag
                                        paramDebit.Value = clsExtended.IsDBNumberNull(.Cells("Debit").Value)
                                        paramCredit.Value = clsExtended.IsDBNumberNull(.Cells("Credit").Value)
                                        paramForex_Rate.Value = 1
                                        ' These copy the values just assigned to paramDebit and
                                        ' paramCredit. They must stay after those two assignments,
                                        ' or they would pick up the previous row's amounts.
                                        paramForex_Debit.Value = paramDebit.Value
                                        paramForex_Credit.Value = paramCredit.Value
                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {paramFin_GoodwillCode, paramFin_GoodwillGroupType, paramJournalNo, paramJournalDate, paramFinCOACode, paramDebit, paramCredit, paramForex_Rate, paramForex_Debit, paramForex_Credit})
                                    End If
                                End With
                            Next
                        End If
                    End With

                    ' Same row filter and field mapping as the grid above, with only the
                    ' group-type label changed.
                    With dgResult1
                        If .Rows.Count > 0 Then
                            For rowIndex = 0 To .Rows.Count - 1
                                With .Rows(rowIndex)
                                    If clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("Fin_COA_Code").Tag) <> "" Then
                                        paramFin_GoodwillCode.Value = sFinGoodwillCode
                                        ' The label is stored exactly as spelled here
                                        ' ("ResultPrevYesr"). Anything reading these rows back has
                                        ' to match this exact text.
                                        paramFin_GoodwillGroupType.Value = "ResultPrevYesr"
                                        paramJournalNo.Value = .Cells("JournalNo").Value
                                        paramJournalDate.Value = Format(.Cells("JournalDate").Value, "dd MMM yyyy")
                                        paramFinCOACode.Value = .Cells("Fin_COA_Code").Tag
                                        paramDebit.Value = clsExtended.IsDBNumberNull(.Cells("Debit").Value)
                                        paramCredit.Value = clsExtended.IsDBNumberNull(.Cells("Credit").Value)
                                        paramForex_Rate.Value = 1
                                        paramForex_Debit.Value = paramDebit.Value
                                        paramForex_Credit.Value = paramCredit.Value
                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {paramFin_GoodwillCode, paramFin_GoodwillGroupType, paramJournalNo, paramJournalDate, paramFinCOACode, paramDebit, paramCredit, paramForex_Rate, paramForex_Debit, paramForex_Credit})
                                    End If
                                End With
                            Next
                        End If
                    End With
                    ' Third grid, again with the same mapping. Its label "ResultCurYesr"
                    ' distinguishes it from the previous grid's rows.
                    With dgResult2
                        If .Rows.Count > 0 Then
                            For rowIndex = 0 To .Rows.Count - 1
                                With .Rows(rowIndex)
                                    If clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("Fin_COA_Code").Tag) <> "" Then
                                        paramFin_GoodwillCode.Value = sFinGoodwillCode
                                        paramFin_GoodwillGroupType.Value = "ResultCurYesr"
                                        paramJournalNo.Value = .Cells("JournalNo").Value
                                        paramJournalDate.Value = Format(.Cells("JournalDate").Value, "dd MMM yyyy")
                                        paramFinCOACode.Value = .Cells("Fin_COA_Code").Tag
                                        paramDebit.Value = clsExtended.IsDBNumberNull(.Cells("Debit").Value)
                                        paramCredit.Value = clsExtended.IsDBNumberNull(.Cells("Credit").Value)
                                        paramForex_Rate.Value = 1
                                        paramForex_Debit.Value = paramDebit.Value
                                        paramForex_Credit.Value = paramCredit.Value
                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {paramFin_GoodwillCode, paramFin_GoodwillGroupType, paramJournalNo, paramJournalDate, paramFinCOACode, paramDebit, paramCredit, paramForex_Rate, paramForex_Debit, paramForex_Credit})
                                    End If
                                End With
                            Next
                        End If
                    End With
            End Select
        Catch ex As Exception
            ' Any failure is passed up unchanged. Lines from grids already processed in this call
            ' stay inserted as far as this method is concerned.
            Throw
        End Try
    End Sub
#End Region

End Class
