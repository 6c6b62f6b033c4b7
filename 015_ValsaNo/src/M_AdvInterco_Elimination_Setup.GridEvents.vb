' Grid event handlers for an intercompany elimination setup form. Ticking Select on an entity in
' dgDetailEntry adds that entity to dgvElimination unless it is already there. Typing a percentage
' in dgvElimination or dgvUserDefinePercentage reformats it and fills the NCI column with its
' complement to 100. Begin-edit handlers ask pclsclsMAdvIntercoEliminationSetup or pclsTrxInterco
' to prepare lookup columns, and end-edit handlers validate, format or fetch account descriptions;
' each CellLeave handler reruns its grid's end-edit handler. Value-changed handlers set the shared
' mblnDirty flag, which the summary grid's Add and double-click handlers reset to No as their last
' step, after they clear the form or load a record.
Imports RalviRel
Imports FMergeBusiness
Imports MelbeTor
Partial Public Class M_AdvInterco_Elimination_Setup
    Inherits bsForm

#Region "Private Mapping Class"
#Region "Private pclx_Class"


#End Region
#End Region

#Region "Private Variables"
#Region "Private pv_Variable"

#End Region
#End Region

#Region "Control Declaration"

#End Region

#Region "DG Journal All Entity_Entry Tab"

    ''' <summary>
    ''' Adds an elimination row when an entity's Select box in dgDetailEntry is ticked. Unticking
    ''' does nothing, so existing elimination rows are never removed here.
    ''' </summary>
    Private Sub dgDetailEntry_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDetailEntry.CellValueChanged
        Dim dgv As DrateTix.FMerge_DataGridViewEntry
        Dim iEntityExist As Integer
        Dim sEntityCode As String
        Dim sEntityRef As String
        Dim i As Integer
        Dim r As Integer
        ' Any change to any cell of dgDetailEntry marks the form modified, even one that adds no
        ' elimination row.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        dgv = dgDetailEntry
        With dgv
            ' Runs only once the grid has more than three columns, so that the named columns used
            ' below exist before they are looked up.
            If .Columns.Count > 3 Then
                If e.ColumnIndex = .Columns("Select").Index Then
                    ' Reads the checkbox value as a Boolean, so only a change to the ticked state
                    ' goes on.
                    If .Rows(e.RowIndex).Cells(dgv.Columns("Select").Index).Value Then
                        iEntityExist = 0
                        sEntityCode = .Rows(e.RowIndex).Cells(.Columns("Fin_Entity_Main_Code").Index).Value
                        sEntityRef = .Rows(e.RowIndex).Cells(.Columns("EntityReference").Index).Value
                        ' An entity gets at most one elimination row. A row counts as existing
                        ' only when both its SellEntity tag and its EntityReference value match.
                        If dgvElimination.Rows.Count > 0 Then
                            For i = 0 To dgvElimination.Rows.Count - 1
                                ' Rows whose SellEntity tag is empty or null are skipped and can
                                ' never count as a match.
                                If FMergeBusiness.clsExtended.IsDBStrNull(dgvElimination.Rows(i).Cells("SellEntity").Tag) <> "" Then
                                    If dgvElimination.Rows(i).Cells("SellEntity").Tag = sEntityCode And _
                                        FMergeBusiness.clsExtended.IsDBStrNull(dgvElimination.Rows(i).Cells("EntityReference").Value) = sEntityRef Then
                                        iEntityExist = 1
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        If iEntityExist = 0 Then
                            ' The new row is taken to be the last one, and it is filled from the
                            ' ticked entity row. SellEntity keeps the entity code in Tag and shows
                            ' the Description.
                            dgvElimination.Rows.Add()
                            r = dgvElimination.Rows.Count - 1
                            dgvElimination.Rows(r).Cells("SellEntity").Tag = sEntityCode
                            dgvElimination.Rows(r).Cells("SellEntity").Value = .Rows(e.RowIndex).Cells(.Columns("Description").Index).Value
                            ' A blank tax category combo gives an empty Tag and Value instead of a
                            ' lookup.
                            If Me.cboTaxRateCategory.Text.Trim = "" Then
                                dgvElimination.Rows(r).Cells("TaxCategory").Tag = ""
                                dgvElimination.Rows(r).Cells("TaxCategory").Value = ""
                            Else
                                dgvElimination.Rows(r).Cells("TaxCategory").Tag = Me.cboTaxRateCategory.Text("Fin_TaxRateCode")
                                dgvElimination.Rows(r).Cells("TaxCategory").Value = Me.cboTaxRateCategory.Text
                            End If
                            ' Percentage and NCI start empty; dgvElimination_CellEndEdit fills NCI
                            ' once a percentage is typed.
                            dgvElimination.Rows(r).Cells("Percentage").Value = ""
                            dgvElimination.Rows(r).Cells("NCI").Value = ""
                            ' EntityReference is stored so that the duplicate check above can
                            ' match on both code and reference.
                            dgvElimination.Rows(r).Cells("EntityReference").Value = sEntityRef
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only marks the form modified; dgCOA has no other cell logic here.
    ''' </summary>
    Private Sub dgCOA_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOA.CellValueChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Cancels the edit when no cell is selected. Otherwise the lookup column is prepared from the
    ''' first selected cell's column, not from e.ColumnIndex. Errors are shown in a message box and
    ''' the edit is not cancelled.
    ''' </summary>
    Private Sub dgCOAJournal_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) _
    Handles dgCOAJournal.CellBeginEdit
        Try
            If Me.dgCOAJournal.SelectedCells.Count > 0 Then
                pclsTrxInterco.gf_DatagridLookupColumn(dgCOAJournal, Me.dgCOAJournal.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the selected cell's error text, formats Debit and Credit as whole numbers, then
    ''' refreshes account descriptions for whatever column was edited.
    ''' </summary>
    Private Sub dgCOAJournal_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgCOAJournal.CellEndEdit
        Dim dblValue As Double
        With Me.dgCOAJournal
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' A row index of -1 is the header row and gets no formatting.
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("Debit").Index Or e.ColumnIndex = .Columns("Credit").Index Then
                        dblValue = FMergeBusiness.clsExtended.IsDBNumberNull(dgCOAJournal.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        ' N0 rounds to no decimals with group separators, so 1234.56 becomes
                        ' "1,235" where the comma is the group separator. The cell then holds a
                        ' formatted string rather than a number.
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblValue.ToString("N0")
                    End If
                End If
                pclsTrxInterco.gf_GetChartOfAccDescJournal(dgCOAJournal, e.ColumnIndex)
            End If
        End With
    End Sub

    Private Sub dgCOAJournal_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgCOAJournal.CellLeave
        ' Leaving a cell reruns the end-edit logic, including for cells that were never edited.
        ' The same cell can therefore be processed twice, once on end edit and once on leave.
        dgCOAJournal_CellEndEdit(sender, e)
    End Sub

    Private Sub dgCOAJournal_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAJournal.CellValueChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

#End Region

#Region "dgCOA Select Even "

    ''' <summary>
    ''' Validation is delegated with the error provider, the lock-unselect checkbox and the dgCOAAll
    ''' and dgCOAExclude grids. Any exception is reported in a message box rather than raised.
    ''' </summary>
    Private Sub dgCOASelect_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOASelect.CellEndEdit
        Try
            pclsclsMAdvIntercoEliminationSetup.gf_ValidateDgDetail_DgCOAElimination(objErrorProvider, Me.dgCOASelect, e.ColumnIndex, _
            e.RowIndex, Me.chkInvLockUnselect, Me.dgCOAAll, Me.dgCOAExclude)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

#Region "DgCOA ExcludeAccount Entry Tab"

    ''' <summary>
    ''' Same pattern as the other begin-edit handlers, but the lookup setup also receives
    ''' dgDetailEntry, dgCOASelect and the selected row. This lets the choices depend on the
    ''' entities and accounts already chosen.
    ''' </summary>
    Private Sub dgCOAExcludeBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) _
   Handles dgCOAExclude.CellBeginEdit
        Try
            If Me.dgCOAExclude.SelectedCells.Count > 0 Then
                pclsclsMAdvIntercoEliminationSetup.gf_COA_ExcludeDatagridLookupColumn(Me.dgCOAExclude, Me.dgCOAExclude.SelectedCells(0).ColumnIndex, _
                                                                                Me.dgDetailEntry, Me.dgCOASelect, Me.dgCOAExclude.SelectedCells(0).RowIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Columns are addressed by position: 2 and 3 take account lookups, and 4 is a flag that locks
    ''' them.
    ''' </summary>
    Private Sub dgCOAExclude_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgCOAExclude.CellEndEdit
        With Me.dgCOAExclude
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' Account descriptions are fetched only after an edit in column 2 or 3.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    pclsclsMAdvIntercoEliminationSetup.gf_GetChartOfAccDesc(Me.dgCOAExclude, e.ColumnIndex)
                End If
                ' Runs for every column, so ticking column 4 immediately greys out, locks and
                ' clears both the Value and the Tag of columns 2 and 3.
                If .Item(4, e.RowIndex).Value = True Then
                    .Item(2, e.RowIndex).ReadOnly = True
                    .Item(3, e.RowIndex).ReadOnly = True
                    .Item(2, e.RowIndex).Style.BackColor = Color.LightGray
                    .Item(3, e.RowIndex).Style.BackColor = Color.LightGray
                    .Item(2, e.RowIndex).Value = ""
                    .Item(2, e.RowIndex).Tag = ""
                    .Item(3, e.RowIndex).Value = ""
                    .Item(3, e.RowIndex).Tag = ""
                Else
                    ' Unticking only unlocks columns 2 and 3 and makes them white again; values
                    ' cleared earlier are not restored.
                    .Item(2, e.RowIndex).ReadOnly = False
                    .Item(3, e.RowIndex).ReadOnly = False
                    .Item(2, e.RowIndex).Style.BackColor = Color.White
                    .Item(3, e.RowIndex).Style.BackColor = Color.White
                End If
            End If
        End With
    End Sub

    Private Sub dgCOAExclude_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgCOAExclude.CellLeave
        dgCOAExclude_CellEndEdit(sender, e)
    End Sub

    Private Sub dgEntityExclude_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgEntityExclude.CellValueChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

#End Region

#Region "Elimination Setting Entry Tab"

    ''' <summary>
    ''' Cancels the edit when nothing is selected; otherwise the lookup column for the selected
    ''' cell's column is prepared before editing starts.
    ''' </summary>
    Private Sub dgvElimination_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) _
    Handles dgvElimination.CellBeginEdit
        Try
            If Me.dgvElimination.SelectedCells.Count > 0 Then
                pclsclsMAdvIntercoEliminationSetup.gf_DatagridLookupColumn(dgvElimination, Me.dgvElimination.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When Percentage is edited, the value is normalised to the number-box format and NCI is
    ''' derived from it.
    ''' </summary>
    Private Sub dgvElimination_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvElimination.CellEndEdit
        Dim dblPercent As Double
        Dim dblNCI As Double
        With Me.dgvElimination
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("Percentage").Index Then
                    Dim cellPercentage As DataGridViewCell = Me.dgvElimination.Item(Me.dgvElimination.Columns("Percentage").Index, e.RowIndex)
                    Dim sFormatted As String = DrateTix.clsExtend.gf_NumBoxFormatNumber(cellPercentage.Value)
                    ' The cell is written back only when formatting changes the text. This avoids
                    ' raising CellValueChanged again, which would mark the form dirty, for a value
                    ' that is already formatted.
                    If sFormatted <> FMergeBusiness.clsExtended.IsDBStrNull(cellPercentage.Value) Then cellPercentage.Value = sFormatted
                    Me.dgvElimination.Item(Me.dgvElimination.Columns("Percentage").Index, e.RowIndex).Style.BackColor = Color.White
                    ' The formatted Percentage is read back into dblNCI, and the next line turns
                    ' it into the complement. For example, 80 gives (1 - 80/100) * 100 = 20 in
                    ' NCI, and 100 gives 0.
                    dblNCI = FMergeBusiness.clsExtended.IsDBNumberNull(Me.dgvElimination.Item(Me.dgvElimination.Columns("Percentage").Index, e.RowIndex).Value)
                    dblPercent = (1 - (dblNCI / 100)) * 100
                    Me.dgvElimination.Item(Me.dgvElimination.Columns("NCI").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(dblPercent))
                End If
            End If
        End With
    End Sub

    Private Sub dgvElimination_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvElimination.CellLeave
        ' Reruns the end-edit logic on leave, so NCI is recomputed even when the cell was only
        ' visited.
        dgvElimination_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvElimination_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvElimination.CellValueChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub


  
#End Region

#Region "User Define Percentage Entry Tab"
    ''' <summary>
    ''' Cancels the edit when nothing is selected. Otherwise the lookup setup gets dgDetailEntry and
    ''' the selected row, so that its choices can come from the entity grid.
    ''' </summary>
    Private Sub dgvUserDefinePercentage_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) _
   Handles dgvUserDefinePercentage.CellBeginEdit
        Try
            With dgvUserDefinePercentage
                If .SelectedCells.Count > 0 Then
                    pclsclsMAdvIntercoEliminationSetup.gf_UserDefinePercentageDatagridLookupColumn(dgvUserDefinePercentage, .SelectedCells(0).ColumnIndex, _
                                                                                                   dgDetailEntry, .SelectedCells(0).RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvUserDefinePercentage_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvUserDefinePercentage.CellEndEdit
        Dim dblPercent As Double
        Dim dblNCI As Double
        With dgvUserDefinePercentage
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' Only a Percentage edit recalculates NCI; other columns just have their error
                ' text cleared.
                If e.ColumnIndex = .Columns("Percentage").Index Then
                    Dim dblValue As Object
                    dblValue = FMergeBusiness.clsExtended.IsDBNumberNull(.Item(.Columns("Percentage").Index, e.RowIndex).Value)
                    DrateTix.clsExtend.gf_NumBoxFormatNumber(dblValue)
                    .Item(.Columns("Percentage").Index, e.RowIndex).Style.BackColor = Color.White
                    ' NCI is computed from the cell's current Percentage value, as 100 minus it:
                    ' 60 gives (1 - 0.6) * 100 = 40.
                    dblNCI = FMergeBusiness.clsExtended.IsDBNumberNull(.Item(.Columns("Percentage").Index, e.RowIndex).Value)
                    dblPercent = (1 - (dblNCI / 100)) * 100
                    .Item(.Columns("NCI").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(dblPercent))
                End If
            End If
        End With
    End Sub

    Private Sub dgvUserDefinePercentage_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvUserDefinePercentage.CellLeave
        dgvUserDefinePercentage_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvUserDefinePercentage_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUserDefinePercentage.CellValueChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

#End Region

#Region "DGSummary_Event"
    '------------------------------------------------------------------------
    '   Description : Select Add New button event, clear current data and 
    '               : allow user to add new data
    '------------------------------------------------------------------------
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' An empty code and IntegrityFlag.False mark an unsaved new record. The double-click
        ' handler instead sets the selected code and IntegrityFlag.True.
        sInterCoCode = ""
        iDeleteDirty = IntegrityFlag.False
        sInterCoCopyCode = ""
        ' bIsFormLoad stays True while ClearForm runs and the tab and show-all settings change,
        ' and it is set False before focus moves and the lock checkboxes are ticked.
        bIsFormLoad = True

        Me.ClearForm()

        Me.tabInfomation.SelectTab("tabpDetails")
        Me.TabEntityCOASelection.SelectTab("TabpSetting")
        Me.chkEliminationShowAll.Checked = True
        bIsFormLoad = False

        txtIntercoDesc.Focus()
        Me.chkLockUnselect.Checked = True
        Me.chkInvLockUnselect.Checked = True
        ' Clean is set last, so that value changes raised by the resets above do not leave the new
        ' blank form marked modified.
        mblnDirty = FMergeBusiness.clsData.Modified.No
    End Sub

    '------------------------------------------------------------------------
    '   Description : Double Click on Summary Datagrid Event
    '               : To enable user to edit the selected data
    '------------------------------------------------------------------------
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid gives no current row, so the handler stops before reading a code.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        sInterCoCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_AdvInterco_Code").Value
        bIsFormLoad = True
        ' RetrieveFormData runs with bIsFormLoad True, and the flag is set back to False right
        ' after it.
        Call RetrieveFormData(sInterCoCode)
        bIsFormLoad = False
        txtIntercoDesc.Focus()
        iDeleteDirty = IntegrityFlag.True
        Me.chkLockUnselect.Checked = True
        Me.chkInvLockUnselect.Checked = True
        ' The Summary tab is selected first and then Details, so the Details tab is always reached
        ' through a change of selection, even if it was already showing.
        Me.tabInfomation.SelectTab("tabpSummary")
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.TabEntityCOASelection.SelectTab("TabpSetting")
        ' The dirty flag is reset after the record is loaded and the controls are set, so that the
        ' loaded record starts unmodified.
        mblnDirty = FMergeBusiness.clsData.Modified.No
    End Sub
#End Region

End Class
