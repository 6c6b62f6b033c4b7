' Runs a form for mapping chart-of-accounts rows for a chosen entity or group in a grid. The form
' creates a full-text index on load and drops it on close. Changing the entity or group text
' reloads the currency fields and the grid. Grid edits resolve codes through clsWProcessCOA, and
' clicks on columns 7 to 9 open modal detail forms for the current row. Saving runs permission,
' validation and the gf_TBExits check before saving. A shared delay timer drives gf_ReImportTB,
' and the form closes only when that call succeeds.
Imports FMergeBusiness
Imports DrateTix.FMerge_LookUp
Imports DrateTix.FMerge_GridLookup
Imports DrateTix.FMerge_CheckBox
Imports DrateTix.FMerge_TextBox
Imports DrateTix.FMerge_NumberBox
Imports DrateTix.FMerge_ComboBox
Imports DrateTix.FMerge_MaskTextBox
Imports DrateTix.FMerge_DataGridView
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_DateTimePicker
Imports ObreRix.Trx_COAMap_Details_Country_Assets

Public Class Trx_COAMap
    Inherits bsFormSingle


    Public ExecuteReverseTBThread As System.Threading.Thread
    Public ShowAnimateForm As System.Threading.Thread

    ''' <summary>
    ''' Loads the settings, the grid records and the row deletions, and does the final save.
    ''' </summary>
    Dim pclsCOAMap As New clsTrxCOAMap
    Dim pclsError As New clsError

    ''' <summary>
    ''' Owns the full-text index and the grid lookup and code-resolution helpers, so the same
    ''' instance must create and drop the index.
    ''' </summary>
    Dim pclsWProcessCOA As New clsWProcessCOA
    ''' <summary>
    ''' Shared by every instance of this form, so each instance attaches TimerEventProcessor in Load
    ''' and detaches it in FormClosed; otherwise a closed form's handler would still run on Tick.
    ''' </summary>
    Private Shared DelayTimer As New Timer

    Dim oTimer As System.Threading.Timer

    Dim pclsWProcessOBTB As New clsWProcessOBTB

    Dim bFullTextIndexFailed As Boolean = False


    ''' <summary>
    ''' bFullTextIndexFailed tells whether this form holds the full-text index. Load sets
    ''' it when the index cannot be created, and only then is the drop skipped. If clearing the
    ''' columns throws, the Catch still drops the index.
    ''' </summary>
    Private Sub Trx_COAMap_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler DelayTimer.Tick, AddressOf TimerEventProcessor
        Try
            If Not bFullTextIndexFailed Then
                Me.dgvMapResult.Columns.Clear()
                pclsWProcessCOA.gf_DropFullTextIndex()
            End If
        Catch ex As Exception
            pclsWProcessCOA.gf_DropFullTextIndex()
        End Try
    End Sub

    Private Sub Trx_COAMap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Applies field length limits taken from "Trx_COA_Summary" to the controls before the
        ' combos are initialised.
        pclsCOAMap.gf_SetMaxlength(Me, "Trx_COA_Summary", Nothing)
        pclsCOAMap.gf_IntializeForm(Me.cboGroup, Me.cboEntity)
        Me.cboEntity.Focus()

        Me.pnlRecalculating.Visible = False
        Me.pnlRecalculating.SendToBack()

        ' When the index cannot be created, the entity combo is locked with the "SystemLock"
        ' message, so no entity can be chosen and the grid is never filled through it.
        If pclsWProcessCOA.gf_CreateFullTextIndex = False Then
            mdiMain.ErrorProvider.Clear()
            mdiMain.ErrorProvider.SetError(Me.cboEntity, clsError.resourcesError.GetString("SystemLock"))
            Me.cboEntity.Enabled = False
            bFullTextIndexFailed = True
        End If
        AddHandler DelayTimer.Tick, AddressOf TimerEventProcessor

    End Sub

    Private Sub Trx_COAMap_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim bValidate As Boolean
        ' Runs after Load, so a user without view rights has already triggered index creation;
        ' closing here still goes through FormClosed, which drops it.
        bValidate = clsData.gf_ValidateAllowViewForm("COAMapping", clsData.UserGroupId, False)
        If bValidate = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        ' Hides the key and row-number columns in the entity lookup grid so that only the readable
        ' name shows.
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    ''' <summary>
    ''' Handles TextChanged on both combos, so every text change reloads both currency field sets
    ''' and the grid. The grid is hidden while it refills.
    ''' </summary>
    Private Sub cboEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged, cboGroup.TextChanged
        Me.dgvMapResult.Visible = False

        clsExtended.gf_RetrieveCurrency(Me.cboEntity, Me.txtCurRate, Me.txtCurCode, Me.txtCurDesc)
        clsExtended.gf_RetrieveCurrency(Me.cboEntity, Me.txtPLCurRate, Me.txtPLCurCode, Me.txtPLCurDesc)

        pclsCOAMap.gf_RetrieveRecord(Me.dgvMapResult, Me.cboGroup, Me.cboEntity)

        Me.dgvMapResult.Visible = True

    End Sub

    Private Sub dgvMapResult_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapResult.CellBeginEdit

        ' Uses the first selected cell rather than e, and passes the row's cell 5 and cell 2 text
        ' with the entity code so the lookup for that column can be built.
        pclsWProcessCOA.gf_MapResultDatagridLookupColumn(Me.dgvMapResult, Me.dgvMapResult.SelectedCells(0).ColumnIndex, Me.cboEntity.Text("Fin_Entity_Main_Code"), clsExtended.IsDBStrNull(Me.dgvMapResult.Rows(Me.dgvMapResult.SelectedCells(0).RowIndex).Cells(5).Value), clsExtended.IsDBStrNull(Me.dgvMapResult.Rows(Me.dgvMapResult.SelectedCells(0).RowIndex).Cells(2).Value))

    End Sub

    Private Sub dgvMapResult_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapResult.CellEndEdit
        If Me.dgvMapResult.SelectedCells.Count > 0 Then
            ' Turns an empty or DBNull value in column 0 into an empty string before the column's
            ' code is resolved.
            If clsExtended.IsDBStrNull(Me.dgvMapResult.Rows(Me.dgvMapResult.SelectedCells(0).RowIndex).Cells(0).Value) = "" Then
                Me.dgvMapResult.Rows(Me.dgvMapResult.SelectedCells(0).RowIndex).Cells(0).Value = ""
            End If

            pclsWProcessCOA.gf_GetCode_AccountMapping(Me.dgvMapResult, Me.dgvMapResult.SelectedCells(0).ColumnIndex)
        End If
    End Sub

    Private Sub dgvMapResult_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapResult.CellLeave
        ' Repeats the end-edit handling on leave, so codes are resolved even when the user moves
        ' away without a normal end of edit.
        dgvMapResult_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvMapResult_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapResult.CellClick
        Dim frmCOADetails_Industries As Trx_COAMap_Details_Industries
        Dim frmCOADetails_CountryCust As Trx_COAMap_Details_Country_Customer
        Dim frmCOADetails_CountryAssets As Trx_COAMap_Details_Country_Assets
        Dim sFinCOAMain As String
        Dim sFinEntityMain As String
        Dim sErrorMessage As String
        ' Stops clicks on an empty grid before CurrentRow is read.
        If Me.dgvMapResult.RowCount <= 0 Then Exit Sub

        sFinCOAMain = CStr(Me.dgvMapResult.CurrentRow.Cells(0).Value)
        ' The group code wins when a group is chosen. For example, an empty group with entity code
        ' "E1" gives sFinEntityMain = "E1".
        If Me.cboGroup.Text("Fin_Entity_Main_Code") = "" Then
            sFinEntityMain = Me.cboEntity.Text("Fin_Entity_Main_Code")
        Else
            sFinEntityMain = Me.cboGroup.Text("Fin_Entity_Main_Code")
        End If

        If Me.dgvMapResult.RowCount <= 0 Then Exit Sub
        sErrorMessage = "You are not allowed to amend " & Me.dgvMapResult.CurrentRow.Cells(4).Value & " because the program detected that " & vbCrLf & "it is either unclassified or unallocated."

        ' Rows with no value in cell 3 cannot be checked for unclassified or unallocated status,
        ' so the click is ignored.
        If clsExtended.IsDBStrNull(Me.dgvMapResult.CurrentRow.Cells(3).Value) = "" Then Exit Sub

        ' Column 7 opens industries, 8 customer country and 9 asset country. Each requires the
        ' cell 3 value not to be unclassified or unallocated for its category, and cell 4 to be
        ' filled.
        Select Case e.ColumnIndex
            Case 7
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("BusinessSegment", Me.dgvMapResult.CurrentRow.Cells(3).Value) = False Then
                    If VerifyLevelFourCOA() = True Then

                        ' The dialog gets the COA code from cell 0, the resolved entity or group
                        ' code, cell 4's Tag, the trimmed entity text and cell 1.
                        frmCOADetails_Industries = New Trx_COAMap_Details_Industries(sFinCOAMain, sFinEntityMain, Me.dgvMapResult.CurrentRow.Cells(4).Tag, cboEntity.Text.Trim(), Me.dgvMapResult.CurrentRow.Cells(1).Value)
                        frmCOADetails_Industries.ShowDialog()
                        ' ShowDialog does not dispose the form when it closes, so it is disposed
                        ' here.
                        frmCOADetails_Industries.Dispose()
                    End If
                Else
                    pclsError.gf_ErrorHandler(sErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            Case 8
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("CustomerLocation", Me.dgvMapResult.CurrentRow.Cells(3).Value) = False Then
                    If VerifyLevelFourCOA() = True Then
                        frmCOADetails_CountryCust = New Trx_COAMap_Details_Country_Customer(sFinCOAMain, sFinEntityMain, Me.dgvMapResult.CurrentRow.Cells(4).Tag, cboEntity.Text.Trim(), Me.dgvMapResult.CurrentRow.Cells(1).Value)
                        frmCOADetails_CountryCust.ShowDialog()
                        frmCOADetails_CountryCust.Dispose()
                    End If
                Else
                    pclsError.gf_ErrorHandler(sErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            Case 9
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("CustomerAssets", Me.dgvMapResult.CurrentRow.Cells(3).Value) = False Then
                    If VerifyLevelFourCOA() = True Then

                        frmCOADetails_CountryAssets = New Trx_COAMap_Details_Country_Assets(sFinCOAMain, sFinEntityMain, Me.dgvMapResult.CurrentRow.Cells(4).Tag, cboEntity.Text.Trim(), Me.dgvMapResult.CurrentRow.Cells(1).Value)
                        frmCOADetails_CountryAssets.ShowDialog()
                        frmCOADetails_CountryAssets.Dispose()
                    End If
                Else
                    pclsError.gf_ErrorHandler(sErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
        End Select
    End Sub

    Private Function VerifyLevelFourCOA() As Boolean

        ' Starts as True and turns False only when cell 4 is empty, after showing the
        ' "NoLevelFourCOA" message.
        VerifyLevelFourCOA = True
        If clsExtended.IsDBStrNull(Me.dgvMapResult.CurrentRow.Cells(4).Value) = "" Then
            pclsError.gf_ErrorHandler("NoLevelFourCOA", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            VerifyLevelFourCOA = False
        End If
    End Function

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Try
            Me.Close()
        Catch ex As Exception
            Me.Close()
        End Try

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim bValidate As Boolean
        ' Each gate must pass in order: save permission, then field and grid validation, then
        ' gf_TBExits. Only then is the record saved.
        bValidate = clsData.gf_ValidateAllowSaveForm("COAMapping", clsData.UserGroupId)
        If bValidate Then
            If pclsCOAMap.gf_Validate(mdiMain.ErrorProvider, Me.txtCurRate, Me.dgvMapResult) Then
                If pclsWProcessCOA.gf_TBExits(Me.cboGroup, Me.cboEntity, "MSGBOX") Then
                    ' The form closes only when the save reports success, so a failed save leaves
                    ' the edits on screen.
                    If pclsCOAMap.gf_SaveRecord(Me.cboGroup, Me.cboEntity, Me.dgvMapResult, Me.Name) Then Me.Close()
                Else
                    ' This message is shown only when gf_TBExits fails. A failed save or
                    ' validation shows nothing here.
                    pclsError.gf_ErrorHandler("COAMapSaveFailed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End If
            End If
        End If
    End Sub

    Private Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        ' Stopping first makes each start of the timer fire the re-import once, even if the call
        ' is slow.
        DelayTimer.Stop()

        If pclsWProcessCOA.gf_ReImportTB(Me.cboGroup, Me.cboEntity, Me.txtCurRate, Me.txtPLCurRate) Then
            Me.pnlRecalculating.SendToBack()
            Me.pnlRecalculating.Visible = False

            ' Both outcomes hide the recalculating panel and lock the grid and entity combo. On
            ' failure the form therefore stays open but cannot be edited.
            Me.disableControl(True)
            Me.Close()

        Else
            Me.pnlRecalculating.SendToBack()
            Me.pnlRecalculating.Visible = False

            Me.disableControl(True)
            pclsError.gf_ErrorHandler("COAMapSaveFailed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End If


    End Sub

    ''' <summary>
    ''' True disables the grid and entity combo, and False enables them. It is declared ByRef, but
    ''' the value is only read.
    ''' </summary>
    Private Sub disableControl(ByRef bDisable As Boolean)
        If bDisable Then
            Me.dgvMapResult.Enabled = False
            Me.cboEntity.Enabled = False
        Else
            Me.dgvMapResult.Enabled = True
            Me.cboEntity.Enabled = True
        End If
    End Sub

    Private Sub dgvMapResult_RowDelete_Click() Handles dgvMapResult.RowDelete_Click
        ' Reads the row's COAMap_Code as an integer and its Fin_COA_Code and AccSource as strings
        ' by column name, so those columns must exist in the bound grid.
        pclsCOAMap.gf_DeleteRow(CInt(Me.dgvMapResult.CurrentRow.Cells("COAMap_Code").Value), CStr(Me.dgvMapResult.CurrentRow.Cells("Fin_COA_Code").Value), CStr(Me.dgvMapResult.CurrentRow.Cells("AccSource").Value), Me.cboEntity, Me.Name)

        Me.dgvMapResult.Visible = False
        ' Reloads the whole grid after the delete so it shows the stored state, hiding it during
        ' the refill as the combo handler does.
        pclsCOAMap.gf_RetrieveRecord(Me.dgvMapResult, Me.cboGroup, Me.cboEntity)
        Me.dgvMapResult.Visible = True


    End Sub


End Class
