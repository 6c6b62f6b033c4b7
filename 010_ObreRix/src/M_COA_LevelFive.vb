' Lets a user view and edit level-five chart-of-accounts records for an entity, using a summary
' grid filtered by an entity lookup and a details tab. Double-clicking a grid row keeps that row's
' entity and account-source keys, loads the record into the detail text boxes and switches to the
' details tab. Saving asks for confirmation, validates, saves through pclsCOALevelFive, refreshes
' the grid and returns to the summary tab. The mblnDirty flag is set by edits and cleared after
' loading, saving, cancelling or switching tabs. Closing the form, or leaving the details tab, may
' route back through the save handler.
Imports FMergeBusiness

Public Class M_COA_LevelFive
    Inherits DrateTix.bsForm

    'Local declaration
    Dim iCurRow As Integer
    ''' <summary>
    ''' Set to Yes only by edits to txtL5Code or txtL5Desc, and passed to clsData.gf_CloseForm on
    ''' both the close path and the tab-leave path.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' This key pair is filled from grid columns 1 and 3 on double-click, passed to gf_SaveRecord,
    ''' and reset to empty when the summary tab is selected.
    ''' </summary>
    Dim sEntityCode As String
    Dim sAccSource As String
    Dim gclsError As New clsError
    ''' <summary>
    ''' Holds 1 only while the close handler runs, so tabpDetails_Leave skips its own prompt during
    ''' a close.
    ''' </summary>
    Dim ClickTime As Integer
    Dim pclsCOALevelFive As New clsCOA_LevelFive
    Dim ErrPro As New ErrorProvider
    Dim sFinImportTBCode As String

#Region "M_COA_LevelFive Validating"
    Private Sub M_COA_LevelFive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsCOALevelFive

            .gf_SetMaxlength(Me, "M_COA_LevelFive", Nothing)
            .gf_IntializeForm(dgvSummary)
            .gf_IntializeForm(cboFilterEntity)
            ' The same two-argument call runs on every filter text change and validation, so the
            ' grid follows the chosen entity.
            .gf_IntializeForm(dgvSummary, cboFilterEntity)

        End With
        mblnDirty = clsData.Modified.No
        dgvSummary.lblAdd.Visible = False
    End Sub

    Private Sub cboFilterEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFilterEntity.DataCompleteBinding
        With cboFilterEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub
    Private Sub cboFilterEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterEntity.TextChanged
        pclsCOALevelFive.gf_IntializeForm(dgvSummary, cboFilterEntity)
    End Sub

    Private Sub cboFilterEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterEntity.Validated
        pclsCOALevelFive.gf_IntializeForm(dgvSummary, cboFilterEntity)
    End Sub


    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim dlgconfirmation As DialogResult

        ' The confirmation comes before validation. Cancel discards the edits: the grid is
        ' reinitialised, the dirty flag is cleared and the summary tab is shown.
        dlgconfirmation = gclsError.gf_ErrorHandler("Level 5 accounts have been mapped for this entity, " & vbCrLf & _
                                          "do you want to modify? If you click 'OK' to proceed , " & vbCrLf & _
                                          "you cannot undo this action.", MessageBoxButtons.OKCancel, _
                                          MessageBoxIcon.Information, True)
        If dlgconfirmation = Windows.Forms.DialogResult.OK Then
            With pclsCOALevelFive
                ' If validation fails, nothing is saved, the flag stays dirty and the details tab
                ' stays open with ErrPro markers.
                If .gf_Validate(ErrPro, txtL5Code, txtL5Desc, TxtEntity) Then
                    .gf_SaveRecord(sEntityCode, sAccSource, _
                                   txtL5Code.Text, txtL5Desc.Text)
                    mblnDirty = clsData.Modified.No
                    .gf_IntializeForm(dgvSummary)
                    ErrPro.Clear()
                    tabInfomation.SelectTab("tabpSummary")
                End If
            End With
        Else
            With pclsCOALevelFive
                .gf_IntializeForm(dgvSummary)
                mblnDirty = clsData.Modified.No
                ErrPro.Clear()
                tabInfomation.SelectTab("tabpSummary")
            End With
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        ' A Yes result runs the save handler, so its confirmation dialog appears as well. No
        ' clears the flag, and any other result leaves it unchanged.
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.No
        End If
        ' Reset here so that later tab leaves prompt again.
        ClickTime = 0
    End Sub
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtL5Code.TextChanged, txtL5Desc.TextChanged
        mblnDirty = clsData.Modified.Yes
        ErrPro.Clear()
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' CurrentRow is read below, so an empty grid must return first.
        If dgvSummary.dgvData.RowCount <= 0 Then Return

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The cells are read by position, so this depends on the grid's column order.
        sEntityCode = dgvSummary.dgvData.CurrentRow.Cells(1).Value
        sAccSource = dgvSummary.dgvData.CurrentRow.Cells(3).Value
        RetrieveFormData(sEntityCode, sAccSource)

        tabInfomation.SelectTab("tabpDetails")
        mblnDirty = clsData.Modified.No

    End Sub

    Private Sub RetrieveFormData(ByVal sEntityCode As String, ByVal sAccSource As String)
        Dim sSQL As String = ""
        Dim DtsData As DataSet
        DtsData = pclsCOALevelFive.gf_RetrieveRecord(sEntityCode, sAccSource)
        Dim Row As DataRow


        ' When no row comes back, the text boxes keep their earlier contents. Only the level-five
        ' code and description are trimmed.
        If DtsData.Tables(0).Rows.Count > 0 Then
            Row = DtsData.Tables(0).Rows(0)
            txtL5Code.Text = Trim(Row("AccSource"))
            txtL5Desc.Text = Trim(Row("L5Desc"))
            TxtEntity.Text = Row("Entity")
            txtL4Code.Text = Row("COA_Code")
            txtL4Desc.Text = Row("L4Desc")
        End If
    End Sub
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Selecting index 0 clears the details and the key pair, so a stale record cannot carry
        ' over.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsCOALevelFive
                .gf_ClearForm(Me)
                mblnDirty = clsData.Modified.No
                sEntityCode = ""
                sAccSource = ""
                ErrPro.Clear()
            End With
        Else
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If ClickTime = 1 Then Return ' If user click on the form close button in toolbar, the tab leave event should not get confirmation if cancel or yes I.e do not proceed

        If tabInfomation.Focused = True Then
            ' This call uses the overload that takes only the flag. A Yes result saves through the
            ' confirming handler, and any other result clears the details.
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsCOALevelFive.gf_ClearForm(Me)
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub
#End Region

End Class
