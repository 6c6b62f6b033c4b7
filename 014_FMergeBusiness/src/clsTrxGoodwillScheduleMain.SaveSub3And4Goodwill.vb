' Writes the detail lines of one goodwill record through the Finproc_Trx_Goodwill_Detail_Insert
' stored procedure, with one call for each grid row that carries a nonzero amount. Each routine
' builds a single set of nine SqlParameter objects. It overwrites every value before each call, so
' all lines share the caller's goodwill code and date, while the group label, account and amounts
' change per row. Entry grids supply separate debit and credit columns plus a rate. Result grids
' supply one signed Amount that is split into a debit or a credit at rate 1. Any exception is
' rethrown unchanged to the caller.
Imports DrateTix.FMerge_DataGridViewEntry
Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports DrateTix
Imports DrateTix.Control

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' Writes every row of dgTB under the caller's label, then every row of dgResult under the
    ''' fixed label "Result", in that order. None of the ByRef arguments is reassigned, so the
    ''' caller sees them unchanged. Each line is inserted by a separate call, and nothing in this
    ''' routine removes lines already written if a later call throws.
    ''' </summary>
    Private Sub gf_SaveSub3Goodwill(ByRef sFinGoodwillCode As Integer, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, _
                              ByRef Remarks As String, ByRef sType As String)
        Try
            ' These parameter objects are created once and passed to every insert below. The
            ' declared types and sizes apply to all rows; for example, the group label is sent as
            ' NVarChar of size 100 and the date as DateTime.
            Dim prmFinGoodwillCode As New SqlClient.SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmFin_GoodwillGroup As New SqlClient.SqlParameter("@Fin_GoodwillGroup", SqlDbType.DateTime)
            Dim prmFin_GoodwillGroupType As New SqlClient.SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            Dim prmFinCOACode As New SqlClient.SqlParameter("@FinCOACode", SqlDbType.Int)
            Dim prmDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            Dim prmCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Float)
            Dim prmForex_Rate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim prmForex_Debit As New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim prmForex_Credit As New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)

            Dim strStoredProcedureDetail As String = "Finproc_Trx_Goodwill_Detail_Insert"
            With dgTB
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        ' Every parameter value is reassigned on each pass before the call, so no
                        ' value from one row can carry into the next insert. A parameter added to
                        ' this call would need the same per-row assignment in each loop.
                        prmFinGoodwillCode.Value = sFinGoodwillCode
                        prmFin_GoodwillGroup.Value = dtDate.Value
                        ' IIf evaluates both arguments and picks one: a non-empty sType is stored,
                        ' otherwise Remarks. For example, sType "" with Remarks "Adj" stores
                        ' "Adj".
                        prmFin_GoodwillGroupType.Value = IIf(Not sType = "", sType, Remarks)

                        ' The account code is read from the cell's Tag, not from its displayed
                        ' Value.
                        prmFinCOACode.Value = .Rows(intCount).Cells("Fin_COA_Code").Tag
                        ' @Debit and @Credit take the grid's Forex_Debit and Forex_Credit columns,
                        ' while @Forex_Debit and @Forex_Credit below take the Debit and Credit
                        ' columns.
                        prmDebit.Value = IsDBNumberNull(.Rows(intCount).Cells("Forex_Debit").Value)
                        prmCredit.Value = IsDBNumberNull(.Rows(intCount).Cells("Forex_Credit").Value)
                        ' The rate cell's value is passed as it stands, without the IsDBNumberNull
                        ' conversion used for the amounts.
                        prmForex_Rate.Value = .Rows(intCount).Cells("Rate").Value
                        prmForex_Debit.Value = IsDBNumberNull(.Rows(intCount).Cells("Debit").Value)
                        prmForex_Credit.Value = IsDBNumberNull(.Rows(intCount).Cells("Credit").Value)

                        ' A row is written only if the Debit or Credit column gives a nonzero
                        ' value through IsDBNumberNull. These are the columns that feed the
                        ' @Forex_ parameters, so a row with Debit 0, Credit 0 and Forex_Debit 5
                        ' writes nothing.
                        If Not IsDBNumberNull(.Rows(intCount).Cells("Debit").Value) = 0 Or Not IsDBNumberNull(.Rows(intCount).Cells("Credit").Value) = 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureDetail, _
                                    prmFinGoodwillCode,
                                    prmFin_GoodwillGroup, prmFin_GoodwillGroupType, prmFinCOACode, _
                                    prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, Nothing)
                        End If
                    Next
                End If
            End With

            ' Result rows carry a single signed Amount, and each one is stored as either a debit
            ' or a credit, never both.
            With dgResult
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        prmFinGoodwillCode.Value = sFinGoodwillCode
                        prmFin_GoodwillGroup.Value = dtDate.Value
                        ' Every result row gets the label "Result", whatever sType or Remarks
                        ' hold.
                        prmFin_GoodwillGroupType.Value = "Result"

                        ' This grid's account column is named FinCOACode, unlike Fin_COA_Code in
                        ' the entry grid, and the code again comes from the cell's Tag.
                        prmFinCOACode.Value = .Rows(intCount).Cells("FinCOACode").Tag
                        ' Because the rate is fixed at 1, the plain and forex amounts set below
                        ' are always equal.
                        prmForex_Rate.Value = 1

                        ' The sign picks the side. Amount 300 gives Debit 300 and Credit 0, and
                        ' Amount -250 gives Debit 0 and Credit 250 after the multiplication by -1.
                        If IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) > 0 Then
                            prmDebit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value)
                            prmCredit.Value = 0
                            prmForex_Debit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value)
                            prmForex_Credit.Value = 0
                        Else
                            ' Zero and negative amounts both land here. A zero amount gives Credit
                            ' 0 but is then skipped by the check below.
                            prmDebit.Value = 0
                            prmCredit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) * -1
                            prmForex_Debit.Value = 0
                            prmForex_Credit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) * -1
                        End If

                        ' Only rows with a nonzero Amount are inserted, so empty result rows leave
                        ' no zero lines behind.
                        If Not IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) = 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureDetail, _
                                    prmFinGoodwillCode,
                                    prmFin_GoodwillGroup, prmFin_GoodwillGroupType, prmFinCOACode, _
                                    prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, Nothing)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Throw with no argument rethrows the same exception and keeps its original stack
            ' trace; the Catch adds no handling of its own.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the Sub3 routine but writes five grids in a fixed order: dgTB,
    ''' dgTB2 and dgTB3, each under its own label (sType, sType2, sType3, each falling back to
    ''' Remarks when empty), then dgResult3 and dgResult4 under "Result". All lines share
    ''' sFinGoodwillCode and the date from dtDate.
    ''' </summary>
    Private Sub gf_SaveSub4Goodwill(ByRef sFinGoodwillCode As Integer, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult4 As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, _
                            ByRef Remarks As String, ByRef sType As String, ByRef sType2 As String, ByRef sType3 As String)
        Try
            ' One parameter set serves all five grids, and every value is overwritten per row
            ' before each call.
            Dim prmFinGoodwillCode As New SqlClient.SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmFin_GoodwillGroup As New SqlClient.SqlParameter("@Fin_GoodwillGroup", SqlDbType.DateTime)
            Dim prmFin_GoodwillGroupType As New SqlClient.SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            Dim prmFinCOACode As New SqlClient.SqlParameter("@FinCOACode", SqlDbType.Int)
            Dim prmDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            Dim prmCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Float)
            Dim prmForex_Rate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim prmForex_Debit As New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim prmForex_Credit As New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)

            Dim strStoredProcedureDetail As String = "Finproc_Trx_Goodwill_Detail_Insert"
            With dgTB
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        prmFinGoodwillCode.Value = sFinGoodwillCode
                        prmFin_GoodwillGroup.Value = dtDate.Value
                        ' The first entry grid is labelled from sType, or from Remarks when sType
                        ' is "".
                        prmFin_GoodwillGroupType.Value = IIf(Not sType = "", sType, Remarks)

                        ' As in the other entry grids, the account code comes from the
                        ' Fin_COA_Code cell's Tag.
                        prmFinCOACode.Value = .Rows(intCount).Cells("Fin_COA_Code").Tag
                        prmDebit.Value = IsDBNumberNull(.Rows(intCount).Cells("Forex_Debit").Value)
                        prmCredit.Value = IsDBNumberNull(.Rows(intCount).Cells("Forex_Credit").Value)
                        prmForex_Rate.Value = .Rows(intCount).Cells("Rate").Value
                        prmForex_Debit.Value = IsDBNumberNull(.Rows(intCount).Cells("Debit").Value)
                        prmForex_Credit.Value = IsDBNumberNull(.Rows(intCount).Cells("Credit").Value)

                        ' The row is skipped when both the Debit and Credit columns give 0, even
                        ' if the Forex_ columns hold amounts.
                        If Not IsDBNumberNull(.Rows(intCount).Cells("Debit").Value) = 0 Or Not IsDBNumberNull(.Rows(intCount).Cells("Credit").Value) = 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureDetail, _
                                    prmFinGoodwillCode,
                                    prmFin_GoodwillGroup, prmFin_GoodwillGroupType, prmFinCOACode, _
                                    prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, Nothing)
                        End If
                    Next
                End If
            End With

            ' The second entry grid is read with the same column names as the first, so its layout
            ' must match.
            With dgTB2
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        prmFinGoodwillCode.Value = sFinGoodwillCode
                        prmFin_GoodwillGroup.Value = dtDate.Value
                        ' sType2 labels these rows. An empty sType2 falls back to Remarks, so two
                        ' grids can end up sharing one label.
                        prmFin_GoodwillGroupType.Value = IIf(Not sType2 = "", sType2, Remarks)

                        prmFinCOACode.Value = .Rows(intCount).Cells("Fin_COA_Code").Tag
                        prmDebit.Value = IsDBNumberNull(.Rows(intCount).Cells("Forex_Debit").Value)
                        prmCredit.Value = IsDBNumberNull(.Rows(intCount).Cells("Forex_Credit").Value)
                        prmForex_Rate.Value = .Rows(intCount).Cells("Rate").Value
                        prmForex_Debit.Value = IsDBNumberNull(.Rows(intCount).Cells("Debit").Value)
                        prmForex_Credit.Value = IsDBNumberNull(.Rows(intCount).Cells("Credit").Value)

                        If Not IsDBNumberNull(.Rows(intCount).Cells("Debit").Value) = 0 Or Not IsDBNumberNull(.Rows(intCount).Cells("Credit").Value) = 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureDetail, _
                                    prmFinGoodwillCode,
                                    prmFin_GoodwillGroup, prmFin_GoodwillGroupType, prmFinCOACode, _
                                    prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, Nothing)
                        End If
                    Next
                End If
            End With

            ' The third entry grid is read with the same columns and filter as the first two.
            With dgTB3
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        prmFinGoodwillCode.Value = sFinGoodwillCode
                        prmFin_GoodwillGroup.Value = dtDate.Value
                        ' sType3 labels these rows, again with Remarks as the fallback for "".
                        prmFin_GoodwillGroupType.Value = IIf(Not sType3 = "", sType3, Remarks)

                        prmFinCOACode.Value = .Rows(intCount).Cells("Fin_COA_Code").Tag
                        prmDebit.Value = IsDBNumberNull(.Rows(intCount).Cells("Forex_Debit").Value)
                        prmCredit.Value = IsDBNumberNull(.Rows(intCount).Cells("Forex_Credit").Value)
                        prmForex_Rate.Value = .Rows(intCount).Cells("Rate").Value
                        prmForex_Debit.Value = IsDBNumberNull(.Rows(intCount).Cells("Debit").Value)
                        prmForex_Credit.Value = IsDBNumberNull(.Rows(intCount).Cells("Credit").Value)

                        If Not IsDBNumberNull(.Rows(intCount).Cells("Debit").Value) = 0 Or Not IsDBNumberNull(.Rows(intCount).Cells("Credit").Value) = 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureDetail, _
                                    prmFinGoodwillCode,
                                    prmFin_GoodwillGroup, prmFin_GoodwillGroupType, prmFinCOACode, _
                                    prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, Nothing)
                        End If
                    Next
                End If
            End With

            ' The first result grid follows the same Amount sign split as in the Sub3 routine,
            ' with its rows labelled "Result".
            With dgResult3
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        prmFinGoodwillCode.Value = sFinGoodwillCode
                        prmFin_GoodwillGroup.Value = dtDate.Value
                        ' dgResult3 and dgResult4 rows get the same "Result" label, so the stored
                        ' lines do not show which result grid they came from.
                        prmFin_GoodwillGroupType.Value = "Result"

                        prmFinCOACode.Value = .Rows(intCount).Cells("FinCOACode").Tag
                        prmForex_Rate.Value = 1

                        ' Amount 120 is stored as Debit 120 at rate 1, and Amount -40 as Credit
                        ' 40.
                        If IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) > 0 Then
                            prmDebit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value)
                            prmCredit.Value = 0
                            prmForex_Debit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value)
                            prmForex_Credit.Value = 0
                        Else
                            prmDebit.Value = 0
                            prmCredit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) * -1
                            prmForex_Debit.Value = 0
                            prmForex_Credit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) * -1
                        End If

                        ' Rows whose Amount is 0 are skipped.
                        If Not IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) = 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureDetail, _
                                    prmFinGoodwillCode,
                                    prmFin_GoodwillGroup, prmFin_GoodwillGroupType, prmFinCOACode, _
                                    prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, Nothing)
                        End If
                    Next
                End If
            End With

            ' The second result grid is written last, after all three entry grids and the first
            ' result grid.
            With dgResult4
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        prmFinGoodwillCode.Value = sFinGoodwillCode
                        prmFin_GoodwillGroup.Value = dtDate.Value
                        prmFin_GoodwillGroupType.Value = "Result"

                        prmFinCOACode.Value = .Rows(intCount).Cells("FinCOACode").Tag
                        prmForex_Rate.Value = 1

                        ' Amount 75.5 stores Debit and Forex_Debit 75.5, and Amount -10 stores
                        ' Credit and Forex_Credit 10.
                        If IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) > 0 Then
                            prmDebit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value)
                            prmCredit.Value = 0
                            prmForex_Debit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value)
                            prmForex_Credit.Value = 0
                        Else
                            prmDebit.Value = 0
                            prmCredit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) * -1
                            prmForex_Debit.Value = 0
                            prmForex_Credit.Value = IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) * -1
                        End If

                        ' A zero Amount writes nothing, so a result grid with only zero rows adds
                        ' no lines.
                        If Not IsDBNumberNull(.Rows(intCount).Cells("Amount").Value) = 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedureDetail, _
                                    prmFinGoodwillCode,
                                    prmFin_GoodwillGroup, prmFin_GoodwillGroupType, prmFinCOACode, _
                                    prmDebit, prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, Nothing)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' The exception is rethrown unchanged, and any lines inserted from earlier grids in
            ' this call are left in place by this routine.
            Throw
        End Try
    End Sub
End Class
