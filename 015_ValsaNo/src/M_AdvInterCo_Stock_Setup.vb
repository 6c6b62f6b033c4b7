' Runs an editing form for intercompany stock account setup records: a summary grid lists saved
' records, and a details area holds a code, a description, eight account lookups, a per-entity
' grid and a JV grid. Every bind, validation, save, retrieve, delete and clear goes through the
' clsMAdvInterCoStockSetup instance, which receives the form's controls. Shared fields carry the
' state between handlers: sFinCode names the loaded record (empty for a new one), iCurRow its
' summary row, mblnDirty whether edits are pending and iDeleteDirty whether a saved record is
' showing. Where the form saves, it checks user rights, validates and saves in that order and
' stops at the first failure. It then closes, or clears and rebinds the controls before resetting
' that state.
Imports FMergeBusiness
Imports FMergeControl

Public Class M_AdvInterCo_Stock_Setup
    'Purpose            :   Consolidation Adv Interco Stock Setup Form
    'Business Class
    Private pclsMAdvInterCoStockSetup As New clsMAdvInterCoStockSetup
    ''' <summary>
    ''' Set to Modified by any tracked text change or grid value change, and reset to NotModified
    ''' after each load, save or clear; gf_CloseForm and gf_NavigateRecord receive it when deciding
    ''' whether to offer a save.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    'declare Form Variables and property variables
    Dim sFinCode As String      'to store auto generated Financial Year Code
    ''' <summary>
    ''' Holds the code of the record last copied; while it is not empty, Save and New reloads that
    ''' record after each save so another copy can start from it.
    ''' </summary>
    Dim sFinCOACopyCode As String      'to store auto generated Financial Year Code for display after copy
    ''' <summary>
    ''' 1 while a record loaded from the summary grid is showing, 0 after add, copy, clear or
    ''' delete; it is handed to gf_DeleteInfo along with the delete confirmation.
    ''' </summary>
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so tabpDetails_Leave returns at once
    ''' instead of raising its own save prompt during closing.
    ''' </summary>
    Dim iClickTime As Integer
    ''' <summary>
    ''' Summary grid row of the loaded record, set on double-click and moved by NavigateUp and
    ''' NavigateDown; add and clear leave it as it was, so navigating from a new record starts at
    ''' the last row opened.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' One provider serves every validation; it is cleared whenever a tracked field changes or the
    ''' form is reset.
    ''' </summary>
    Dim objErrorProvider As New ErrorProvider


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub M_AdvInterCo_Stock_Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Binds all controls before the permission check, then marks the form clean, since any
            ' text set during binding would already have run DataTextChanged.
            pclsMAdvInterCoStockSetup.gf_IntializeForm(dgvSummary, cboSales, cboPurchase, cboInventory _
                , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
            mblnDirty = clsData.Modified.NotModified
            ' When the user's group may not view the AdvInterCoSetup screen, the form closes right
            ' after loading.
            If clsData.gf_ValidateAllowViewForm("AdvInterCoSetup", clsData.UserGroupId, False) = False Then

                Me.Close()
            End If
        Catch ex As Exception

        End Try

    End Sub
    'Description : Set the lookup column visible=false
    Private Sub cboAccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTaxExp.DataCompleteBinding, cboPurchase.DataCompleteBinding, cboSales.DataCompleteBinding, cboUnrealProf.DataCompleteBinding, cboInventory.DataCompleteBinding, cboDeferTax.DataCompleteBinding, cboNCIBS.DataCompleteBinding, cboNCIIS.DataCompleteBinding
        ' Shared by all eight lookups: each bound lookup grid must contain Fin_COA_Code, COA_Code
        ' and Description columns, because a missing name makes Columns(...) return Nothing and
        ' the property access throw.
        Dim cbo As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With cbo.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("COA_Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub
    'Description : Display individual entity when Default button is unchecked
    Private Sub dgvEntities_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvEntities.CellBeginEdit
        Try
            ' The lookup is prepared for the first selected cell's column rather than
            ' e.ColumnIndex; with nothing selected, the edit is cancelled.
            If dgvEntities.SelectedCells.Count > 0 Then
                pclsMAdvInterCoStockSetup.gf_DatagridLookupColumn(dgvEntities, dgvEntities.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the Default rule to one entity row. Ticking its Default box empties, shades beige
    ''' and locks the Sales, Purchase, Inventory and UnrealProfit cells; unticking unlocks them,
    ''' shades them white and prefills them from the matching header lookup. An edit in any other
    ''' column only clears the selected cell's error text.
    ''' </summary>
    Private Sub dgvEntities_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEntities.CellEndEdit
        With dgvEntities
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("Default").Index Then
                    If .Item(e.ColumnIndex, e.RowIndex).Value = True Then
                        .Item(.Columns("Sales").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("Sales").Index, e.RowIndex).Value = ""
                        .Item(.Columns("Sales").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Sales").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("Purchase").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("Purchase").Index, e.RowIndex).Value = ""
                        .Item(.Columns("Purchase").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Purchase").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("Inventory").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("Inventory").Index, e.RowIndex).Value = ""
                        .Item(.Columns("Inventory").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Inventory").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = ""
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).ReadOnly = True
                    Else
                        ' Each account cell keeps the lookup's Fin_COA_Code value in Tag and its
                        ' displayed text in Value; unticking Default on row 2, for example, copies
                        ' cboSales into both parts of row 2's Sales cell.
                        .Item(.Columns("Sales").Index, e.RowIndex).Tag = cboSales.Text("Fin_COA_Code")
                        .Item(.Columns("Sales").Index, e.RowIndex).Value = cboSales.Text
                        .Item(.Columns("Sales").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("Sales").Index, e.RowIndex).ReadOnly = False
                        .Item(.Columns("Purchase").Index, e.RowIndex).Tag = cboPurchase.Text("Fin_COA_Code")
                        .Item(.Columns("Purchase").Index, e.RowIndex).Value = cboPurchase.Text
                        .Item(.Columns("Purchase").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("Purchase").Index, e.RowIndex).ReadOnly = False
                        .Item(.Columns("Inventory").Index, e.RowIndex).Tag = cboInventory.Text("Fin_COA_Code")
                        .Item(.Columns("Inventory").Index, e.RowIndex).Value = cboInventory.Text
                        .Item(.Columns("Inventory").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("Inventory").Index, e.RowIndex).ReadOnly = False
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Tag = cboUnrealProf.Text("Fin_COA_Code")
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Value = cboUnrealProf.Text
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("UnrealProfit").Index, e.RowIndex).ReadOnly = False
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvEntities_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEntities.CellLeave
        ' Reapplies the Default rule whenever focus leaves a cell, so the row's layout is
        ' refreshed on every cell exit and not only when an edit ends.
        dgvEntities_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvEntities_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEntities.CellValueChanged
        ' Any value change marks the form dirty, including the Default rule's own writes to the
        ' account cells.
        mblnDirty = clsData.Modified.Modified
    End Sub

    'Description : Display individual entity when Default button is unchecked
    Private Sub dgvJV_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvJV.CellBeginEdit
        Try
            ' Same guard as the entity grid, with the column setup taken from the JV version of
            ' the lookup preparation.
            If dgvJV.SelectedCells.Count > 0 Then
                pclsMAdvInterCoStockSetup.gf_JVDatagridLookupColumn(dgvJV, dgvJV.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' JV counterpart of the entity rule: ticking Default empties and locks InvJV, ShareJV and
    ''' TaxJV; unticking hands the row to gs_InitiazeDGVJVDesc instead of copying values from the
    ''' header lookups.
    ''' </summary>
    Private Sub dgvJV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJV.CellEndEdit
        With dgvJV
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("Default").Index Then
                    If .Item(e.ColumnIndex, e.RowIndex).Value = True Then
                        .Item(.Columns("InvJV").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("InvJV").Index, e.RowIndex).Value = ""
                        .Item(.Columns("InvJV").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("InvJV").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("ShareJV").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("ShareJV").Index, e.RowIndex).Value = ""
                        .Item(.Columns("ShareJV").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("ShareJV").Index, e.RowIndex).ReadOnly = True
                        .Item(.Columns("TaxJV").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("TaxJV").Index, e.RowIndex).Value = ""
                        .Item(.Columns("TaxJV").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("TaxJV").Index, e.RowIndex).ReadOnly = True

                    Else
                        pclsMAdvInterCoStockSetup.gs_InitiazeDGVJVDesc(dgvJV, e.RowIndex)
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvJV_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJV.CellLeave
        ' Runs the JV Default rule on every cell exit, as for the entity grid.
        dgvJV_CellEndEdit(sender, e)
    End Sub

    'Description : Commit when cell value changed
    Private Sub dgvJV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJV.CellValueChanged
        mblnDirty = clsData.Modified.Modified
    End Sub
    ''' <summary>
    ''' Starts a new entry: the empty sFinCode and copy code leave the next save with no existing
    ''' record code, and the form is cleared and rebound before being marked clean.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        'declare Form Variables and property variables
        sFinCode = ""                                           'set Auto Generate Code as empty
        iDeleteDirty = 0
        sFinCOACopyCode = ""                                    ' Initailly, Copy Code is empty
        pclsMAdvInterCoStockSetup.gf_ClearForm(Me)         'Clear Form
        pclsMAdvInterCoStockSetup.gf_IntializeForm(dgvSummary, cboSales, cboPurchase, cboInventory _
                  , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
        tabAdvanceInterco.SelectTab("TabAccSetup")              'Point to first tab
        tabInfomation.SelectTab("tabpDetails")                  'Point to Details tab
        txtCode.Focus()                                         'set Focus to AutomodeID datafield
        mblnDirty = clsData.Modified.NotModified
    End Sub
    Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no current row, so this guard keeps CurrentRow from being
        ' Nothing below.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Adv_StockCode").Value      'set AutoGenerate Code with Selected ID
        RetrieveFormData(sFinCode)                              'call Onetime at retrive data with COACode
        tabInfomation.SelectTab("tabpDetails")                  'point to the detail tab
        ' Marks a saved record as showing; the dirty flag is cleared after retrieval because
        ' filling the fields runs DataTextChanged.
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.NotModified
    End Sub

    ''' <summary>
    ''' Deletes the loaded record through four gates in order: user rights, confirmation (given
    ''' iDeleteDirty), the delete check on sFinCode, then the delete itself. Only after the delete
    ''' succeeds is the form cleared, rebound and returned to a new-entry state.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        'Delete FinancialYear increment mode
        With pclsMAdvInterCoStockSetup

            If .gf_ValidateUserSecurities(True) Then
                If clsData.gf_DeleteInfo(iDeleteDirty, False) = DialogResult.Yes Then
                    If .gf_ValidateDeleteRecord(sFinCode) Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                            .gf_ClearForm(Me)
                            .gf_IntializeForm(dgvSummary, cboSales, cboPurchase, cboInventory _
                                  , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
                            mblnDirty = clsData.Modified.NotModified
                            iDeleteDirty = 0
                            txtCode.Focus()
                            tabAdvanceInterco.SelectTab("TabAccSetup")
                            tabInfomation.SelectTab("tabpDetails")
                        End If

                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Validates and saves, then closes; failing at any gate leaves the form open with its edits.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMAdvInterCoStockSetup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboSales, cboPurchase _
                                       , cboInventory, cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, lblEntity _
                                       , tabAdvanceInterco, cboNCIBS, cboNCIIS, dgvJV, lblJVEntity) Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDesc, cboSales, cboPurchase, cboInventory _
                                       , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, Me.Name, dgvJV) = True Then
                        mblnDirty = clsData.Modified.NotModified
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same gates as Save and Close, but a successful save is followed by clearing and rebinding
    ''' for the next entry.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMAdvInterCoStockSetup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboSales, cboPurchase _
                       , cboInventory, cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, lblEntity _
                       , tabAdvanceInterco, cboNCIBS, cboNCIIS, dgvJV, lblJVEntity) Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDesc, cboSales, cboPurchase, cboInventory _
                                       , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, Me.Name, dgvJV) = True Then
                        If .gf_ClearForm(Me) Then
                            .gf_IntializeForm(dgvSummary, cboSales, cboPurchase, cboInventory _
                                        , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
                            ' After a copy, the source record is reloaded with only its code and
                            ' description blanked, so its account settings seed the next copy.
                            ' sFinCOACopyCode is not cleared here, so this repeats on each Save
                            ' and New until add, navigation or a return to the summary tab empties
                            ' it.
                            If sFinCOACopyCode <> "" Then
                                Call RetrieveFormData(sFinCOACopyCode)
                                txtCode.Text = ""                             'Retrieve back & show existing data when click
                                txtDesc.Text = ""
                                iDeleteDirty = 0
                            End If
                            ' Cleared so the following entry starts without a record code.
                            sFinCode = ""
                            tabAdvanceInterco.SelectTab("TabAccSetup")       'point to the first tab
                            txtCode.Focus()                                        'set Focus to  datafield
                            mblnDirty = clsData.Modified.NotModified
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' A Yes answer from gf_CloseForm runs Save and Close, and No discards by clearing the dirty
    ''' flag; any other answer leaves the state as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        'Close the Form
        iClickTime = 1
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = clsData.Modified.NotModified
        End If
        ' Reset in every case, so later tab changes prompt again.
        iClickTime = 0
    End Sub
    ''' <summary>
    ''' When gf_NavigateRecord answers Yes, the record is validated and saved first, and the move
    ''' happens only if every step succeeds; any other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        'To Navigate to Next
        With pclsMAdvInterCoStockSetup

            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then     'assume that want to save

                If .gf_ValidateUserSecurities(True) Then                    'validate user if allow to save or update records
                    If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboSales, cboPurchase _
                          , cboInventory, cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, lblEntity _
                          , tabAdvanceInterco, cboNCIBS, cboNCIIS, dgvJV, lblJVEntity) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDesc, cboSales, cboPurchase, cboInventory _
                                          , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, Me.Name, dgvJV) = True Then

                            If .gf_ClearForm(Me) Then                                      'clear fields to add new data

                                .gf_IntializeForm(dgvSummary, cboSales, cboPurchase, cboInventory _
                                            , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
                                sFinCode = ""
                                sFinCOACopyCode = ""
                                NavigateDown()
                            End If
                        End If
                    End If
                End If
            Else
                'no need to save only close. and navigate to next
                NavigateDown()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Mirror of the Down handler, moving to the previous summary row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        'To Navigate to Previous
        With pclsMAdvInterCoStockSetup

            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then     'assume that want to save

                If .gf_ValidateUserSecurities(True) Then                    'validate user if allow to save or update records
                    If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboSales, cboPurchase _
                                    , cboInventory, cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, lblEntity _
                                    , tabAdvanceInterco, cboNCIBS, cboNCIIS, dgvJV, lblJVEntity) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDesc, cboSales, cboPurchase, cboInventory _
                                          , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, Me.Name, dgvJV) = True Then

                            If .gf_ClearForm(Me) Then                                      'clear fields to add new data

                                .gf_IntializeForm(dgvSummary, cboSales, cboPurchase, cboInventory _
                                            , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
                                sFinCode = ""
                                sFinCOACopyCode = ""
                                NavigateUp()
                            End If
                        End If
                    End If
                End If
            Else
                'no need to save only close. and navigate to previous
                NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turns the displayed record into an unsaved copy: the fields stay as loaded, the code and
    ''' description are blanked, and the source code is kept in sFinCOACopyCode. It is allowed only
    ''' for users who may process AdvInterCoSetup and only while a saved record is loaded.
    ''' </summary>
    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        'OVERRIDE as Copy record need to remain unsaved
        'Copy the information from displayed field to another new field

        Dim dlgResult As DialogResult

        If clsData.gf_ValidateAllowProcessForm("AdvInterCoSetup", clsData.UserGroupId) = True Then
            If sFinCode <> "" Then     'If there not record. no need to Copy
                dlgResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) 'confirmation massage

                If dlgResult = DialogResult.Yes Then
                    sFinCOACopyCode = sFinCode
                    sFinCode = ""
                    txtCode.Text = ""
                    txtDesc.Text = ""
                    iDeleteDirty = 0
                    ' Marked clean even though the fields now match no saved record, so
                    ' gf_CloseForm and gf_NavigateRecord see no pending edits until the user
                    ' types.
                    mblnDirty = clsData.Modified.NotModified
                    txtCode.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub NavigateUp()
        'To Navigate to Previous
        Try
            ' The bounds check keeps iCurRow within 0 to Rows.Count - 1. iCurRow changes only
            ' after the retrieve succeeds, and errors are reported, so a failed move leaves the
            ' position unchanged.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Adv_StockCode").Value     'set AutoGenerate Code with Selected ID
                RetrieveFormData(sFinCode)                                  'call function to CoaCode retrieve data
                sFinCOACopyCode = ""                                        'Suupose the data Copy previously not going to be saved
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.NotModified
                iCurRow -= 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        'To Navigate to Next
        Try
            ' Moves only while a row lies below: with 5 rows and iCurRow = 3 it loads row 4 and
            ' iCurRow becomes 4, after which 4 < 4 fails and further Down clicks do nothing.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Adv_StockCode").Value     'set AutoGenerate Code with Selected ID
                RetrieveFormData(sFinCode)                                  'call function to CoaCode retrieve data
                sFinCOACopyCode = ""                                        'Suupose the data Copy previously not going to be saved
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.NotModified
                iCurRow += 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Typing or choosing a value in any header field marks the form dirty and removes every error
    ''' mark, not just the one on the changed control. Filling these controls from code runs it too,
    ''' so callers reset mblnDirty afterwards.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSales.TextChanged, cboPurchase.TextChanged, cboInventory.TextChanged, cboUnrealProf.TextChanged, cboDeferTax.TextChanged, cboTaxExp.TextChanged, txtCode.TextChanged, txtDesc.TextChanged, cboNCIBS.TextChanged, cboNCIIS.TextChanged
        'When detail changed
        mblnDirty = clsData.Modified.Modified
        objErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Fills every details control from the record with the given code, then shows the first
    ''' account tab; setting mblnDirty and iDeleteDirty is left to the caller.
    ''' </summary>
    Private Sub RetrieveFormData(ByRef sRetrieveCode As String)
        With pclsMAdvInterCoStockSetup
            .gf_RetrieveRecord(sRetrieveCode, txtCode, txtDesc, cboSales, cboPurchase, cboInventory _
                                      , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
        End With
        txtCode.Focus()
        tabAdvanceInterco.SelectTab("TabAccSetup")      'Point to first tab
    End Sub
    'to Clear the Screen if no Summary Information and quit Entry
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        With pclsMAdvInterCoStockSetup
            ' Index 0 is the summary tab: going there discards the details and resets all record
            ' state, while any other tab returns to the first account tab and marks the form
            ' clean.
            If tabInfomation.SelectedIndex = 0 Then
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, cboSales, cboPurchase, cboInventory _
                         , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
                objErrorProvider.Clear()
                mblnDirty = clsData.Modified.NotModified
                iDeleteDirty = 0
                sFinCode = ""
                sFinCOACopyCode = ""
            Else
                txtCode.Focus()
                tabAdvanceInterco.SelectTab("TabAccSetup")      'Point to first tab
                mblnDirty = clsData.Modified.NotModified
            End If
        End With
    End Sub
    'to Clear the Screen if no Summary Information and quit Entry

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        With pclsMAdvInterCoStockSetup              'declare variable

            ' Skipped while the Close handler runs, since it has already asked about saving.
            If iClickTime = 1 Then
                Exit Sub
            End If

            ' Only a leave caused by focusing the tab strip prompts; Yes runs Save and New, and
            ' any other answer discards the details and resets the record state.
            If tabInfomation.Focused Then       'When tab Leave due to selecting summary infomation tab
                If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboSales, cboPurchase, cboInventory _
                         , cboUnrealProf, cboDeferTax, cboTaxExp, dgvEntities, cboNCIBS, cboNCIIS, dgvJV)
                    objErrorProvider.Clear()
                    mblnDirty = clsData.Modified.NotModified
                    txtCode.Focus()
                    tabAdvanceInterco.SelectTab("TabAccSetup")
                    iDeleteDirty = 0
                    sFinCode = ""
                    sFinCOACopyCode = ""
                End If
            End If
        End With
    End Sub

End Class
