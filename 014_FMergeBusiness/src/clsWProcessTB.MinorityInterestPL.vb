' Loads the trial-balance rows used by the minority interest P&L wizard into an entry grid and
' fills the exchange-rate box, choosing the data source by the calling form's name. The public
' initializer first resolves a period code: the prior period for the computation form, or the
' current one for the post-acquisition TB form. It then reads a rate for that period and fills the
' grid from a stored procedure, a fallback acquisition-TB procedure, or a direct query. Text-typed
' query parameters go through the private helper, which turns missing values into database nulls.
' Each grid fill writes rows by index from zero, so the grid is expected to start without data
' rows.
Option Explicit On
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Data.SqlClient
Partial Public Class clsWProcessTB

#Region "Global Function"

#Region "General Function/Sub"

    ''' <summary>
    ''' Returns True once the rate and grid are loaded, or False if anything throws; the exception
    ''' goes to the global handler instead of propagating. The ByRef controls are only changed in
    ''' their contents, never reassigned. Grid columns written per row: 0 code, 1 description, 2 and
    ''' 3 debit and credit, 4 rate, 5 and 6 converted debit and credit, 7 type, 8 level-one code;
    ''' cells 0 and 1 are tagged with the internal account key.
    ''' </summary>
    Public Function gf_WizardTBMinorityInterestPLInitialize(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtRate As DrateTix.FMerge_NumberBox, _
                                                     ByRef sFormName As String) As Boolean
        Try
            Dim ds As DataSet = New DataSet
            Dim sSQL As String = ""
            ' Declared as Object because it can end up as the empty string (no branch ran), a
            ' DBNull from MAX, a database period value, or the current period's text.
            Dim iPreviousFinPeriodCode As Object = ""
            Dim i As Integer
            ' Starts True and is cleared only when the computation form's main procedure returns
            ' no table or no rows, which triggers the acquisition-TB fallback below.
            Dim bDataFound As Boolean = True

            'Get Current Period and Previous Period
            Dim sCurrFinPeriodCode As String = cboPeriod.Text("Fin_Period_Code")
            ' Entity code read from the lookup's column; it is sent as text to every query and
            ' procedure below.
            Dim sEntity As String = cboEntity.Text("Fin_Entity_Main_Code")

            ' Three Int parameters shared by the stored-procedure calls, in the order group,
            ' entity, period; their values are assigned just before each call.
            Dim param(2) As SqlParameter
            param(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
            param(1) = New SqlParameter("@EntityCode", SqlDbType.Int)
            param(2) = New SqlParameter("@FinPeriodCode", SqlDbType.Int)

            ' The computation form works on the previous period, so that period must be resolved
            ' first.
            If sFormName = "W_ComputationMinorityInterestPL" Then
                'Get Previous Period
                If gTransactionYearType = "Year" Then
                    ' Year mode: finds each fiscal year's last period for the group and keeps the
                    ' largest one in a year earlier than the current period's year, i.e. the
                    ' closing period of the previous year. Example: current period in year 5, year
                    ' 4 ending at period 48, gives 48.
                    sSQL = "WITH #Year (Fin_Year_Code, Fin_Period_Code) AS " & _
                            "    ( " & _
                            "        SELECT M_Year.Fin_Year_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode" & _
                            "        FROM M_Year WITH (NOLOCK) LEFT OUTER JOIN M_Period WITH (NOLOCK) ON " & _
                            "            M_Year.Fin_Year_Code = M_Period.Fin_Year_Code" & _
                            "        WHERE M_Period.GroupCode = @GroupCode" & _
                            "        GROUP BY M_Year.Fin_Year_Code) " & _
                            "SELECT MAX(Fin_Period_Code) FROM #Year WHERE Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                            "                                                              WHERE Fin_Period_Code = @CurrFinPeriodCode)"
                ElseIf gTransactionYearType = "Quarter" Then
                    ' Quarter mode: finds each quarter's last period within the current period's
                    ' year and keeps the largest one below the current period. Example: quarters
                    ' ending at 3, 6 and 9 with current period 5 give 3. In the first quarter
                    ' nothing qualifies and the result is NULL.
                    sSQL = "WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) AS " & _
                            "    ( " & _
                            "        SELECT M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                            "        FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                            "        M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                            "        WHERE M_Period.GroupCode = @GroupCode " & _
                            "        GROUP BY M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code) " & _
                            "SELECT MAX(Fin_Period_Code) FROM #Quarter WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                            "                       WHERE Fin_Period_Code = @CurrFinPeriodCode) AND " & _
                            "      Fin_Period_Code < @CurrFinPeriodCode"
                Else
                    ' Any other year type: the largest period code for the group that is below the
                    ' current one.
                    sSQL = "SELECT MAX(Fin_Period_Code) FROM M_Period WITH (NOLOCK) " & _
                           "WHERE GroupCode = @GroupCode AND Fin_Period_Code < @CurrFinPeriodCode"
                End If

                ' An aggregate with no GROUP BY returns a single row, so when nothing qualifies
                ' the value read below is DBNull, which the helper sends on as a database null.
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, _
                                                      {lf_TextParameter("@GroupCode", gCompanyCode), _
                                                       lf_TextParameter("@CurrFinPeriodCode", sCurrFinPeriodCode)})
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                iPreviousFinPeriodCode = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            ElseIf sFormName = "W_ComputationMIPnLForPMAcqTB" Then
                ' The post-acquisition TB form uses the current period itself, so no lookup is
                ' needed.
                iPreviousFinPeriodCode = sCurrFinPeriodCode
            End If

            ' Looks for a usable rate on the entity's P&L accounts with a level-one code above 59
            ' in the resolved period, skipping null or zero rates. TOP 1 with no ORDER BY takes
            ' whichever matching row the server returns first.
            sSQL = "SELECT TOP 1 Forex_ImportRate FROM Trx_COA_Summary WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                   "     Trx_COA_Summary.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                   "     INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                   "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                   "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                   "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                   "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                   "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code" & _
                   " WHERE Trx_COA_Summary.GroupCode = @GroupCode AND " & _
                   "      EntityCode = @EntityCode AND " & _
                   "      Fin_Period_Code = @FinPeriodCode AND Type = 'PL' AND " & _
                   "      COA_LevelOne_Code > 59 AND ISNULL(Forex_ImportRate,0) > 0"

            ' Each new result set replaces the previous one, so the old DataSet is released first.
            ds.Dispose()
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, _
                                                  {lf_TextParameter("@GroupCode", gCompanyCode), _
                                                   lf_TextParameter("@EntityCode", sEntity), _
                                                   lf_TextParameter("@FinPeriodCode", iPreviousFinPeriodCode)})
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' When no rate row exists, the box keeps whatever text it already had.
                        If .Rows.Count > 0 Then
                            txtRate.Text = CStr(.Rows(0).Item(0))
                            ' Reformats the box to its own decimal setting so later CDbl reads see
                            ' the displayed value.
                            DrateTix.clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint, True)
                        End If
                    End With
                End If
            End With

            If sFormName = "W_ComputationMinorityInterestPL" Then
                'Minority Interest P&L
                sSQL = "Movement_ComputationMinorityInterestPL"

                ' Group, entity and the resolved previous period feed the computation procedure.
                param(0).Value = gCompanyCode
                param(1).Value = sEntity
                param(2).Value = iPreviousFinPeriodCode

                ds.Dispose()
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQL, param)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Rows.Add(n) appends n blank rows, and the loop then writes
                                ' indices 0 to n-1. These line up only when the grid held no data
                                ' rows beforehand.
                                dgvImportedTB.Rows.Add(.Rows.Count)
                                For i = 0 To .Rows.Count - 1
                                    Dim dgvRow As System.Windows.Forms.DataGridViewRow = dgvImportedTB.Rows(i)
                                    With .Rows(i)
                                        dgvRow.Cells(0).Value = .Item("COA_Code")
                                        dgvRow.Cells(1).Value = .Item("Description")
                                        dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                        dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                        dgvRow.Cells(2).Value = .Item("Debit")
                                        ' The raw debit is kept on the query row; only the cell
                                        ' gets the formatted text.
                                        dgvRow.Cells(2).Value = clsExtended.FormatNumber(dgvRow.Cells(2).Value, True)
                                        dgvRow.Cells(3).Value = .Item("Credit")
                                        dgvRow.Cells(3).Value = clsExtended.FormatNumber(dgvRow.Cells(3).Value, True)
                                        ' CDbl on the box text throws if the text is not numeric;
                                        ' the Catch then makes the method return False.
                                        dgvRow.Cells(4).Value = CDbl(txtRate.Text)
                                        ' Converts from the raw query value rather than the
                                        ' formatted cell 2, so display formatting cannot change
                                        ' the product. Example: debit 1000 at rate 1.5 gives 1500,
                                        ' shown with FinmergeIntegerFormat.
                                        dgvRow.Cells(5).Value = Format(.Item("Debit") * CDbl(txtRate.Text), FinmergeIntegerFormat)
                                        ' The credit side follows the same rule: raw credit times
                                        ' the box rate.
                                        dgvRow.Cells(6).Value = Format(.Item("Credit") * CDbl(txtRate.Text), FinmergeIntegerFormat)
                                        dgvRow.Cells(7).Value = .Item("Type")
                                        dgvRow.Cells(7).Tag = .Item("Type")
                                        dgvRow.Cells(8).Value = .Item("COA_LevelOne_Code")
                                        dgvRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                    End With
                                Next
                                ' Clears the default selection on the first cell after filling.
                                dgvImportedTB.ClearSelection()
                            Else
                                ' An empty result counts the same as a missing table.
                                bDataFound = False
                            End If
                        End With
                    Else
                        bDataFound = False
                    End If
                End With

                ' With no computed movement, the grid falls back to the amounts already converted
                ' and saved in the acquisition TB for the same period.
                If Not bDataFound Then
                    'Get Forex_ImportDebit and Forex_ImportCredit from "pre-acq saved TB"
                    sSQL = "Movement_AcquisitionTB_Select_ForWizard"

                    ' Four extra text parameters needed only by the acquisition-TB procedure.
                    Dim pParam1 As New SqlParameter("@sTrxDate", SqlDbType.NVarChar, 100)
                    Dim pParam2 As New SqlParameter("@sPreAcqType", SqlDbType.NVarChar, 100)
                    Dim pParam3 As New SqlParameter("@sSelectType", SqlDbType.NVarChar, 50)
                    Dim pParam4 As New SqlParameter("@sEntityHistoryCode", SqlDbType.NVarChar, 100)

                    param(0).Value = gCompanyCode
                    param(1).Value = sEntity
                    ' Empty transaction date and history code, with pre-acquisition type "NewAcq"
                    ' and select type "PL".
                    pParam1.Value = ""
                    pParam2.Value = "NewAcq"
                    param(2).Value = iPreviousFinPeriodCode
                    pParam3.Value = "PL"
                    pParam4.Value = ""

                    ds.Dispose()
                    ' Sends the shared group, entity and period parameters together with the four
                    ' extra ones.
                    ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQL, {param(0), param(1), pParam1, pParam2, param(2), pParam3, pParam4})
                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    dgvImportedTB.Rows.Add(.Rows.Count)
                                    For i = 0 To .Rows.Count - 1
                                        Dim dgvRow As System.Windows.Forms.DataGridViewRow = dgvImportedTB.Rows(i)
                                        With .Rows(i)
                                            dgvRow.Cells(0).Value = .Item("COA_Code")
                                            dgvRow.Cells(1).Value = .Item("Description")
                                            dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                            dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                            dgvRow.Cells(2).Value = .Item("Debit")
                                            dgvRow.Cells(2).Value = clsExtended.FormatNumber(dgvRow.Cells(2).Value, True)
                                            dgvRow.Cells(3).Value = .Item("Credit")
                                            dgvRow.Cells(3).Value = clsExtended.FormatNumber(dgvRow.Cells(3).Value, True)
                                            dgvRow.Cells(4).Value = .Item("Forex_ImportRate")
                                            ' Only the first row's rate is copied into the box,
                                            ' overwriting any rate found earlier; the other rows
                                            ' keep their own rate in column 4 only.
                                            If i = 0 Then
                                                txtRate.Text = .Item("Forex_ImportRate")
                                                DrateTix.clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint, True)
                                            End If
                                            ' Stored converted amounts are shown as they are
                                            ' instead of being recomputed from the rate.
                                            dgvRow.Cells(5).Value = .Item("Forex_ImportDebit")
                                            dgvRow.Cells(5).Value = clsExtended.FormatNumber(dgvRow.Cells(5).Value, False)
                                            dgvRow.Cells(6).Value = .Item("Forex_ImportCredit")
                                            dgvRow.Cells(6).Value = clsExtended.FormatNumber(dgvRow.Cells(6).Value, False)
                                            dgvRow.Cells(7).Value = .Item("Type")
                                            dgvRow.Cells(7).Tag = .Item("Type")
                                            dgvRow.Cells(8).Value = .Item("COA_LevelOne_Code")
                                            dgvRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                        End With
                                    Next
                                    dgvImportedTB.ClearSelection()
                                End If
                            End With
                        End If
                    End With
                End If
            End If

            ' This is a separate If, not an ElseIf, but the two form names differ, so at most one
            ' grid-filling block runs. Any other form name gets only the rate lookup, with an
            ' empty period.
            If sFormName = "W_ComputationMIPnLForPMAcqTB" Then


                'Minority Interest P&L
                sSQL = "SELECT B.Fin_COA_Code, COA_Code, B.Level4 AS Description, ImportDebit, ImportCredit, Forex_ImportRate, " & _
                       "       Forex_ImportDebit, Forex_ImportCredit, Type, COA_LevelOne_Code FROM Trx_COA_Summary A WITH (NOLOCK)" & _
                       " INNER JOIN ListCOA B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                       "WHERE A.GroupCode = @GroupCode AND ISNULL(SubGroupCode,0) = 0 AND " & _
                       "      EntityCode = @EntityCode AND Fin_Period_Code = @FinPeriodCode AND " & _
                       "      (Forex_ImportDebit <> 0 OR Forex_ImportCredit <> 0) AND Type = 'PL' AND COA_LevelOne_Code > '59' " & _
                       "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                ds.Dispose()
                ' Reads the entity's P&L summary rows outside any subgroup (SubGroupCode null or
                ' 0) for the current period that have a nonzero converted amount. They are ordered
                ' by account code as a number, so code 100 sorts after 99 rather than before it.
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, _
                                                      {lf_TextParameter("@GroupCode", gCompanyCode), _
                                                       lf_TextParameter("@EntityCode", sEntity), _
                                                       lf_TextParameter("@FinPeriodCode", iPreviousFinPeriodCode)})
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                dgvImportedTB.Rows.Add(.Rows.Count)
                                For i = 0 To .Rows.Count - 1
                                    Dim dgvRow As System.Windows.Forms.DataGridViewRow = dgvImportedTB.Rows(i)
                                    With .Rows(i)
                                        dgvRow.Cells(0).Value = .Item("COA_Code")
                                        dgvRow.Cells(1).Value = .Item("Description")
                                        dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                        dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                        ' Columns 2 and 3 take the original imported amounts here,
                                        ' not the movement debit and credit.
                                        dgvRow.Cells(2).Value = .Item("ImportDebit")
                                        dgvRow.Cells(2).Value = clsExtended.FormatNumber(dgvRow.Cells(2).Value, True)
                                        dgvRow.Cells(3).Value = .Item("ImportCredit")
                                        dgvRow.Cells(3).Value = clsExtended.FormatNumber(dgvRow.Cells(3).Value, True)
                                        ' Rate and converted amounts all come from the stored row;
                                        ' txtRate is not updated from this data and keeps the
                                        ' value from the rate lookup.
                                        dgvRow.Cells(4).Value = .Item("Forex_ImportRate")
                                        dgvRow.Cells(5).Value = .Item("Forex_ImportDebit")
                                        dgvRow.Cells(5).Value = clsExtended.FormatNumber(dgvRow.Cells(5).Value, False)
                                        dgvRow.Cells(6).Value = .Item("Forex_ImportCredit")
                                        dgvRow.Cells(6).Value = clsExtended.FormatNumber(dgvRow.Cells(6).Value, False)
                                        dgvRow.Cells(7).Value = .Item("Type")
                                        dgvRow.Cells(7).Tag = .Item("Type")
                                        dgvRow.Cells(8).Value = .Item("COA_LevelOne_Code")
                                        dgvRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                    End With
                                Next
                                dgvImportedTB.ClearSelection()
                            End If
                        End With
                    End If
                End With


            End If
            ' Leaves the grid open for rows added by hand once the loaded rows are in place.
            dgvImportedTB.AllowUserToAddRows = True

            gf_WizardTBMinorityInterestPLInitialize = True
        Catch ex As Exception
            gf_WizardTBMinorityInterestPLInitialize = False
            ' The True flag is passed on to the shared error handler with the exception.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds an NVarChar(100) parameter from any value. Nothing or DBNull becomes a database null;
    ''' anything else is sent as its string form, so 12 becomes "12" and an empty string stays empty
    ''' rather than null. The plain-text queries rely on SQL Server converting that text when it is
    ''' compared with numeric columns.
    ''' </summary>
    Private Function lf_TextParameter(ByVal sName As String, ByVal oValue As Object) As SqlParameter
        Dim p As New SqlParameter(sName, SqlDbType.NVarChar, 100)
        If oValue Is Nothing OrElse IsDBNull(oValue) Then
            p.Value = DBNull.Value
        Else
            p.Value = CStr(oValue)
        End If
        Return p
    End Function

#End Region

#End Region

End Class
