''' <summary>
''' Breakdown of one account of a budget TB by a segment, opened from Trx_COAImport_TB_Budget as
''' Trx_COAImport_Budget_TB_Industries, Trx_COAImport_Budget_TB_Country_Customer or
''' Trx_COAImport_Budget_TB_Country_Assets, each handing it its segment's business class. The
''' account's period amount is shared out over the rows, and the share is saved when its net equals
''' that amount's net. The four totals it is given stay readable as pgTotal*.
''' </summary>
Public Class Trx_COAImport_Budget_TB_Segment

    Public pgTotalDBOB, pgTotalCROB, pgTotalMovementDB, pgTotalMovementCR As Decimal

    ' clsTrxCOAImportBudgetTBIndustries, clsTrxCOAImportBudgetTBCountryCustomer or
    ' clsTrxCOAImportBudgetTBCountryAssets: the three take the same calls.
    Private pclsSegment As Object
    Private sImportCode, sEntityCode, sFinBudgetPlanCode, sFinCOACode, sFinPeriodCode, sTBType As String
    Private mblnDirty As FMergeBusiness.clsData.Modified

    ''' <summary>
    ''' The summary code, entity, plan, account and period pick the account; the movement totals are
    ''' the amount that the rows share.
    ''' </summary>
    Protected Sub New(ByVal pclsSegmentClass As Object, ByVal rootCOA As String, ByVal rootGroup As String, ByVal sPlanCode As String, _
                      ByVal decTotalDBOB As Decimal, ByVal decTotalCROB As Decimal, ByVal decTotalMovementDB As Decimal, ByVal decTotalMovementCR As Decimal, _
                      ByVal rootspecificCOA As String, ByVal sPeriodCode As String, ByVal TBType As String)
        InitializeComponent()
        pclsSegment = pclsSegmentClass
        sImportCode = rootCOA
        sEntityCode = rootGroup
        sFinBudgetPlanCode = sPlanCode
        sFinCOACode = rootspecificCOA
        sFinPeriodCode = sPeriodCode
        sTBType = TBType
        pgTotalDBOB = decTotalDBOB
        pgTotalCROB = decTotalCROB
        pgTotalMovementDB = decTotalMovementDB
        pgTotalMovementCR = decTotalMovementCR
    End Sub

    Private Sub Trx_COAImport_Budget_TB_Segment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dsMain As DataSet
        Me.tabInfomation.TabPages.RemoveAt(0)
        Me.tabInfomation.SelectTab("tabpDetails")

        txtDbBalance.Text = CStr(pgTotalMovementDB)
        txtCrBalance.Text = CStr(pgTotalMovementCR)
        dsMain = pclsSegment.gf_RetrieveRecord(sImportCode, "Main", sFinBudgetPlanCode, dgvDetails, txtDbBalance.Text, txtCrBalance.Text, sFinCOACode, sFinPeriodCode, sEntityCode)
        If dsMain IsNot Nothing AndAlso dsMain.Tables(0).Rows.Count > 0 Then
            txtAccountCode.Text = FMergeBusiness.clsExtended.IsDBStrNull(dsMain.Tables(0).Rows(0).Item("COA_Code"))
            txtDescription.Text = FMergeBusiness.clsExtended.IsDBStrNull(dsMain.Tables(0).Rows(0).Item("Description"))
        End If
        pclsSegment.gf_RetrieveRecord(sImportCode, "Country", sFinBudgetPlanCode, dgvDetails, txtDbBalance.Text, txtCrBalance.Text, sFinCOACode, sFinPeriodCode, sEntityCode, 0, sTBType)
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        mblnDirty = FMergeBusiness.clsData.Modified.Dirty
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If pclsSegment.gf_Validate(txtAccountCode.Text, txtDescription.Text, dgvDetails, txtDbBalance.Text, txtCrBalance.Text, "0", "0") = True Then
            pclsSegment.gf_SaveRecord(sImportCode, dgvDetails)
            mblnDirty = FMergeBusiness.clsData.Modified.No
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

End Class
