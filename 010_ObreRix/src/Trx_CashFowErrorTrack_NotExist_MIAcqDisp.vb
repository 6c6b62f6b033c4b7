' Lists the cash-flow extra codes and descriptions that the business class returns for a chosen
' period, group and entity. Load trims the inherited layout. Shown closes the form when the user
' group may not view CashFlowRpt. Generate validates the three selections, then fills the grid
' from the first returned table.
Imports FMergeBusiness

Public Class Trx_CashFowErrorTrack_NotExist_MIAcqDisp

    ''' <summary>
    ''' One business-object instance shared by Load, which prepares the grid, and Generate, which
    ''' validates and retrieves.
    ''' </summary>
    Dim pclsCashFlowErrorTracking_NotExist_MIAcqDisp As New FMergeBusiness.clsCashFlowErrorTracking_NotExist_MIAcqDisp
    Dim SubDesc As String

#Region "Event Handler"

    Private Sub Trx_CashFowErrorTrack_NotExist_MIAcqDisp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call MyBase.tabInfomation.TabPages.Remove(MyBase.tabpSummary)
        Call pclsCashFlowErrorTracking_NotExist_MIAcqDisp.gf_IntializeForm(dgvResult)

        ' The category pickers are hidden, yet cboSubCat is still passed to retrieval and both
        ' combos are blanked by chkAll.
        MyBase.lblMainCategory.Visible = False
        MyBase.lblSubCategory.Visible = False
        MyBase.cboMainCat.Visible = False
        MyBase.cboSubCat.Visible = False


    End Sub

    Private Sub Trx_CashFowErrorTrack_NotExist_MIAcqDisp_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strFormID As String = "CashFlowRpt"
        ' Shown runs after the form is first displayed, and a False result closes it at once.
        Dim blnCanView As Boolean = clsData.gf_ValidateAllowViewForm(strFormID, clsData.UserGroupId, False)
        If blnCanView = False Then
            Close()
        End If
    End Sub

    Private Sub FMerge_Toolbar1_ToolBarbtnGenerate_Click() Handles FMerge_Toolbar1.ToolBarbtnGenerate_Click
        Dim blnCanGenerate As Boolean
        blnCanGenerate = pclsCashFlowErrorTracking_NotExist_MIAcqDisp.gf_Validate(fMdiForm.ErrorProvider, Me.cboPeriod, _
                Me.cboGroup, Me.cboEntity)
        If blnCanGenerate = True Then
            Call dgvResult.Rows.Clear()
            Dim rowResult As DataGridViewRow
            Dim CatTable As DataSet = pclsCashFlowErrorTracking_NotExist_MIAcqDisp.gf_RetrieveTrans(Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboSubCat, Me.chkAll)
            If CatTable.Tables(0).Rows.Count > 0 Then
                ' All rows are added in one call and then filled by index. The grid was cleared
                ' just above, so grid row rowCount lines up with data row rowCount.
                Me.dgvResult.Rows.Add(CatTable.Tables(0).Rows.Count)
                For rowCount As Integer = 0 To CatTable.Tables(0).Rows.Count - 1
                    rowResult = dgvResult.Rows(rowCount)
                    rowResult.Cells(0).Value = CatTable.Tables(0).Rows(rowCount).Item("Fin_CashFlow_Extra_Code")
                    rowResult.Cells(1).Value = CatTable.Tables(0).Rows(rowCount).Item("Description")
                Next
            End If
        End If
        ' This is also reached when validation fails, because the grid is then left as it was. An
        ' empty grid shows the no-record message.
        If Me.dgvResult.RowCount = 0 Then
            Call gclsError.gf_ErrorHandler("No omitted MI/Acquisition/Disposal record", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        End If
    End Sub

    Private Sub FMerge_Toolbar1_ToolBarbtnClose_Click() Handles FMerge_Toolbar1.ToolBarbtnClose_Click
        Me.Close()
    End Sub

#End Region

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        ' Any change to the checkbox discards earlier results and error markers, so old output is
        ' not shown against the new option.
        Me.dgvResult.Rows.Clear()
        Me.fMdiForm.ErrorProvider.Clear()

        If Me.chkAll.Checked = True Then
            Me.cboMainCat.Text = ""
            Me.cboSubCat.Text = ""
        End If

    End Sub
End Class
