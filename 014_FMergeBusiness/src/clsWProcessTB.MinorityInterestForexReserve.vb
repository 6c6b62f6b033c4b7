' Loads the prior-period minority interest forex exchange reserve movement into the trial balance
' wizard grid and fills the closing and average rate boxes. It first finds the last closing period
' before the period picked in cboPeriod, with a query shaped by gTransactionYearType, and then
' passes that period, the group and the entity to a stored procedure. When that procedure returns
' no rows, it calls a new-acquisition trial balance procedure with the same period. The result set
' loaded last also supplies the BS closing rate and the PL average rate.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeSecurity
Imports FMergeControl
Imports Microsoft.Office.Interop

Partial Public Class clsWProcessTB

#Region "Movement Minority Interest Forex exchange reserve"
    ''' <summary>
    ''' Returns True after loading, or False once the error handler has reported an exception; rows
    ''' added before a failure stay in the grid. Rows are written starting at index 0, so the grid
    ''' is expected to hold no data rows on entry.
    ''' </summary>
    Public Function gf_WizardTBMinorityInterestForexExchangeReserveInitialize(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry _
                                            , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                            , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                            , ByRef numTBClosingRate As DrateTix.FMerge_NumberBox _
                                            , ByRef numTBAvrRate As DrateTix.FMerge_NumberBox _
                                            ) As Boolean


        Dim dtsTemp As New DataSet
        ' Stays an empty string only when the query yields no table or no row; when no earlier
        ' period exists, MAX still returns one row, so this then holds DBNull.
        Dim oLastClosingPeriod As Object = ""
        ' Set to False when the reserve procedure returns no table or no rows, which switches to
        ' the acquisition fallback below.
        Dim bGetMovementData As Boolean = True

        Try

            'Get Last Closing Period
            Dim sSQL As String
            Dim parGroupCode_SQL As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 100)
            Dim parPeriodCode_SQL As New SqlParameter("@FinPeriodCode", SqlDbType.NVarChar, 100)

            ' Year mode takes the highest period of all years before the selected period's year;
            ' e.g. with year A holding periods 1 to 12 and year B holding 13 to 24, selecting 18
            ' gives 12.
            If gTransactionYearType = "Year" Then
                sSQL = "WITH #Year (Fin_Year_Code, Fin_Period_Code) " & _
                    "AS " & _
                    "    ( " & _
                    "        SELECT M_Year.Fin_Year_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                    "       FROM M_Year WITH (NOLOCK) LEFT OUTER JOIN M_Period WITH (NOLOCK) ON " & _
                    "            M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                    "       WHERE M_Period.GroupCode = @GroupCode " & _
                    "       GROUP BY M_Year.Fin_Year_Code) " & _
                    "SELECT MAX(Fin_Period_Code) FROM #Year WHERE Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                    "                                                              WHERE Fin_Period_Code = @FinPeriodCode)"
            ElseIf gTransactionYearType = "Quarter" Then
                ' Quarter mode stays inside the selected period's year and takes the highest
                ' quarter-end period below the selection; e.g. quarter ends 15, 18, 21, 24 with 20
                ' selected give 18, and with 18 selected give 15.
                sSQL = "WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) " & _
                    "AS " & _
                    "    ( " & _
                    "        SELECT M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                    "        FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                    "        M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                    "        WHERE M_Period.GroupCode = @GroupCode " & _
                    "        GROUP BY M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code) " & _
                    "SELECT MAX(Fin_Period_Code) " & _
                    "FROM #Quarter WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                    "                       WHERE Fin_Period_Code = @FinPeriodCode) AND " & _
                    "      Fin_Period_Code < @FinPeriodCode"
            Else
                ' Any other mode takes the highest period code of the group that is lower than the
                ' selected one.
                sSQL = "SELECT MAX(Fin_Period_Code) FROM M_Period WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_Period_Code < @FinPeriodCode"
            End If

            ' Both parameters are bound here, whichever query text was chosen above.
            parGroupCode_SQL.Value = gCompanyCode
            parPeriodCode_SQL.Value = cboPeriod.Text("Fin_Period_Code")

            ' The query returns a single value, read from the first cell of the first table.
            dtsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, parGroupCode_SQL, parPeriodCode_SQL)
            With dtsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            oLastClosingPeriod = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            Dim sSPName As String = "Movement_MinorityInterestForexExchangeReserve_Wizard"

            ' These parameters are typed Int, unlike the NVarChar ones above. The same objects are
            ' reused by the fallback call.
            Dim parGroupCode_SP As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parEntityCode_SP As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parPeriodCode_SP As New SqlParameter("@FinPeriodCode", SqlDbType.Int)


            parGroupCode_SP.Value = gCompanyCode
            parEntityCode_SP.Value = cboEntity.Text("Fin_Entity_Main_Code")
            parPeriodCode_SP.Value = oLastClosingPeriod

            ' Released before the variable is pointed at the procedure's result.
            dtsTemp.Dispose()


            'Call SP
            dtsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, parGroupCode_SP, parEntityCode_SP, parPeriodCode_SP)

            Dim iRow As Integer
            Dim dgvRow As DataGridViewRow

            'GetMovement from database for first element 
            With dtsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' All blank rows are added in one call and then filled by index, so
                            ' grid row iRow matches result row iRow.
                            dgvImportedTB.Rows.Add(.Rows.Count)
                            For iRow = 0 To .Rows.Count - 1
                                dgvRow = dgvImportedTB.Rows(iRow)
                                With .Rows(iRow)
                                    ' Cells 0 and 1 show the account code and description, while
                                    ' their tags keep Fin_COA_Code for later use.
                                    dgvRow.Cells(0).Value = .Item("COA_Code")
                                    dgvRow.Cells(1).Value = .Item("Description")
                                    'Keep Fin_COA_Code in the tag
                                    dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    ' Debit and credit are stored raw first and then replaced by
                                    ' their formatted text.
                                    dgvRow.Cells(2).Value = .Item("Debit")
                                    dgvRow.Cells(2).Value = clsExtended.FormatNumber(dgvRow.Cells(2).Value, True)
                                    dgvRow.Cells(3).Value = .Item("Credit")
                                    ' Cells 5 and 6 below multiply the raw Debit and Credit
                                    ' columns, not this formatted text, by the rate in cell 4;
                                    ' e.g. Debit 1000 at rate 1.25 puts 1250 in cell 5.
                                    dgvRow.Cells(3).Value = clsExtended.FormatNumber(dgvRow.Cells(3).Value, True)
                                    'Forex Import Rate
                                    dgvRow.Cells(4).Value = .Item("Forex_ImportRate")
                                    'Debit Value
                                    dgvRow.Cells(5).Value = clsExtended.FormatNumber(.Item("Debit") * CDbl(dgvRow.Cells(4).Value), False)
                                    'Credit Value
                                    dgvRow.Cells(6).Value = clsExtended.FormatNumber(.Item("Credit") * CDbl(dgvRow.Cells(4).Value), False)
                                    ' Type is the same column that the rate lookup at the end
                                    ' filters on 'BS' and 'PL'.
                                    dgvRow.Cells(7).Value = .Item("Type")
                                    dgvRow.Cells(7).Tag = .Item("Type")
                                    dgvRow.Cells(8).Value = .Item("COA_LevelOne_Code")
                                    dgvRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With
                            Next
                            ' Leaves no row highlighted after loading.
                            dgvImportedTB.ClearSelection()
                        Else
                            bGetMovementData = False
                        End If
                    End With
                Else
                    bGetMovementData = False
                End If
            End With

            'GetMovement from database for second element (Acquisition)
            If bGetMovementData = False Then
                ' Fallback when the reserve procedure gave nothing: new-acquisition trial balance
                ' rows for the same entity and last closing period.
                sSPName = "Movement_AcquisitionTB_Select_ForWizard"

                Dim parDate_SP As New SqlParameter("@sTrxDate", SqlDbType.NVarChar, 100)
                Dim parAcqType_SP As New SqlParameter("@sPreAcqType", SqlDbType.NVarChar, 100)
                Dim parSelectType_SP As New SqlParameter("@sSelectType", SqlDbType.NVarChar, 50)
                Dim parPartnerCode_SP As New SqlParameter("@sEntityHistoryCode", SqlDbType.NVarChar, 100)

                ' Group, entity and period values are set again on the same parameter objects used
                ' by the first call.
                parGroupCode_SP.Value = gCompanyCode
                parEntityCode_SP.Value = cboEntity.Text("Fin_Entity_Main_Code")
                ' Date, select type and partner code are passed as empty strings, and the
                ' acquisition type is fixed to NewAcq.
                parDate_SP.Value = ""
                parAcqType_SP.Value = "NewAcq"
                parPeriodCode_SP.Value = oLastClosingPeriod
                parSelectType_SP.Value = ""
                parPartnerCode_SP.Value = ""

                ' Disposes the empty reserve result before it is replaced.
                dtsTemp.Dispose()


                'Call SP
                dtsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, parGroupCode_SP, parEntityCode_SP, parDate_SP, parAcqType_SP, parPeriodCode_SP, parSelectType_SP, parPartnerCode_SP)

                With dtsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Same column mapping and rate conversion as the reserve rows
                                ' above.
                                dgvImportedTB.Rows.Add(.Rows.Count)
                                For iRow = 0 To .Rows.Count - 1
                                    dgvRow = dgvImportedTB.Rows(iRow)
                                    With .Rows(iRow)
                                        dgvRow.Cells(0).Value = .Item("COA_Code")
                                        dgvRow.Cells(1).Value = .Item("Description")
                                        'Keep Fin_COA_Code in the tag
                                        dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                        dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                        dgvRow.Cells(2).Value = .Item("Debit")
                                        dgvRow.Cells(2).Value = clsExtended.FormatNumber(dgvRow.Cells(2).Value, True)
                                        dgvRow.Cells(3).Value = .Item("Credit")
                                        dgvRow.Cells(3).Value = clsExtended.FormatNumber(dgvRow.Cells(3).Value, True)
                                        'Forex Import Rate
                                        dgvRow.Cells(4).Value = .Item("Forex_ImportRate")
                                        'Debit Value
                                        dgvRow.Cells(5).Value = clsExtended.FormatNumber(.Item("Debit") * CDbl(dgvRow.Cells(4).Value), False)
                                        'Credit Value
                                        dgvRow.Cells(6).Value = clsExtended.FormatNumber(.Item("Credit") * CDbl(dgvRow.Cells(4).Value), False)
                                        dgvRow.Cells(7).Value = .Item("Type")
                                        dgvRow.Cells(7).Tag = .Item("Type")
                                        dgvRow.Cells(8).Value = .Item("COA_LevelOne_Code")
                                        dgvRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                    End With
                                Next
                                ' Clears any selection left by the fallback load.
                                dgvImportedTB.ClearSelection()
                            End If
                        End With
                    End If
                End With

            End If

            'Get Avr Rate and Closing Rate
            Dim drRateRows As DataRow()
            ' dtsTemp holds the fallback result if the fallback ran, and otherwise the reserve
            ' result.
            If dtsTemp.Tables.Count > 0 Then
                drRateRows = dtsTemp.Tables(0).Select("Type = 'BS'")
                If drRateRows.Length > 0 Then 'BS type
                    ' Only the first BS row's Forex_ImportRate is used as the closing rate. With
                    ' no BS row, the box keeps its current text.
                    numTBClosingRate.Text = drRateRows(0).Item("Forex_ImportRate")
                    clsExtend.gf_NumBoxFormatNumber(numTBClosingRate, numTBClosingRate.DecimalPoint, True)
                End If
                drRateRows = dtsTemp.Tables(0).Select("Type = 'PL'")
                If drRateRows.Length > 0 Then 'PL type
                    ' Likewise, the first PL row gives the average rate, and the box is left
                    ' unchanged when no PL row exists.
                    numTBAvrRate.Text = drRateRows(0).Item("Forex_ImportRate")
                    clsExtend.gf_NumBoxFormatNumber(numTBAvrRate, numTBAvrRate.DecimalPoint, True)
                End If
            End If

            ' Manual row entry is turned on only after the load has finished.
            dgvImportedTB.AllowUserToAddRows = True

            Return True

        Catch ex As Exception
            ' The exception is handed to the shared error handler, and False tells the caller that
            ' loading did not finish.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

End Class
