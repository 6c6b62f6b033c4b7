' Works out cash flow statement amounts (non-cash income and expenditure, minority interest
' acquisition and disposal, and weighted-average non-cash forex) by calling stored procedures with
' the company code, the period, and either a single entity or the entities under a group. For a
' group, gf_RetrieveEntityHierachy fetches the group's entity hierarchy and pf_GetInClause
' flattens its EntityID column into a comma-separated list. Without a group, the entity lookup's
' main code is sent instead. gf_DataImport_On_Forex runs the forex reconciliation first, then adds
' one weighted-average amount per distinct account in the non-cash grid, then formats the boxes
' and totals them through gf_ComputeTotalForex. With Option Strict Off, lookup text such as period
' and account codes is assigned straight to integer parameters and converted implicitly.
Option Strict Off
Option Explicit On

Imports FMergeControl
Imports DrateTix
Imports MelbeTor
Imports FMergeSecurity

Imports System.Math
Imports System.Data.SqlClient


Partial Public Class clsCashFlowStatement
    Inherits clsData

    ''' <summary>
    ''' Returns the non-cash income or expenditure total for one chart-of-accounts code across the
    ''' selected entity scope, read from the procedure's output parameter.
    ''' </summary>
    Public Function gf_NonCashIncomeExpenditureAmount( _
                    ByRef sFinCOACode As String, _
                     ByRef cboPeriod As FMerge_LookUp, _
                     ByRef cboGroup As FMerge_LookUp, _
                     ByRef cboEntity As FMerge_LookUp) As Decimal

        Try
            Dim lDataset As DataSet
            Dim lParam1 As SqlParameter
            Dim lParam2 As SqlParameter
            Dim lParam3 As SqlParameter
            Dim lParam4 As SqlParameter
            Dim lParam5 As SqlParameter
            Dim lParam6 As SqlParameter
            Dim sInClause As String
            Dim sStoredProcedure As String

            sStoredProcedure = "Finproc_Trx_CashFlow_RetrieveNonCashIncomeExpenditureAmount"

            ' A non-blank group takes priority over the entity lookup. The same test also sets
            ' @IsGroup below, so the list and the flag always agree.
            If cboGroup.Text.Trim() <> "" Then
                '    'get Group Child
                lDataset = Me.gf_RetrieveEntityHierachy(cboGroup, cboPeriod.Text("Fin_Period_Code"))
                ' The hierarchy call has no handler of its own, so a database failure there lands
                ' in this function's Catch and the result becomes 0.
                sInClause = Me.pf_GetInClause(lDataset)
            Else
                sInClause = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            lParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParam2 = New SqlParameter("@Period", SqlDbType.Int)
            lParam3 = New SqlParameter("@FinCOACode", SqlDbType.Int)
            lParam4 = New SqlParameter("@IsGroup", SqlDbType.Bit)
            ' 4000 characters bounds the entity list for large groups; a longer list will not fit
            ' in this parameter.
            lParam5 = New SqlParameter("@InClause", SqlDbType.NVarChar, 4000)
            lParam6 = New SqlParameter("@Total_NonCashInComeExpenditure", SqlDbType.Decimal)

            lParam1.Value = gCompanyCode
            lParam2.Value = cboPeriod.Text("Fin_Period_Code")
            lParam3.Value = sFinCOACode
            If cboGroup.Text.Trim() = "" Then
                lParam4.Value = False
            Else
                lParam4.Value = True
            End If
            lParam5.Value = sInClause

            ' Only this parameter is read back. The procedure's result sets, if any, are not used.
            lParam6.Direction = ParameterDirection.Output

            Call gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, lParam1, lParam2, lParam3, lParam4, lParam5, lParam6)
            gf_NonCashIncomeExpenditureAmount = IsDBNumberNull(lParam6.Value)

        Catch ex As Exception
            ' The error is reported and the function still returns 0, so a caller cannot tell a
            ' failure from a genuine zero amount.
            gclsError.gf_ErrorHandler(ex, True)
            gf_NonCashIncomeExpenditureAmount = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the minority interest acquisition/disposal amount for one cash flow extra code. Code
    ''' "11" is answered from the profit-and-loss procedure, and every other code from the
    ''' sub-category-aware procedure.
    ''' </summary>
    Public Function gf_MIAcqDispAmount(ByRef sFinCashFlowExtraCode As String, _
                                       ByRef cboPeriod As FMerge_LookUp, _
                                       ByRef cboGroup As FMerge_LookUp, _
                                       ByRef cboEntity As FMerge_LookUp, _
                                       ByRef cboSubCat As FMerge_LookUp) As Decimal

        Try
            Dim lDataset As DataSet

            Dim lParam1 As SqlParameter
            Dim lParam2 As SqlParameter
            Dim lParam3 As SqlParameter
            Dim lParam4 As SqlParameter
            Dim lParam5 As SqlParameter
            Dim lParam6 As SqlParameter
            Dim lParam7 As SqlParameter
            Dim lParam8 As SqlParameter
            Dim lParam9 As SqlParameter

            Dim sInClause As String
            Dim sStoredProcedure As String


            ' The comparison is on the string "11". For this code the sub-category lookup and the
            ' in-clause are not used at all.
            If sFinCashFlowExtraCode = "11" Then
                gf_MIAcqDispAmount = gf_MIAcqDispPLAmount(cboPeriod, cboGroup, cboEntity)
            Else
                ' The result is preset to 0 so that it is defined before the procedure call
                ' overwrites it.
                gf_MIAcqDispAmount = 0
                sStoredProcedure = "Finproc_Trx_CashFlow_RetrieveMIAcqDispAmount"

                If cboGroup.Text.Trim() <> "" Then
                    '    'get Group Child
                    lDataset = Me.gf_RetrieveEntityHierachy(cboGroup, cboPeriod.Text("Fin_Period_Code"))
                    sInClause = Me.pf_GetInClause(lDataset)
                Else
                    sInClause = cboEntity.Text("Fin_Entity_Main_Code")
                End If

                lParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
                lParam2 = New SqlParameter("@Period", SqlDbType.Int)
                lParam3 = New SqlParameter("@FinCashFlowExtraCode", SqlDbType.Int)
                lParam4 = New SqlParameter("@IsGroup", SqlDbType.Bit)
                lParam5 = New SqlParameter("@InClause", SqlDbType.NVarChar, 4000)
                lParam6 = New SqlParameter("@FinSubCategoryCode", SqlDbType.Int)
                lParam7 = New SqlParameter("@fromOtherOption", SqlDbType.Int)
                lParam8 = New SqlParameter("@OptionType", SqlDbType.Int)
                ' The output is declared Float while the function returns Decimal; the conversion
                ' happens implicitly under Option Strict Off.
                lParam9 = New SqlParameter("@Total_MIAcqDisp", SqlDbType.Float)

                lParam1.Value = gCompanyCode
                lParam2.Value = cboPeriod.Text("Fin_Period_Code")
                lParam3.Value = sFinCashFlowExtraCode
                If cboGroup.Text.Trim() = "" Then
                    lParam4.Value = False
                Else
                    lParam4.Value = True
                End If
                lParam5.Value = sInClause
                lParam6.Value = cboSubCat.Text("Fin_SubCategoryCode")
                lParam7.Value = 1000 'sent in a dummy value of 1000
                ' The option type is always sent as 0 from this method.
                lParam8.Value = 0

                lParam9.Direction = ParameterDirection.Output

                Call gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, lParam1, lParam2, lParam3, lParam4, lParam5, lParam6, lParam7, lParam8, lParam9)
                gf_MIAcqDispAmount = IsDBNumberNull(lParam9.Value)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_MIAcqDispAmount = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the profit-and-loss minority interest acquisition/disposal amount, passing a single
    ''' entity or group code rather than a hierarchy list.
    ''' </summary>
    Public Function gf_MIAcqDispPLAmount(ByRef cboPeriod As FMerge_LookUp, _
                                       ByRef cboGroup As FMerge_LookUp, _
                                       ByRef cboEntity As FMerge_LookUp) As Decimal

        Try
            Dim lParam1 As SqlParameter
            Dim lParam2 As SqlParameter
            Dim lParam3 As SqlParameter
            Dim lParam4 As SqlParameter
            Dim lParam5 As SqlParameter

            Dim sStoredProcedure As String

            gf_MIAcqDispPLAmount = 0
            sStoredProcedure = "Finproc_Trx_CashFlow_RetrieveMIAcqDisp_PL_Amount"

            lParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParam2 = New SqlParameter("@EntityCode", SqlDbType.Int)
            lParam3 = New SqlParameter("bGroupOnly", SqlDbType.Bit)
            lParam4 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            lParam5 = New SqlParameter("@Total_MIAcqDisp", SqlDbType.Float)

            lParam1.Value = gCompanyCode

            ' Unlike the other methods, this test reads the group lookup's main code instead of
            ' its display text. An empty code sends the entity's code with bGroupOnly True;
            ' otherwise it sends the group's code with bGroupOnly False.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                lParam2.Value = cboEntity.Text("Fin_Entity_Main_Code")
                lParam3.Value = True
            Else
                lParam2.Value = cboGroup.Text("Fin_Entity_Main_Code")
                lParam3.Value = False
            End If

            lParam4.Value = cboPeriod.Text("Fin_Period_Code")

            lParam5.Direction = ParameterDirection.Output

            Call gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, lParam1, lParam2, lParam3, lParam4, lParam5)
            gf_MIAcqDispPLAmount = IsDBNumberNull(lParam5.Value)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_MIAcqDispPLAmount = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the dataset from the entity hierarchy procedure for the group as at the given
    ''' period. Callers expect table 0 to carry an EntityID column. Exceptions are not caught here
    ''' and propagate to the caller.
    ''' </summary>
    Public Function gf_RetrieveEntityHierachy(ByRef cboGroup As FMerge_LookUp, ByRef sPeriodCode As String) As DataSet
        Dim Param1 As New SqlParameter("@FinGroup", SqlDbType.Int)
        Dim Param2 As New SqlParameter("@FinParent", SqlDbType.Int)
        Dim Param3 As New SqlParameter("@FinEntity", SqlDbType.Int)
        Dim Param4 As New SqlParameter("@FinToPeriod", SqlDbType.Int)
        Dim Param5 As New SqlParameter("@Nested", SqlDbType.Bit)
        Dim lDataset As New DataSet

        Param1.Value = gCompanyCode
        Param2.Value = Nothing
        Param3.Value = cboGroup.Text("Fin_Entity_Main_Code")
        Param4.Value = sPeriodCode
        ' Nested is sent as 0 on every call from this class.
        Param5.Value = 0

        lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                          "Finproc_Trx_Entity_Hierachy", _
                                          Param1, Param2, Param3, Param4, Param5)
        gf_RetrieveEntityHierachy = lDataset

    End Function

    ''' <summary>
    ''' Builds a comma-separated EntityID list from table 0. Rows whose EntityID is blank are
    ''' removed first, and this changes the caller's dataset in place.
    ''' </summary>
    Public Function pf_GetInClause(ByRef lDataSet As DataSet) As String

        Dim oTable As DataTable
        Try
            pf_GetInClause = ""

            With lDataSet
                If .Tables.Count > 0 Then
                    oTable = .Tables(0)
                    If oTable.Rows.Count > 0 Then

                        ' The loop walks backwards so that RemoveAt does not shift the indexes of
                        ' rows that have not been checked yet.
                        For i As Integer = oTable.Rows.Count - 1 To 0 Step -1
                            If IsDBStrNull(.Tables(0).Rows(i).Item("EntityID")) = "" Then
                                .Tables(0).Rows.RemoveAt(i)
                            End If
                        Next

                    End If

                End If
            End With

            With lDataSet

                If .Tables.Count > 0 Then
                    Dim lrow As Integer

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' The last row gets no trailing comma. Example: EntityIDs 12, blank
                            ' and 7 become rows 12 and 7, giving "12,7".
                            For lrow = 0 To .Rows.Count - 1
                                If lrow = .Rows.Count - 1 Then
                                    pf_GetInClause = pf_GetInClause & IsDBNumberNull(.Rows(lrow).Item("EntityID"))
                                Else
                                    pf_GetInClause = _
                                        pf_GetInClause & _
                                        IsDBNumberNull(.Rows(lrow).Item("EntityID")) & ","
                                End If

                            Next

                        Else
                            ' This branch is reached when every row was blank or the table was
                            ' empty.
                            pf_GetInClause = "0" 'Assign a invalid entity  so that it will return nothing
                        End If
                    End With

                Else
                    pf_GetInClause = "0" 'Assign a invalid entity  so that it will return nothing
                End If
            End With
        Catch ex As Exception
            ' Any failure, such as a missing EntityID column, also falls back to "0", so the
            ' caller still sends a list to the procedure.
            pf_GetInClause = "0" 'Assign a invalid entity  so that it will return nothing
        End Try

    End Function

    ''' <summary>
    ''' Refreshes the forex reconciliation boxes and, unless the edit checkbox is ticked, adds the
    ''' weighted-average forex of each distinct non-cash account to the cash flow forex box before
    ''' recomputing the total.
    ''' </summary>
    Public Sub gf_DataImport_On_Forex(ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry, _
                                      ByRef dgvNonCashIncome As FMerge_DataGridViewEntry, _
                                      ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                      ByRef cboEntity As FMerge_LookUp, ByRef txtTBForex As FMerge_NumberBox, _
                                      ByRef txtCashFlowForex As FMerge_NumberBox, _
                                      ByRef txtForexTotal As FMerge_NumberBox, _
                                      ByRef cboSubCat As FMerge_LookUp, _
                                      ByRef chkEditCFForexDifference As CheckBox, _
                                      ByRef txtCashFlowSubGroupForex As FMerge_NumberBox)

        Dim dtTable As Data.DataTable
        Dim lRow As Integer
        Dim dataFiltered() As DataRow
        Dim dRow01 As DataRow


        Try
            ' This call sets the forex boxes first, so the accumulation below builds on whatever
            ' value it leaves in txtCashFlowForex.
            Call gf_ReconcilationForexMovement(cboGroup, cboPeriod, cboEntity, cboSubCat, txtTBForex, txtCashFlowForex, _
                                               txtForexTotal, txtCashFlowSubGroupForex, chkEditCFForexDifference)
            dtTable = New DataTable

            ' When the checkbox is ticked, no grid amounts are added and only the formatting and
            ' total below run.
            If chkEditCFForexDifference.Checked = False Then  'Non Cash 

                With dtTable
                    ' The table serves only as a seen-set of account codes, so each account is
                    ' added once even if it appears on several grid rows.
                    .Columns.Add("Fin_COA_Code", GetType(String))
                End With


                With dgvNonCashIncome
                    If .Rows.Count > 0 Then

                        For lRow = 0 To .Rows.Count - 1
                            ' Rows whose first-cell tag does not evaluate above zero, for example
                            ' an empty tag, are skipped.
                            If IsDBNumberNothing(.Rows(lRow).Cells(0).Tag) > 0 Then

                                ' The tag is quoted into the filter expression. Example: tags 5, 5
                                ' and 9 add the amounts for accounts 5 and 9 once each.
                                dataFiltered = dtTable.Select("Fin_COA_Code='" & .Rows(lRow).Cells(0).Tag & "'")

                                If dataFiltered.Length = 0 Then
                                    dRow01 = dtTable.NewRow
                                    dRow01.Item("Fin_COA_Code") = .Rows(lRow).Cells(0).Tag
                                    dtTable.Rows.Add(dRow01)

                                    ' The running total goes through CDbl on the box text. If the
                                    ' text cannot be converted, the empty Catch below ends the
                                    ' routine with no formatting or total.
                                    txtCashFlowForex.Text = CDbl(txtCashFlowForex.Text) + _
                                    Convert.ToDouble(gf_WeightedAverageNonCashCFForexAmount( _
                                    .Rows(lRow).Cells(0).Tag, cboPeriod, cboGroup, cboEntity))
                                End If

                            End If

                        Next
                    End If
                End With
            End If


            ' The two boxes are reformatted before totalling, so their text is in a consistent
            ' number format when gf_ComputeTotalForex reads it.
            txtTBForex.Text = clsExtended.FormatNumber(txtTBForex.Text, False)
            txtCashFlowForex.Text = clsExtended.FormatNumber(txtCashFlowForex.Text, False)
            Call gf_ComputeTotalForex(txtTBForex, txtCashFlowForex, txtForexTotal, txtCashFlowSubGroupForex)

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Returns the weighted-average non-cash forex amount for one account across the entity scope.
    ''' Unlike the non-cash amount function, it sends no group flag, and its list parameter is
    ''' limited to 2000 characters.
    ''' </summary>
    Public Function gf_WeightedAverageNonCashCFForexAmount(ByRef sFinCOACode As String, _
                                                           ByRef cboPeriod As FMerge_LookUp, _
                                                           ByRef cboGroup As FMerge_LookUp, _
                                                           ByRef cboEntity As FMerge_LookUp) As Decimal
        Try
            Dim lDataset As DataSet
            Dim lParam1 As SqlParameter
            Dim lParam2 As SqlParameter
            Dim lParam3 As SqlParameter
            Dim lParam4 As SqlParameter
            Dim lParam5 As SqlParameter
            Dim sInClause As String
            Dim sStoredProcedure As String

            sStoredProcedure = "Finproc_Trx_CashFlow_RetrieveWeightedAverageNonCashCFForexAmount"

            ' The group-versus-entity choice follows the same rule as
            ' gf_NonCashIncomeExpenditureAmount, including the "0" list for a group with no usable
            ' entities.
            If cboGroup.Text.Trim() <> "" Then
                lDataset = Me.gf_RetrieveEntityHierachy(cboGroup, cboPeriod.Text("Fin_Period_Code"))
                sInClause = Me.pf_GetInClause(lDataset)
            Else
                sInClause = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            lParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParam2 = New SqlParameter("@Period", SqlDbType.Int)
            lParam3 = New SqlParameter("@FinCOACode", SqlDbType.Int)
            lParam4 = New SqlParameter("@InClause", SqlDbType.NVarChar, 2000)
            lParam5 = New SqlParameter("@Total_WeightedAverageNonCashCFAmount", SqlDbType.Float)

            lParam1.Value = gCompanyCode
            lParam2.Value = cboPeriod.Text("Fin_Period_Code")
            lParam3.Value = sFinCOACode
            lParam4.Value = sInClause
            lParam5.Direction = ParameterDirection.Output

            Call gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, lParam1, lParam2, lParam3, lParam4, lParam5)
            gf_WeightedAverageNonCashCFForexAmount = IsDBNumberNull(lParam5.Value)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_WeightedAverageNonCashCFForexAmount = 0
        End Try
    End Function

    ''' <summary>
    ''' Writes the sum of the trial balance, cash flow and cash flow sub-group forex boxes into the
    ''' total box. Example: 100 + (-30) + 5 shows as the formatted value of 75.
    ''' </summary>
    Public Sub gf_ComputeTotalForex(ByRef txtTBForex As FMerge_NumberBox, _
                                    ByRef txtCashFlowForex As FMerge_NumberBox, _
                                    ByRef txtForexTotal As FMerge_NumberBox, _
                                    ByRef txtCashFlowSubGroupForex As FMerge_NumberBox)


        txtForexTotal.Text = clsExtended.FormatNumber(IsDBNumberNull(txtTBForex.Text) + _
                 IsDBNumberNull(txtCashFlowForex.Text) + _
                 IsDBNumberNull(txtCashFlowSubGroupForex.Text), _
                  False)

    End Sub


End Class
