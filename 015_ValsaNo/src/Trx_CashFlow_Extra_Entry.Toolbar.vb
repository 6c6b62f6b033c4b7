' Handles the summary grid, the manual forex entity grid and the toolbar buttons of a cash flow
' extra entry form, and passes validation, saving, deletion and form setup to
' pclsTrxCashFlowExtraEntry. The add, delete, save-and-new and up paths reset the form in the same
' order: gf_ClearForm, set bIsLoadForm, gf_IntializeForm, ClearForm, clear bIsLoadForm. Shared
' fields carry state between handlers: sFinCode holds the current record key, mblnDirty holds the
' modified state, iDeleteDirty is 0 after a reset and 1 after a record is loaded, and bIsLoadForm
' stops grid handlers from reacting while controls are filled.
#Region " Imports "

Imports DrateTix
Imports System.Windows.Forms
Imports FMergeBusiness.clsLanguage
Imports FMergeBusiness.clsFilter
Imports FMergeBusiness
Imports RalviRel.clsMsg
Imports RalviRel.clsDefaultValue

#End Region

Partial Public Class Trx_CashFlow_Extra_Entry
    Inherits DrateTix.bsForm

#Region "Declaratation"

#End Region

#Region "Children controls' events"

    ''' <summary>
    ''' Recomputes both totals after rows are deleted, so the two text boxes keep matching the
    ''' grid's Amount and LocalAmount columns. While the form is loading, the totals are left alone.
    ''' </summary>
    Private Sub dgvManualForexEntity_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvManualForexEntity.RowsRemoved
        Try
            If bIsLoadForm = False Then
                pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvManualForexEntity, "Amount", txtManualForexEntityTotal)
                pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvManualForexEntity, "LocalAmount", txtManualLocalForexEntityTotal)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgvManualForexEntity_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvManualForexEntity.CellValueChanged
        ' Set before the load check, so cell changes made while the form is loading also mark it
        ' modified. The loading paths then set mblnDirty back to Unmodified.
        mblnDirty = clsData.Modified.Modified

        With dgvManualForexEntity
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    ' Only the subcategory code and name columns are watched; edits to any other
                    ' column never set bCellIsChange.
                    If e.ColumnIndex = .Columns("SubCategoryCode").Index Or e.ColumnIndex = .Columns("SubCategory").Index Then
                        ' Only a non-empty new value sets the flag, and nothing here sets it back,
                        ' so clearing a cell leaves bCellIsChange as it was.
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Add from the summary grid: rebuilds the grids and combos, then blanks the header fields so a
    ''' new record can be entered.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxCashFlowExtraEntry
            .gf_ClearForm(Me)
            ' Raised before initialization so RowsRemoved and CellValueChanged skip their work
            ' while the grids are refilled.
            bIsLoadForm = True
            .gf_IntializeForm(dgvSummary, _
                             dgvCFMovGroup, _
                             dgvCFMovEntity, _
                             dgvTrfInOutGroup, _
                             dgvTrfInOutEntity, _
                             dgvCFManualForexGroup, _
                             dgvManualForexEntity, _
                             cboEntity, _
                             lblPeriod, _
                             cboPeriod)

            ' ClearForm runs after gf_IntializeForm, so its blank values and disabled grids are
            ' the ones that stay in place.
            ClearForm()
            bIsLoadForm = False
        End With
        cboEntity.Focus()
        ' Reset after loading so the cell changes made while filling do not count as unsaved
        ' edits; iDeleteDirty 0 then reaches gf_DeleteTrans as the flag of a form with no loaded
        ' record.
        mblnDirty = clsData.Modified.Unmodified
        iDeleteDirty = 0

        tabCashFlowExtra.SelectTab("TabCFMovGroup")
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub ' TH luoi rong ko lam gi ca'

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The key column of the chosen row becomes sFinCode, the key later passed to validation,
        ' saving and deletion.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_CashFlow_Extra_Import_Code").Value

        ' RetrieveFormData runs with bIsLoadForm raised, so the grid handlers ignore the rows and
        ' values it fills in.
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False

        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()

        ' Marks a loaded record for gf_DeleteTrans.
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.Unmodified
    End Sub

    ''' <summary>
    ''' Returns the header fields and totals to their empty state and disables all six detail grids.
    ''' Codes and descriptions become empty, while rates and totals become "0", so numeric fields
    ''' never show blank.
    ''' </summary>
    Private Sub ClearForm()

        sFinCode = ""
        numAddAvrCode.Text = ""
        numAddAvrDesc.Text = ""
        numAddAvrRate.Text = "0"
        numAddCloCode.Text = ""
        numAddCloDesc.Text = ""
        numAddCloRate.Text = "0"
        dgvCFMovGroup.Enabled = False
        dgvCFMovEntity.Enabled = False
        dgvTrfInOutGroup.Enabled = False
        dgvTrfInOutEntity.Enabled = False
        dgvCFManualForexGroup.Enabled = False
        dgvManualForexEntity.Enabled = False
        txtCFTrfGroupTotal.Text = "0"
        txtCFMvEntityTotal.Text = "0"
        txtCFTrfGroupTotal.Text = "0"
        txtCFTrfEntityTotal.Text = "0"
        txtManualForexGroupTotal.Text = "0"
        txtManualLocalForexGroupTotal.Text = "0"
        txtManualForexEntityTotal.Text = "0"
        txtManualLocalForexEntityTotal.Text = "0"
        chkHideZeroAmt.Checked = False
        chkHideZeroAmt.Visible = False
    End Sub

#End Region

#Region "Toolbar Events"

    'Toolbar Events
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' Delete runs as a chain of gates: user rights, a confirmation shaped by iDeleteDirty, a
        ' record check on sFinCode and the period, then the delete itself. Failing any step leaves
        ' the form as it is.
        With pclsTrxCashFlowExtraEntry
            If .gf_ValidateUserSecurities(False) = True Then
                If gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) = True Then
                        If .gf_DeleteRecord(sFinCode, True, Name) = True Then ' sPK true = delete tu fin

                            'Refresh 
                            .gf_ClearForm(Me)
                            ' Once the delete succeeds, the form is reset the same way as Add, so
                            ' the removed record's key and grid contents do not stay on screen.
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, _
                                            dgvCFMovGroup, _
                                            dgvCFMovEntity, _
                                             dgvTrfInOutGroup, _
                                             dgvTrfInOutEntity, _
                                             dgvCFManualForexGroup, _
                                            dgvManualForexEntity, _
                                            cboEntity, _
                                            lblPeriod, _
                                            cboPeriod)

                            ClearForm()
                            bIsLoadForm = False
                            mblnDirty = clsData.Modified.Unmodified
                            iDeleteDirty = 0
                            cboEntity.Focus()

                            tabCashFlowExtra.SelectTab("TabCFMovGroup")
                            tabInfomation.SelectTab("tabpDetails")

                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Save and Close checks user rights, then validates the header combos and all six grids with
    ''' their labels and tab control, then saves. Only a successful save closes the form.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxCashFlowExtraEntry
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabCashFlowExtra, dgvCFMovGroup, lblCFMovGroup, dgvCFMovEntity, lblCFMovEntity, dgvTrfInOutGroup, lblCFTrfInOutGroup, dgvTrfInOutEntity, lblCFTrfInOutEntity, dgvCFManualForexGroup, lblManualForexGroup, dgvManualForexEntity, lblManualForexEntity) = True Then
                    If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvCFMovGroup, _
                                      dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, _
                                      Name, dgvCFManualForexGroup, dgvManualForexEntity) = True Then
                        ' Cleared before Me.Close so the form no longer counts as modified while
                        ' it closes.
                        mblnDirty = clsData.Modified.Unmodified
                        dgvCFMovGroup.Enabled = False
                        dgvCFMovEntity.Enabled = False
                        dgvTrfInOutGroup.Enabled = False
                        dgvTrfInOutEntity.Enabled = False
                        dgvCFManualForexGroup.Enabled = False
                        dgvManualForexEntity.Enabled = False
                        Me.Close()

                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves like Save and Close but keeps the form open and reset for the next entry.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        ' Any exception during validation, saving or reset is shown to the user in a message.
        Try
            With pclsTrxCashFlowExtraEntry
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabCashFlowExtra, dgvCFMovGroup, lblCFMovGroup, dgvCFMovEntity, lblCFMovEntity, dgvTrfInOutGroup, lblCFTrfInOutGroup, dgvTrfInOutEntity, lblCFTrfInOutEntity, dgvCFManualForexGroup, lblManualForexGroup, dgvManualForexEntity, lblManualForexEntity) = True Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvCFMovGroup, _
                                          dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, _
                                          Name, dgvCFManualForexGroup, dgvManualForexEntity) = True Then
                            .gf_ClearForm(Me)
                            ' Zeroed before the reset, so a later Delete sees no loaded record.
                            iDeleteDirty = 0
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, _
                                              dgvCFMovGroup, _
                                              dgvCFMovEntity, _
                                              dgvTrfInOutGroup, _
                                              dgvTrfInOutEntity, _
                                              dgvCFManualForexGroup, _
                                              dgvManualForexEntity, _
                                              cboEntity, _
                                              lblPeriod, _
                                              cboPeriod)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            mblnDirty = clsData.Modified.Unmodified
                            tabInfomation.SelectTab("tabpDetails")
                            tabCashFlowExtra.SelectTab("TabCFMovGroup")

                            mblnDirty = clsData.Modified.Unmodified
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' iClickTime is 1 only while the close prompt, and any save it starts, are running. Any
        ' answer other than Yes or No leaves mblnDirty unchanged.
        iClickTime = 1
        ' Answering Yes saves and closes through Save and Close. The dirty flag is cleared only
        ' when the answer was No.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then tlbBsForm_ToolBarbtnSaveNClose_Click()
        If dlgClose = Windows.Forms.DialogResult.No Then mblnDirty = clsData.Modified.Unmodified
        iClickTime = 0
    End Sub


    ''' <summary>
    ''' Up first asks through gf_NavigateRecord, using the modified state. On Yes it validates,
    ''' saves and resets the form before NavigateUp; if validation or saving fails, the record does
    ''' not move. Any other answer moves up at once without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxCashFlowExtraEntry
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabCashFlowExtra, dgvCFMovGroup, lblCFMovGroup, dgvCFMovEntity, lblCFMovEntity, dgvTrfInOutGroup, lblCFTrfInOutGroup, dgvTrfInOutEntity, lblCFTrfInOutEntity, dgvCFManualForexGroup, lblManualForexGroup, dgvManualForexEntity, lblManualForexEntity) = True Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvCFMovGroup, _
                                        dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, _
                                        Name, dgvCFManualForexGroup, dgvManualForexEntity) = True Then
                            .gf_ClearForm(Me)
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, _
                                            dgvCFMovGroup, _
                                            dgvCFMovEntity, _
                                             dgvTrfInOutGroup, _
                                             dgvTrfInOutEntity, _
                                             dgvCFManualForexGroup, _
                                            dgvManualForexEntity, _
                                            cboEntity, _
                                            lblPeriod, _
                                            cboPeriod)

                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                            ' NavigateUp runs only after the reset, so the next record is loaded
                            ' into a cleared form.
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With

    End Sub


#End Region

End Class
