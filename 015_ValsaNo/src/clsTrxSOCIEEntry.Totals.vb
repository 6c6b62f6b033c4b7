' Moves SOCIE entry rows from a lower grid into an upper grid, fills number boxes with column
' totals and a net amount, and loads brought-forward and carried-forward balances from a stored
' procedure. Grid cells keep codes in their Tag and display text in their Value, and the methods
' read both. gs_Compute_Net calls pf_RetrieveSOCIESubCategoryCode once for each qualifying row to
' decide that row's sign. Most methods catch exceptions and pass them to
' gclsError.gf_ErrorHandler, but gf_ReconcilationMovement has no handler and lets database errors
' reach its caller.
Imports FMergeBusiness
Imports RalviRel
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Object
Imports DrateTix
Imports FMergeBusiness.clsExtended

Partial Public Class clsTrxSOCIEEntry
    Inherits clsData

    ''' <summary>
    ''' Copies rows from dgBottom to dgTop in three passes. It first checks that the bottom amounts
    ''' do not total zero. It then stages every bottom row that has a nonzero amount and no
    ''' identical row already in dgTop. Finally it appends the staged rows to dgTop as editable rows
    ''' and shows a full or partial success message.
    ''' </summary>
    Public Sub gs_TransferPageButtonClick(ByRef dgBottom As DrateTix.FMerge_DataGridViewEntry, ByRef dgTop As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboSubCategory As DrateTix.FMerge_LookUp, ByRef blnClearData As Boolean)
        Try
            Dim iDupPostRw As Integer = 0
            Dim iCount As Integer = 0
            Dim dt As New DataTable
            Dim dTotalAmount As Double = 0
            ' When dgTop is cleared first, the duplicate check below has nothing to match, so
            ' every nonzero bottom row is copied.
            If blnClearData = True Then
                dgTop.Rows.Clear()
            End If
            With dgBottom
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Only rows with a main category code count toward the total. Offsetting
                        ' rows such as 100 and -100 also total zero, and that stops the transfer.
                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then
                            dTotalAmount = dTotalAmount + IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                        End If
                    Next
                End If
            End With
            If dTotalAmount = 0 Then
                gclsError.gf_ErrorHandler("NoPostZeroAmt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Exit Sub
            End If
            ' The staging table is filled completely before dgTop changes. This keeps the
            ' duplicate scan from matching rows added in this same call.
            With dt
                .Columns.Add("Fin_SOCIE_Tranx_Main_Code", GetType(String))
                .Columns.Add("SOCIEMain", GetType(String))
                .Columns.Add("Fin_SOCIE_Tranx_Sub_Code", GetType(String))
                .Columns.Add("SOCIESub", GetType(String))
                .Columns.Add("DrCOA", GetType(String))
                .Columns.Add("DrAccDesc", GetType(String))
                .Columns.Add("CrCOA", GetType(String))
                .Columns.Add("CrAccDesc", GetType(String))
                .Columns.Add("Amount", GetType(String))
            End With
            'Add common item from below tab to top tab
            With dgBottom
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        iDupPostRw = 0
                        'Start: validate on duplicate data
                        If dgTop.Rows.Count > 0 Then
                            For j As Integer = 0 To dgTop.Rows.Count - 1
                                ' A row counts as a duplicate only when the main code, sub code,
                                ' debit account, credit account and amount all match one existing
                                ' top row. VB "And" evaluates every comparison, even after one has
                                ' failed.
                                If .Rows(i).Cells("SOCIEMain").Tag = dgTop.Rows(j).Cells("SOCIEMain").Tag And IsDBStrNull(.Rows(i).Cells("SOCIESub").Tag) = IsDBStrNull(dgTop.Rows(j).Cells("SOCIESub").Tag) And IsDBStrNull(.Rows(i).Cells("DrCOA").Tag) = IsDBStrNull(dgTop.Rows(j).Cells("DrCOA").Tag) And IsDBStrNull(.Rows(i).Cells("CrCOA").Tag) = IsDBStrNull(dgTop.Rows(j).Cells("CrCOA").Tag) And IsDBNumberNull(.Rows(i).Cells("Amount").Value) = IsDBNumberNull(dgTop.Rows(j).Cells("Amount").Value) Then
                                    iDupPostRw = iDupPostRw + 1
                                    Exit For
                                End If
                            Next
                        End If
                        'End: validate on duplicate data
                        If iDupPostRw = 0 Then
                            ' A zero-amount row is skipped even when it is unique, so it also
                            ' lowers the row count used for the success message.
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) <> 0 Then
                                Dim newrow As DataRow = dt.NewRow
                                newrow("Fin_SOCIE_Tranx_Main_Code") = .Rows(i).Cells("SOCIEMain").Tag
                                newrow("SOCIEMain") = .Rows(i).Cells("SOCIEMain").Value
                                newrow("Fin_SOCIE_Tranx_Sub_Code") = .Rows(i).Cells("SOCIESub").Tag
                                newrow("SOCIESub") = .Rows(i).Cells("SOCIESub").Value
                                newrow("DrCOA") = .Rows(i).Cells("DrCOA").Tag
                                newrow("DrAccDesc") = .Rows(i).Cells("DrCOA").Value
                                newrow("CrCOA") = .Rows(i).Cells("CrCOA").Tag
                                newrow("CrAccDesc") = .Rows(i).Cells("CrCOA").Value
                                newrow("Amount") = .Rows(i).Cells("Amount").Value
                                dt.Rows.Add(newrow)
                            End If
                        End If
                    Next i
                End If
            End With
            ' If every row was a duplicate or zero, dgTop is left as it was and the user is told
            ' nothing was posted.
            If dt.Rows.Count = 0 Then
                gclsError.gf_ErrorHandler("DuplicatedPostingFailedZeroNo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Exit Sub
            End If
            With dt
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        dgTop.Rows.Add()
                        ' Count - 2 targets the row just added when the grid keeps its trailing
                        ' new-row placeholder. For example, 3 data rows plus the placeholder gives
                        ' Count 5 after Add, and index 3 is the new row.
                        iCount = dgTop.Rows.Count - 2
                        dgTop.Rows(iCount).Cells("SOCIEMain").Tag = .Rows(i)("Fin_SOCIE_Tranx_Main_Code")
                        dgTop.Rows(iCount).Cells("SOCIEMain").Value = .Rows(i)("SOCIEMain")
                        dgTop.Rows(iCount).Cells("SOCIESub").Tag = .Rows(i)("Fin_SOCIE_Tranx_Sub_Code")
                        dgTop.Rows(iCount).Cells("SOCIESub").Value = .Rows(i)("SOCIESub")
                        ' Sub category, both accounts and amount are turned white and made
                        ' editable, so the user can adjust the transferred rows.
                        dgTop.Rows(iCount).Cells("SOCIESub").Style.BackColor = Color.White
                        dgTop.Rows(iCount).Cells("SOCIESub").ReadOnly = False
                        dgTop.Rows(iCount).Cells("DrCOA").Tag = .Rows(i)("DrCOA")
                        dgTop.Rows(iCount).Cells("DrCOA").Value = .Rows(i)("DrAccDesc")
                        dgTop.Rows(iCount).Cells("DrCOA").Style.BackColor = Color.White
                        dgTop.Rows(iCount).Cells("DrCOA").ReadOnly = False
                        dgTop.Rows(iCount).Cells("CrCOA").Tag = .Rows(i)("CrCOA")
                        dgTop.Rows(iCount).Cells("CrCOA").Value = .Rows(i)("CrAccDesc")
                        dgTop.Rows(iCount).Cells("CrCOA").Style.BackColor = Color.White
                        dgTop.Rows(iCount).Cells("CrCOA").ReadOnly = False
                        dgTop.Rows(iCount).Cells("Amount").Value = .Rows(i)("Amount")
                        dgTop.Rows(iCount).Cells("Amount").Style.BackColor = Color.White
                        dgTop.Rows(iCount).Cells("Amount").ReadOnly = False
                        dgTop.Rows(iCount).Cells("Amount").Selected = True
                    Next i
                End If
            End With
            Dim iCount1, iCount2 As Integer
            iCount1 = dgBottom.Rows.Count()
            iCount2 = dt.Rows.Count
            ' The full-success message appears only when the staged count equals the bottom grid's
            ' row count. Any skipped duplicate or zero row leads to the partial message instead.
            If iCount1 = iCount2 Then
                gclsError.gf_ErrorHandler("PostSuccessZeroNo", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Else
                gclsError.gf_ErrorHandler("PostPartialZeroNo", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the named column across rows whose first two cells both hold text, and writes the
    ''' formatted total into txtTotal. The text box itself holds the running sum. For example, two
    ''' qualifying rows of 100 and 250 leave 350 before formatting.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sColumnName As String, ByRef txtTotal As DrateTix.FMerge_NumberBox)
        Try
            txtTotal.Text = 0
            For iRowCtr As Integer = 0 To dgvDetails.Rows.Count - 1
                ' Comparing with "" using > is true for any non-empty string, so rows with a blank
                ' first cell are left out of the total.
                If CStr(dgvDetails.Rows(iRowCtr).Cells(0).Value) > "" Then
                    If IsDBStrNull(dgvDetails.Rows(iRowCtr).Cells(1).Value) <> "" Then
                        txtTotal.Text = CDbl(txtTotal.Text) + IsDBNumberNull(dgvDetails.Rows(iRowCtr).Cells(sColumnName).Value)
                    End If
                End If
            Next
            txtTotal.Text = FormatNumber(txtTotal.Text, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds up the chosen amount column for rows that have both a main and a sub category code. A
    ''' row is subtracted instead when its debit account belongs to the sub category selected in
    ''' cboSubCategory. For example, rows of 500 and 200, where the second row's debit account maps
    ''' to the selected sub category, give 500 - 200 = 300.
    ''' </summary>
    Public Sub gs_Compute_Net(ByRef txtNumberBox As DrateTix.FMerge_NumberBox, ByRef dgDataGrid As DrateTix.FMerge_DataGridViewEntry, ByRef cboSubCategory As DrateTix.FMerge_LookUp, ByRef sAmountColumnName As String)
        Try
            Dim dAmount As Double
            Dim scboSubCategory As String
            txtNumberBox.Text = "0"
            With dgDataGrid
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("SOCIESub").Tag) <> "" Then
                                ' The selected code is read again on every row, but it does not
                                ' change inside the loop.
                                scboSubCategory = cboSubCategory.Text("Fin_SOCIE_SubCategoryCode")
                                dAmount = 0
                                dAmount = IsDBNumberNull(.Rows(i).Cells(sAmountColumnName).Value)
                                If IsDBStrNull(.Rows(i).Cells("DrCOA").Tag) <> "" Then
                                    ' This makes one database query for each qualifying row that
                                    ' has a debit account, so large grids cause many round trips.
                                    If pf_RetrieveSOCIESubCategoryCode(.Rows(i).Cells("DrCOA").Tag) = scboSubCategory Then
                                        dAmount = dAmount * (-1)
                                    End If
                                End If
                                ' The running total lives in the text box and is read back as a
                                ' number on each pass.
                                txtNumberBox.Text = IsDBNumberNull(txtNumberBox.Text) + dAmount
                            End If
                        End If
                    Next i
                End If
            End With
            txtNumberBox.Text = FormatNumber(IsDBNumberNull(txtNumberBox.Text), False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the SOCIE sub category that lists the given chart-of-account code within the current
    ''' group. It joins the detail and main sub category tables. It returns the first match's code,
    ''' or "" when nothing matches or the query fails.
    ''' </summary>
    Private Function pf_RetrieveSOCIESubCategoryCode(ByRef sFin_COA_Code As String) As String
        Try
            pf_RetrieveSOCIESubCategoryCode = ""
            Dim sSQL As String = ""
            Dim oSubCategoryDS As New DataSet

            ' Single quotes in the account code are doubled before concatenation. GroupId is
            ' inserted as it stands. NOLOCK reads do not wait on other transactions' locks.
            sSQL = "SELECT * FROM M_SOCIE_SubCategory_Detail A WITH (NOLOCK) " _
                & "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " _
                & "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " _
                & "WHERE GroupCode = '" & clsData.GroupId & "' " _
                & "AND Fin_COA_Code = '" & Replace(sFin_COA_Code, "'", "''") & "'"

            oSubCategoryDS = gf_ExecuteDataSet(sSQL)
            With oSubCategoryDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If the account appears under several sub categories, only the first
                            ' returned row is used, and the query sets no order.
                            pf_RetrieveSOCIESubCategoryCode = .Rows(0).Item("Fin_SOCIE_SubCategoryCode")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_RetrieveSOCIESubCategoryCode = ""
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_Trx_SOCIE_RetrieveAmount with the group, period, sub category, sub group,
    ''' entity and an entity list. It writes the procedure's two output balances into the
    ''' brought-forward and carried-forward boxes.
    ''' </summary>
    Public Sub gf_ReconcilationMovement(ByRef txtTotalBalBF As DrateTix.FMerge_NumberBox, ByRef txtBalanceCF As DrateTix.FMerge_NumberBox, ByRef sPeriod As String, ByRef cboSubCat As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Dim sProcedureName As String = "Finproc_Trx_SOCIE_RetrieveAmount"
        Dim sColumnName As String
        Dim dsEntityTbl As New DataSet
        Dim loParam_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim loParam_Period As New SqlParameter("@Period", SqlDbType.Int)
        Dim loParam_SOCIESubCategoryCode As New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)
        Dim loParam_SubGroup As New SqlParameter("@SubGroupCode", SqlDbType.Int)
        Dim loParam_EntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        ' The entity list passed to the procedure is limited to 1000 characters.
        Dim loParam_InClause As New SqlParameter("@InClause", SqlDbType.VarChar, 1000)
        Dim loParam_BalBF As New SqlParameter("@BalBF", SqlDbType.Decimal)
        Dim loParam_BalCF As New SqlParameter("@BalCF", SqlDbType.Decimal)

        sColumnName = ""
        ' When a group is selected, the list is built from that group's entity hierarchy for the
        ' period. Otherwise it holds the single selected entity code.
        If cboGroup.Text.Trim <> "" Then
            dsEntityTbl = pclsCashFlowStatement.gf_RetrieveEntityHierachy(cboGroup, sPeriod)
            sColumnName = pclsCashFlowStatement.pf_GetInClause(dsEntityTbl)
        Else
            sColumnName = cboEntity.Text("Fin_Entity_Main_Code")
        End If

        loParam_GroupCode.Value = clsData.GroupId
        loParam_Period.Value = sPeriod
        loParam_SOCIESubCategoryCode.Value = cboSubCat.Text("Fin_SOCIE_SubCategoryCode")
        loParam_SubGroup.Value = cboGroup.Text("Fin_Entity_Main_Code")
        loParam_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
        loParam_InClause.Value = sColumnName
        ' Both balances are marked as outputs so their values can be read from the parameters
        ' after the call returns.
        loParam_BalBF.Direction = ParameterDirection.Output
        loParam_BalCF.Direction = ParameterDirection.Output

        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, loParam_GroupCode, loParam_Period, loParam_SOCIESubCategoryCode, loParam_SubGroup, loParam_EntityCode, loParam_InClause, loParam_BalBF, loParam_BalCF)

        txtTotalBalBF.Text = FormatNumber(IsDBNumberNull(loParam_BalBF.Value), False)
        txtBalanceCF.Text = FormatNumber(IsDBNumberNull(loParam_BalCF.Value), False)

    End Sub

End Class
