' Edits one record made of a subsidiary, a period, a type and a grid of detail lines, with a
' summary grid listing saved records. Every detail line holds an amount and a rate, and its local
' amount is always amount × rate. Changing the entity, period or type re-runs the detail grid
' setup and fetches the closing and average rates. Grid events lock and unlock cells, recompute
' local amounts and refresh the totals through the business object, and toolbar buttons validate,
' save, delete or move through the summary rows. Shared flags drive all of this: bIsLoadForm mutes
' change handlers during programmatic fills, and mblnDirty records unsaved edits. Every reset uses
' the same order: gf_ClearForm, bIsLoadForm True, gf_IntializeForm, ClearForm, bIsLoadForm False.
Imports FMergeBusiness
Imports DrateTix


Public Class Trx_CF_SubGroupAcqDisp

    Inherits DrateTix.bsForm
    ''' <summary>
    ''' Business object that does the loading, validation, saving, deleting and total calculations;
    ''' the form only passes its controls to it.
    ''' </summary>
    Private pclsTrxCFSubGroupAcqDisp As New clsTrxCFSubGroupAcqDisp
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so that tabpDetails_Leave does not raise
    ''' a second save prompt when closing makes the details tab lose focus.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Key of the record on screen. ClearForm sets it to "", which marks a new record; a
    ''' double-click or navigation fills it from the summary column "Fin_CF_SubGroup_Info_Code".
    ''' Validate, save and delete all receive it.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Unsaved-changes flag. Lookup and cell changes set it to Yes; loads, saves and resets set it
    ''' back to No. The close and navigation prompts read it.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' 0 after a reset or a new record, 1 after an existing record has been loaded; the delete
    ''' confirmation receives it.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Position of the loaded record in the summary grid. NavigateUp and NavigateDown move it by
    ''' one.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Starts as True so that the TextChanged events raised while Load fills the lookups are
    ''' ignored; every programmatic fill sets it again to keep objLookUpCommon and CellValueChanged
    ''' quiet.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Given to the validators so they can flag controls; any change to a selection clears it.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' CellValueChanged sets it and CellEndEdit clears it. Because CellLeave also runs CellEndEdit,
    ''' this flag makes the clearing and the description lookup run once per real edit rather than
    ''' on every cell exit.
    ''' </summary>
    Private bCellIsChange As Boolean = False

    Private Sub Trx_CF_SubGroupAcqDisp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Setup runs while bIsLoadForm still has its initial True value. The flag is cleared only
    ''' after the blank state and the clean flag are in place.
    ''' </summary>
    Private Sub Trx_CF_SubGroupAcqDisp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            pclsTrxCFSubGroupAcqDisp.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
            ClearForm()
            mblnDirty = clsData.Modified.No
            ' The details grid stays disabled until entity, period and type all have a value.
            dgvDetails.Enabled = False
            bIsLoadForm = False
            ' The view permission for "CashFlowTrans" is checked after setup, and the form closes
            ' if it fails. Any exception during load is shown and the form closes.
            If clsData.gf_ValidateAllowViewForm("CashFlowTrans", clsData.UserGroupId, False) = False Then Me.Close()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The column layout follows pgTransactionCashFlowYearType: "Year" and "Quarter" are
            ' matched exactly, and any other value gets the period layout. Each named column must
            ' exist in the lookup's data, or Columns(name) throws.
            If pclsTrxCFSubGroupAcqDisp.pgTransactionCashFlowYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxCFSubGroupAcqDisp.pgTransactionCashFlowYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

            Else 'Period
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    ''' <summary>
    ''' The entity, period and type lookups all share objLookUpCommon.
    ''' </summary>
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        objLookUpCommon(cboPeriod)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        objLookUpCommon(cboEntity)
    End Sub

    ''' <summary>
    ''' Ignored while bIsLoadForm is True. Otherwise it marks the form dirty. If the changed lookup
    ''' was emptied, it only disables the grid and leaves the existing rows. Otherwise it re-runs
    ''' the grid setup, recomputes the totals, sets the panel by type and fetches fresh closing and
    ''' average rates for the chosen entity and period.
    ''' </summary>
    Private Sub objLookUpCommon(ByVal sender As Object)
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Yes
            Dim cbo As FMerge_LookUp = CType(sender, FMerge_LookUp)

            ' The trimmed test applies only to the lookup that changed. The enable test below
            ' compares the untrimmed text of all three lookups.
            If cbo.Text.Trim = "" Then
                dgvDetails.Enabled = False
            Else
                pclsTrxCFSubGroupAcqDisp.gf_Initializeform(dgvDetails)
                pclsTrxCFSubGroupAcqDisp.gf_TotalNetAmount(dgvDetails, txtNetDeCre, txtNetAmount, txtVariance, txtTotalDeCre, txtTotalAmt)

                If cboEntity.Text <> "" And cboPeriod.Text <> "" And cboType.Text <> "" Then dgvDetails.Enabled = True
                If cboType.Text.Trim <> "" Then
                    ' Type parameter "3" hides the bottom panel and the ManualRate column. Other
                    ' types show the panel again, but nothing here makes ManualRate visible again.
                    If cboType.Text("ParameterID") = "3" Then
                        pnlDetailBottom.Visible = False
                        dgvDetails.Columns("ManualRate").Visible = False
                    Else
                        pnlDetailBottom.Visible = True
                    End If
                End If
                ' The closing rate is the one later copied into the Rate cell of every non-manual
                ' row; the average rate is only displayed.
                clsExtended.gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
                clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

            End If
        End If
    End Sub

    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        objLookUpCommon(cboType)
    End Sub

    Private Sub cboVarCOACode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVarCOACode.DataCompleteBinding
        With cboVarCOACode.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("COA_Code").HeaderText = "Code"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The variance account has no effect on the grid, so a change here only clears errors and
    ''' marks the form dirty.
    ''' </summary>
    Private Sub cboVarCOACode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVarCOACode.TextChanged
        ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub dgvDetails_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvDetails.RowsAdded
        Try
            With dgvDetails
                ' Returns at once when the grid has exactly one column, before any named detail
                ' column is touched.
                If .ColumnCount = 1 Then Exit Sub
                ' Beige marks a read-only cell and white an editable one, here and in every other
                ' handler. Account code, account description, local amount and description start
                ' locked; CellEndEdit unlocks them once a subcategory is chosen.
                .Rows(e.RowIndex).Cells("AccCode").ReadOnly = True
                .Rows(e.RowIndex).Cells("AccCode").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("AccDesc").ReadOnly = True
                .Rows(e.RowIndex).Cells("AccDesc").Style.BackColor = Color.Beige
                Try
                    ' Rate can be edited only when ManualRate is True. If that comparison throws,
                    ' for example on an empty cell, the row is treated as non-manual and Rate
                    ' stays locked.
                    If .Rows(e.RowIndex).Cells("ManualRate").Value = False Then
                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige
                    Else
                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.White
                    End If
                Catch ex As Exception
                    .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                    .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige
                End Try
                .Rows(e.RowIndex).Cells("LocalAmt").ReadOnly = True
                .Rows(e.RowIndex).Cells("LocalAmt").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("Description").ReadOnly = True
                .Rows(e.RowIndex).Cells("Description").Style.BackColor = Color.Beige
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Editing is cancelled when no cell is selected. Otherwise the business object gets the cell
    ''' position and the entity and type lookups before the edit begins, and any error is shown in a
    ''' message box.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsTrxCFSubGroupAcqDisp.gf_DatagridLookupColumn(dgvDetails, e.ColumnIndex, e.RowIndex, cboEntity, cboType)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also runs from CellLeave, so it can run twice for one edit. The steps that depend on
    ''' bCellIsChange run only once; the rate, local amount and totals refresh runs each time.
    ''' Exceptions are swallowed.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit

        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""
                    If Not e.RowIndex <= -1 Then
                        If e.ColumnIndex = .Columns("Amount").Index Then
                            With CType(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewCell)
                                ' Amount is normalised to two decimals. For example, "1234.5"
                                ' becomes 1234.5, then "1,234.50" under an en-US culture, and
                                ' gf_NumBoxFormatNumber formats that result again.
                                Dim dDBNullTemp As Double = clsExtended.IsDBNumberNull(CType(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Object))
                                Dim objTemp As Object = dDBNullTemp.ToString("N2")
                                .Value = clsExtend.gf_NumBoxFormatNumber(objTemp)
                            End With
                            bCellIsChange = False
                        End If
                    End If
                    ' A new subcategory blanks the account code and description values and tags
                    ' and resets the amount to "0.00". A non-empty subcategory unlocks the account
                    ' and description cells; an empty one locks them again and also clears the
                    ' description.
                    If e.ColumnIndex = .Columns("CDSubCat").Index Then
                        If bCellIsChange Then
                            .Item(.Columns("AccCode").Index, e.RowIndex).Value = ""
                            .Item(.Columns("AccCode").Index, e.RowIndex).Tag = ""
                            .Item(.Columns("AccDesc").Index, e.RowIndex).Value = ""
                            .Item(.Columns("AccDesc").Index, e.RowIndex).Tag = ""
                            .Item(.Columns("Amount").Index, e.RowIndex).Value = "0.00"
                            If .Item(e.ColumnIndex, e.RowIndex).Value <> "" Then
                                .Item(.Columns("AccCode").Index, e.RowIndex).ReadOnly = False
                                .Item(.Columns("AccCode").Index, e.RowIndex).Style.BackColor = Color.White
                                .Item(.Columns("AccDesc").Index, e.RowIndex).ReadOnly = False
                                .Item(.Columns("AccDesc").Index, e.RowIndex).Style.BackColor = Color.White

                                .Item(.Columns("Description").Index, e.RowIndex).ReadOnly = False
                                .Item(.Columns("Description").Index, e.RowIndex).Style.BackColor = Color.White
                            Else
                                .Item(.Columns("AccCode").Index, e.RowIndex).ReadOnly = True
                                .Item(.Columns("AccCode").Index, e.RowIndex).Style.BackColor = Color.Beige
                                .Item(.Columns("AccDesc").Index, e.RowIndex).ReadOnly = True
                                .Item(.Columns("AccDesc").Index, e.RowIndex).Style.BackColor = Color.Beige
                                .Item(.Columns("Description").Index, e.RowIndex).Value = ""
                                .Item(.Columns("Description").Index, e.RowIndex).ReadOnly = True
                                .Item(.Columns("Description").Index, e.RowIndex).Style.BackColor = Color.Beige
                            End If
                            bCellIsChange = False
                        End If
                    End If
                    ' A changed account code or description is passed to gf_GetChartOfAccDesc with
                    ' the column that changed.
                    If e.ColumnIndex = .Columns("AccCode").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                        If bCellIsChange Then
                            pclsTrxCFSubGroupAcqDisp.gf_GetChartOfAccDesc(dgvDetails, e.ColumnIndex)
                            bCellIsChange = False
                        End If
                    End If

                    ' Runs on every end edit. A non-manual row always gets the current closing
                    ' rate, overwriting its old rate. A manual row keeps its rate and is unlocked.
                    ' If reading ManualRate throws, the row is handled as non-manual.
                    Try
                        If .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False Then
                            .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numClosingRate.Text))
                            .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                            .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                        Else
                            .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = False
                        End If
                    Catch ex As Exception
                        .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numClosingRate.Text))
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                    End Try

                    ' An edited manual rate is formatted in the same way as the closing rate.
                    If e.ColumnIndex = .Columns("Rate").Index Then
                        With CType(.Item(.Columns("Rate").Index, e.RowIndex), DataGridViewCell)
                            .Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(CType(dgvDetails.Item(dgvDetails.Columns("Rate").Index, e.RowIndex).Value, Object)))
                        End With
                    End If

                    ' Local amount is amount × rate, with null or blank values read as numbers by
                    ' IsDBNumberNull. For example, 1,000.00 × 3.5 gives 3500.
                    With CType(dgvDetails.Item(dgvDetails.Columns("LocalAmt").Index, e.RowIndex), DataGridViewCell)
                        .Value = clsExtended.FormatNumber(CType(clsExtended.IsDBNumberNull(CType(dgvDetails.Item(dgvDetails.Columns("Amount").Index, e.RowIndex).Value, Object)) * clsExtended.IsDBNumberNull(CType(dgvDetails.Item(dgvDetails.Columns("Rate").Index, e.RowIndex).Value, Object)), Object), False)
                    End With
                    ' Totals, net figures and variance are recomputed after every end edit, so
                    ' they follow the grid.
                    pclsTrxCFSubGroupAcqDisp.gf_TotalNetAmount(dgvDetails, txtNetDeCre, txtNetAmount, txtVariance, txtTotalDeCre, txtTotalAmt)
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reuses CellEndEdit, so leaving a cell without editing it still refreshes its rate, local
    ''' amount and totals.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            ' The dirty flag is set even during programmatic loads; each load path sets it back to
            ' No afterwards.
            mblnDirty = clsData.Modified.Yes
            With dgvDetails
                If Not bIsLoadForm Then
                    ' Only subcategory, account code, account description and amount raise the
                    ' change flag, and only when their new value is non-empty.
                    If e.ColumnIndex = .Columns("CDSubCat").Index Or e.ColumnIndex = .Columns("AccCode").Index Or e.ColumnIndex = .Columns("AccDesc").Index Or e.ColumnIndex = .Columns("Amount").Index Then
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Starts a new record. gf_ClearForm runs first; the setup then runs with bIsLoadForm True so
    ''' the lookup events it raises don't mark the form dirty or fetch rates.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        pclsTrxCFSubGroupAcqDisp.gf_ClearForm(Me)
        bIsLoadForm = True
        pclsTrxCFSubGroupAcqDisp.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
        ClearForm()
        bIsLoadForm = False
        cboEntity.Focus()
        mblnDirty = clsData.Modified.No
        iDeleteDirty = 0
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Loads the summary row that was double-clicked and keeps its index so that up/down navigation
    ''' starts from it. Nothing happens on an empty summary grid.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_CF_SubGroup_Info_Code").Value
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.No
    End Sub

    ''' <summary>
    ''' Local part of every reset. An empty sFinCode marks a new record, and rates of "0" make local
    ''' amounts compute as 0 until rates are fetched.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        dgvDetails.Enabled = False
        pnlDetailBottom.Visible = True
        numClosingCode.Text = ""
        numClosingDesc.Text = ""
        numClosingRate.Text = "0"
        numAddAvrCode.Text = ""
        numAddAvrDesc.Text = ""
        numAddAvrRate.Text = "0"
        txtNetDeCre.Text = "0"
        txtNetAmount.Text = "0"
        txtVariance.Text = "0"
        txtTotalDeCre.Text = "0"
        txtTotalAmt.Text = "0"
    End Sub

    ''' <summary>
    ''' Four checks must pass in order: delete permission, the confirmation (which receives
    ''' iDeleteDirty), record validation and the delete itself. Only when all succeed is the form
    ''' reset to a blank new record; otherwise it is left as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If pclsTrxCFSubGroupAcqDisp.gf_ValidateUserSecurities(False) = True Then
            If clsData.gf_DeleteTrans(iDeleteDirty) = DialogResult.Yes Then
                If pclsTrxCFSubGroupAcqDisp.gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) = True Then
                    If pclsTrxCFSubGroupAcqDisp.gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                        pclsTrxCFSubGroupAcqDisp.gf_ClearForm(Me)
                        bIsLoadForm = True
                        pclsTrxCFSubGroupAcqDisp.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
                        ClearForm()
                        bIsLoadForm = False
                        mblnDirty = clsData.Modified.No
                        iDeleteDirty = 0
                        cboEntity.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form closes only when the permission check, validation and save all succeed. The dirty
    ''' flag is cleared before Close is called.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If pclsTrxCFSubGroupAcqDisp.gf_ValidateUserSecurities(True) = True Then
            If pclsTrxCFSubGroupAcqDisp.gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, cboType, dgvDetails, txtNetDeCre, txtVariance, cboVarCOACode) = True Then
                If pclsTrxCFSubGroupAcqDisp.gf_SaveRecord(sFinCode, cboEntity, cboType, cboPeriod, dgvDetails, Me.Name, txtVariance, cboVarCOACode) = True Then
                    mblnDirty = clsData.Modified.No
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same save chain as Save and Close, but after a successful save it resets the form for a new
    ''' record instead of closing it. Exceptions go to the shared error handler.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            If pclsTrxCFSubGroupAcqDisp.gf_ValidateUserSecurities(True) = True Then
                If pclsTrxCFSubGroupAcqDisp.gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, cboType, dgvDetails, txtNetDeCre, txtVariance, cboVarCOACode) = True Then
                    If pclsTrxCFSubGroupAcqDisp.gf_SaveRecord(sFinCode, cboEntity, cboType, cboPeriod, dgvDetails, Me.Name, txtVariance, cboVarCOACode) = True Then
                        pclsTrxCFSubGroupAcqDisp.gf_ClearForm(Me)
                        iDeleteDirty = 0
                        bIsLoadForm = True
                        pclsTrxCFSubGroupAcqDisp.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
                        ClearForm()
                        bIsLoadForm = False
                        cboEntity.Focus()
                        mblnDirty = clsData.Modified.No
                        tabInfomation.SelectTab("tabpDetails")
                        mblnDirty = clsData.Modified.No
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' The flag is held at 1 while the prompt runs. Yes saves and closes, No discards by marking
    ''' the form clean, and any other answer changes nothing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = clsData.Modified.No
        End If
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        ' When the prompt answers Yes, the current record must save before the move happens, and a
        ' failed save cancels the move. Any other answer moves without saving.
        If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then 'Dirty Checking
            If pclsTrxCFSubGroupAcqDisp.gf_ValidateUserSecurities(True) = True Then
                If pclsTrxCFSubGroupAcqDisp.gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, cboType, dgvDetails, txtNetDeCre, txtVariance, cboVarCOACode) = True Then
                    If pclsTrxCFSubGroupAcqDisp.gf_SaveRecord(sFinCode, cboEntity, cboType, cboPeriod, dgvDetails, Me.Name, txtVariance, cboVarCOACode) = True Then
                        pclsTrxCFSubGroupAcqDisp.gf_ClearForm(Me)
                        bIsLoadForm = True
                        pclsTrxCFSubGroupAcqDisp.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
                        ClearForm()
                        bIsLoadForm = False
                        cboEntity.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                        NavigateUp()
                    End If
                End If
            End If
        Else
            NavigateUp()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the up button, with NavigateDown as the final step.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then 'Dirty Checking
            If pclsTrxCFSubGroupAcqDisp.gf_ValidateUserSecurities(True) = True Then
                If pclsTrxCFSubGroupAcqDisp.gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, cboType, dgvDetails, txtNetDeCre, txtVariance, cboVarCOACode) = True Then
                    If pclsTrxCFSubGroupAcqDisp.gf_SaveRecord(sFinCode, cboEntity, cboType, cboPeriod, dgvDetails, Me.Name, txtVariance, cboVarCOACode) = True Then
                        pclsTrxCFSubGroupAcqDisp.gf_ClearForm(Me)
                        bIsLoadForm = True
                        pclsTrxCFSubGroupAcqDisp.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
                        ClearForm()
                        bIsLoadForm = False
                        cboEntity.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                        NavigateDown()
                    End If
                End If
            End If
        Else
            NavigateDown()
        End If
    End Sub

    ''' <summary>
    ''' Loads the summary row above. On the first row (iCurRow 0) nothing happens. RetrieveFormData
    ''' handles its own errors, so the index moves even when a load fails.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_CF_SubGroup_Info_Code").Value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' Loads the summary row below. With 5 rows and iCurRow 4 the test 4 < 4 fails, so the
            ' last row does not move.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_CF_SubGroup_Info_Code").Value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting tab 0 resets the form at once, without any prompt; the save prompt comes from
    ''' tabpDetails_Leave. Any other tab only focuses the entity and marks the form clean.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            pclsTrxCFSubGroupAcqDisp.gf_ClearForm(Me)
            bIsLoadForm = True
            pclsTrxCFSubGroupAcqDisp.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
            ClearForm()
            bIsLoadForm = False
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            iDeleteDirty = 0
        Else
            cboEntity.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Errors are always cleared. While the Close button is running the handler stops there.
    ''' Otherwise it prompts only when the tab control itself has focus: Yes saves through Save and
    ''' New, and any other answer discards the edits and resets.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        If iClickTime = 1 Then
            Exit Sub
        End If
        If tabInfomation.Focused = True Then
            With pclsTrxCFSubGroupAcqDisp
                If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    pclsTrxCFSubGroupAcqDisp.gf_ClearForm(Me)
                    bIsLoadForm = True
                    pclsTrxCFSubGroupAcqDisp.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
                    ClearForm()
                    bIsLoadForm = False
                    mblnDirty = clsData.Modified.No
                    iDeleteDirty = 0
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fills every control and the grid from the record keyed by sFinCode, then recomputes totals,
    ''' enables the grid when all three selections are set and applies the type "3" layout rule.
    ''' Callers wrap it in bIsLoadForm True/False.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            pclsTrxCFSubGroupAcqDisp.gf_RetrieveRecord(sFinCode, cboEntity, lblPeriod, cboPeriod, cboType, numAddAvrRate, numAddAvrCode, numAddAvrDesc, numClosingRate, numClosingCode, numClosingDesc, dgvDetails, cboVarCOACode)
            pclsTrxCFSubGroupAcqDisp.gf_TotalNetAmount(dgvDetails, txtNetDeCre, txtNetAmount, txtVariance, txtTotalDeCre, txtTotalAmt)
            If cboEntity.Text <> "" And cboPeriod.Text <> "" And cboType.Text <> "" Then dgvDetails.Enabled = True

            If cboType.Text("ParameterID") = "3" Then
                pnlDetailBottom.Visible = False
                dgvDetails.Columns("ManualRate").Visible = False
            Else
                pnlDetailBottom.Visible = True
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub btnRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRate.Click
        ' Both checks must pass: batch permission, then the four-argument validation of entity,
        ' period and type.
        If Not pclsTrxCFSubGroupAcqDisp.gf_ValidateBatchProcessUserSecurities OrElse Not pclsTrxCFSubGroupAcqDisp.gf_Validate(ErrorProvider, cboEntity, cboPeriod, cboType) Then
            Exit Sub
        End If

        ' The form is disabled and a background thread running BackgroundProcessBar is started.
        ' The rate refresh itself runs on the UI thread. IsBackground lets the process exit
        ' without waiting for that thread.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim hilo As Threading.Thread
        hilo = Nothing
        hilo = New Threading.Thread(New Threading.ThreadStart(AddressOf BackgroundProcessBar))
        Me.Cursor = Cursors.WaitCursor
        hilo.Priority = Threading.ThreadPriority.Highest
        hilo.IsBackground = True
        hilo.Start()
        ' Finally also runs after the Exit Sub in Catch, so the cursor, the loading circle and the
        ' enabled state are restored on every path. ResetAbort is called only when an abort
        ' request has been raised on the UI thread.
        Try
            Call btnRate_ClickDetail()
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
            Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Fetches fresh rates and then walks every row. Manual rows are skipped. A non-manual row gets
    ''' the closing rate only when both its subcategory and account tags are set, but its local
    ''' amount is always recomputed. For example, a closing rate of 4.2 on an amount of 100 gives
    ''' 420.
    ''' </summary>
    Private Sub btnRate_ClickDetail()
        clsExtended.gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

        With dgvDetails
            If .Rows.Count > 0 Then
                For i As Integer = 0 To .Rows.Count - 1
                    If CType(.Rows(i).Cells("ManualRate").Value, Boolean) = False Then
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("CDSubCat").Tag) <> "" And clsExtended.IsDBStrNull(.Rows(i).Cells("AccCode").Tag) <> "" Then
                            .Rows(i).Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numClosingRate.Text))
                        End If
                        .Rows(i).Cells("LocalAmt").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(CType(.Rows(i).Cells("Amount").Value, Object)) * clsExtended.IsDBNumberNull(CType(.Rows(i).Cells("Rate").Value, Object)), False)
                    End If
                Next
            End If
        End With
        ' Totals are recomputed once, after the loop.
        pclsTrxCFSubGroupAcqDisp.gf_TotalNetAmount(dgvDetails, txtNetDeCre, txtNetAmount, txtVariance, txtTotalDeCre, txtTotalAmt)
    End Sub

End Class
