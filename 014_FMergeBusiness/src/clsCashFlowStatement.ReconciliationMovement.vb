' Fills cash-flow reconciliation and template screens straight from the database, writing every
' result into the caller's controls passed ByRef instead of returning data. The two reconciliation
' methods work the same way. Each builds a comma-separated entity list, either from the group
' hierarchy when a group is chosen or from the single selected entity. It passes that list to a
' stored procedure whose output decimal parameters are formatted into number boxes.
' gf_RetrieveRecord loads a saved template by code: a header query selects four lookups, four
' detail queries refill four grids, and a last query selects two more lookups. All three methods
' filter by gCompanyCode, and all database access goes through gf_ExecuteStoredProcedure and
' gf_ExecuteDataset.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Partial Public Class clsCashFlowStatement
    Inherits clsData

    ''' <summary>
    ''' Fills the opening and closing reconciliation boxes for one period and sub-category. It makes
    ''' one stored-procedure call that returns eight totals through output parameters, then derives
    ''' the two totals in the client. There is no Try block here, so a database or conversion
    ''' failure reaches the caller with the boxes partly or not at all updated.
    ''' </summary>
    Public Sub gf_ReconcilationMovement(ByRef txtTBBegin As FMerge_NumberBox, _
                               ByRef txtTBEndPeriod As FMerge_NumberBox, _
                               ByRef txtJournalEntries As FMerge_NumberBox, _
                               ByRef txtJournalEntriesEnd As FMerge_NumberBox, _
                               ByRef txtPreAcqBegin As FMerge_NumberBox, _
                               ByRef txtDisposal As FMerge_NumberBox, _
                               ByRef txtTotalBegin As FMerge_NumberBox, _
                               ByRef txtTotalEnd As FMerge_NumberBox, _
                               ByRef txtDisposalBegin As FMerge_NumberBox, _
                               ByRef txtEndPreAcq As FMerge_NumberBox, _
                               ByRef sPeriod As String, ByRef cboSubCat As FMerge_LookUp, _
                               ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp)

        Dim dsCF As New DataSet
        Dim pParamGroupCode As SqlParameter
        Dim pParamPeriod As SqlParameter
        Dim pParamSubCat As SqlParameter
        Dim pParamSubGroupCode As SqlParameter
        Dim pParamEntityCode As SqlParameter
        Dim pParaminClause As SqlParameter
        Dim pParamIsReportOrSave As SqlParameter
        Dim pParamTotalTBCurrent As SqlParameter
        Dim pParamTotalJournalCurrent As SqlParameter
        Dim pParamTotalPreAcqCurrent As SqlParameter
        Dim pParamTotalDisposalCurrent As SqlParameter
        Dim pParamTotalTBOpening As SqlParameter
        Dim pParamTotalJournalOpening As SqlParameter
        Dim pParamTotalPreAcqOpening As SqlParameter
        Dim pParamTotalDisposalOpening As SqlParameter
        ' Every amount comes back through the eight output parameters declared below, and no
        ' dataset is read from this call.
        Dim sStoredProcedure As String = "Finproc_Trx_CashFlow_RetrieveAmount"
        Dim sEntityInClause As String = ""
        pParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
        pParamPeriod = New SqlParameter("@Period", SqlDbType.Int)
        pParamSubCat = New SqlParameter("@SubCat", SqlDbType.Int)
        pParamSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
        pParamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
        ' The entity list travels as text inside one parameter whose declared size is 1000
        ' characters, which bounds how many entity codes it can carry.
        pParaminClause = New SqlParameter("@InClause", SqlDbType.VarChar, 1000)
        pParamIsReportOrSave = New SqlParameter("@IsReport", SqlDbType.Int)
        ' These decimal parameters send no value; they only receive totals once their direction is
        ' set to Output further down.
        pParamTotalTBOpening = New SqlParameter("@Total_Opening_TB", SqlDbType.Decimal)
        pParamTotalJournalOpening = New SqlParameter("@Total_Opening_Journal", SqlDbType.Decimal)
        pParamTotalPreAcqOpening = New SqlParameter("@Total_Opening_PreAcq", SqlDbType.Decimal)
        pParamTotalDisposalOpening = New SqlParameter("@Total_Opening_Disposal", SqlDbType.Decimal)
        pParamTotalTBCurrent = New SqlParameter("@Total_Current_TB", SqlDbType.Decimal)
        pParamTotalJournalCurrent = New SqlParameter("@Total_Current_Journal", SqlDbType.Decimal)
        pParamTotalPreAcqCurrent = New SqlParameter("@Total_Current_PreAcq", SqlDbType.Decimal)
        pParamTotalDisposalCurrent = New SqlParameter("@Total_Current_Disposal", SqlDbType.Decimal)

        ' A non-blank group lookup takes precedence over the entity lookup. The entity list is
        ' then built from the group's hierarchy for the given period, using the dataset returned
        ' by gf_RetrieveEntityHierachy as reshaped by pf_GetInClause.
        If cboGroup.Text.Trim <> "" Then
            dsCF = gf_RetrieveEntityHierachy(cboGroup, sPeriod)
            sEntityInClause = pf_GetInClause(dsCF)

            ' When the hierarchy yields a single code, ",-1" is appended so the list always
            ' contains a comma. For example, "15" becomes "15,-1".
            If Not sEntityInClause.Contains(",") Then
                sEntityInClause &= ",-1"
            End If
        Else
            ' With no group chosen, the list is just the one entity's code read from the lookup's
            ' Fin_Entity_Main_Code field, without the ",-1" padding.
            sEntityInClause = cboEntity.Text("Fin_Entity_Main_Code")
        End If

        pParamGroupCode.Value = gCompanyCode
        ' sPeriod is a String but the parameter is typed Int, so it must hold numeric text.
        ' Otherwise the conversion fails when the procedure runs.
        pParamPeriod.Value = sPeriod
        pParamSubCat.Value = cboSubCat.Text("Fin_SubCategoryCode")
        ' Both the group and entity codes are sent separately as well, even though the in-clause
        ' already encodes the chosen scope.
        pParamSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
        pParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
        pParaminClause.Value = sEntityInClause
        ' A constant 0 is always sent for @IsReport from this screen.
        pParamIsReportOrSave.Value = 0

        ' All eight totals must be marked Output before the call, or the procedure's values would
        ' not be copied back into .Value.
        pParamTotalTBOpening.Direction = ParameterDirection.Output
        pParamTotalJournalOpening.Direction = ParameterDirection.Output
        pParamTotalTBCurrent.Direction = ParameterDirection.Output
        pParamTotalJournalCurrent.Direction = ParameterDirection.Output
        pParamTotalPreAcqOpening.Direction = ParameterDirection.Output
        pParamTotalDisposalOpening.Direction = ParameterDirection.Output
        pParamTotalPreAcqCurrent.Direction = ParameterDirection.Output
        pParamTotalDisposalCurrent.Direction = ParameterDirection.Output

        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, pParamGroupCode, pParamPeriod, pParamSubCat, _
        pParamSubGroupCode, pParamEntityCode, pParaminClause, pParamIsReportOrSave, _
         pParamTotalTBOpening, pParamTotalJournalOpening, pParamTotalPreAcqOpening, pParamTotalDisposalOpening, _
         pParamTotalTBCurrent, pParamTotalJournalCurrent, pParamTotalPreAcqCurrent, pParamTotalDisposalCurrent)

        ' FormatNumber's second argument is False, which converts to 0, so every figure is shown
        ' rounded to whole units. IsDBNumberNull is applied to each output value before
        ' formatting.
        txtTBBegin.Text = FormatNumber(IsDBNumberNull(pParamTotalTBOpening.Value), False)
        txtJournalEntries.Text = FormatNumber(IsDBNumberNull(pParamTotalJournalOpening.Value), False)
        txtPreAcqBegin.Text = FormatNumber(IsDBNumberNull(pParamTotalPreAcqOpening.Value), False)
        txtDisposalBegin.Text = FormatNumber(IsDBNumberNull(pParamTotalDisposalOpening.Value), False)
        ' The opening total is recomputed from the box texts just written, not from the raw
        ' parameters, so it combines the rounded figures. Pre-acquisition is subtracted and the
        ' rest added: TB 1,000 + journals 200 − pre-acq 50 + disposal 30 gives 1,180.
        txtTotalBegin.Text = FormatNumber(IsDBNumberNull(txtTBBegin.Text) + IsDBNumberNull(txtJournalEntries.Text) - IsDBNumberNull(txtPreAcqBegin.Text) + IsDBNumberNull(txtDisposalBegin.Text), False)

        ' The closing side repeats the opening pattern with the four "Current" outputs. Disposal
        ' for the period goes into txtDisposal, not txtDisposalBegin.
        txtTBEndPeriod.Text = FormatNumber(IsDBNumberNull(pParamTotalTBCurrent.Value), False)
        txtJournalEntriesEnd.Text = FormatNumber(IsDBNumberNull(pParamTotalJournalCurrent.Value), False)
        txtEndPreAcq.Text = FormatNumber(IsDBNumberNull(pParamTotalPreAcqCurrent.Value), False)
        txtDisposal.Text = FormatNumber(IsDBNumberNull(pParamTotalDisposalCurrent.Value), False)
        ' The closing total uses the same rule of TB plus journals minus pre-acquisition plus
        ' disposal, again read back from the rounded box texts.
        txtTotalEnd.Text = FormatNumber(IsDBNumberNull(txtTBEndPeriod.Text) + IsDBNumberNull(txtJournalEntriesEnd.Text) - IsDBNumberNull(txtEndPreAcq.Text) + IsDBNumberNull(txtDisposal.Text), False)
    End Sub

    ''' <summary>
    ''' Loads a saved cash-flow template into the screen and returns True when the header row exists
    ''' and every step completes. The template code is quote-doubled into each SQL string. Any
    ''' exception is reported through gclsError and yields False, possibly after some grids have
    ''' already been refilled.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, ByRef cboGroup As FMerge_LookUp, _
                                         ByRef cboEntity As FMerge_LookUp, ByRef cboMainCat As FMerge_LookUp, _
                                         ByRef cboSubCat As FMerge_LookUp, ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry, _
                                         ByRef dgvTransferInOut As FMerge_DataGridViewEntry, ByRef dgvNonCashIncome As FMerge_DataGridViewEntry, _
                                         ByRef cboCashFlowHeader As FMerge_LookUp, ByRef cboTransactionDesc As FMerge_LookUp, ByRef dgvMIAcqDisp As FMerge_DataGridViewEntry, _
                                         ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim i As Integer
        Dim dsCF As DataSet
        Dim sSQL As String
        Dim dgvRow As DataGridViewRow
        Dim dgvRowTransfer As DataGridViewRow
        Dim dgvRowNonCash As DataGridViewRow
        Dim dgvRowMIAcqDisp As DataGridViewRow

        Try
            ' The header lookup is the only query in this method that also filters on
            ' gCompanyCode. The detail queries below filter on the template code alone.
            sSQL = "SELECT SubGroup_Code, Entity_Code, " & _
                    "A.Fin_SubCategoryCode, C.Fin_MainCategoryCode " & _
                    "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) " & _
                    "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
                    "WHERE A.GroupCode = '" & gCompanyCode & "' " & _
                    "AND Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsCF = gf_ExecuteDataset(sSQL)

            With dsCF
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first header row is used. Each lookup is positioned with
                        ' ReturnID, given the stored code and the field it matches on.
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboGroup.ReturnID(IsDBStrNull(.Item("SubGroup_Code")), "Fin_Entity_Main_Code")
                                cboEntity.ReturnID(IsDBStrNull(.Item("Entity_Code")), "Fin_Entity_Main_Code")
                                cboMainCat.ReturnID(IsDBStrNull(.Item("Fin_MainCategoryCode")), "Fin_MainCategoryCode")
                                cboSubCat.ReturnID(IsDBStrNull(.Item("Fin_SubCategoryCode")), "Fin_SubCategoryCode")
                            End With
                        Else
                            ' Returning here on a missing header happens before any grid is
                            ' cleared, so the grids keep whatever they showed before.
                            Return False
                        End If
                    End With
                Else
                    Return False
                End If
            End With


            sSQL = "SELECT A.Fin_TransactionHeaderCode, B.Description, " & _
                            "B.Fin_HeaderCode, C.Description AS HeaderDesc, Amount " & _
                            "FROM Trx_CashFlow_TemplateDetails_Movement A WITH (NOLOCK) " & _
                            "INNER JOIN M_CashFlow_TransactionHeader B WITH (NOLOCK) ON " & _
                            "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode " & _
                            "     INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON B.Fin_HeaderCode = C.Fin_HeaderCode " & _
                            "WHERE Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            ' Each dataset is disposed before dsCF is reassigned to the next query's result.
            dsCF.Dispose()
            dsCF = gf_ExecuteDataset(sSQL)

            'Cash Flow Movement
            dgvCashFlowMovement.Rows.Clear()

            With dsCF
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows.Add with a count appends that many blank rows in one step. The
                            ' loop then fills them by the same index as the source rows, which
                            ' relies on the Clear just above having emptied the grid.
                            dgvCashFlowMovement.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                dgvRow = dgvCashFlowMovement.Rows(i)
                                With .Rows(i)
                                    ' Cell 0 shows the header description and cell 1 the
                                    ' transaction description. Their Tags keep the matching codes,
                                    ' so the codes are available from the cells without being
                                    ' displayed.
                                    dgvRow.Cells(0).Value = .Item("HeaderDesc")
                                    dgvRow.Cells(1).Value = .Item("Description")
                                    dgvRow.Cells(0).Tag = .Item("Fin_HeaderCode")
                                    dgvRow.Cells(1).Tag = .Item("Fin_TransactionHeaderCode")
                                    ' A null Amount would make FormatNumber throw, which ends the
                                    ' whole load through the Catch with False returned.
                                    dgvRow.Cells(2).Value = FormatNumber(.Item("Amount"), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' Transfer rows are account lines joined to M_COA_LevelFour for the visible COA_Code
            ' and Description.
            sSQL = "SELECT A.Fin_COA_Code, COA_Code, Description, Amount " & _
                            "FROM Trx_CashFlow_TemplateDetails_Transfer A WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON A.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                            "WHERE Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsCF.Dispose()
            dsCF = gf_ExecuteDataset(sSQL)

            'Investment Transfer In/Out
            dgvTransferInOut.Rows.Clear()

            With dsCF
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvTransferInOut.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    dgvRowTransfer = dgvTransferInOut.Rows(i)
                                    dgvRowTransfer.Cells(0).Value = .Item("COA_Code")
                                    dgvRowTransfer.Cells(1).Value = .Item("Description")
                                    ' Both display cells carry the same Fin_COA_Code in their Tag,
                                    ' so either cell yields the account key.
                                    dgvRowTransfer.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvRowTransfer.Cells(1).Tag = .Item("Fin_COA_Code")
                                    dgvRowTransfer.Cells(2).Value = FormatNumber(.Item("Amount"), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            'Non-Cash Income/Expenditure
            sSQL = "SELECT B.Fin_COA_Code, COA_Code, Description, Amount " & _
                            "FROM Trx_CashFlow_TemplateDetails_IncomeExpenditure A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "WHERE Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsCF.Dispose()
            dsCF = gf_ExecuteDataset(sSQL)

            dgvNonCashIncome.Rows.Clear()


            With dsCF
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvNonCashIncome.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    dgvRowNonCash = dgvNonCashIncome.Rows(i)
                                    dgvRowNonCash.Cells(0).Value = .Item("COA_Code")
                                    dgvRowNonCash.Cells(1).Value = .Item("Description")
                                    ' As in the transfer grid, both Tags hold Fin_COA_Code, while
                                    ' cell 0 shows the account code and cell 1 its description.
                                    dgvRowNonCash.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvRowNonCash.Cells(1).Tag = .Item("Fin_COA_Code")
                                    dgvRowNonCash.Cells(2).Value = FormatNumber(.Item("Amount"), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            'Merger Items Acq/Disp
            sSQL = "SELECT A.Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description, Amount " & _
                            "FROM Trx_CashFlow_TemplateDetails_MIAcqDisp A WITH (NOLOCK) INNER JOIN M_CashFlow_Extra WITH (NOLOCK) ON " & _
                            "     A.Fin_CashFlow_Extra_Code = M_CashFlow_Extra.Fin_CashFlow_Extra_Code " & _
                            "WHERE Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsCF.Dispose()
            dsCF = gf_ExecuteDataset(sSQL)

            dgvMIAcqDisp.Rows.Clear()

            With dsCF
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvMIAcqDisp.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    dgvRowMIAcqDisp = dgvMIAcqDisp.Rows(i)
                                    dgvRowMIAcqDisp.Cells(0).Value = .Item("CashFlow_Extra_Code")
                                    dgvRowMIAcqDisp.Cells(1).Value = .Item("Description")
                                    ' The internal Fin_CashFlow_Extra_Code goes into both Tags,
                                    ' and the display code goes into cell 0.
                                    dgvRowMIAcqDisp.Cells(0).Tag = .Item("Fin_CashFlow_Extra_Code")
                                    dgvRowMIAcqDisp.Cells(1).Tag = .Item("Fin_CashFlow_Extra_Code")
                                    dgvRowMIAcqDisp.Cells(2).Value = FormatNumber(.Item("Amount"), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' This query only positions the two header lookups; no grid is filled from it.
            sSQL = "SELECT A.Fin_TransactionHeaderCode, C.Fin_HeaderCode " & _
                            "FROM Trx_CashFlow_TemplateDetails_IncreaseDecrease A WITH (NOLOCK) " & _
                            "INNER JOIN M_CashFlow_TransactionHeader B WITH (NOLOCK) ON " & _
                            "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode " & _
                            "     INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON B.Fin_HeaderCode = C.Fin_HeaderCode " & _
                            "WHERE Fin_CashFlow_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsCF.Dispose()
            dsCF = gf_ExecuteDataset(sSQL)

            With dsCF
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first row is applied. When the template has no rows here, both
                        ' lookups are left as they were, and the method still returns True.
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboCashFlowHeader.ReturnID(IsDBStrNull(.Item("Fin_HeaderCode")), "Fin_HeaderCode")
                                cboTransactionDesc.ReturnID(IsDBStrNull(.Item("Fin_TransactionHeaderCode")), "Fin_TransactionHeaderCode")
                            End With
                        End If
                    End With
                End If
            End With

            Return True

        Catch ex As Exception
            ' The True argument is passed through to the shared error handler, and the method then
            ' reports failure with False.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the forex reconciliation boxes for the selected period and sub-category from one
    ''' stored-procedure call with three output totals. The combined figure is then left to
    ''' gf_ComputeTotalForex. Errors are caught and handed to gclsError, so boxes set before a
    ''' failure keep their new values.
    ''' </summary>
    Public Sub gf_ReconcilationForexMovement(ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                         ByRef cboEntity As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp, _
                         ByRef txtTBForex As FMerge_NumberBox, ByRef txtCashFlowForex As FMerge_NumberBox, _
                         ByRef txtForexTotal As FMerge_NumberBox, ByRef txtCashFlowSubGroupForex As FMerge_NumberBox, _
                         ByRef chkEditCFForexDifference As CheckBox)

        Dim dsCFForex As DataSet

        Dim pParamGroupCode As SqlParameter
        Dim pParamPeriodCode As SqlParameter
        Dim pParamSubCat As SqlParameter
        Dim pParamClause As SqlParameter
        Dim pParamOpt As SqlParameter
        Dim pParamOptType As SqlParameter
        Dim pParamTB_Forex As SqlParameter
        Dim pParamCF_Forex As SqlParameter
        Dim pParamCF_SubGroup_Forex As SqlParameter

        Dim sStoredProcedure As String
        Dim sEntityInClause As String

        Try
            ' Only the three output parameters return data, and the call reads no result set.
            sStoredProcedure = "Finproc_Trx_CashFlow_Retrieve_Forex_Amount"
            sEntityInClause = ""

            pParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pParamPeriodCode = New SqlParameter("@Period", SqlDbType.Int)
            pParamSubCat = New SqlParameter("@SubCat", SqlDbType.Int)
            pParamClause = New SqlParameter("@InClause", SqlDbType.VarChar, 1000)
            pParamOpt = New SqlParameter("@fromOtherOption", SqlDbType.Int)
            pParamOptType = New SqlParameter("@OptionType", SqlDbType.Int)
            pParamTB_Forex = New SqlParameter("@Total_TB_Forex", SqlDbType.Decimal)
            pParamCF_Forex = New SqlParameter("@Total_CashFlow_Forex", SqlDbType.Decimal)
            pParamCF_SubGroup_Forex = New SqlParameter("@Total_CashFlow_SubGroup_Forex", SqlDbType.Decimal)

            ' The entity list is built the same way as in the movement method, except the period
            ' comes from the period lookup. A single-entity result gets no ",-1" padding here.
            If cboGroup.Text.Trim <> "" Then
                With Me
                    dsCFForex = .gf_RetrieveEntityHierachy(cboGroup, cboPeriod.Text("Fin_Period_Code"))
                    sEntityInClause = pf_GetInClause(dsCFForex)
                End With
            Else
                sEntityInClause = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            pParamGroupCode.Value = gCompanyCode
            ' The period code is taken from the period lookup's Fin_Period_Code field, not from a
            ' string argument.
            pParamPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            pParamSubCat.Value = cboSubCat.Text("Fin_SubCategoryCode")
            pParamClause.Value = sEntityInClause
            ' Two fixed option values, 1000 and 0, are always sent with this call.
            pParamOpt.Value = 1000
            pParamOptType.Value = 0

            ' The three totals must be Output parameters, or their values would not come back
            ' after execution.
            pParamTB_Forex.Direction = ParameterDirection.Output
            pParamCF_Forex.Direction = ParameterDirection.Output
            pParamCF_SubGroup_Forex.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, pParamGroupCode, pParamPeriodCode, pParamSubCat, pParamClause, _
             pParamOpt, pParamOptType, pParamTB_Forex, pParamCF_Forex, pParamCF_SubGroup_Forex)

            txtTBForex.Text = FormatNumber(IsDBNumberNull(pParamTB_Forex.Value), False)
            ' When the edit checkbox is ticked, the cash-flow forex box keeps the figure the user
            ' typed and the returned value is discarded. That typed figure then feeds the total
            ' below.
            If Not chkEditCFForexDifference.Checked Then
                txtCashFlowForex.Text = FormatNumber(IsDBNumberNull(pParamCF_Forex.Value), False)
            End If
            txtCashFlowSubGroupForex.Text = FormatNumber(IsDBNumberNull(pParamCF_SubGroup_Forex.Value), False)
            ' The total is delegated after all three boxes are set, so it works from the displayed
            ' texts, including any manual cash-flow figure.
            gf_ComputeTotalForex(txtTBForex, txtCashFlowForex, txtForexTotal, txtCashFlowSubGroupForex)

        Catch ex As Exception
            ' Failures are reported but not rethrown, so the caller cannot tell from this Sub
            ' whether the boxes were refreshed.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
