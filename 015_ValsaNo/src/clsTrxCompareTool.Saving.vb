' Writes trial-balance comparison data to SQL Server through stored procedures, making one call
' for each DataTable row. Each function builds its SqlParameter objects once and sets the values
' that stay fixed before its loop. Inside the loop it overwrites only the per-row values and runs
' the same procedure again with the same parameter instances. The amount routines turn a signed
' figure into a pair of non-negative Debit and Credit values. The gf_ routines report exceptions
' through gclsError and return False, while the pf_ routines return False without reporting
' anything.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMERGEBUSINESS.clsData


Partial Public Class clsTrxCompareTool
    Inherits FMergeBusiness.clsData

#Region "Save/Delete Functions"

    ''' ---------------------------------------------------
    ''' <summary>Save TB record into database.</summary>
    ''' <param name="dtblTB">ByRef dtblTB As DataTable</param>
    ''' <param name="sEntityCode">ByRef sEntityCode As String</param>
    ''' <param name="sFin_CompareVer_Code">ByRef sFin_CompareVer_Code As String</param>
    ''' <param name="sFinPeriodCode">ByRef sFinPeriodCode As String</param>
    ''' <returns>Return True if saved successfully</returns>
    ''' ---------------------------------------------------
    Private Function gf_SaveTBRecord(ByRef dtblTB As DataTable _
                                     , ByRef sEntityCode As String _
                                     , ByRef sFin_CompareVer_Code As String _
                                     , ByRef sFinPeriodCode As String) As Boolean

        ' The result is set to True at the start and only changes to False in Catch. An exception
        ' ends the loop at the failing row, and the rows before it have already been executed.
        Try
            gf_SaveTBRecord = True
            Dim strSQL As String
            Dim dblTmp As Double
            Dim strAccCode As SqlClient.SqlParameter
            Dim strDesc As SqlClient.SqlParameter
            Dim strDr As SqlClient.SqlParameter
            Dim strCr As SqlClient.SqlParameter
            Dim strGroup As SqlClient.SqlParameter
            Dim strEntity As SqlClient.SqlParameter
            Dim strCompareVer As SqlClient.SqlParameter
            Dim strFinPeriod As SqlClient.SqlParameter
            ' This holds a stored-procedure name, not query text, because every execute call
            ' passes CommandType.StoredProcedure.
            strSQL = "Finproc_Trx_Compare_TBImportInsert"

            ' These parameter objects are created once and passed to every execute call. Each call
            ' therefore sends whatever values they hold at that moment.
            strGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            strCompareVer = New SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            strEntity = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            strFinPeriod = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            strAccCode = New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            strDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            strDr = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            strCr = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

            ' Group, entity, compare version and period are the same for every row, so they are
            ' set once before the loop. The string codes go into Int parameters and are converted
            ' when the command runs, so a non-numeric code fails on the first execute and ends up
            ' in Catch.
            strGroup.Value = GroupId
            strEntity.Value = sEntityCode
            strCompareVer.Value = sFin_CompareVer_Code
            strFinPeriod.Value = sFinPeriodCode

            With dtblTB
                ' With zero rows no procedure runs and the function still returns True.
                For intCount As Integer = 0 To .Rows.Count - 1
                    'AccCode
                    strAccCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("AccSource")))
                    'Desc
                    strDesc.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Description")))
                    'Debit
                    'Credit
                    dblTmp = 0
                    ' Debit and Credit are netted into a single signed figure, and the sign picks
                    ' the side. Debit 500 and Credit 200 give 300, which is sent as Debit 300 and
                    ' Credit 0. Debit 100 and Credit 250 give -150, which is sent as Debit 0 and
                    ' Credit 150.
                    dblTmp = clsExtended.IsDBNumberNull(.Rows(intCount).Item("Debit")) - clsExtended.IsDBNumberNull(.Rows(intCount).Item("Credit"))
                    ' A net of exactly zero takes this branch and is sent as Debit 0 and Credit 0,
                    ' so the row is still inserted.
                    If dblTmp >= 0 Then
                        strDr.Value = dblTmp
                        strCr.Value = 0
                    Else
                        strDr.Value = 0
                        ' Multiplying by -1 keeps the Credit value positive. The procedure never
                        ' receives a negative amount from this routine.
                        strCr.Value = dblTmp * -1
                    End If
                    ' Each row makes its own round trip, using the fixed parameters plus the row
                    ' values just assigned.
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strGroup, strCompareVer, strEntity, strFinPeriod, strAccCode, strDesc, strDr, strCr)
                Next intCount
            End With

        Catch ex As Exception
            ' The exception goes to the shared error handler before False is returned. Callers
            ' only see the Boolean result.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveTBRecord = False
        End Try
    End Function

    ''' ---------------------------------------------------
    ''' <summary>Save COA mapping record into database.</summary>
    ''' <param name="dtblMapping">ByRef dtblMapping As DataTable</param>
    ''' <param name="sEntityCode">ByRef sEntityCode As String</param>
    ''' <param name="sFin_CompareVer_Code">ByRef sFin_CompareVer_Code As String</param>
    ''' <returns>Return True if saved successfully</returns>
    ''' ---------------------------------------------------
    Private Function gf_SaveCOAMapRecord(ByRef dtblMapping As DataTable _
                           , ByRef sEntityCode As String _
                           , ByRef sFin_CompareVer_Code As String) As Boolean

        ' Follows the same pattern as the TB save, with the same True-until-Catch result and
        ' per-row execution.
        Try
            gf_SaveCOAMapRecord = True
            Dim strSQL As String
            Dim strAccCode As SqlClient.SqlParameter
            Dim strCOA_Code As SqlClient.SqlParameter
            Dim strGroup As SqlClient.SqlParameter
            Dim strEntity As SqlClient.SqlParameter
            Dim strCompareVer As SqlClient.SqlParameter

            ' Each row links a source account code to a chart-of-accounts code for this group,
            ' entity and compare version.
            strSQL = "Finproc_Trx_Compare_COAMapInsert"

            strGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            strEntity = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            strAccCode = New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            strCOA_Code = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            strCompareVer = New SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            ' These three values stay the same across all rows and are assigned once before the
            ' loop.
            strGroup.Value = GroupId
            strEntity.Value = sEntityCode
            strCompareVer.Value = sFin_CompareVer_Code

            ' With an empty table nothing is inserted and True is returned.
            With dtblMapping
                For intCount As Integer = 0 To .Rows.Count - 1
                    'AccCode
                    strAccCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("AccSource")))

                    'COA CODE
                    If Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Fin_COA_Code"))) = "" Then
                        ' A null or blank COA code becomes "0", which the Int parameter converts
                        ' to 0. An unmapped account is therefore still inserted rather than
                        ' skipped.
                        strCOA_Code.Value = "0"
                    Else
                        ' A non-blank code is passed as trimmed text and must convert to an
                        ' integer when the procedure runs, or the row fails and ends in Catch.
                        strCOA_Code.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Fin_COA_Code")))
                    End If

                    ' The parameter list here is in a different order from the TB call. The
                    ' parameters are named objects, and each carries its own name.
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strGroup, strEntity, strAccCode, strCOA_Code, strCompareVer)
                Next intCount
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveCOAMapRecord = False
        End Try
    End Function

    ''' ---------------------------------------------------
    ''' <summary>Save Expected Level2.</summary>
    ''' <param name="sReturnCode">ByRef sReturnCode As String</param>
    ''' <returns>Return True if saved successfully</returns>
    ''' ---------------------------------------------------
    Private Function gf_SaveExpectedL2Record(ByRef sReturnCode As String, ByRef dtblL2 As DataTable) As Boolean

        ' Writes the level-two expected amounts for one expected record, identified by
        ' sReturnCode.
        Try
            gf_SaveExpectedL2Record = True
            Dim strSQL As String
            Dim strEntryCode As SqlClient.SqlParameter
            Dim strCode As SqlClient.SqlParameter
            Dim strDr As SqlClient.SqlParameter
            Dim strCr As SqlClient.SqlParameter
            Dim dblTmp As Double
            strSQL = "Finproc_Trx_Compare_Expected_L2Insert"

            ' The entry code is the parent key shared by every inserted row.
            strEntryCode = New SqlClient.SqlParameter("@Fin_Compare_Expected_Code", SqlDbType.Int)
            strCode = New SqlClient.SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            strDr = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            strCr = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

            ' The parent key is set once, because every row in this call belongs to the same
            ' expected record.
            strEntryCode.Value = sReturnCode

            With dtblL2
                ' With zero rows nothing runs and the function returns True.
                If .Rows.Count > 0 Then
                    ' Only rows with a non-zero ExpAmt and an Edit flag of True are written. Zero
                    ' amounts and unedited rows are skipped without any call.
                    For intCount As Integer = 0 To .Rows.Count - 1
                        'Header
                        If clsExtended.IsDBNumberNull(.Rows(intCount).Item("ExpAmt")) <> 0 And .Rows(intCount).Item("Edit") = True Then
                            strCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Fin_COA_LevelTwo_Code")))
                            'Dr/cr
                            dblTmp = 0
                            ' ExpAmt is already signed, so no netting is needed. An ExpAmt of 120
                            ' is sent as Debit 120 and Credit 0, and -75 is sent as Debit 0 and
                            ' Credit 75.
                            dblTmp = clsExtended.IsDBNumberNull(.Rows(intCount).Item("ExpAmt"))
                            If dblTmp >= 0 Then
                                strDr.Value = dblTmp
                                strCr.Value = 0
                            Else
                                strDr.Value = 0
                                strCr.Value = dblTmp * -1
                            End If
                            ' The procedure runs once for each row that passed the filter.
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strEntryCode _
                                                                                                                        , strCode _
                                                                                                                        , strDr _
                                                                                                                        , strCr)
                        End If
                    Next intCount
                End If
            End With

        Catch ex As Exception
            ' A failure on any row stops the remaining rows and returns False after the error
            ' handler runs.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExpectedL2Record = False
        End Try
    End Function
    ''' ---------------------------------------------------
    ''' <summary>Save Expected Level3.</summary>
    ''' <param name="sReturnCode">ByRef sReturnCode As String</param>
    ''' <returns>Return True if saved successfully</returns>
    ''' ---------------------------------------------------
    Private Function gf_SaveExpectedL3Record(ByRef sReturnCode As String, ByRef dtblL3 As DataTable) As Boolean

        ' Works the same way as the level-two save, but against level-three codes and procedure.
        Try
            gf_SaveExpectedL3Record = True
            Dim strSQL As String
            Dim strEntryCode As SqlClient.SqlParameter
            Dim strCode As SqlClient.SqlParameter
            Dim strDr As SqlClient.SqlParameter
            Dim strCr As SqlClient.SqlParameter
            Dim dblTmp As Double
            ' This targets the level-three expected insert procedure, keyed by the same
            ' expected-record code as level two.
            strSQL = "Finproc_Trx_Compare_Expected_L3Insert"

            strEntryCode = New SqlClient.SqlParameter("@Fin_Compare_Expected_Code", SqlDbType.Int)
            strCode = New SqlClient.SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            strDr = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            strCr = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

            ' The parent expected-record key is shared by all rows in this call.
            strEntryCode.Value = sReturnCode

            With dtblL3
                If .Rows.Count > 0 Then
                    ' Rows are written only when ExpAmt is non-zero and Edit is True, the same
                    ' filter used for level two.
                    For intCount As Integer = 0 To .Rows.Count - 1
                        'Header
                        If clsExtended.IsDBNumberNull(.Rows(intCount).Item("ExpAmt")) <> 0 And .Rows(intCount).Item("Edit") = True Then
                            ' The level-three code is read as trimmed text and converted by the
                            ' Int parameter at execution.
                            strCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Fin_COA_LevelThree_Code")))
                            'Dr/cr
                            dblTmp = 0
                            ' The sign of ExpAmt decides the side. For example, -40 becomes Debit
                            ' 0 and Credit 40.
                            dblTmp = clsExtended.IsDBNumberNull(.Rows(intCount).Item("ExpAmt"))
                            If dblTmp >= 0 Then
                                strDr.Value = dblTmp
                                strCr.Value = 0
                            Else
                                strDr.Value = 0
                                strCr.Value = dblTmp * -1
                            End If
                            ' The procedure runs once for each row that qualifies.
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strEntryCode _
                                                                                                                        , strCode _
                                                                                                                        , strDr _
                                                                                                                        , strCr)
                        End If
                    Next intCount
                End If
            End With

        Catch ex As Exception
            ' The error is reported and the function returns False, and any rows not yet reached
            ' are left unwritten.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExpectedL3Record = False
        End Try
    End Function
    ''' ---------------------------------------------------
    ''' <summary>Save Expected Level4.</summary>
    ''' <param name="sReturnCode">ByRef sReturnCode As String</param>
    ''' <returns>Return True if saved successfully</returns>
    ''' ---------------------------------------------------
    Private Function gf_SaveExpectedL4Record(ByRef sReturnCode As String, ByRef dtblL4 As DataTable) As Boolean

        ' Saves the level-four amounts, which are keyed by COA code, for one expected record.
        Try
            gf_SaveExpectedL4Record = True
            Dim strSQL As String
            Dim strEntryCode As SqlClient.SqlParameter
            Dim strCode As SqlClient.SqlParameter
            Dim strDr As SqlClient.SqlParameter
            Dim strCr As SqlClient.SqlParameter
            Dim dblTmp As Double
            ' This uses the level-four expected insert procedure, with @Fin_COA_Code as the detail
            ' key.
            strSQL = "Finproc_Trx_Compare_Expected_L4Insert"

            strEntryCode = New SqlClient.SqlParameter("@Fin_Compare_Expected_Code", SqlDbType.Int)
            strCode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            strDr = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            strCr = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

            ' Every row shares this parent key, which is set once before the loop.
            strEntryCode.Value = sReturnCode

            With dtblL4
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        ' Unlike levels two and three, this filter checks only for a non-zero
                        ' ExpAmt and does not read an Edit column. Every non-zero row is written.
                        If clsExtended.IsDBNumberNull(.Rows(intCount).Item("ExpAmt")) <> 0 Then
                            strCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Fin_COA_Code")))
                            'Dr/cr
                            dblTmp = 0
                            ' A positive ExpAmt goes to Debit and a negative one to Credit. For
                            ' example, 300 becomes Debit 300 and Credit 0.
                            dblTmp = clsExtended.IsDBNumberNull(.Rows(intCount).Item("ExpAmt"))
                            If dblTmp >= 0 Then
                                strDr.Value = dblTmp
                                strCr.Value = 0
                            Else
                                strDr.Value = 0
                                strCr.Value = dblTmp * -1
                            End If
                            ' The procedure runs once for each non-zero row.
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strEntryCode _
                                                                                                                        , strCode _
                                                                                                                        , strDr _
                                                                                                                        , strCr)
                        End If
                    Next intCount
                End If
            End With

        Catch ex As Exception
            ' The error is reported and False is returned.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExpectedL4Record = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts each journal row under the compare-tool code sFinCode. Unlike the TB save, Debit and
    ''' Credit are sent exactly as they appear in the row, with no netting.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String _
                                                 , ByRef dtblJr As DataTable) As Boolean
        ' No error handler is called here, so a failure is only visible through the False result.
        Try
            pf_SaveDetail = True
            Dim strSQL As String
            Dim strCode As SqlClient.SqlParameter
            Dim strAcc As SqlClient.SqlParameter
            Dim strDr As SqlClient.SqlParameter
            Dim strCr As SqlClient.SqlParameter

            strSQL = "Finproc_Trx_Compare_Tool_DetailInsert"

            ' The compare-tool code and COA code are Int parameters, while Debit and Credit are
            ' Decimal.
            strCode = New SqlClient.SqlParameter("@Fin_Compare_Tool_Code", SqlDbType.Int)
            strAcc = New SqlClient.SqlParameter("@Fin_Code_Int", SqlDbType.Int)
            strDr = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            strCr = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

            ' With an empty table nothing runs and True is returned.
            With dtblJr
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        ' This value is the same on every pass but is reassigned inside the loop.
                        strCode.Value = sFinCode
                        ' The COA code is passed as the raw cell value, with no null check or
                        ' trim. Any conversion to Int happens when the procedure runs.
                        strAcc.Value = .Rows(intCount).Item("Fin_COA_Code")
                        ' Debit and Credit are read separately and kept as given, so a row holding
                        ' both values sends both.
                        strDr.Value = clsExtended.IsDBNumberNull(.Rows(intCount).Item("Debit"))
                        strCr.Value = clsExtended.IsDBNumberNull(.Rows(intCount).Item("Credit"))
                        ' One call is made for each journal row.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strCode, strAcc, strDr, strCr)
                    Next
                End If

            End With
        Catch ex As Exception
            ' The exception is discarded and only False comes back, so the caller has no detail
            ' about which row failed.
            pf_SaveDetail = False
        End Try
    End Function

    ''' ---------------------------------------------------
    ''' <summary>Save L2 Note</summary>
    ''' <param name="sFinCode">ByRef sFinCode As String</param>
    ''' <param name="dtblL2Note">ByRef dtblL2Note As DataTable</param>
    ''' <returns>Return True if saved successfully</returns>
    ''' ---------------------------------------------------
    Private Function pf_SaveL2Note(ByRef sFinCode As String _
                                                 , ByRef dtblL2Note As DataTable) As Boolean
        ' Inserts level-two notes under the compare-tool code, one procedure call for each row.
        Try
            pf_SaveL2Note = True
            Dim strSQL As String
            Dim strCodeM As SqlClient.SqlParameter
            Dim strCodeD As SqlClient.SqlParameter
            Dim strNote As SqlClient.SqlParameter

            ' The note procedure takes the compare-tool code, a level-two code and the note text.
            strSQL = "Finproc_Trx_Compare_Tool_NoteL2Insert"

            ' The first parameter identifies the parent compare-tool record, and the second
            ' identifies the level-two account.
            strCodeM = New SqlClient.SqlParameter("@Fin_Compare_Tool_Code", SqlDbType.Int)
            strCodeD = New SqlClient.SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            ' The note parameter is sized at 255 characters.
            strNote = New SqlClient.SqlParameter("@Note", SqlDbType.NVarChar, 255)

            With dtblL2Note
                ' With zero rows nothing is inserted and True is returned.
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        strCodeM.Value = sFinCode
                        ' The level-two code is passed as the raw cell value, without trimming or
                        ' a null check.
                        strCodeD.Value = .Rows(intCount).Item("Fin_COA_LevelTwo_Code")
                        ' The note is trimmed before sending. A blank note is not filtered out, so
                        ' it is still inserted.
                        strNote.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Note")))
                        ' One call is made for each row.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strCodeM, strCodeD, strNote)
                    Next
                End If

            End With
        Catch ex As Exception
            ' Failures are swallowed here and reported only through the False result.
            pf_SaveL2Note = False
        End Try
    End Function
    ''' ---------------------------------------------------
    ''' <summary>Save L3 Note</summary>
    ''' <param name="sFinCode">ByRef sFinCode As String</param>
    ''' <param name="dtblL3Note">ByRef dtblL3Note As DataTable</param>
    ''' <returns>Return True if saved successfully</returns>
    ''' ---------------------------------------------------
    Private Function pf_SaveL3Note(ByRef sFinCode As String _
                                                 , ByRef dtblL3Note As DataTable) As Boolean
        ' Has the same structure as the level-two note save, but uses level-three codes and
        ' procedure.
        Try
            pf_SaveL3Note = True
            Dim strSQL As String
            Dim strCodeM As SqlClient.SqlParameter
            Dim strCodeD As SqlClient.SqlParameter
            Dim strNote As SqlClient.SqlParameter

            ' This calls the level-three note procedure, keyed by the compare-tool code and a
            ' level-three code.
            strSQL = "Finproc_Trx_Compare_Tool_NoteL3Insert"

            strCodeM = New SqlClient.SqlParameter("@Fin_Compare_Tool_Code", SqlDbType.Int)
            strCodeD = New SqlClient.SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            strNote = New SqlClient.SqlParameter("@Note", SqlDbType.NVarChar, 255)

            ' An empty table inserts nothing and returns True.
            With dtblL3Note
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        strCodeM.Value = sFinCode
                        ' The raw cell value is passed to the Int parameter and converted when the
                        ' procedure runs.
                        strCodeD.Value = .Rows(intCount).Item("Fin_COA_LevelThree_Code")
                        ' The note text is trimmed, and blank notes are still written.
                        strNote.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Note")))
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strCodeM, strCodeD, strNote)
                    Next
                End If

            End With
        Catch ex As Exception
            ' The exception is dropped and False is returned.
            pf_SaveL3Note = False
        End Try
    End Function
    ''' ---------------------------------------------------
    ''' <summary>Save L4 Note</summary>
    ''' <param name="sFinCode">ByRef sFinCode As String</param>
    ''' <param name="dtblL4Note">ByRef dtblL4Note As DataTable</param>
    ''' <returns>Return True if saved successfully</returns>
    ''' ---------------------------------------------------
    Private Function pf_SaveL4Note(ByRef sFinCode As String _
                                                 , ByRef dtblL4Note As DataTable) As Boolean
        ' Has the same structure as the other note saves, with level-four notes keyed by COA code.
        Try
            pf_SaveL4Note = True
            Dim strSQL As String
            Dim strCodeM As SqlClient.SqlParameter
            Dim strCodeD As SqlClient.SqlParameter
            Dim strNote As SqlClient.SqlParameter

            ' This calls the level-four note procedure, keyed by the compare-tool code and a COA
            ' code.
            strSQL = "Finproc_Trx_Compare_Tool_NoteL4Insert"

            strCodeM = New SqlClient.SqlParameter("@Fin_Compare_Tool_Code", SqlDbType.Int)
            strCodeD = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            strNote = New SqlClient.SqlParameter("@Note", SqlDbType.NVarChar, 255)

            ' An empty table inserts nothing and returns True.
            With dtblL4Note
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        strCodeM.Value = sFinCode
                        ' The COA code is taken as the raw cell value for the Int parameter.
                        strCodeD.Value = .Rows(intCount).Item("Fin_COA_Code")
                        ' The note is trimmed, and rows are not skipped when the note is empty.
                        strNote.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Note")))
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, strCodeM, strCodeD, strNote)
                    Next
                End If

            End With
        Catch ex As Exception
            ' The exception is dropped without reporting, and False is the only sign of failure.
            pf_SaveL4Note = False
        End Try
    End Function


#End Region

End Class
