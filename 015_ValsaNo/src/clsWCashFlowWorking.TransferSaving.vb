' Writes the rows of six cash-flow working grids to the database, each through its own stored
' procedure, tagged with the working code the caller passes in. Every function builds its
' SqlParameter objects once and walks the grid rows in order. It skips rows whose key cells carry
' empty tags, fills the parameters from each kept row and runs the procedure once for that row.
' Transfer grids carry a debit and a credit account, while non-cash grids carry one account. The
' functions share no state; each returns True unless an exception is raised, in which case it
' reports the error and returns False.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsSystem
Imports RalviRel.clsFunctions
Imports RalviRel.clsTrace
Imports RalviRel.clsValidate
Imports DrateTix.FMerge_DataGridViewEntry

Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Sends one insert per usable row of the transfer group grid. The result starts as True and
    ''' only the Catch turns it False, so an empty grid, or one whose rows are all skipped, still
    ''' reports success with nothing written.
    ''' </summary>
    Private Function pf_SaveTransferGroup(ByRef sFin_CashFlow_Working_Code As String, ByRef dgCFTrf1Top As DrateTix.FMerge_DataGridViewEntry) As Boolean
        pf_SaveTransferGroup = True
        Try
            ' The procedure name is fixed per function; every other saver in this class follows
            ' this same shape with its own procedure and columns.
            Dim sSPName = "Finproc_Trx_CashFlow_Working_Transfer_GroupInsert"

            ' Parameters are built once, outside the loop, and reused for every row. Each call
            ' below reassigns all five values first, so no value from an earlier row is sent
            ' again. A parameter added here must also be set inside the row branch for the same
            ' reason.
            Dim oPara_Fin_CashFlow_Working_Code As New SqlClient.SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim oPara_SubGroupCode As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim oPara_DrFin_COA_Code As New SqlClient.SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            Dim oPara_CrFin_COA_Code As New SqlClient.SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            Dim oPara_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            With dgCFTrf1Top
                ' With no rows the loop is skipped and the function returns True.
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' In VB, Not binds looser than =, so each test reads Not (IsDBStrNull(tag)
                        ' = ""). A row is kept only when all three key tags yield a non-empty
                        ' string, and because And does not short-circuit, all three cells are
                        ' read. Example: among three rows where the second has a blank CrAccCode
                        ' tag, only rows one and three are saved, giving two procedure calls.
                        If Not IsDBStrNull(.Rows(i).Cells("SubGroup").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) = "" Then
                            ' The caller's working code is a String placed in an Int parameter; a
                            ' value that cannot become an integer fails when the command runs and
                            ' falls into the Catch.
                            oPara_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            ' Codes come from each cell's Tag, not its displayed Value, so the key
                            ' must be stored in Tag for the row to be saved at all.
                            oPara_SubGroupCode.Value = .Rows(i).Cells("SubGroup").Tag
                            oPara_DrFin_COA_Code.Value = .Rows(i).Cells("DrAccCode").Tag
                            oPara_CrFin_COA_Code.Value = .Rows(i).Cells("CrAccCode").Tag
                            ' The amount is the only figure in this grid taken from a cell Value;
                            ' it passes through IsDBNumberNull before binding.
                            oPara_Amount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            ' There is one call per kept row, in grid order, with the same
                            ' parameter objects each time. Nothing here undoes calls made for
                            ' earlier rows: if row three throws, rows one and two have already
                            ' been sent while the function returns False.
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName,
                                                      New SqlClient.SqlParameter() _
                                                      {oPara_Fin_CashFlow_Working_Code, _
                                                       oPara_SubGroupCode, _
                                                       oPara_DrFin_COA_Code, _
                                                       oPara_CrFin_COA_Code, _
                                                       oPara_Amount _
                                                      })
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Any failure, from a bad tag value to the procedure call itself, ends the loop at
            ' that row, and the remaining rows are not attempted.
            pf_SaveTransferGroup = False
            ' The exception is handed to the shared error handler rather than rethrown, so callers
            ' learn of the failure only through the False result.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves the transfer entity grid the same way as the group saver, but keys each row by an
    ''' entity code instead of a sub-group and sends seven figures per row rather than one.
    ''' </summary>
    Private Function pf_SaveTransferEntity(ByRef sFin_CashFlow_Working_Code As String, ByRef dgCFTrf2Top As DrateTix.FMerge_DataGridViewEntry) As Boolean
        pf_SaveTransferEntity = True
        Try
            Dim sSPName = "Finproc_Trx_CashFlow_Working_Transfer_EntityInsert"

            Dim oPara_Fin_CashFlow_Working_Code As New SqlClient.SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim oPara_EntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim oPara_DrFin_COA_Code As New SqlClient.SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            Dim oPara_CrFin_COA_Code As New SqlClient.SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            Dim oPara_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)
            ' Three forex parameters are named differently from their grid columns: @Forex_Rate
            ' takes Rate, @Forex_Amount takes LocalAmount and @ForexDifferent takes Forex. Keep
            ' this mapping in step with the procedure when renaming either side.
            Dim oPara_Forex_Rate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim oPara_Forex_Amount As New SqlClient.SqlParameter("@Forex_Amount", SqlDbType.Decimal)
            Dim oPara_ForexDifferent As New SqlClient.SqlParameter("@ForexDifferent", SqlDbType.Decimal)
            Dim oPara_EquityRate As New SqlClient.SqlParameter("@EquityRate", SqlDbType.Decimal)
            Dim oPara_EquityAmount As New SqlClient.SqlParameter("@EquityAmount", SqlDbType.Decimal)
            Dim oPara_EquityForex As New SqlClient.SqlParameter("@EquityForex", SqlDbType.Decimal)

            With dgCFTrf2Top
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' A row needs non-empty Entity, DrAccCode and CrAccCode tags. The numeric
                        ' columns are not checked, so a row whose figures are blank is still
                        ' saved.
                        If Not IsDBStrNull(.Rows(i).Cells("Entity").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) = "" Then
                            oPara_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            oPara_EntityCode.Value = .Rows(i).Cells("Entity").Tag
                            oPara_DrFin_COA_Code.Value = .Rows(i).Cells("DrAccCode").Tag
                            oPara_CrFin_COA_Code.Value = .Rows(i).Cells("CrAccCode").Tag
                            oPara_Amount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            ' Every decimal goes through IsDBNumberNull, so all seven figures are
                            ' bound the same way whichever cells the user filled.
                            oPara_Forex_Rate.Value = IsDBNumberNull(.Rows(i).Cells("Rate").Value)
                            oPara_Forex_Amount.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value)
                            oPara_ForexDifferent.Value = IsDBNumberNull(.Rows(i).Cells("Forex").Value)
                            oPara_EquityRate.Value = IsDBNumberNull(.Rows(i).Cells("EquityRate").Value)
                            oPara_EquityAmount.Value = IsDBNumberNull(.Rows(i).Cells("EquityAmount").Value)
                            oPara_EquityForex.Value = IsDBNumberNull(.Rows(i).Cells("EquityForex").Value)

                            ' All eleven parameters are reassigned above before this call, which
                            ' keeps the reused objects from carrying a previous row's figures.
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName,
                                                      New SqlClient.SqlParameter() _
                                                      {oPara_Fin_CashFlow_Working_Code, _
                                                       oPara_EntityCode, _
                                                       oPara_DrFin_COA_Code, _
                                                       oPara_CrFin_COA_Code, _
                                                       oPara_Amount, _
                                                       oPara_Forex_Rate, _
                                                       oPara_Forex_Amount, _
                                                       oPara_ForexDifferent, _
                                                       oPara_EquityRate, _
                                                       oPara_EquityAmount, _
                                                       oPara_EquityForex _
                                                      })
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' As in the other savers, a False result can follow after earlier rows have already
            ' been sent.
            pf_SaveTransferEntity = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Applies the transfer group saver's logic to the extra transfer group grid and its own insert
    ''' procedure; the row filter and the columns read are identical.
    ''' </summary>
    Private Function pf_SaveTransferExtraGroup(ByRef sFin_CashFlow_Working_Code As String, ByRef dgCFTrf3Top As DrateTix.FMerge_DataGridViewEntry) As Boolean
        pf_SaveTransferExtraGroup = True
        Try
            Dim sSPName = "Finproc_Trx_CashFlow_Working_Transfer_Extra_GroupInsert"

            Dim oPara_Fin_CashFlow_Working_Code As New SqlClient.SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim oPara_SubGroupCode As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim oPara_DrFin_COA_Code As New SqlClient.SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            Dim oPara_CrFin_COA_Code As New SqlClient.SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            Dim oPara_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            With dgCFTrf3Top
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' Kept rows need SubGroup, DrAccCode and CrAccCode tags; any other row is
                        ' skipped with no message to the user.
                        If Not IsDBStrNull(.Rows(i).Cells("SubGroup").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) = "" Then
                            oPara_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            oPara_SubGroupCode.Value = .Rows(i).Cells("SubGroup").Tag
                            oPara_DrFin_COA_Code.Value = .Rows(i).Cells("DrAccCode").Tag
                            oPara_CrFin_COA_Code.Value = .Rows(i).Cells("CrAccCode").Tag
                            oPara_Amount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName,
                                                      New SqlClient.SqlParameter() _
                                                      {oPara_Fin_CashFlow_Working_Code, _
                                                       oPara_SubGroupCode, _
                                                       oPara_DrFin_COA_Code, _
                                                       oPara_CrFin_COA_Code, _
                                                       oPara_Amount _
                                                      })
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Failure stops the loop at the failing row; earlier inserts stay sent.
            pf_SaveTransferExtraGroup = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Mirrors the transfer entity saver for the extra entity grid, with the same
    ''' column-to-parameter mapping for the forex and equity figures.
    ''' </summary>
    Private Function pf_SaveTransferExtraEntity(ByRef sFin_CashFlow_Working_Code As String, ByRef dgCFTrf3Bottom As DrateTix.FMerge_DataGridViewEntry) As Boolean
        pf_SaveTransferExtraEntity = True
        Try
            Dim sSPName = "Finproc_Trx_CashFlow_Working_Transfer_Extra_EntityInsert"

            Dim oPara_Fin_CashFlow_Working_Code As New SqlClient.SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim oPara_EntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim oPara_DrFin_COA_Code As New SqlClient.SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            Dim oPara_CrFin_COA_Code As New SqlClient.SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            Dim oPara_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)
            Dim oPara_Forex_Rate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim oPara_Forex_Amount As New SqlClient.SqlParameter("@Forex_Amount", SqlDbType.Decimal)
            Dim oPara_ForexDifferent As New SqlClient.SqlParameter("@ForexDifferent", SqlDbType.Decimal)
            Dim oPara_EquityRate As New SqlClient.SqlParameter("@EquityRate", SqlDbType.Decimal)
            Dim oPara_EquityAmount As New SqlClient.SqlParameter("@EquityAmount", SqlDbType.Decimal)
            Dim oPara_EquityForex As New SqlClient.SqlParameter("@EquityForex", SqlDbType.Decimal)

            With dgCFTrf3Bottom
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' Same three-tag filter as the entity saver: Entity, DrAccCode and
                        ' CrAccCode must all be non-empty.
                        If Not IsDBStrNull(.Rows(i).Cells("Entity").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) = "" Then
                            oPara_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            oPara_EntityCode.Value = .Rows(i).Cells("Entity").Tag
                            oPara_DrFin_COA_Code.Value = .Rows(i).Cells("DrAccCode").Tag
                            oPara_CrFin_COA_Code.Value = .Rows(i).Cells("CrAccCode").Tag
                            oPara_Amount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            oPara_Forex_Rate.Value = IsDBNumberNull(.Rows(i).Cells("Rate").Value)
                            oPara_Forex_Amount.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value)
                            ' The Forex column feeds @ForexDifferent, as in the entity saver
                            ' above.
                            oPara_ForexDifferent.Value = IsDBNumberNull(.Rows(i).Cells("Forex").Value)
                            oPara_EquityRate.Value = IsDBNumberNull(.Rows(i).Cells("EquityRate").Value)
                            oPara_EquityAmount.Value = IsDBNumberNull(.Rows(i).Cells("EquityAmount").Value)
                            oPara_EquityForex.Value = IsDBNumberNull(.Rows(i).Cells("EquityForex").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName,
                                                      New SqlClient.SqlParameter() _
                                                      {oPara_Fin_CashFlow_Working_Code, _
                                                       oPara_EntityCode, _
                                                       oPara_DrFin_COA_Code, _
                                                       oPara_CrFin_COA_Code, _
                                                       oPara_Amount, _
                                                       oPara_Forex_Rate, _
                                                       oPara_Forex_Amount, _
                                                       oPara_ForexDifferent, _
                                                       oPara_EquityRate, _
                                                       oPara_EquityAmount, _
                                                       oPara_EquityForex _
                                                      })
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' The handler reports the error; the caller sees only False.
            pf_SaveTransferExtraEntity = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Function pf_SaveNonCashGroup(ByRef sFin_CashFlow_Working_Code As String, ByRef dgCFNonCash1 As DrateTix.FMerge_DataGridViewEntry) As Boolean
        pf_SaveNonCashGroup = True
        Try
            Dim sSPName = "Finproc_Trx_CashFlow_Working_NonCash_GroupInsert"

            Dim oPara_Fin_CashFlow_Working_Code As New SqlClient.SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim oPara_SubGroupCode As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim oPara_Fin_COA_Code As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim oPara_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            With dgCFNonCash1
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' Example: a row with SubGroup and AccCode tags set but an empty Amount
                        ' cell still qualifies, and its amount is whatever IsDBNumberNull returns
                        ' for that cell.
                        If Not IsDBStrNull(.Rows(i).Cells("SubGroup").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("AccCode").Tag) = "" Then
                            oPara_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            oPara_SubGroupCode.Value = .Rows(i).Cells("SubGroup").Tag
                            oPara_Fin_COA_Code.Value = .Rows(i).Cells("AccCode").Tag
                            oPara_Amount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName,
                                                      New SqlClient.SqlParameter() _
                                                      {oPara_Fin_CashFlow_Working_Code, _
                                                       oPara_SubGroupCode, _
                                                       oPara_Fin_COA_Code, _
                                                       oPara_Amount _
                                                      })
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Rows before the failing one have already been sent when False is returned.
            pf_SaveNonCashGroup = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' The entity counterpart of the non-cash group saver has the same four-parameter shape, with
    ''' EntityCode in place of SubGroupCode.
    ''' </summary>
    Private Function pf_SaveNonCashEntity(ByRef sFin_CashFlow_Working_Code As String, ByRef dgCFNonCash2 As DrateTix.FMerge_DataGridViewEntry) As Boolean
        pf_SaveNonCashEntity = True
        Try
            Dim sSPName = "Finproc_Trx_CashFlow_Working_NonCash_EntityInsert"

            Dim oPara_Fin_CashFlow_Working_Code As New SqlClient.SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            Dim oPara_EntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim oPara_Fin_COA_Code As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim oPara_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            With dgCFNonCash2
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' Only Entity and AccCode tags are tested; the Amount cell never causes a
                        ' row to be skipped.
                        If Not IsDBStrNull(.Rows(i).Cells("Entity").Tag) = "" And _
                           Not IsDBStrNull(.Rows(i).Cells("AccCode").Tag) = "" Then
                            oPara_Fin_CashFlow_Working_Code.Value = sFin_CashFlow_Working_Code
                            oPara_EntityCode.Value = .Rows(i).Cells("Entity").Tag
                            oPara_Fin_COA_Code.Value = .Rows(i).Cells("AccCode").Tag
                            oPara_Amount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            ' Called once per kept row, in grid order, with the four reused
                            ' parameters.
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName,
                                                      New SqlClient.SqlParameter() _
                                                      {oPara_Fin_CashFlow_Working_Code, _
                                                       oPara_EntityCode, _
                                                       oPara_Fin_COA_Code, _
                                                       oPara_Amount _
                                                      })
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' As elsewhere, a False result here leaves the calls for earlier rows in place.
            pf_SaveNonCashEntity = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
