Imports FMergeBusiness

''' <summary>
''' Construction, loading, clearing and the summary grid of the goodwill exchange reserve screen.
''' </summary>
Partial Public Class Trx_GoodwillExchangeReserve
    Inherits DrateTix.bsForm

    Public Sub New()
        InitializeComponent()
        pclsTrxGoodwillExchangeReserveas = New clsTrxGoodwillExchangeReserve
        pclsPeriod = New clsPeriod
        pclsWGoodwill = New clsWGoodwill
        pclsWProcessOBTB = New clsWProcessOBTB
    End Sub

    Private Sub Trx_GoodwillExchangeReserve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sTemp As String = ""
        Try
            With pclsTrxGoodwillExchangeReserveas
                .gf_SetMaxlength(Me, "Trx_GoodwillExchangeReserve", Nothing)
                .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboPeriod, lblPeriod, cboGoodwill, dgAcquisition, dgDisposal, dgResult, dgCalculate)
                ClearForm()
                ' The period starts on the default one, and the date on its end date.
                .gf_RetrieveRecord(sTemp)
            End With
            cboPeriod.ReturnID(clsExtended.IsDBNumberNothing(sTemp), "Fin_Period_Code")
            dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
        Catch ex As Exception
        End Try
        ' Reset last, so filling the controls above does not count as a change.
        mblnDirty = clsData.Modified.No
        blnRecal = False
    End Sub

    Private Sub Trx_GoodwillExchangeReserve_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If clsData.gf_ValidateAllowViewForm("GoodwillMonthly", clsData.UserGroupId, False) = False Then Close()
    End Sub

    ''' <summary>
    ''' Empties the entry boxes and ticks of the details tab; the grids and lookups are set up by
    ''' gf_IntializeForm.
    ''' </summary>
    Private Sub ClearForm()
        txtDescription.Text = ""
        txtRemarks.Text = ""
        For Each txtBox As Control In New Control() {txtOpening, txtGoodwillWrittenOff, txtGoodwillAmortised, txtGoodwillBeforeCompute, txtGoodwillResult, _
                                                     numPreviousClosingRate, numCurrentClosingRate, txtPreviousGoodwill, txtTotalGoodwill, _
                                                     txtAcqCompute, txtAcqBalance, txtAcqDebit, txtAcqCredit, txtTotalAcqBalance, _
                                                     txtDispCompute, txtDispBalance, txtDispDebit, txtDispCredit, txtTotalDispBalance}
            txtBox.Text = "0"
        Next
        For Each chkBox As CheckBox In New CheckBox() {chkWrittenOff, chkAmortised, chkAcqCompute, chkAcqBalance, chkDisCompute, chkDisBalance}
            chkBox.Checked = False
        Next
        blnRecal = False
    End Sub

    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no current row to read the code from.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinGoodwillExchangeCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        iDeleteDirty = 1
        ' Reset last, because loading the grids marks the form as modified.
        mblnDirty = clsData.Modified.No
        blnRecal = False
    End Sub

End Class
