' Maintains COA formula records: a summary grid lists them, and a details tab edits one as an
' entity, a from/to range of imported account codes and a level-one COA code. All loading, saving,
' deleting and clearing goes through pclsCOAFormula. The key of the record on screen is sFinCode,
' and iCurRow is its row in the grid. mblnDirty records unsaved edits and drives the close and
' navigate prompts. The from/to lookups stay disabled until group or entity validation builds
' their query from the selected entity.
Imports DrateTix
Imports FMergeBusiness

Public Class M_COAFormula
    Inherits bsForm

#Region " Variable Declaration "
    ''' <summary>
    ''' Helper through which every load, save, delete, validation and form clear on this form runs.
    ''' </summary>
    Private pclsCOAFormula As New clsCOAFormula
    ''' <summary>
    ''' Key of the record on screen, taken from column 0 of the summary grid; reset to empty after a
    ''' clear, delete, save-and-new or failed load.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Passed to the close and navigate prompts; it is set by any lookup text change and reset
    ''' after each load, save or clear.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 only when a double-click loads a record and back to 0 on delete, tab return or
    ''' failed load; it is cast to Modified for the delete prompt.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the record shown, the base for up/down navigation.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' A separate mdiMain created with this form, used here only for its ErrorProvider.
    ''' </summary>
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Held at 1 while the close handler runs so tabpDetails_Leave does nothing during the close
    ''' prompt.
    ''' </summary>
    Private ClickTime As Integer
#End Region

    Private Sub M_COAFormula_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The mdiMain instance was created by this form with New, so it is disposed together with
        ' it.
        fMdiForm.Dispose()
    End Sub

#Region " Form Events "
    Private Sub M_COAFormula_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsCOAFormula.gf_SetMaxlength(Me, "M_COAFormula", Nothing)
        pclsCOAFormula.gf_IntializeForm(dgvSummary, cboGroup, cboEntity, cboCOALevelOne)
        ' Converts the string "0" to the Modified value whose number is zero.
        mblnDirty = CType("0", clsData.Modified)
        ' Without an entity the account lookups have no query yet; cboGroup_Validating enables
        ' them.
        cboFromAccCode.Enabled = False
        cboToAccCode.Enabled = False
        gclsMain.gf_Login(Me, "M_COAFormula")
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        With cboGroup.frmLookUpDGV.dgvLookUp
            ' Column names must match those returned by the lookup's own query; a renamed column
            ' makes these lookups fail.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Group Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboFromAccCode_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromAccCode.DataCompleteBinding

        With cboFromAccCode.frmLookUpDGV.dgvLookUp
            .Columns("RowNo").Visible = False
            ' AccSource and Description are the two columns selected by the query built in
            ' cboGroup_Validating.
            .Columns("AccSource").HeaderText = "Imported Accounts Code"
            .Columns("AccSource").Width = 100
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboToAccCode_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToAccCode.DataCompleteBinding

        With cboToAccCode.frmLookUpDGV.dgvLookUp
            .Columns("RowNo").Visible = False
            .Columns("AccSource").HeaderText = "Imported Accounts Code"
            .Columns("AccSource").Width = 100
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
        
    End Sub

    Private Sub cboAccType_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCOALevelOne.DataCompleteBinding

      
        With cboCOALevelOne.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_LevelOne_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("COA_LevelOne_Code").HeaderText = "Code"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub rbtnEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnGroup.CheckedChanged, rbtnEntity.CheckedChanged
        SelectEntitySetting()
    End Sub

#End Region

#Region " Toolbar Button Events "
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click

        ' An empty key marks the form as holding no loaded record until the next double-click or
        ' navigation.
        sFinCode = ""
        pclsCOAFormula.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        mblnDirty = clsData.Modified.No

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        ' Nothing is deleted unless the prompt answers Yes; afterwards the grid is reloaded so the
        ' removed row disappears before the summary tab is shown.
        If clsData.gf_DeleteInfo(CType(DeleteDirty, clsData.Modified), False) = DialogResult.Yes Then

            pclsCOAFormula.gf_DeleteRecord(sFinCode)
            pclsCOAFormula.gf_IntializeForm(dgvSummary, cboGroup, cboEntity, cboCOALevelOne)
            pclsCOAFormula.gf_ClearForm(Me)
            sFinCode = ""
            DeleteDirty = 0
            mblnDirty = clsData.Modified.No
            tabInfomation.SelectTab("tabpSummary")

        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        If pclsCOAFormula.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboFromAccCode, cboToAccCode, cboCOALevelOne) = True Then
            ' Arguments are the key, group and entity keys, the from and to AccSource values, an
            ' empty string and the level-one key; if validation fails nothing is saved and the
            ' form stays open.
            pclsCOAFormula.gf_SaveRecord(sFinCode, cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"), cboFromAccCode.Text("AccSource"), cboToAccCode.Text("AccSource"), "", cboCOALevelOne.Text("Fin_COA_LevelOne_Code"))
            ' Cleared before Close so the flag no longer reports unsaved edits while the form
            ' closes.
            mblnDirty = clsData.Modified.No
            Me.Close()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        If pclsCOAFormula.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboFromAccCode, cboToAccCode, cboCOALevelOne) = True Then
            pclsCOAFormula.gf_SaveRecord(sFinCode, cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"), cboFromAccCode.Text("AccSource"), cboToAccCode.Text("AccSource"), "", cboCOALevelOne.Text("Fin_COA_LevelOne_Code"))
            pclsCOAFormula.gf_IntializeForm(dgvSummary, cboGroup, cboEntity, cboCOALevelOne)
            pclsCOAFormula.gf_ClearForm(Me)
            sFinCode = ""
            cboEntity.Focus()
            mblnDirty = clsData.Modified.No
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ClickTime = 1
        ' Yes saves and closes through the save-and-close handler, No discards by clearing the
        ' flag, and any other answer leaves the flag as it was.
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.No
        End If
        ClickTime = 0

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        ' When the prompt answers Yes the current record is saved first; if validation fails the
        ' position does not move. Otherwise the move happens without saving.
        If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

            If pclsCOAFormula.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboFromAccCode, cboToAccCode, cboCOALevelOne) = True Then
                pclsCOAFormula.gf_SaveRecord(sFinCode, cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"), cboFromAccCode.Text("AccSource"), cboToAccCode.Text("AccSource"), "", cboCOALevelOne.Text("Fin_COA_LevelOne_Code"))
                pclsCOAFormula.gf_IntializeForm(dgvSummary, cboGroup, cboEntity, cboCOALevelOne)
                pclsCOAFormula.gf_ClearForm(Me)
                sFinCode = ""
                ' Uses the old iCurRow against the reloaded grid: with iCurRow 2 the record in row
                ' 3 is loaded.
                NavigateDown()
            End If
        Else
            NavigateDown()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

            If pclsCOAFormula.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboFromAccCode, cboToAccCode, cboCOALevelOne) = True Then
                pclsCOAFormula.gf_SaveRecord(sFinCode, cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"), cboFromAccCode.Text("AccSource"), cboToAccCode.Text("AccSource"), "", cboCOALevelOne.Text("Fin_COA_LevelOne_Code"))
                pclsCOAFormula.gf_IntializeForm(dgvSummary, cboGroup, cboEntity, cboCOALevelOne)
                pclsCOAFormula.gf_ClearForm(Me)
                sFinCode = ""
                NavigateUp()
            End If
        Else
            NavigateUp()
        End If

    End Sub

    Private Sub NavigateUp()
        Try
            ' At row 0 there is nothing above, so the call does nothing; from row 3 the key in row
            ' 2 is loaded.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData(sFinCode)
                mblnDirty = clsData.Modified.No
                ' Moved only after the load succeeds, so a failure leaves iCurRow on the old row.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' Rows.Count - 1 is the last index: with 5 rows and iCurRow 4 nothing happens, with
            ' iCurRow 3 row 4 is loaded.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData(sFinCode)
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A record that failed to load is not kept half filled under its key: the form is cleared
    ''' and the error is shown.
    ''' </summary>
    Private Sub ClearFailedRecord(ByVal ex As Exception)
        pclsCOAFormula.gf_ClearForm(Me)
        sFinCode = ""
        DeleteDirty = 0
        mblnDirty = clsData.Modified.No
        gclsError.gf_ErrorHandler(ex)
    End Sub
#End Region

#Region " Other Control Events "
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCOALevelOne.TextChanged, cboFromAccCode.TextChanged, cboToAccCode.TextChanged, cboEntity.TextChanged, cboGroup.TextChanged
        ' Also fires for text set in code by RetrieveFormData and gf_ClearForm, which is why every
        ' caller of those resets mblnDirty afterwards.
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' An empty grid has no current row to read.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        ' Remembered so the up/down buttons step from the row that was double-clicked.
        iCurRow = CInt(clsExtended.IsDBStrNull(dgvSummary.dgvData.CurrentRow.Index))
        sFinCode = clsExtended.IsDBStrNull(dgvSummary.dgvData.CurrentRow.Cells(0).Value)
        RetrieveFormData(sFinCode)

        tabInfomation.SelectTab("tabpDetails")
        cboGroup.Focus()
        ' Marks that a stored record is loaded, which the delete prompt receives.
        DeleteDirty = 1
        ' Loading the record raised TextChanged on the lookups, so the flag is reset after it.
        mblnDirty = clsData.Modified.No
    End Sub

    ''' <summary>
    ''' Also called directly from RetrieveFormData with Nothing for both arguments; neither is read
    ''' here.
    ''' </summary>
    Private Sub cboGroup_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboGroup.Validating, cboEntity.Validating

        With cboFromAccCode
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT AccSource, Description FROM Trx_COAImport_TB WITH (NOLOCK)"
            ' Limits both account lookups to imported accounts of the selected entity; single
            ' quotes in the key are doubled so they stay inside the SQL string literal.
            .WhereClause = "WHERE EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
            .ReturnValue = "Description"
        End With
        With cboToAccCode
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT AccSource, Description FROM Trx_COAImport_TB WITH (NOLOCK)"
            .WhereClause = "WHERE EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
            .ReturnValue = "Description"
        End With
        ' Enabled only once their query and filter are set.
        cboFromAccCode.Enabled = True
        cboToAccCode.Enabled = True

    End Sub

#End Region

#Region " Procedure "
    Private Sub RetrieveFormData(ByVal sFinCode As String)

        Dim dsCOAFormula As DataSet
        Dim drCOAFormula As DataRow

        dsCOAFormula = pclsCOAFormula.gf_RetrieveRecord(sFinCode)
        ' Only the first row is used; with no rows every control keeps its current text.
        If dsCOAFormula.Tables(0).Rows.Count > 0 Then
            drCOAFormula = dsCOAFormula.Tables(0).Rows(0)
            ' The entity must be set first: the call below rebuilds the from/to lookup filter from
            ' it before their codes are resolved.
            cboEntity.Text = cboEntity.ReturnID(clsExtended.IsDBStrNull(drCOAFormula("EntityCode")), "Fin_Entity_Main_Code")
            Me.cboGroup_Validating(Nothing, Nothing)
            cboFromAccCode.Text = cboFromAccCode.ReturnID(clsExtended.IsDBStrNull(drCOAFormula("FromAccCode")), "AccSource")
            cboToAccCode.Text = cboToAccCode.ReturnID(clsExtended.IsDBStrNull(drCOAFormula("ToAccCode")), "AccSource")
            ' The group lookup is not filled from the record, only entity, account range and
            ' level-one code.
            cboCOALevelOne.Text = cboCOALevelOne.ReturnID(clsExtended.IsDBStrNull(drCOAFormula("Fin_COA_LevelOne_Code")), "Fin_COA_LevelOne_Code")

            drCOAFormula = Nothing
        End If

    End Sub

    Private Sub SelectEntitySetting()
    End Sub
#End Region

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: returning there clears the details, the error marks and the
        ' delete flag. Any other tab only focuses the entity lookup.
        If tabInfomation.SelectedIndex = 0 Then
            pclsCOAFormula.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            DeleteDirty = 0
        Else
            cboEntity.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Leaving the tab while the close handler is running must not raise a second prompt.
        If ClickTime = 1 Then Exit Sub

        ' Only prompts when focus moved to the tab strip itself; answering Yes runs save-and-new,
        ' and the flag is then set to Yes whatever the answer.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            End If
            mblnDirty = clsData.Modified.Yes
        End If

    End Sub
End Class
