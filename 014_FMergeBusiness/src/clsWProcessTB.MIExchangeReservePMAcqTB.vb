' Fills the imported-TB grid for the minority-interest exchange-reserve wizard, runs the
' exchanged-forex stored procedure, and looks up a period's start date. The grid loader first
' works out a period code: either the selected one, or the one before it, found according to
' gTransactionYearType. With that period it reads a closing rate and an average rate into the two
' number boxes, then loads the grid from a stored procedure, converting debit and credit at those
' rates. The rates must be set before the grid loop runs, because each row reads them back from
' the boxes. For "previous", an empty result falls back to an acquisition-TB procedure that
' carries its own per-row rate. All queries are scoped by the shared gCompanyCode, and errors go
' to gclsError.
Imports DrateTix
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Information

Partial Public Class clsWProcessTB
#Region "Function to Initialize TB (MI Exchange Reserve)"
    ''' <summary>
    ''' Returns True unless an exception is thrown. cboPeriod, cboEntity and the rate boxes are read
    ''' from, and the grid and rate boxes are written to. intPreviousPeriodCode is written only in
    ''' "previous" mode, and only when an earlier period exists.
    ''' </summary>
    Public Function gf_WizardMIExchangeReservePMAcqTBInitialize(ByRef dgvImportedTB As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef numTBClosingRate As FMerge_NumberBox, ByRef numTBAvrRate As FMerge_NumberBox, ByRef sType As String, ByRef intPreviousPeriodCode As Integer) As Boolean
        Try
            Dim DS As New DataSet
            Dim sSql As String
            Dim sPeriodCode As Object = ""
            ' Starts as True so that only the empty-result branches further down can clear it
            ' before the fallback check.
            gf_WizardMIExchangeReservePMAcqTBInitialize = True

            ' Only "previous" and "current" set sPeriodCode; any other sType leaves it as an empty
            ' string for every later query.
            If sType = "previous" Then
                If gTransactionYearType = "Year" Then
                    ' Year mode: the CTE keeps each year's highest period code, then takes the
                    ' highest of those among years before the selected period's year. For example,
                    ' if the selected period is in year 5 and year 4's highest period code is 48,
                    ' the result is 48.
                    sSql = "WITH #Year (Fin_Year_Code, Fin_Period_Code) AS " & _
                           "    ( " & _
                           "        SELECT M_Year.Fin_Year_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode" & _
                           "        FROM M_Year WITH (NOLOCK) LEFT OUTER JOIN M_Period WITH (NOLOCK) ON " & _
                           "            M_Year.Fin_Year_Code = M_Period.Fin_Year_Code" & _
                           "        WHERE M_Period.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                           "        GROUP BY M_Year.Fin_Year_Code) " & _
                           "SELECT MAX(Fin_Period_Code) FROM #Year WHERE Fin_Year_Code < " & _
                           "(SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                           "                                                              WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "')"
                ElseIf gTransactionYearType = "Quarter" Then
                    ' Quarter mode: the CTE keeps the last period code of each quarter in the
                    ' selected period's year, then takes the highest one below the selected code.
                    ' With quarter ends 3, 6, 9 and 12 and a selected code of 8, the result is 6.
                    sSql = "WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) AS " & _
                           "    ( " & _
                           "        SELECT M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                           "        FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                           "        M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                           "        WHERE M_Period.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                           "        GROUP BY M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code) " & _
                           "SELECT MAX(Fin_Period_Code) FROM #Quarter WHERE Fin_Year_Code = " & _
                           "(SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                           "                        WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "') AND " & _
                           "      Fin_Period_Code < '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
                Else
                    ' Any other year type simply takes the highest period code for the group that
                    ' is below the selected one.
                    sSql = "SELECT MAX(Fin_Period_Code) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                           " AND Fin_Period_Code < '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
                End If
                DS = gf_ExecuteDataset(sSql)
                With DS
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' sPeriodCode may be DBNull when no earlier period exists;
                                ' intPreviousPeriodCode is then left at the caller's value.
                                sPeriodCode = .Rows(0)(0)
                                If Not IsDBNull(.Rows(0)(0)) Then intPreviousPeriodCode = .Rows(0)(0)
                            End If
                        End With
                    End If
                End With

            ElseIf sType = "current" Then
                ' Current mode uses the selected period directly, with no database lookup.
                sPeriodCode = cboPeriod.Text("Fin_Period_Code")
            End If

            ' These parameters are created here and reused by the acquisition fallback, which
            ' resets their values.
            Dim prmGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim sStoreProcedureName As String = "Movement_MinorityInterestForexExchangeReserve_Wizard"

            prmGroup.Value = gCompanyCode
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmFinPeriodCode.Value = sPeriodCode
            DS.Dispose()

            '------- Get Closing Rate & Average Rate -------
            sSql = "SELECT DISTINCT Forex_ImportRate, Type, COA_LevelOne_Code " & _
                   "FROM Trx_COA_Summary WITH (NOLOCK) " & _
                   "INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                   "     Trx_COA_Summary.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                   "     INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                   "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                   "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                   "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                   "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                   "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code " & _
                   "WHERE Trx_COA_Summary.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND ISNULL(SubGroupCode,0) = 0 AND " & _
                   "      EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                   "Fin_Period_Code = '" & sPeriodCode & "' AND " & _
                   "      ISNULL(Forex_ImportRate,0) > 0 " & _
                   "ORDER BY COA_LevelOne_Code"
            DS.Dispose()
            ' Returns the distinct non-zero import rates stored for this entity and period,
            ' excluding sub-group rows and ordered by level-one code, so each loop below stops at
            ' the lowest qualifying code.
            DS = gf_ExecuteDataset(sSql)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer
                            Dim dr As DataRow
                            ' The closing rate comes from the first row whose level-one code is 10
                            ' to 49. Codes 50 to 59 match neither loop. If no row qualifies, the
                            ' box keeps whatever it already held.
                            For i = 0 To .Rows.Count - 1
                                dr = .Rows(i)
                                If dr("COA_LevelOne_Code") > 9 And dr("COA_LevelOne_Code") < 50 Then
                                    numTBClosingRate.Text = dr("Forex_ImportRate")
                                    gf_NumBoxFormatNumber(numTBClosingRate, numTBClosingRate.DecimalPoint, True)
                                    Exit For
                                End If
                            Next
                            For i = 0 To .Rows.Count - 1
                                dr = .Rows(i)
                                ' The average rate comes from the first row with a level-one code
                                ' of 60 or more.
                                If dr("COA_LevelOne_Code") > 59 Then
                                    numTBAvrRate.Text = dr("Forex_ImportRate")
                                    gf_NumBoxFormatNumber(numTBAvrRate, numTBAvrRate.DecimalPoint, True)
                                    Exit For
                                End If
                            Next

                        End If
                    End With
                End If
            End With

            '------- End of Get Closing Rate  and Average Rate -------

            DS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProcedureName, prmGroup, prmEntityCode, prmFinPeriodCode)
            ' If the procedure returns no table or no rows, the result is set to False; this only
            ' decides whether the "previous" fallback runs.
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim row As DataGridViewRow
                            ' Rows are added in one call and then filled by index from 0, so
                            ' result row i goes into grid row i.
                            dgvImportedTB.Rows.Add(.Rows.Count)
                            For i As Integer = 0 To .Rows.Count - 1
                                row = dgvImportedTB.Rows(i)
                                Dim dr As DataRow = .Rows(i)
                                row.Cells(0).Value = dr("COA_Code")
                                row.Cells(1).Value = dr("Description")
                                row.Cells(0).Tag = dr("Fin_COA_Code")
                                row.Cells(1).Tag = dr("Fin_COA_Code")
                                row.Cells(2).Value = dr("Debit")
                                ' FormatNumber with True passes -1 as the digit count, which means
                                ' the regional default number of decimals. False, used in the next
                                ' cells, rounds to whole numbers.
                                row.Cells(2).Value = FormatNumber(row.Cells(2).Value, True)
                                row.Cells(3).Value = dr("Credit")
                                row.Cells(3).Value = FormatNumber(row.Cells(3).Value, True)
                                ' Level-one codes below 59 use the closing rate; 59 and above use
                                ' the average rate. For example, code 45 uses the closing box and
                                ' code 70 uses the average box. An empty or non-numeric box makes
                                ' CDbl throw, which ends in the Catch block.
                                If dr("COA_LevelOne_Code") < 59 Then
                                    row.Cells(4).Value = CDbl(numTBClosingRate.Text)
                                Else
                                    row.Cells(4).Value = CDbl(numTBAvrRate.Text)
                                End If
                                ' The amount is computed from the raw row value, not from the
                                ' formatted cell text. For example, a debit of 1234.5 at a rate of
                                ' 3.2 gives 3950.4, which is shown as "3,950".
                                row.Cells(5).Value = FormatNumber(dr("Debit") * CDbl(row.Cells(4).Value), False)
                                row.Cells(6).Value = FormatNumber(dr("Credit") * CDbl(row.Cells(4).Value), False)
                                row.Cells(7).Value = dr("Type")
                                row.Cells(7).Tag = dr("Type")
                                row.Cells(8).Value = dr("COA_LevelOne_Code")
                                row.Cells(8).Tag = dr("COA_LevelOne_Code")
                            Next
                            ' Clears the default selection so that no row appears selected after
                            ' loading.
                            dgvImportedTB.ClearSelection()
                        Else
                            gf_WizardMIExchangeReservePMAcqTBInitialize = False
                        End If
                    End With
                Else
                    gf_WizardMIExchangeReservePMAcqTBInitialize = False
                End If
            End With

            ' The fallback runs only in "previous" mode, and only when the movement procedure
            ' produced no rows.
            If sType = "previous" Then
                If gf_WizardMIExchangeReservePMAcqTBInitialize = False Then
                    sStoreProcedureName = "Movement_AcquisitionTB_Select_ForWizard"
                    Dim prmTrxDate As New SqlParameter("@sTrxDate", SqlDbType.NVarChar, 100)
                    Dim prmPreAcqType As New SqlParameter("@sPreAcqType", SqlDbType.NVarChar, 100)
                    Dim prmSelectType As New SqlParameter("@sSelectType", SqlDbType.NVarChar, 50)
                    Dim prmEntHisCode As New SqlParameter("@sEntityHistoryCode", SqlDbType.NVarChar, 100)

                    prmGroup.Value = gCompanyCode
                    prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                    ' The date, select type and entity-history arguments are sent as empty
                    ' strings, and the pre-acquisition type is fixed to "NewAcq".
                    prmTrxDate.Value = ""
                    prmPreAcqType.Value = "NewAcq"
                    prmFinPeriodCode.Value = sPeriodCode
                    prmSelectType.Value = ""
                    prmEntHisCode.Value = ""

                    DS.Dispose()
                    ' The parameters are passed in the order the procedure call lists them, and
                    ' period and entity reuse the values worked out above.
                    DS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProcedureName, prmGroup, prmEntityCode, prmTrxDate, prmPreAcqType, prmFinPeriodCode, prmSelectType, prmEntHisCode)
                    With DS
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    Dim row As DataGridViewRow
                                    dgvImportedTB.Rows.Add(.Rows.Count)
                                    For i As Integer = 0 To .Rows.Count - 1
                                        row = dgvImportedTB.Rows(i)
                                        Dim dr As DataRow = .Rows(i)
                                        row.Cells(0).Value = dr("COA_Code")
                                        row.Cells(1).Value = dr("Description")
                                        row.Cells(0).Tag = dr("Fin_COA_Code")
                                        row.Cells(1).Tag = dr("Fin_COA_Code")
                                        row.Cells(2).Value = dr("Debit")
                                        row.Cells(2).Value = FormatNumber(row.Cells(2).Value, True)
                                        row.Cells(3).Value = dr("Credit")
                                        row.Cells(3).Value = FormatNumber(row.Cells(3).Value, True)
                                        ' Here each row keeps its own imported rate instead of
                                        ' taking one from the rate boxes.
                                        row.Cells(4).Value = dr("Forex_ImportRate")
                                        row.Cells(5).Value = FormatNumber(dr("Debit") * CDbl(row.Cells(4).Value), False)
                                        row.Cells(6).Value = FormatNumber(dr("Credit") * CDbl(row.Cells(4).Value), False)
                                        row.Cells(7).Value = dr("Type")
                                        row.Cells(7).Tag = dr("Type")
                                        row.Cells(8).Value = dr("COA_LevelOne_Code")
                                        row.Cells(8).Tag = dr("COA_LevelOne_Code")
                                    Next
                                    dgvImportedTB.ClearSelection()
                                End If
                            End With
                        End If
                    End With

                    ' After the fallback, the first BS row sets the closing-rate box and the first
                    ' PL row sets the average-rate box. An empty table gives empty arrays, which
                    ' leaves the boxes unchanged.
                    If DS.Tables.Count > 0 Then
                        Dim rows() As DataRow = DS.Tables(0).Select("Type = 'BS'")
                        If rows.Length > 0 Then
                            numTBClosingRate.Text = rows(0)("Forex_ImportRate")
                            gf_NumBoxFormatNumber(numTBClosingRate, numTBClosingRate.DecimalPoint, True)
                        End If
                        rows = DS.Tables(0).Select("Type = 'PL'")
                        If rows.Length > 0 Then
                            numTBAvrRate.Text = rows(0)("Forex_ImportRate")
                            gf_NumBoxFormatNumber(numTBAvrRate, numTBAvrRate.DecimalPoint, True)
                        End If
                    End If
                End If
            End If

            ' Adding rows is turned on only after loading, so the new-row placeholder is added
            ' after the filled rows.
            dgvImportedTB.AllowUserToAddRows = True
            ' Any path that completes without an exception returns True, including one where
            ' neither procedure produced rows.
            gf_WizardMIExchangeReservePMAcqTBInitialize = True
        Catch ex As Exception
            ' Every exception is reported through gclsError and turns into a False result.
            gf_WizardMIExchangeReservePMAcqTBInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Function to Calculate Forex & Get Start Date"
    ''' <summary>
    ''' Sends the entity, period, user, both rates, the journal code, the import type and the date
    ''' to the exchanged-forex procedure. Only the foreign-exchange output is read back, and only
    ''' for import type "TB". dtSysJrDate is passed by reference but is never changed here.
    ''' </summary>
    Public Function gf_CalculateForex(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByVal txtCurRate As DrateTix.FMerge_NumberBox, ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, ByVal sImportType As String, ByVal sFinJournalCode As String, ByVal txtExcDiff As DrateTix.FMerge_NumberBox, ByRef dtSysJrDate As DateTime) As Boolean
        Try
            Dim sStoredProcedureName As String

            sStoredProcedureName = "Movement_ExchangedForex_TB_CashFlow"
            '----- Parameter for Stored Procedure -----
            Dim sqlParam_Group As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParam_Entity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlParam_Period As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim sqlParam_User_Id As New SqlParameter("@User_Id", SqlDbType.Int)

            ' The rate parameters receive the number boxes' Text strings, so the string is
            ' converted to Decimal and Float when the command runs.
            Dim sqlParam_ClosingRate As New SqlParameter("@ForexClosingRate", SqlDbType.Decimal)
            Dim sqlParam_AverageRate As New SqlParameter("@ForexAverageRate", SqlDbType.Float)
            Dim sqlParam_Reverse As New SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)
            Dim sqlParam_ImportType As New SqlParameter("@Forex_Type", SqlDbType.VarChar, 20)
            Dim sqlParam_Trx_Date As New SqlParameter("@Trx_Date", SqlDbType.DateTime)
            Dim sqlParam_JournalNo As New SqlParameter("@JournalNo", SqlDbType.VarChar, 50)
            Dim sqlParam_DiffForeignExchangeMI As New SqlParameter("@ForeinExchange", SqlDbType.Float)

            sqlParam_Group.Value = gCompanyCode
            sqlParam_Entity.Value = sEntityCode
            sqlParam_Period.Value = sPeriodCode
            sqlParam_User_Id.Value = gLoginId
            sqlParam_ClosingRate.Value = txtCurClosingRate.Text
            sqlParam_AverageRate.Value = txtCurRate.Text
            sqlParam_Reverse.Value = sFinJournalCode
            sqlParam_ImportType.Value = sImportType
            sqlParam_Trx_Date.Value = dtSysJrDate
            ' Both values are declared as outputs. The journal number is returned by the procedure
            ' but not read in this method.
            sqlParam_JournalNo.Direction = ParameterDirection.Output
            sqlParam_DiffForeignExchangeMI.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedureName, sqlParam_Group, sqlParam_Entity, sqlParam_Period, sqlParam_User_Id, sqlParam_ClosingRate, sqlParam_AverageRate, sqlParam_Reverse, sqlParam_ImportType, sqlParam_Trx_Date, sqlParam_JournalNo, sqlParam_DiffForeignExchangeMI)
            ' Other import types still run the procedure but leave txtExcDiff untouched.
            If sImportType = "TB" Then
                txtExcDiff.Text = IsDBNumberNull(sqlParam_DiffForeignExchangeMI.Value)
            End If
            ' True means only that the procedure call returned without throwing.
            gf_CalculateForex = True
        Catch ex As Exception
            gf_CalculateForex = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the StartDate of the given period. When no row matches, or an error is caught, the
    ''' function result is never assigned and the default Date value is returned.
    ''' </summary>
    Public Function SearchDate(ByVal Fin_Period_Code As String) As Date
        Try
            Dim sStoredProcedureName As String
            Dim DS As DataSet = New DataSet
            Dim DT As DataTable
            ' Despite the variable's name, this is a plain SELECT statement, with quotes doubled
            ' in the period code.
            sStoredProcedureName = "SELECT StartDate FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code='" & Replace(Fin_Period_Code, "'", "''") & "'"
            DS = gf_ExecuteDataset(sStoredProcedureName)
            ' Reading Tables(0) throws if the query returned no table; that exception is handled
            ' by the Catch below.
            DT = DS.Tables(0)
            If DT.Rows.Count > 0 Then
                SearchDate = DT.Rows(0).Item("StartDate")
            End If
            DT = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

End Class
