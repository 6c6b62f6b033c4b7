' Edits investing-company share records for financial entities: a summary grid lists the records,
' and a details tab shows one record's entity, investing company, share counts, transaction dates,
' cost and exchange rate. Every read, check, save and delete goes through pclsTrxEntity, and the
' form only moves values between its controls and those calls. sEntityHistoryCode and
' sFinEntityMainCode identify the loaded record, while Double_click silences the lookup handlers
' whenever fields are filled by code. Every change handler marks mblnDirty, so each load, clear or
' save path must reset it after its own field writes. Save, new and delete paths re-initialise the
' grid and combos, clear the form, then reset the codes and flags in that order.
Option Explicit On
Imports FMergeBusiness
Imports MelbeTor
Imports fmwizard

Public Class Trx_Entity_InvestingCo

    ''' <summary>
    ''' Shared by every handler here for record lookups, validation, saving, deleting and refilling
    ''' the summary grid and the three combos.
    ''' </summary>
    Private pclsTrxEntity As New FMergeBusiness.clsTrxEntity
    ''' <summary>
    ''' Key of the record in the details tab, read from the grid's InvestingCompanyCode column; Add,
    ''' Save &amp; New, Delete and UndisableControl set it to empty, and it is passed to
    ''' gf_SaveRecord as is.
    ''' </summary>
    Private sEntityHistoryCode As String
    ''' <summary>
    ''' Entity code of the loaded record, taken from the third cell of the summary row and used for
    ''' the Check and Details lookups in RetrieveFormData.
    ''' </summary>
    Private sFinEntityMainCode As String
    ''' <summary>
    ''' Set to Yes by DataTextChanged on any field change, including changes made by code, so every
    ''' path that fills or clears fields sets it back to No afterwards.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Passed to gf_DeleteInfo: set to 1 after a grid double-click loads a record, and to 0 by Add,
    ''' Save &amp; New and Delete.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the row last loaded; NavigateUp and NavigateDown move it by
    ''' one only after the load succeeds.
    ''' </summary>
    Private iCurRow As Integer
    Private pclsEntity As New clsEntity
    ''' <summary>
    ''' While 1, cboEntity_TextChanged and dtpTrxDate_ValueChanged skip their database lookups, so
    ''' filling fields by code does not overwrite loaded values.
    ''' </summary>
    Private Double_click As Integer = 0
    ''' <summary>
    ''' A separate mdiMain instance owned by this form; its ErrorProvider receives every validation
    ''' error here and is disposed with the form.
    ''' </summary>
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to 1 only while the Close button's prompt and save run, so tabpDetails_Leave does not
    ''' raise a second save prompt meanwhile.
    ''' </summary>
    Private ClickTime As Integer

    Private Sub Trx_Entity_InvestingCo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Trx_Entity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.mblnDirty = clsData.Modified.No
        ' Runs the max-length setup before the grid and combos are filled; total shares stays
        ' read-only because it is filled from lookups.
        Call pclsTrxEntity.gf_SetMaxlength(Me, "Trx_Investing_Company", Nothing)
        Call pclsTrxEntity.gf_IntializeForm(dgvSummary, cboEntity, cboInvestingCo, cboInvestingCompanyName)
        txtTotalShare.Enabled = False
    End Sub
    Private Sub Trx_Entity_InvestingCo_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnClose As Boolean
        Dim sMenuItem As String = "EntityProfile"
        ' The permission check runs once the form is visible and closes it when
        ' gf_ValidateAllowViewForm returns False for the EntityProfile menu item and the user's
        ' group.
        blnClose = clsData.gf_ValidateAllowViewForm(sMenuItem, clsData.UserGroupId, False)
        If Not blnClose Then
            Me.Close()
        End If
    End Sub


    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding

        With cboInvestingCo.frmLookUpDGV.dgvLookUp
            ' Hides the code and row-number columns so the lookup list shows only the description,
            ' with a caption and width per combo.
            .Columns("FIn_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Company"
            .Columns("Description").Width = 105
        End With
    End Sub


    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Type"
            .Columns("Description").Width = 250
        End With
    End Sub


    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        ' Skipped while fields are filled by code; otherwise a newly chosen entity fills the
        ' investing company and total shares from two lookups.
        If Double_click = 0 Then
            Dim dgvTemp As DataGridView = cboEntity.frmLookUpDGV.dgvLookUp
            Dim dsGet As DataSet = pclsTrxEntity.gf_RetrieveRecord(cboEntity.Text("Fin_Entity_Main_Code"), "Check", dtpTrxDate)
            If dsGet.Tables(0).Rows.Count > 0 Then
                With dsGet.Tables(0).Rows(0)
                    ' Takes only the first row of the Check result and maps its holding-company
                    ' code to the combo's display text through ReturnID.
                    cboInvestingCo.Text = cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("Imediate_Holding_Company_Code")), "Fin_Entity_Main_Code")
                End With
            End If

            dsGet.Dispose()
            dsGet = pclsTrxEntity.gf_RetrieveRecord(cboEntity.Text("Fin_Entity_Main_Code"), "Details", dtpTrxDate)
            ' Reset to 0 first so an entity with no Details row shows zero rather than the
            ' previous entity's total.
            txtTotalShare.Text = CStr(0)
            If dsGet.Tables(0).Rows.Count > 0 Then
                Dim dtb As DataTable = dsGet.Tables(0)
                txtTotalShare.Text = CStr(clsExtended.FormatNumber(CDbl(clsExtended.IsDBStrNull(dtb.Rows(0).Item("TotalShareIssued")))))
            End If

            dgvTemp = Nothing
        End If
    End Sub

    Private Sub cboInvestingCompanyName_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCompanyName.DataCompleteBinding
        With cboInvestingCompanyName.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Company"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Switches tab before clearing, so the tab's Leave handler runs against the old values and
        ' dirty flag.
        tabInfomation.SelectTab("tabpDetails")
        Call ClearForm()
        sEntityHistoryCode = ""
        DeleteDirty = "0"
        sFinEntityMainCode = ""
        cboEntity.Enabled = True
        ' Cleared after ClearForm because clearing fires DataTextChanged, which marks the form
        ' dirty.
        Me.mblnDirty = clsData.Modified.No
        cboEntity.Focus()
    End Sub

    Private Sub tabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        ' The first tab drops the loaded record's keys; any tab click clears the fields and leaves
        ' every edit control enabled.
        If tabInfomation.SelectedIndex = 0 Then
            cboEntity.Enabled = True
            sEntityHistoryCode = ""
            sFinEntityMainCode = ""
        End If
        ClearForm()
        fMdiForm.ErrorProvider.Clear()
        Me.mblnDirty = clsData.Modified.No
        ' UndisableControl also empties sEntityHistoryCode, so after any tab click the next save
        ' has no record key.
        UndisableControl()
        cboEntity.Focus()
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        'Leave Current Data Tab and validate current entry

        'If not full entry, then prompt save
        If ClickTime = 1 Then
            Exit Sub
        End If
        ' Only prompt when focus has moved to the tab control itself. mblnDirty is left as Save
        ' and New set it, or as it was when the answer is No.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            End If
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxEntity
            If .gf_ValidateUserSecurities(False) Then
                ' Each gate must pass in turn: delete rights, the user's confirmation, then three
                ' gf_Validate and gf_ValidateRecord checks; a False at any step ends the handler
                ' with nothing changed.
                If clsData.gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    If .gf_Validate(sEntityHistoryCode) Then
                        If .gf_Validate(fMdiForm.ErrorProvider, txtNoofShare, cboEntity, sEntityHistoryCode, dtpTrxDate, "Delete") Then
                            If .gf_ValidateRecord(fMdiForm.ErrorProvider, sEntityHistoryCode, True, dtpTrxDate) Then
                                Call .gf_DeleteRecord(sEntityHistoryCode, Me.Name)
                                Call .gf_IntializeForm(dgvSummary, cboEntity, cboInvestingCo, cboInvestingCompanyName)
                                Call ClearForm()
                                sEntityHistoryCode = ""
                                DeleteDirty = "0"
                                sFinEntityMainCode = ""
                                ' Reset both before and after the tab switch so the details tab's
                                ' Leave handler, and whatever runs after it, sees an unchanged
                                ' form.
                                Me.mblnDirty = clsData.Modified.No
                                tabInfomation.SelectTab("tabpSummary")
                                Me.mblnDirty = clsData.Modified.No
                            End If
                        End If
                    End If
                End If
            End If
        End With

    End Sub


    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxEntity
            If .gf_ValidateUserSecurities(True) Then
                ' The save runs only when gf_Validate returns True for the listed controls and
                ' both allow-zero checkboxes; otherwise the form stays open.
                If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, txtNoofShare, cboEntity, sEntityHistoryCode, cboInvestingCompanyName, dtpTrxDate, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, chkShareAllowZero, chkOCIAllowZero) Then
                    .gf_SaveRecord(sEntityHistoryCode, cboEntity, cboInvestingCo, cboInvestingCompanyName, txtNoofShare, dtpTrxDate, txtTotalShare, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, Me.Name, dtpActualTrxDate)
                    ' Cleared before Close so the form is no longer marked as changed when it
                    ' closes.
                    mblnDirty = clsData.Modified.No
                    Me.Close()
                End If
            End If
        End With
        Exit Sub
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsTrxEntity
            If .gf_ValidateUserSecurities(True) Then
                ' Same validate-then-save sequence as Save & Close, but the form stays open, ready
                ' for a new entry.
                If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, txtNoofShare, cboEntity, sEntityHistoryCode, cboInvestingCompanyName, dtpTrxDate, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, chkShareAllowZero, chkOCIAllowZero) Then
                    .gf_SaveRecord(sEntityHistoryCode, cboEntity, cboInvestingCo, cboInvestingCompanyName, txtNoofShare, dtpTrxDate, txtTotalShare, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, Me.Name, dtpActualTrxDate)
                    Call .gf_IntializeForm(dgvSummary, cboEntity, cboInvestingCo, cboInvestingCompanyName)
                    Call ClearForm()
                    cboEntity.Focus()
                    sEntityHistoryCode = ""
                    DeleteDirty = "0"
                    sFinEntityMainCode = ""
                    ' Comes last because ClearForm and the combo refill fire change handlers that
                    ' mark the form dirty.
                    Me.mblnDirty = clsData.Modified.No
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxEntity
            ' When gf_NavigateRecord returns Yes, the current record is validated and saved before
            ' moving; any other answer moves without saving, and a failed validation does not move
            ' at all.
            If clsData.gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, txtNoofShare, cboEntity, sEntityHistoryCode, cboInvestingCompanyName, dtpTrxDate, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, chkShareAllowZero, chkOCIAllowZero) Then
                        .gf_SaveRecord(sEntityHistoryCode, cboEntity, cboInvestingCo, cboInvestingCompanyName, txtNoofShare, dtpTrxDate, txtTotalShare, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, Me.Name, dtpActualTrxDate)
                        Call .gf_IntializeForm(dgvSummary, cboEntity, cboInvestingCo, cboInvestingCompanyName)
                        ' The grid is refilled before NavigateUp reads it, so iCurRow is applied
                        ' to the refreshed rows.
                        .gf_ClearForm(Me)
                        sEntityHistoryCode = ""
                        NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxEntity
            If clsData.gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtTotalShare, txtNoofShare, cboEntity, sEntityHistoryCode, cboInvestingCompanyName, dtpTrxDate, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, chkShareAllowZero, chkOCIAllowZero) Then
                        .gf_SaveRecord(sEntityHistoryCode, cboEntity, cboInvestingCo, cboInvestingCompanyName, txtNoofShare, dtpTrxDate, txtTotalShare, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, Me.Name, dtpActualTrxDate)
                        Call .gf_IntializeForm(dgvSummary, cboEntity, cboInvestingCo, cboInvestingCompanyName)
                        .gf_ClearForm(Me)
                        sEntityHistoryCode = ""
                        NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub


    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' Set before the prompt and reset after, so the details tab's Leave handler stays silent
        ' for the whole close sequence.
        ClickTime = 1
        ' Yes runs the full save-and-close path; mblnDirty is reset only when the changes are
        ' discarded, so a failed save still prompts on the next close.
        Dim dlgResult As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, Me.mblnDirty)
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
            Me.mblnDirty = clsData.Modified.No
        End If
        ClickTime = 0

    End Sub
    Private Sub NavigateUp()
        ' The old keys are kept so that a failed load can put them back.
        Dim sPrevHistoryCode As String = sEntityHistoryCode
        Dim sPrevMainCode As String = sFinEntityMainCode
        Try
            ' Row 0 is the top, so nothing happens there; from iCurRow 3 the codes come from row
            ' 2, and iCurRow becomes 2 only once RetrieveFormData returns.
            If iCurRow > 0 Then
                sEntityHistoryCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells("InvestingCompanyCode").Value)
                sFinEntityMainCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells(2).Value)
                Double_click = 1
                Call RetrieveFormData(sEntityHistoryCode, sFinEntityMainCode)

                Double_click = 0
                Me.mblnDirty = clsData.Modified.No
                iCurRow = iCurRow - 1
            End If

        Catch Ex As Exception
            ' On failure the flag and keys go back to their earlier values and iCurRow is left
            ' unchanged, so the next move starts from the same row.
            Double_click = 0
            sEntityHistoryCode = sPrevHistoryCode
            sFinEntityMainCode = sPrevMainCode
            gclsError.gf_ErrorHandler(Ex, True)
        End Try

    End Sub
    Private Sub NavigateDown()
        Dim sPrevHistoryCode As String = sEntityHistoryCode
        Dim sPrevMainCode As String = sFinEntityMainCode
        Try
            ' With 5 rows the last index is 4, so at iCurRow 4 the test 4 < 4 fails and nothing
            ' loads.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sEntityHistoryCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells("InvestingCompanyCode").Value)
                sFinEntityMainCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells(2).Value)
                Double_click = 1
                Call RetrieveFormData(sEntityHistoryCode, sFinEntityMainCode)

                Double_click = 0
                Me.mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If

        Catch Ex As Exception
            Double_click = 0
            sEntityHistoryCode = sPrevHistoryCode
            sFinEntityMainCode = sPrevMainCode
            gclsError.gf_ErrorHandler(Ex, True)
        End Try

    End Sub
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtNoofShare.TextChanged, txtTotalShare.TextChanged, dtpTrxDate.ValueChanged, cboEntity.TextChanged, cboInvestingCo.TextChanged, cboInvestingCompanyName.TextChanged, txtEntityAssociateCost.TextChanged, txtTotalInvestmentCost.TextChanged, txtExchangeRate.TextChanged, dtpActualTrxDate.ValueChanged


        ' Also handles cboEntity.TextChanged alongside cboEntity_TextChanged, so any edit marks
        ' the form dirty and clears old error marks.
        mblnDirty = clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' An empty grid has no current row to read, so it returns before touching the keys.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sEntityHistoryCode = CStr(dgvSummary.dgvData.CurrentRow.Cells("InvestingCompanyCode").Value)
        sFinEntityMainCode = CStr(dgvSummary.dgvData.CurrentRow.Cells(2).Value)
        ' Raised before the load so the entity and date handlers do not rerun lookups while fields
        ' are filled.
        Double_click = 1

        Call RetrieveFormData(sEntityHistoryCode, sFinEntityMainCode)
        tabInfomation.SelectTab("tabpDetails")
        ' Marks a loaded record for gf_DeleteInfo, and the dirty flag is cleared after loading
        ' because each field write marked it Yes.
        DeleteDirty = "1"
        Me.mblnDirty = clsData.Modified.No
        Double_click = 0


    End Sub

    Private Sub RetrieveFormData(ByVal sEntityHistoryCode As String, ByVal sFinEntityMainCode As String)


        ' Both allow-zero boxes are unchecked first because the loaded record does not set them.
        chkShareAllowZero.Checked = False
        chkOCIAllowZero.Checked = False

        With pclsTrxEntity
            Dim iCode As Integer
            ' The Main lookup uses the history code; the Check and Details lookups below use the
            ' entity code instead.
            Dim dsDetails As DataSet = .gf_RetrieveRecord(sEntityHistoryCode, "Main", dtpTrxDate)

            If dsDetails.Tables(0).Rows.Count > 0 Then

                With dsDetails.Tables(0).Rows(0)
                    iCode = CInt(clsExtended.IsDBStrNull(.Item("InvestingCompanyCode")))
                    cboEntity.Text = cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                    cboInvestingCompanyName.Text = cboInvestingCompanyName.ReturnID(clsExtended.IsDBStrNull(.Item("Investing_Company")), "Fin_Entity_Main_Code")
                    txtNoofShare.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("NoOfSharePurchased")))
                    dtpTrxDate.Text = clsExtended.IsDBStrNull(.Item("TrxDate"))
                    ' Formatting to day, month and year and converting back drops any time of day
                    ' from the stored value.
                    dtpActualTrxDate.Value = CDate(Format(.Item("ActualTrxDate"), "dd MMM yyyy"))
                    txtEntityAssociateCost.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("EntityAssociateCost")))
                    txtExchangeRate.Text = CStr(clsExtended.IsDBNumberNull(.Item("InvestmentCostRate")))
                    ' Formats the rate with the box's DecimalPoint places; with DecimalPoint 4, a
                    ' rate of 1.5 becomes "1.5000" before gf_NumBoxFormatNumber gets it.
                    txtExchangeRate.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(CDbl(txtExchangeRate.Text).ToString("N" & txtExchangeRate.DecimalPoint))
                    txtTotalInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("ForexInvestmentCost")), False)
                    ' Drops the flag briefly so the date handler refreshes total shares for the
                    ' loaded date, then raises it again for the rest of the load.
                    Double_click = 0
                    dtpTrxDate_ValueChanged(Nothing, Nothing)
                    Double_click = 1
                    ' If the box is enabled, the record's own TotalShareIssued is shown and the
                    ' method returns here, leaving cboEntity enabled and skipping the Check and
                    ' Details lookups.
                    If txtTotalShare.Enabled Then
                        txtTotalShare.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("TotalShareIssued")))
                        Exit Sub
                    End If
                End With
            End If

            ' Reached when Main has no row or total shares is disabled; the entity of a loaded
            ' record cannot be changed.
            cboEntity.Enabled = False

            dsDetails.Dispose()

            ' Fills the investing company and total shares for the entity the same way
            ' cboEntity_TextChanged does, since that handler is silenced during the load.
            dsDetails = .gf_RetrieveRecord(sFinEntityMainCode, "Check", dtpTrxDate)
            If dsDetails.Tables(0).Rows.Count > 0 Then
                With dsDetails.Tables(0).Rows(0)
                    cboInvestingCo.Text = cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("Imediate_Holding_Company_Code")), "Fin_Entity_Main_Code")
                End With
            End If

            dsDetails.Dispose()

            dsDetails = .gf_RetrieveRecord(sFinEntityMainCode, "Details", dtpTrxDate)
            txtTotalShare.Text = CStr(0)
            If dsDetails.Tables(0).Rows.Count > 0 Then
                Dim dtb As DataTable = dsDetails.Tables(0)
                txtTotalShare.Text = CStr(clsExtended.FormatNumber(CDbl(clsExtended.IsDBStrNull(dtb.Rows(0).Item("TotalShareIssued")))))
            End If

        End With
    End Sub

    Private Sub RetrieveCheckMaxEntityCode(ByVal sEntityHistoryCode As String, ByVal sFinEntityMainCode As String)
        Dim dtsCheck As DataSet = pclsTrxEntity.gf_CheckMaxEntityCode(sFinEntityMainCode, sEntityHistoryCode)
        If dtsCheck.Tables(0).Rows.Count > 0 Then
            ' Only the record whose key equals the InvestingCompanyCode returned by
            ' gf_CheckMaxEntityCode shows Delete and stays editable, apart from the entity; if no
            ' row comes back, nothing changes.
            If CInt(sEntityHistoryCode) = CInt(dtsCheck.Tables(0).Rows(0).Item("InvestingCompanyCode")) Then
                tlbBsForm.ShowDeleteButton = True

                cboEntity.Enabled = False
                cboInvestingCompanyName.Enabled = True
                txtNoofShare.Enabled = True
                dtpTrxDate.Enabled = True
                dtpActualTrxDate.Enabled = True
                txtEntityAssociateCost.Enabled = True
                chkShareAllowZero.Enabled = True
                chkOCIAllowZero.Enabled = True

            Else
                tlbBsForm.ShowDeleteButton = False

                ' The enabled branch above leaves txtExchangeRate as it was, but this path
                ' disables it with the rest.
                DisableControl()
            End If
        End If
    End Sub


    Private Sub DisableControl()
        cboEntity.Enabled = False
        cboInvestingCompanyName.Enabled = False
        txtNoofShare.Enabled = False
        dtpTrxDate.Enabled = False
        dtpActualTrxDate.Enabled = False
        txtEntityAssociateCost.Enabled = False
        txtExchangeRate.Enabled = False
        chkShareAllowZero.Enabled = False
        chkOCIAllowZero.Enabled = False
    End Sub

    Private Sub UndisableControl()
        cboEntity.Enabled = True
        cboInvestingCompanyName.Enabled = True
        txtNoofShare.Enabled = True
        dtpTrxDate.Enabled = True
        dtpActualTrxDate.Enabled = True
        ' Emptying the record key here means the next save carries no key, whatever record was
        ' loaded before.
        sEntityHistoryCode = ""
        txtEntityAssociateCost.Enabled = True
        txtExchangeRate.Enabled = True
        chkShareAllowZero.Enabled = True
        chkOCIAllowZero.Enabled = True
    End Sub
    Private Sub ClearForm()

        ' Only the entity clear is silenced; the flag is back to 0 before the date is set, so a
        ' changed date still runs its total-shares lookup.
        Double_click = 1
        cboEntity.Text = ""
        Double_click = 0
        cboInvestingCo.Text = ""
        cboInvestingCompanyName.Text = ""
        txtTotalShare.Text = CStr(0)
        txtNoofShare.Text = CStr(0)
        dtpTrxDate.Value = Today
        dtpActualTrxDate.Value = Today
        txtTotalShare.Enabled = False
        txtEntityAssociateCost.Text = CStr(0)
        txtExchangeRate.Text = CStr(0)
        txtTotalInvestmentCost.Text = CStr(0)
        chkShareAllowZero.Checked = False
        chkOCIAllowZero.Checked = False
    End Sub

    Private Sub dtpTrxDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpTrxDate.ValueChanged
        ' Runs only when the date is changed by the user, or when RetrieveFormData drops the flag
        ' to refresh total shares for the loaded date.
        If Double_click = 0 Then
            ' Total shares is reset to 0 first and disabled only when a Details row exists for the
            ' entity at this date.
            Dim dsDetails As DataSet = pclsTrxEntity.gf_RetrieveRecord(cboEntity.Text("Fin_Entity_Main_Code"), "Details", dtpTrxDate)
            txtTotalShare.Text = CStr(0)
            If dsDetails.Tables(0).Rows.Count > 0 Then
                txtTotalShare.Enabled = False
                Dim dtb As DataTable = dsDetails.Tables(0)
                txtTotalShare.Text = CStr(clsExtended.FormatNumber(CDbl(clsExtended.IsDBStrNull(dtb.Rows(0).Item("TotalShareIssued")))))
            End If
        End If
    End Sub

    Private Sub InvestmentCost_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEntityAssociateCost.Validating, txtExchangeRate.Validating
        With pclsEntity
            ' Passes the cost, rate and total boxes to clsEntity's gf_RetrieveRecord when either
            ' input loses focus; e.Cancel is never set, so focus always moves on.
            .gf_RetrieveRecord(txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost)
        End With
    End Sub
End Class
