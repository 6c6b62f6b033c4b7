Imports FMergeBusiness

''' <summary>
''' Breakdown of one account of the imported TB by a segment, opened from Trx_COAImport_TB as
''' Trx_COAImport_TB_Industries, Trx_COAImport_TB_Country_Customer or
''' Trx_COAImport_TB_Country_Assets, each handing it its segment's business class. The account's
''' balance is shared out over the rows, and the share is saved when its net equals the balance's
''' net.
''' </summary>
Public Class Trx_COAImport_TB_Segment

    ' clsTrxCOAImportTBIndustries, clsTrxCOAImportTBCountryCustomer or
    ' clsTrxCOAImportTBCountryAssets: the three take the same calls.
    Private pclsSegment As Object
    Private sImportCode, sEntityCode, sFinCOACode, sFinPeriodCode As String
    Private sDebit, sCredit As String
    Private dblRate, dblForexDebit, dblForexCredit As Double
    Private mblnDirty As clsData.Modified

    ''' <summary>
    ''' The summary code, entity, account and period pick the account.
    ''' </summary>
    Protected Sub New(ByVal pclsSegmentClass As Object, ByVal sUniqueID As String, ByVal sEntity_Main_Code As String, ByVal sCOA_Code As String, ByVal sPeriodCode As String)
        InitializeComponent()
        pclsSegment = pclsSegmentClass
        sImportCode = sUniqueID
        sEntityCode = sEntity_Main_Code
        sFinCOACode = sCOA_Code
        sFinPeriodCode = sPeriodCode
    End Sub

    Private Sub Trx_COAImport_TB_Segment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dsMain As DataSet
        Me.tabInfomation.TabPages.RemoveAt(0)
        Me.tabInfomation.SelectTab("tabpDetails")

        dsMain = pclsSegment.gf_RetrieveRecord(sImportCode, "Main", dgvDetails, sDebit, sCredit, sFinCOACode, sFinPeriodCode, sEntityCode)
        If dsMain IsNot Nothing AndAlso dsMain.Tables(0).Rows.Count > 0 Then
            txtAccountCode.Text = clsExtended.IsDBStrNull(dsMain.Tables(0).Rows(0).Item("COA_Code"))
            txtDescription.Text = clsExtended.IsDBStrNull(dsMain.Tables(0).Rows(0).Item("Description"))
        End If
        ' The balance gives the rate that the rows are converted at, so it is read first.
        pclsSegment.gf_RetrieveRecord(sImportCode, "Balance", dgvDetails, sDebit, sCredit, sFinCOACode, sFinPeriodCode, sEntityCode, dblRate, "", dblForexDebit, dblForexCredit)
        pclsSegment.gf_RetrieveRecord(sImportCode, "Country", dgvDetails, sDebit, sCredit, sFinCOACode, sFinPeriodCode, sEntityCode, dblRate)
        txtDbBalance.Text = sDebit
        txtCrBalance.Text = sCredit
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        mblnDirty = clsData.Modified.Dirty
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If pclsSegment.gf_Validate(txtAccountCode.Text, txtDescription.Text, dgvDetails, sDebit, sCredit, CStr(dblForexDebit), CStr(dblForexCredit)) = True Then
            pclsSegment.gf_SaveRecord(sImportCode, dgvDetails)
            mblnDirty = clsData.Modified.No
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

End Class
