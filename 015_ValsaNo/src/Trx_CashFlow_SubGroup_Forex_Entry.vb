' Entry screen for one cash-flow subgroup foreign-currency record. It holds three grids, and in
' each grid every row's LocalAmount is its Amount multiplied by a rate copied from a rate box: the
' average rate for the CFSubGroupForex and MIAcqDispOther grids, and the closing rate for the
' MIAcqDispEx grid. Loading, validation, saving, deletion and lookup-column setup are handed to
' the controller pclsTrxCashFlowSubGroupForexEntry, while the form keeps the per-row arithmetic
' and the running totals. The fields bIsLoadForm, mblnDirty, sFinCode, iCurRow and bCellIsChange
' are shared by all handlers. A reset always runs gf_ClearForm, sets bIsLoadForm True, calls
' gf_IntializeForm and ClearForm, then sets bIsLoadForm False, so the resets don't trigger the
' change handlers.
#Region " Imports "
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel
Imports System.Threading
Imports System.Windows.Forms.DataGridView
#End Region

Public Class Trx_CashFlow_SubGroup_Forex_Entry

#Region " Class level variable "
    'Create New Controller for this Form
    Dim pclsTrxCashFlowSubGroupForexEntry As New clsTrxCashFlowSubGroupForexEntry
    ''' <summary>
    ''' Set to 1 only while the Close toolbar button is running, so that tabpDetails_Leave skips its
    ''' own save prompt and the user is not asked twice.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Code of the record on screen. ClearForm sets it to an empty string for a new record;
    ''' validate, save and delete receive it.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Unsaved-change state, set to Dirty by lookup and grid edits and read by the close and
    ''' navigate prompts.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Passed to gf_DeleteTrans. It is 0 after any reset to a new record and 1 once an existing
    ''' record is loaded from the summary or by navigation.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the loaded record; NavigateUp and NavigateDown step one row
    ''' from it.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Starts True so that events raised while the form is being initialized are ignored by the
    ''' lookup, grid-value and row-removal handlers.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Shared by every validation call; cleared whenever a lookup changes or the details tab is
    ''' left.
    ''' </summary>
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' A single flag shared by all three grids. CellValueChanged sets it when a code or description
    ''' cell gets a non-empty value, and the matching CellEndEdit clears it after acting on the
    ''' change.
    ''' </summary>
    Private bCellIsChange As Boolean = False
#End Region

#Region " Form Handles "
    Private Sub Trx_CashFlow_SubGroup_Forex_Entry_FormClosed(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the close-in-progress marker that tabpDetails_Leave checks.
        iClickTime = 0


    End Sub
    Private Sub Trx_CashFlow_SubGroup_Forex_Entry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsTrxCashFlowSubGroupForexEntry
                ' The controller binds the summary grid, the entity and period lookups, the period
                ' label and the three detail grids.
                .gf_IntializeForm(dgvSummary, dgvCFSubGroupForex, cboEntity, lblPeriod, cboPeriod, dgvMIAcqDispEx, dgvMIAcqDispOther)
            End With
            ' Runs while bIsLoadForm is still True, so resetting the controls here is not handled
            ' as a user edit.
            ClearForm()
            mblnDirty = clsData.Modified.NotDirty
            ' From this point, lookup and grid changes mark the form dirty and are processed.
            bIsLoadForm = False
            ' The permission check for "CashFlowTrans" runs after initialization; if the user's
            ' group may not view the form, it closes at once.
            If clsData.gf_ValidateAllowViewForm("CashFlowTrans", clsData.UserGroupId) = False Then
                Me.Close()
            End If
        Catch ex As Exception
            ' Any failure during initialization is reported and the form is closed instead of
            ' being left half-built.
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try
    End Sub
#End Region

#Region " Datagrid lookup binding handles "

    ''' <summary>
    ''' Handles when user select lookup values
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        ' Shapes the period lookup pop-up according to pCashFlowTransactionYearType. "Year" shows
        ' FiscalYear, "Quarter" relabels Fin_Quater_Code, and any other value shows FiscalPeriod.
        ' The column names must match those the lookup data returns, or Columns(name) fails.
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxCashFlowSubGroupForexEntry.pCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsTrxCashFlowSubGroupForexEntry.pCashFlowTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        ' Both lookups share objLookUpCommon, so a change to either entity or period is handled
        ' the same way.
        objLookUpCommon(cboPeriod)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Hides the code columns so the user picks a subsidiary by its description alone.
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
    ''' Ignored while bIsLoadForm is True. Otherwise a lookup change clears errors, marks the form
    ''' dirty, and either disables the grids (empty text) or reinitializes them and fetches fresh
    ''' closing and average rates for the chosen entity and period.
    ''' </summary>
    Private Sub objLookUpCommon(ByVal sender As Object)
        If bIsLoadForm = False Then
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Dirty

            With CType(sender, FMerge_LookUp)
                ' Clearing either lookup disables all three grids but leaves their contents as
                ' they are.
                If .Text.Trim = "" Then
                    dgvCFSubGroupForex.Enabled = False
                    dgvMIAcqDispEx.Enabled = False
                    dgvMIAcqDispOther.Enabled = False
                Else
                    With pclsTrxCashFlowSubGroupForexEntry
                        ' Calls the controller's three-grid gf_Initializeform overload, not the
                        ' full gf_IntializeForm used on load.
                        .gf_Initializeform(dgvCFSubGroupForex, dgvMIAcqDispEx, dgvMIAcqDispOther)
                    End With
                    ' The grids unlock only when both entity and period have text. If only one is
                    ' filled, the grids keep their earlier state, which is disabled after
                    ' ClearForm.
                    If cboEntity.Text <> "" And cboPeriod.Text <> "" Then
                        dgvCFSubGroupForex.Enabled = True
                        dgvMIAcqDispEx.Enabled = True
                        dgvMIAcqDispOther.Enabled = True
                    End If
                    ' Fills the rate boxes that later act as multipliers: closing feeds
                    ' MIAcqDispEx and average feeds the other two grids. Existing rows pick up the
                    ' new rates only when a cell in them is ended or left, or when btnRate is
                    ' used.
                    clsExtended.gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
                    clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                End If
            End With
        End If
    End Sub

#End Region

#Region " Datagridview CFSubGroupForex "
    ''' <summary>
    ''' Rate and LocalAmount are computed by the form, so each new row gets them locked and shaded
    ''' beige. A grid with a single column is skipped because those named cells would not exist.
    ''' </summary>
    Private Sub dgvCFSubGroupForex_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvCFSubGroupForex.RowsAdded
        With dgvCFSubGroupForex
            If .ColumnCount = 1 Then Exit Sub
            .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
            .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige
            .Rows(e.RowIndex).Cells("LocalAmount").ReadOnly = True
            .Rows(e.RowIndex).Cells("LocalAmount").Style.BackColor = Color.Beige
        End With
    End Sub

    ''' <summary>
    ''' When no cell is selected the edit is cancelled. Otherwise the controller prepares the lookup
    ''' behaviour of the column about to be edited. Errors are shown in a message box and the edit
    ''' goes ahead.
    ''' </summary>
    Private Sub dgvCFSubGroupForex_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCFSubGroupForex.CellBeginEdit
        Try
            With dgvCFSubGroupForex
                If .SelectedCells.Count > 0 Then
                    pclsTrxCashFlowSubGroupForexEntry.gf_CFSubGroupForexDatagridLookupColumn(dgvCFSubGroupForex, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes one row after an edit: it resolves a changed code or description, forces the
    ''' average rate into Rate, normalizes Amount, sets LocalAmount to Amount times Rate, and then
    ''' refreshes the grid total.
    ''' </summary>
    Private Sub dgvCFSubGroupForex_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFSubGroupForex.CellEndEdit
        With dgvCFSubGroupForex
            If .SelectedCells.Count > 0 Then
                ' Clears any validation message left on the first selected cell.
                .SelectedCells(0).ErrorText = ""
                ' Acts only if CellValueChanged armed the flag. The controller fills in the other
                ' half of the code/description pair, and Amount is reset to "0" so an amount typed
                ' for the old subcategory is not kept for the new one.
                If e.ColumnIndex = .Columns("CDSubCatCode").Index Or e.ColumnIndex = .Columns("CDSubCat").Index Then
                    If bCellIsChange = True Then
                        pclsTrxCashFlowSubGroupForexEntry.gf_GetSubCatDesc(dgvCFSubGroupForex, e.ColumnIndex)
                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        bCellIsChange = False
                    End If
                End If
                '' === Add Part === 
                .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                ' Amount is reformatted with "N0", so a typed 1234.6 is stored back as "1,235",
                ' with no decimals and a group separator.
                If e.ColumnIndex = .Columns("Amount").Index Then
                    Dim dblValue As Double = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblValue.ToString("N0")
                End If
                ' Reformats the Rate value just written when the edited column is Rate itself.
                If e.ColumnIndex = .Columns("Rate").Index Then
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = _
                        clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value))
                End If

                ' Example: Amount "1,000" and Rate 15.5 give LocalAmount 15,500. The product uses
                ' the Amount value after the "N0" rounding above.
                .Rows(e.RowIndex).Cells("LocalAmount").Value = FMergeBusiness.clsExtended.FormatNumber(( _
                    FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value) * _
                    FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Rate").Value)), False)
                ' The total box is recomputed over the whole grid's LocalAmount column, not
                ' adjusted by this row's change.
                pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(dgvCFSubGroupForex, "LocalAmount", txtCFSubGroupForex)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reruns the full end-edit logic whenever the cursor leaves any cell, even one that was not
    ''' edited, so rate, local amount and total are refreshed just by moving around the grid.
    ''' </summary>
    Private Sub dgvCFSubGroupForex_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFSubGroupForex.CellLeave
        dgvCFSubGroupForex_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Keeps the total in line after rows are deleted. It is skipped during loading, and any error
    ''' is ignored.
    ''' </summary>
    Private Sub dgvCFSubGroupForex_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvCFSubGroupForex.RowsRemoved
        Try
            If bIsLoadForm = False Then
                pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(dgvCFSubGroupForex, "LocalAmount", txtCFSubGroupForex)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The form is marked dirty even while bIsLoadForm is True. That is why every load path resets
    ''' mblnDirty afterwards.
    ''' </summary>
    Private Sub dgvCFSubGroupForex_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFSubGroupForex.CellValueChanged
        mblnDirty = clsData.Modified.Dirty

        With dgvCFSubGroupForex
            If bIsLoadForm = False Then
                ' Header-row notifications (index -1) are ignored.
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("CDSubCatCode").Index Or e.ColumnIndex = .Columns("CDSubCat").Index Then
                        ' Only a non-empty value arms the flag, so clearing a code cell does not
                        ' trigger a description lookup or an Amount reset in CellEndEdit.
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region " Datagridview MIAcqDispEx "
    ''' <summary>
    ''' Same locking as the CFSubGroupForex grid: Rate and LocalAmount are computed, so they are
    ''' read-only and beige on each new row.
    ''' </summary>
    Private Sub dgvMIAcqDispEx_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvMIAcqDispEx.RowsAdded
        With dgvMIAcqDispEx
            If .ColumnCount = 1 Then Exit Sub
            .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
            .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige
            .Rows(e.RowIndex).Cells("LocalAmount").ReadOnly = True
            .Rows(e.RowIndex).Cells("LocalAmount").Style.BackColor = Color.Beige
        End With
    End Sub

    ''' <summary>
    ''' Cancels the edit when nothing is selected. Otherwise the controller sets up the lookup for
    ''' the column being edited.
    ''' </summary>
    Private Sub dgvMIAcqDispEx_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMIAcqDispEx.CellBeginEdit
        Try
            With dgvMIAcqDispEx
                If .SelectedCells.Count > 0 Then
                    pclsTrxCashFlowSubGroupForexEntry.gf_CFSubGroupMIAcqDispExDatagridLookupColumn(dgvMIAcqDispEx, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same row recomputation as the CFSubGroupForex grid, keyed on CashFlow_Extra_Code and
    ''' CashFlow_Extra and using the closing rate. Any error is swallowed silently.
    ''' </summary>
    Private Sub dgvMIAcqDispEx_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDispEx.CellEndEdit
        Try
            With dgvMIAcqDispEx
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""
                    If e.ColumnIndex = .Columns("CashFlow_Extra_Code").Index Or e.ColumnIndex = .Columns("CashFlow_Extra").Index Then
                        If bCellIsChange = True Then
                            ' The controller resolves the changed code or description. Amount goes
                            ' back to "0" so the amount is entered again for the new item.
                            pclsTrxCashFlowSubGroupForexEntry.gf_GetMIAcqDispDesc(dgvMIAcqDispEx, e.ColumnIndex)
                            .Rows(e.RowIndex).Cells("Amount").Value = "0"
                            bCellIsChange = False
                        End If
                    End If
                    '' === Add Part === 
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                    .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                    If e.ColumnIndex = .Columns("Amount").Index Then
                        Dim dblValue As Double = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblValue.ToString("N0")
                    End If
                    If e.ColumnIndex = .Columns("Rate").Index Then
                        .Item(.Columns("Rate").Index, e.RowIndex).Value = _
                            clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value))
                    End If

                    ' Example: Amount "2,000" and closing rate 1.5 give LocalAmount 3,000.
                    .Rows(e.RowIndex).Cells("LocalAmount").Value = FMergeBusiness.clsExtended.FormatNumber(( _
                         FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value) * _
                         FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Rate").Value)), False)
                    pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(dgvMIAcqDispEx, "LocalAmount", txtTotalNCIAcqDispEx)
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Leaving any cell repeats the end-edit recomputation for that row.
    ''' </summary>
    Private Sub dgvMIAcqDispEx_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDispEx.CellLeave
        dgvMIAcqDispEx_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Recomputes txtTotalNCIAcqDispEx after deletions, except while loading.
    ''' </summary>
    Private Sub dgvMIAcqDispEx_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvMIAcqDispEx.RowsRemoved
        Try
            If bIsLoadForm = False Then
                pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(dgvMIAcqDispEx, "LocalAmount", txtTotalNCIAcqDispEx)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Marks dirty on every change. Only non-empty code or description values on real rows arm
    ''' bCellIsChange.
    ''' </summary>
    Private Sub dgvMIAcqDispEx_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDispEx.CellValueChanged
        mblnDirty = clsData.Modified.Dirty

        With dgvMIAcqDispEx
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("CashFlow_Extra_Code").Index Or e.ColumnIndex = .Columns("CashFlow_Extra").Index Then
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region " Datagridview MIAcqDispOther "
    ''' <summary>
    ''' Besides the computed Rate and LocalAmount, this grid also locks CDSubCat,
    ''' CashFlow_Extra_Code and CashFlow_Extra on a new row. They stay locked until CellEndEdit
    ''' unlocks them once MainCat has a value.
    ''' </summary>
    Private Sub dgvMIAcqDispOther_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvMIAcqDispOther.RowsAdded
        Try
            With dgvMIAcqDispOther
                If .ColumnCount = 1 Then Exit Sub
                .Rows(e.RowIndex).Cells("CDSubCat").ReadOnly = True
                .Rows(e.RowIndex).Cells("CDSubCat").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("CashFlow_Extra_Code").ReadOnly = True
                .Rows(e.RowIndex).Cells("CashFlow_Extra_Code").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("CashFlow_Extra").ReadOnly = True
                .Rows(e.RowIndex).Cells("CashFlow_Extra").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("LocalAmount").ReadOnly = True
                .Rows(e.RowIndex).Cells("LocalAmount").Style.BackColor = Color.Beige
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other two grids, the row index is passed as well, so the controller's lookup
    ''' setup can depend on the row.
    ''' </summary>
    Private Sub dgvMIAcqDispOther_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMIAcqDispOther.CellBeginEdit
        Try
            With dgvMIAcqDispOther
                If .SelectedCells.Count > 0 Then
                    pclsTrxCashFlowSubGroupForexEntry.gf_CFSubGroupMIAcqDispOtherDatagridLookupColumn(dgvMIAcqDispOther, e.ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a dependent chain: changing MainCat wipes the row's subcategory, extra code and
    ''' description, along with their Tags and the Amount, and locks or unlocks those cells. A
    ''' changed extra code or description is then resolved by the controller, and the row is
    ''' recomputed with the average rate.
    ''' </summary>
    Private Sub dgvMIAcqDispOther_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDispOther.CellEndEdit
        Try
            With dgvMIAcqDispOther
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""
                    If e.ColumnIndex = .Columns("MainCat").Index Then

                        If bCellIsChange = True Then
                            ' Both Value and Tag are cleared because the refresh in
                            ' ps_RefreshCFSubGroupMIAcqDispOtherDGVRateDetail tests the Tags, not
                            ' the visible text.
                            .Item(.Columns("CDSubCat").Index, e.RowIndex).Value = ""
                            .Item(.Columns("CDSubCat").Index, e.RowIndex).Tag = ""
                            .Item(.Columns("CashFlow_Extra_Code").Index, e.RowIndex).Value = ""
                            .Item(.Columns("CashFlow_Extra_Code").Index, e.RowIndex).Tag = ""
                            .Item(.Columns("CashFlow_Extra").Index, e.RowIndex).Value = ""
                            .Item(.Columns("CashFlow_Extra").Index, e.RowIndex).Tag = ""
                            .Item(.Columns("Amount").Index, e.RowIndex).Value = "0"
                            ' A non-empty MainCat unlocks the dependent cells in white. An empty
                            ' one locks them again in beige, matching a new row.
                            If .Item(e.ColumnIndex, e.RowIndex).Value <> "" Then
                                .Item(.Columns("CDSubCat").Index, e.RowIndex).ReadOnly = False
                                .Item(.Columns("CDSubCat").Index, e.RowIndex).Style.BackColor = Color.White
                                .Item(.Columns("CashFlow_Extra_Code").Index, e.RowIndex).ReadOnly = False
                                .Item(.Columns("CashFlow_Extra_Code").Index, e.RowIndex).Style.BackColor = Color.White
                                .Item(.Columns("CashFlow_Extra").Index, e.RowIndex).ReadOnly = False
                                .Item(.Columns("CashFlow_Extra").Index, e.RowIndex).Style.BackColor = Color.White
                            Else
                                .Item(.Columns("CDSubCat").Index, e.RowIndex).ReadOnly = True
                                .Item(.Columns("CDSubCat").Index, e.RowIndex).Style.BackColor = Color.Beige
                                .Item(.Columns("CashFlow_Extra_Code").Index, e.RowIndex).ReadOnly = True
                                .Item(.Columns("CashFlow_Extra_Code").Index, e.RowIndex).Style.BackColor = Color.Beige
                                .Item(.Columns("CashFlow_Extra").Index, e.RowIndex).ReadOnly = True
                                .Item(.Columns("CashFlow_Extra").Index, e.RowIndex).Style.BackColor = Color.Beige
                            End If
                            bCellIsChange = False
                        End If
                    End If
                    ' === Handle sub category change ===
                    If e.ColumnIndex = .Columns("CDSubCat").Index Then
                        ' A subcategory change only consumes the flag; no lookup or reset follows,
                        ' so the flag doesn't carry over to a later edit.
                        If bCellIsChange = True Then bCellIsChange = False
                    End If
                    ' === Handle cash flow extra code change ===
                    If e.ColumnIndex = .Columns("CashFlow_Extra_Code").Index Or e.ColumnIndex = .Columns("CashFlow_Extra").Index Then
                        If bCellIsChange = True Then
                            ' Fills the other half of the code/description pair. Unlike the
                            ' MIAcqDispEx grid, Amount is not reset here.
                            pclsTrxCashFlowSubGroupForexEntry.gf_GetMIAcqDispDesc(dgvMIAcqDispOther, e.ColumnIndex)
                            bCellIsChange = False
                        End If
                    End If

                    '' === Add Part === 
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                    .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                    If e.ColumnIndex = .Columns("Amount").Index Then
                        Dim dblValue As Double = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblValue.ToString("N0")
                    End If
                    If e.ColumnIndex = .Columns("Rate").Index Then
                        .Item(.Columns("Rate").Index, e.RowIndex).Value = _
                           clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value))
                    End If

                    ' Example: Amount "400" and average rate 2.5 give LocalAmount 1,000.
                    .Rows(e.RowIndex).Cells("LocalAmount").Value = FMergeBusiness.clsExtended.FormatNumber(( _
                         FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value) * _
                         FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Rate").Value)), False)
                    pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(dgvMIAcqDispOther, "LocalAmount", txtTotalNCIAcqDispOther)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Leaving any cell reruns the end-edit logic, including the MainCat branch when the flag is
    ''' armed.
    ''' </summary>
    Private Sub dgvMIAcqDispOther_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDispOther.CellLeave
        dgvMIAcqDispOther_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Keeps txtTotalNCIAcqDispOther current after deletions, except while loading.
    ''' </summary>
    Private Sub dgvMIAcqDispOther_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvMIAcqDispOther.RowsRemoved
        Try
            If bIsLoadForm = False Then
                pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(dgvMIAcqDispOther, "LocalAmount", txtTotalNCIAcqDispOther)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Any of the four dependent columns arms bCellIsChange when it gets a non-empty value. Errors
    ''' raised here are ignored.
    ''' </summary>
    Private Sub dgvMIAcqDispOther_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDispOther.CellValueChanged
        Try
            mblnDirty = clsData.Modified.Dirty

            With dgvMIAcqDispOther
                If bIsLoadForm = False Then
                    If e.ColumnIndex = .Columns("MainCat").Index Or e.ColumnIndex = .Columns("CDSubCat").Index Or e.ColumnIndex = .Columns("CashFlow_Extra_Code").Index Or e.ColumnIndex = .Columns("CashFlow_Extra").Index Then
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region " Summary DoubleClick "
    ''' <summary>
    ''' The Add label on the summary starts a new record. The form is reset the same way as on load,
    ''' focus goes to the entity lookup, and the first tabs are shown.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxCashFlowSubGroupForexEntry
            .gf_ClearForm(Me)
            bIsLoadForm = True
            .gf_IntializeForm(dgvSummary, dgvCFSubGroupForex, cboEntity, lblPeriod, cboPeriod, dgvMIAcqDispEx, dgvMIAcqDispOther)
            ClearForm()
            bIsLoadForm = False
        End With

        cboEntity.Focus()
        mblnDirty = False
        iDeleteDirty = 0
        tabCashFlowSubGroup.SelectTab("TabpCFSubGroup")
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Double-clicking a summary row loads that record into the details tab.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Does nothing when the summary grid has no rows.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        ' Remembers the row so the up and down toolbar buttons can step from it.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_CashFlow_SubGroup_Forex_Code").Value

        'Retrieve data
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        ' Marks an existing record for the delete prompt, and clears the dirty state that
        ' CellValueChanged raised during the fill.
        iDeleteDirty = 1
        mblnDirty = False
    End Sub
#End Region

#Region " Toolbar Handles "

    ''' <summary>
    ''' Resets only the values the form itself owns. Both rate boxes become "0", so LocalAmount
    ''' comes out as 0 (for example 500 times 0) until rates are fetched. The grids stay disabled
    ''' until both lookups are set.
    ''' </summary>
    Private Sub ClearForm()
        'Initialize text values       
        sFinCode = ""
        numAddAvrCode.Text = ""
        numAddAvrDesc.Text = ""
        numAddAvrRate.Text = "0"
        numClosingCode.Text = ""
        numClosingDesc.Text = ""
        numClosingRate.Text = "0"
        dgvCFSubGroupForex.Enabled = False
        dgvMIAcqDispEx.Enabled = False
        dgvMIAcqDispOther.Enabled = False
        txtCFSubGroupForex.Text = "0"
        txtTotalNCIAcqDispEx.Text = "0"
        txtTotalNCIAcqDispOther.Text = "0"
    End Sub

    ''' <summary>
    ''' Delete runs as a chain: user permission, confirmation through gf_DeleteTrans with
    ''' iDeleteDirty, record validation against the period, deletion, then a reset to a new record.
    ''' If any step returns false, nothing further is done here.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxCashFlowSubGroupForexEntry
            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then

                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) = True Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            'Initialize form New
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvCFSubGroupForex, cboEntity, lblPeriod, cboPeriod, dgvMIAcqDispEx, dgvMIAcqDispOther)
                            ClearForm()
                            bIsLoadForm = False
                            mblnDirty = clsData.Modified.NotDirty
                            iDeleteDirty = 0
                            cboEntity.Focus()
                            tabCashFlowSubGroup.SelectTab("TabpCFSubGroup")
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks permission, validates the header and all three grids, with each label given to
    ''' gf_Validate, then saves. Only a successful save clears the dirty state and closes the form.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsTrxCashFlowSubGroupForexEntry
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabCashFlowSubGroup, _
                    dgvCFSubGroupForex, lblCFSubGroupForex, dgvMIAcqDispEx, lblCFSubGroupNCIAcqDispEx, dgvMIAcqDispOther, lblCFSubGroupNCIAcqDispOther) = True Then
                    If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvCFSubGroupForex, Me.Name, dgvMIAcqDispEx, dgvMIAcqDispOther) = True Then
                        mblnDirty = clsData.Modified.NotDirty
                        dgvCFSubGroupForex.Enabled = False
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same validate-and-save chain as Save and Close, but on success the form is reset for a new
    ''' record instead of closing. Any error goes to the common error handler.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxCashFlowSubGroupForexEntry
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabCashFlowSubGroup, _
                        dgvCFSubGroupForex, lblCFSubGroupForex, dgvMIAcqDispEx, lblCFSubGroupNCIAcqDispEx, dgvMIAcqDispOther, lblCFSubGroupNCIAcqDispOther) = True Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvCFSubGroupForex, Me.Name, dgvMIAcqDispEx, dgvMIAcqDispOther) = True Then
                            .gf_ClearForm(Me)
                            iDeleteDirty = 0
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvCFSubGroupForex, cboEntity, lblPeriod, cboPeriod, dgvMIAcqDispEx, dgvMIAcqDispOther)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            mblnDirty = clsData.Modified.NotDirty
                            tabInfomation.SelectTab("tabpDetails")
                            tabCashFlowSubGroup.SelectTab("TabpCFSubGroup")
                            mblnDirty = clsData.Modified.NotDirty
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' iClickTime is 1 while the close prompt is open, so tabpDetails_Leave, which may fire as
    ''' focus moves, does not prompt a second time. Yes saves and closes. No marks the form clean.
    ''' Any other answer leaves the state unchanged.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        'Check dirty before close
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.NotDirty
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' If gf_NavigateRecord answers Yes, the current record must validate and save before moving,
    ''' and a failed save stops the move. Any other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxCashFlowSubGroupForexEntry
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabCashFlowSubGroup, _
                        dgvCFSubGroupForex, lblCFSubGroupForex, dgvMIAcqDispEx, lblCFSubGroupNCIAcqDispEx, dgvMIAcqDispOther, lblCFSubGroupNCIAcqDispOther) = True Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvCFSubGroupForex, Me.Name, dgvMIAcqDispEx, dgvMIAcqDispOther) = True Then
                            .gf_ClearForm(Me)
                            'Initialize form New
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvCFSubGroupForex, cboEntity, lblPeriod, cboPeriod, dgvMIAcqDispEx, dgvMIAcqDispOther)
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
        End With
    End Sub

    ''' <summary>
    ''' Mirror of the Up button: save first when the prompt answers Yes, otherwise move straight
    ''' down.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxCashFlowSubGroupForexEntry
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabCashFlowSubGroup, _
                        dgvCFSubGroupForex, lblCFSubGroupForex, dgvMIAcqDispEx, lblCFSubGroupNCIAcqDispEx, dgvMIAcqDispOther, lblCFSubGroupNCIAcqDispOther) = True Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvCFSubGroupForex, Me.Name, dgvMIAcqDispEx, dgvMIAcqDispOther) = True Then
                            .gf_ClearForm(Me)
                            'Initialize form New
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvCFSubGroupForex, cboEntity, lblPeriod, cboPeriod, dgvMIAcqDispEx, dgvMIAcqDispOther)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the previous summary row. At row 0 nothing happens. Example: iCurRow 3 loads row 2,
    ''' then becomes 2. RetrieveFormData catches its own errors, so the index moves even if the load
    ''' fails.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_CashFlow_SubGroup_Forex_Code").Value

                'Retrieve data
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.NotDirty
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the next summary row. With 5 rows the last index is 4, so at iCurRow 4 nothing
    ''' happens.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_CashFlow_SubGroup_Forex_Code").Value

                'Retrieve data
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.NotDirty
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


#End Region

#Region " Information Tab Click "
    ''' <summary>
    ''' Clicking the first tab (index 0) throws away the detail contents and resets to a new record.
    ''' Clicking any other tab focuses the entity lookup and shows the first detail sub-tab.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxCashFlowSubGroupForexEntry
                .gf_ClearForm(Me)
                'Initialize form New
                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvCFSubGroupForex, cboEntity, lblPeriod, cboPeriod, dgvMIAcqDispEx, dgvMIAcqDispOther)
                ClearForm()
                bIsLoadForm = False
            End With
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.NotDirty
            iDeleteDirty = 0
        Else
            cboEntity.Focus()
            tabCashFlowSubGroup.SelectTab("TabpCFSubGroup")
            mblnDirty = clsData.Modified.NotDirty
        End If
    End Sub
#End Region

#Region " Details Tab Handles "
    ''' <summary>
    ''' Errors are always cleared. The prompt is skipped while the Close button is running, and also
    ''' unless focus moved to the tab control itself. Yes runs Save and New. Any other answer
    ''' discards the edits and resets to a new record.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        If iClickTime = 1 Then Exit Sub
        If Not tabInfomation.Focused Then Exit Sub

        With pclsTrxCashFlowSubGroupForexEntry
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                .gf_ClearForm(Me)
                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvCFSubGroupForex, cboEntity, lblPeriod, cboPeriod, dgvMIAcqDispEx, dgvMIAcqDispOther)
                ClearForm()
                bIsLoadForm = False
                mblnDirty = clsData.Modified.NotDirty
                iDeleteDirty = 0
            End If
        End With
    End Sub

#End Region

#Region " Formatting "

    ''' <summary>
    ''' The controller fills the lookups, both rate boxes and all three grids for sFinCode. Totals
    ''' are then summed from the LocalAmount values as loaded, not recalculated from the rates. Only
    ''' a successful load enables the grids.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            With pclsTrxCashFlowSubGroupForexEntry
                If .gf_RetrieveRecord(sFinCode, cboEntity, lblPeriod, cboPeriod, numAddAvrRate, numAddAvrCode, numAddAvrDesc, numClosingRate, numClosingCode, numClosingDesc, dgvCFSubGroupForex, dgvMIAcqDispEx, dgvMIAcqDispOther) = True Then
                    .gs_Compute_TxtTotal(dgvCFSubGroupForex, "LocalAmount", txtCFSubGroupForex)
                    .gs_Compute_TxtTotal(dgvMIAcqDispEx, "LocalAmount", txtTotalNCIAcqDispEx)
                    .gs_Compute_TxtTotal(dgvMIAcqDispOther, "LocalAmount", txtTotalNCIAcqDispOther)

                    dgvCFSubGroupForex.Enabled = True
                    dgvMIAcqDispEx.Enabled = True
                    dgvMIAcqDispOther.Enabled = True
                    tabCashFlowSubGroup.SelectTab("TabpCFSubGroup")
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes every grid with the current rates. It first checks batch-process permission and
    ''' that entity and period are valid, then refetches both rates. While the three grids are
    ''' recalculated on this thread, the form is disabled and a background thread runs
    ''' BackgroundProcessBar.
    ''' </summary>
    Private Sub btnRate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRate.Click
        Dim ModuleTimer As Thread
        If pclsTrxCashFlowSubGroupForexEntry.gf_ValidateBatchProcessUserSecurities() = True Then
            If pclsTrxCashFlowSubGroupForexEntry.gf_Validate(ErrorProvider, cboEntity, cboPeriod) = False Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        clsExtended.gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        '--- Show splash while refreshing rates ---
        ModuleTimer = Nothing
        ModuleTimer = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        ' A background thread does not keep the process alive if the application exits while it is
        ' still running.
        ModuleTimer.Priority = ThreadPriority.Highest
        ModuleTimer.IsBackground = True
        ModuleTimer.Start()

        Try
            ps_RefreshCFSubGroupForexDGVRateDetail(dgvCFSubGroupForex, txtCFSubGroupForex)
            ps_RefreshCFSubGroupMIAcqDispExDGVRateDetail(dgvMIAcqDispEx, txtTotalNCIAcqDispEx)
            ps_RefreshCFSubGroupMIAcqDispOtherDGVRateDetail(dgvMIAcqDispOther, txtTotalNCIAcqDispOther)
            ' Blocks the UI thread for one second after the refresh, before the form is enabled
            ' again.
            Thread.Sleep(1000)

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Exception
            ' Cancels a pending thread abort on the current thread, if one was requested, so the
            ' error can be reported normally.
            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Thread.ResetAbort()
            End If
            Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
            ' Processes pending window messages before the splash is stopped and the form is
            ' re-enabled.
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub
    ''' <summary>
    ''' Only rows whose CDSubCatCode cell has a non-empty Tag get the average rate and a recomputed
    ''' LocalAmount; other rows keep their values. Example: Amount "2,000" and average rate 1.25
    ''' give 2,500. The total is then summed over every row.
    ''' </summary>
    Private Sub ps_RefreshCFSubGroupForexDGVRateDetail(ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotal As DrateTix.FMerge_NumberBox)
        Dim i As Integer
        With objDataGrid
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    If clsExtended.IsDBStrNull(.Rows(i).Cells("CDSubCatCode").Tag) <> "" Then
                        .Rows(i).Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                        .Rows(i).Cells("LocalAmount").Value = FMergeBusiness.clsExtended.FormatNumber(( _
                           FMergeBusiness.clsExtended.FormatNumber((FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("Amount").Value))) * _
                           FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("Rate").Value)), False)
                    End If
                Next
            End If
        End With
        pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(objDataGrid, "LocalAmount", txtTotal)
    End Sub
    ''' <summary>
    ''' Same refresh for the MIAcqDispEx grid, selecting rows by the CashFlow_Extra_Code Tag and
    ''' applying the closing rate.
    ''' </summary>
    Private Sub ps_RefreshCFSubGroupMIAcqDispExDGVRateDetail(ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotal As DrateTix.FMerge_NumberBox)
        Dim i As Integer
        With objDataGrid
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    If clsExtended.IsDBStrNull(.Rows(i).Cells("CashFlow_Extra_Code").Tag) <> "" Then
                        .Rows(i).Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                        .Rows(i).Cells("LocalAmount").Value = FMergeBusiness.clsExtended.FormatNumber(( _
                           FMergeBusiness.clsExtended.FormatNumber((FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("Amount").Value))) * _
                           FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("Rate").Value)), False)
                    End If
                Next
            End If
        End With
        pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(objDataGrid, "LocalAmount", txtTotal)
    End Sub
    ''' <summary>
    ''' A row is refreshed only when both its MainCat and CashFlow_Extra_Code Tags are non-empty.
    ''' VB's And evaluates both tests. Such rows get the average rate, and the total is then
    ''' recomputed over all rows.
    ''' </summary>
    Private Sub ps_RefreshCFSubGroupMIAcqDispOtherDGVRateDetail(ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotal As DrateTix.FMerge_NumberBox)
        Dim i As Integer
        With objDataGrid
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    If clsExtended.IsDBStrNull(.Rows(i).Cells("MainCat").Tag) <> "" And clsExtended.IsDBStrNull(.Rows(i).Cells("CashFlow_Extra_Code").Tag) <> "" Then
                        .Rows(i).Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                        .Rows(i).Cells("LocalAmount").Value = FMergeBusiness.clsExtended.FormatNumber(( _
                           FMergeBusiness.clsExtended.FormatNumber((FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("Amount").Value))) * _
                           FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("Rate").Value)), False)
                    End If
                Next
            End If
        End With
        pclsTrxCashFlowSubGroupForexEntry.gs_Compute_TxtTotal(objDataGrid, "LocalAmount", txtTotal)
    End Sub

#End Region

End Class
