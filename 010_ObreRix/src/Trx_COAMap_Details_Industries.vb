' A form that shows one account's code and description above a grid of industry rows with a
' "Select" checkbox column, and saves that grid. The constructor stores five codes; Load removes
' the first tab and calls RetrieveFormData, which fills the text boxes and then has the business
' object fill the grid. Both save buttons run the same chain: security check, then validation,
' then save, and only then close. The Close button asks through gf_CloseForm using mblnDirty and,
' on Yes, goes down the save-and-close path.
Imports FMergeBusiness

Public Class Trx_COAMap_Details_Industries

    Dim sWizard As FmergeWizard.W_SetupEntity
    ''' <summary>
    ''' One business object is shared by retrieval, validation and saving for the form's whole life.
    ''' </summary>
    Dim pclsTrxCOAMapDetailsIndustries As New FMergeBusiness.clsTrxCOAMapDetailsIndustries

    Dim sCOAMapCode As String
    Dim subEntityCode As String
    Dim sCOALevelFourCode As String
    Dim sCOAEntity As String
    Dim sCOAAccSource As String
    ''' <summary>
    ''' Set to No after a successful save and passed to gf_CloseForm when the user closes the form.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    Dim DeleteDirty As Integer

    ''' <summary>
    ''' The ByRef arguments are only read. sFinCOACode drives the header lookup, sCOACode and
    ''' sSubGroupEntityCode drive the grid fill, and sEntity and sAccSource are passed to the save.
    ''' </summary>
    Public Sub New(ByRef sCOACode As String, ByRef sSubGroupEntityCode As String, ByRef sFinCOACode As String, ByRef sEntity As String, ByRef sAccSource As String)
        InitializeComponent()
        sCOAMapCode = sCOACode
        subEntityCode = sSubGroupEntityCode
        sCOALevelFourCode = sFinCOACode
        sCOAEntity = sEntity
        sCOAAccSource = sAccSource
    End Sub

    Private Sub Trx_COAMap_Details_Industries_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 0 is removed before "tabpDetails" is selected by name, so the details tab ends up
        ' active.
        tabInfomation.TabPages.RemoveAt(0)
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.RetrieveFormData()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        With pclsTrxCOAMapDetailsIndustries
            If .gf_ValidateUserSecurities Then

                If .gf_Validate(txtAccountCode.Text, _
                               txtDescription.Text, _
                               subEntityCode, _
                               dgvIndustry, _
                               mdiMain.ErrorProvider) = True Then

                    ' Saving happens only when both the security check and the validation pass.
                    ' Otherwise nothing is saved and the form stays open.
                    .gf_SaveRecord(sCOAMapCode, _
                                   dgvIndustry, _
                                   sCOAEntity, _
                                   sCOAAccSource, Me.Name)
                    Me.Close()

                    mblnDirty = clsData.Modified.No

                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsTrxCOAMapDetailsIndustries
            If .gf_ValidateUserSecurities Then

                If .gf_Validate(txtAccountCode.Text, _
                               txtDescription.Text, _
                               subEntityCode, _
                               dgvIndustry, _
                               mdiMain.ErrorProvider) = True Then

                    .gf_SaveRecord(sCOAMapCode, _
                                   dgvIndustry, _
                                   sCOAEntity, _
                                   sCOAAccSource, Me.Name)

                    mblnDirty = clsData.Modified.No
                    Me.Close()

                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' On Yes, the save path still needs security and validation to pass before the form
        ' closes. Any other result takes no further action here.
        If clsData.gf_CloseForm(Me, Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If

    End Sub

    Private Sub RetrieveFormData()

        ' Unticks every Select cell before reloading. With zero rows the loop does nothing.
        ClearForm()

        Dim dsCOAMapping As DataSet

        With pclsTrxCOAMapDetailsIndustries
            ' The second argument is always "Import". Row 0 of the first table supplies COA_Code,
            ' Description and Fin_COA_Code.
            dsCOAMapping = .gf_RetrieveRecord(sCOALevelFourCode, "Import")
        End With

        ' With no row, both text boxes are blanked and the grid fill below is skipped.
        If dsCOAMapping.Tables(0).Rows.Count > 0 Then
            With dsCOAMapping.Tables(0).Rows(0)
                txtAccountCode.Text = clsExtended.IsDBStrNull(.Item("COA_Code"))
                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
            End With
        Else
            txtAccountCode.Text = ""
            txtDescription.Text = ""
        End If



        If dsCOAMapping.Tables(0).Rows.Count > 0 Then
            With pclsTrxCOAMapDetailsIndustries
                ' The grid is filled using Fin_COA_Code from the retrieved row, not the level-four
                ' code given to the constructor.
                .gf_RetrieveRecord(sCOAMapCode, dgvIndustry, clsExtended.IsDBStrNull(dsCOAMapping.Tables(0).Rows(0).Item("Fin_COA_Code")), subEntityCode)
            End With
        End If

    End Sub

    Private Sub ClearForm()

        For iCtr1 As Integer = 0 To dgvIndustry.RowCount - 1
            dgvIndustry.Rows(iCtr1).Cells("Select").Value = False
        Next


    End Sub

    Private Sub Trx_COAMap_Details_Industries_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' This runs after Load, so data is already retrieved before a user without view rights
        ' sees the form close.
        If clsData.gf_ValidateAllowViewForm("COAMapping", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only editable Select cells change. For example, with three rows where row 2 is read-only and
    ''' ticked, checking sets rows 1 and 3 True and unchecking sets them False, while row 2 stays
    ''' True. The caption names what the next click will do.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        If Me.chkAll.Checked = True Then
            For iCtr1 As Integer = 0 To dgvIndustry.RowCount - 1

                If Me.dgvIndustry.Rows(iCtr1).Cells("Select").ReadOnly = False Then
                    Me.dgvIndustry.Rows(iCtr1).Cells("Select").Value = True
                End If
            Next
            Me.chkAll.Text = "Clear All"
        Else
            For iCtr1 As Integer = 0 To dgvIndustry.RowCount - 1

                If Me.dgvIndustry.Rows(iCtr1).Cells("Select").ReadOnly = False Then
                    Me.dgvIndustry.Rows(iCtr1).Cells("Select").Value = False
                End If

            Next
            Me.chkAll.Text = "Check All"
        End If

    End Sub
End Class
