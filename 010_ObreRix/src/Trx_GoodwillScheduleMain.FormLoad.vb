' Prepares the goodwill schedule form when it loads. The shared business object sizes inputs from
' the database, fills the lookup combos and summary grid, and prepares its data table; the form
' then sets the default type, disables the grids and reads the journal date. On showing, the form
' closes itself if the user's group may not view it, and the entity lookup hides its code columns
' once binding completes.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsTrxGoodwillScheduleMain
Imports FMergeBusiness.clsJournalEntry

Partial Public Class Trx_GoodwillScheduleMain
    Inherits bsForm

    Public WithEvents lblPercentageOCI As System.Windows.Forms.Label

#Region "//--------------------------------Form Events--------------------------------"
    Private Sub Trx_GoodwillScheduleMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With pclsTrxGoodwillScheduleMain
            .gf_SetMaxlength(Me, "Trx_GoodwillScheduleMain", Nothing) 'Get max length of each field in the database and set the maximum number of character that can be entered.

            .gf_IntializeForm(dgvSummary, cboEntity, cboType, cboGoodwill, cboMI, cboMIEx, cboEx, cboInvAss, cboInvComp, cboMIMeasureFairValue, cboMIArising, cboInvestmentAssociatesJVEquity, cboGainRossAssociates, cboPMDispGoodwill, cboResult5MI, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)
            .Datatable()
        End With

        cboType.Text = "Subsidiary-Goodwill on Acquisition"

        'put all tables to read only first
        dgTB1.Enabled = False
        dgTB2.Enabled = False
        dgTB3.Enabled = False
        dgResult1.Enabled = False
        dgResult3.Enabled = False
        dgResult4.Enabled = False
        dgResult5.Enabled = False
        dgResult6.Enabled = False
        dgResult7.Enabled = False
        dgResult8.Enabled = False

        tlbBsForm.ShowCopyButton = False

        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' Cleared only after every step above has run, so code reading blnFormLoad treats the form
        ' as still loading until then.
        blnFormLoad = False
    End Sub

    Private Sub Trx_GoodwillScheduleMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Resets iClickTime to 1 whenever this form closes.
        iClickTime = 1
    End Sub

    Private Sub Trx_GoodwillScheduleMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The permission check runs on Shown rather than Load, and a False result closes the form
        ' at once.
        If gf_ValidateAllowViewForm("GoodwillGrp", UserGroupId, False) = False Then Close()
    End Sub

#End Region

#Region "//--------------------------------Entity lookup datagrid modification--------------------------------"

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        'Modify entity datagridview control
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' Hidden columns stay in the lookup's data; only Description is shown, relabelled
            ' Subsidiary.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105

        End With
    End Sub

#End Region

End Class
