' A Windows form that spreads one imported entry's debit and credit amounts across the rows of the
' dgvDetails grid, with txtDbBalance and txtCrBalance showing what is still left to assign. The
' constructor stores the import code, sub-entity, rate and period, and seeds the two balance
' boxes. Load then fetches the data through the segment object held in
' pclsTrxCOAImportTBCountryAssets. The grid edit handlers keep the balances in step with each
' changed row, and the save buttons validate, save and close.
Imports FMergeBusiness

Public Class Trx_DisSeg_Assets

#Region "Attributes"
    ' Trx_DisSeg_Customer and Trx_DisSeg_Industries put their own segment class here.
    Protected pclsTrxCOAImportTBCountryAssets As Object = New clsTrxDisSegAssets
    ''' <summary>
    ''' sBeginDebit and sBeginCredit carry a row's amounts from CellBeginEdit to CellEndEdit.
    ''' </summary>
    Private sImportCode, subEntityCode, sImportRate, sTotDebit, sTotCredit, sBeginDebit, sBeginCredit, sNewFinPeriodCode As String
    Private mblnDirty As clsData.Modified
    Private gclsError As New clsError

#End Region

#Region "Constructor"
    ''' <summary>
    ''' The ByRef arguments are only read. InitializeComponent must run first, because the balance
    ''' text boxes are set right after it.
    ''' </summary>
    Public Sub New(ByRef sTBImportCode As String, ByRef sSubGroupEntityCode As String, ByRef sDebit As String, ByRef sCredit As String, ByRef sTBImportRate As String, ByRef sFinPeriodCode As String)
        Me.InitializeComponent()
        sImportCode = sTBImportCode
        subEntityCode = sSubGroupEntityCode
        sImportRate = sTBImportRate
        Me.txtDbBalance.Text = sDebit
        Me.txtCrBalance.Text = sCredit
        sNewFinPeriodCode = sFinPeriodCode
    End Sub
#End Region

#Region "Methods/Functions"

    ''' <summary>
    ''' The parameters hide the same-named fields; Load passes those fields in.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sImportCode As String, ByVal subEntityCode As String)

        Dim dsTrxCOAImportTBCountryAssets As DataSet

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Retrieve relevant Main information for this form
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        dsTrxCOAImportTBCountryAssets = pclsTrxCOAImportTBCountryAssets.gf_RetrieveRecord(sImportCode, "Main", _
                              dgvDetails, _
                              "", _
                              "", Me.txtDbBalance, Me.txtCrBalance, subEntityCode, sNewFinPeriodCode)

        With dsTrxCOAImportTBCountryAssets
            If .Tables(0).Rows.Count > 0 Then
                With .Tables(0).Rows(0)
                    Me.txtAccountCode.Text = clsExtended.IsDBStrNull(.Item("COA_Code"))
                    Me.txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                End With
            Else
                Me.txtAccountCode.Text = ""
                Me.txtDescription.Text = ""
            End If
            ' The dataset is disposed before the variable is reused for the "Country" request.
            .Dispose()
        End With

        dsTrxCOAImportTBCountryAssets = pclsTrxCOAImportTBCountryAssets.gf_RetrieveRecord(sImportCode, "Country", _
                              dgvDetails, _
                              "", _
                              "", Me.txtDbBalance, Me.txtCrBalance, subEntityCode, sNewFinPeriodCode)

    End Sub

    ''' <summary>
    ''' The save runs only when gf_Validate returns True; otherwise the form stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsTrxCOAImportTBCountryAssets
            If .gf_Validate(Me.txtAccountCode.Text, Me.txtDescription.Text) Then
                .gf_SaveRecord(sImportCode, dgvDetails, sImportRate)
                Me.Close()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxCOAImportTBCountryAssets
            If .gf_Validate(Me.txtAccountCode.Text, Me.txtDescription.Text) = True Then
                .gf_SaveRecord(sImportCode, dgvDetails, sImportRate)
                Me.Close()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' Answering Yes saves; if validation fails, the form stays open with its changes marked.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If

    End Sub

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        ' Columns 2 and 3 hold debit and credit. Both are captured whichever cell is edited, with
        ' nulls turned into numbers, so CellEndEdit can undo either one.
        sBeginDebit = CStr(clsExtended.IsDBNumberNull(dgvDetails.CurrentRow.Cells(2).Value))
        sBeginCredit = CStr(clsExtended.IsDBNumberNull(dgvDetails.CurrentRow.Cells(3).Value))


    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        Dim sOldDebitTotal, sOldCreditTotal As String

        sOldDebitTotal = Me.txtDbBalance.Text
        sOldCreditTotal = Me.txtCrBalance.Text

        ' An emptied cell becomes "0.00" so that the CDbl calls below do not fail on Nothing.
        If dgvDetails.CurrentRow.Cells(2).Value = Nothing Then
            dgvDetails.CurrentRow.Cells(2).Value = "0.00"
        End If
        If dgvDetails.CurrentRow.Cells(3).Value = Nothing Then
            dgvDetails.CurrentRow.Cells(3).Value = "0.00"
        End If

        ' The row's old amount is added back to the balance and its new amount is taken off. For
        ' example, a balance of 100 with a row going from 30 to 50 gives 100 + 30 - 50 = 80.
        Me.txtDbBalance.Text = CStr(CDbl(Me.txtDbBalance.Text) + CDbl(sBeginDebit) - CDbl(dgvDetails.CurrentRow.Cells(2).Value))
        Me.txtCrBalance.Text = CStr(CDbl(Me.txtCrBalance.Text) + CDbl(sBeginCredit) - CDbl(dgvDetails.CurrentRow.Cells(3).Value))

        ' A negative balance means the row asks for more than remains. For example, a balance of
        ' 20, begin 0 and new 50 gives -30, so the old total and the starting cell value are put
        ' back.
        If CDbl(Me.txtDbBalance.Text) < 0 Then
            gclsError.gf_ErrorHandler("InvalidDebitAmount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            Me.txtDbBalance.Text = sOldDebitTotal
            dgvDetails.CurrentRow.Cells(2).Value = CDbl(sBeginDebit)
        End If
        If CDbl(Me.txtCrBalance.Text) < 0 Then
            gclsError.gf_ErrorHandler("InvalidCreditAmount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            Me.txtCrBalance.Text = sOldCreditTotal
            dgvDetails.CurrentRow.Cells(3).Value = CDbl(sBeginCredit)
        End If

    End Sub

    Private Sub Trx_DisSeg_Assets_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The first tab page is removed and the details tab is shown before the data is loaded.
        Me.tabInfomation.TabPages.RemoveAt(0)
        Me.tabInfomation.SelectTab("tabpDetails")

        Call RetrieveFormData(sImportCode, subEntityCode)
    End Sub

#End Region
End Class
