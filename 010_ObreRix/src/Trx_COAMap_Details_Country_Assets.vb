' A Windows Forms dialog that ties one account to a set of countries, picked by ticking a grid.
' The constructor keeps the codes it is given. On load, the form removes its first tab, selects
' the details tab, unticks the grid, and fills the account code and description from the business
' object. Both save buttons check user rights, validate the fields and grid against the sub-entity
' code, save the grid under the map code, entity and account source, and then close. When the form
' is shown, it closes again if the user group may not view the mapping form.
Imports FMergeBusiness.clsData

Public Class Trx_COAMap_Details_Country_Assets


#Region "Global Variables..."

    Private sWizard As FmergeWizard.W_SetupEntity

    Private pclsTrxCOAMapDetailsCountryAssets As New FMergeBusiness.clsTrxCOAMapDetailsCountryAssets
    Private sCOAMapCode As String
    Private subEntityCode As String
    Private sCOALevelFourCode As String
    Private sCOAEntity As String
    Private sCOAAccSource As String
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private DeleteDirty As Integer

#End Region

#Region "Form level sub/functions..."

    ''' <summary>
    ''' The ByRef arguments are only read, so the caller's variables are not changed here.
    ''' </summary>
    Public Sub New(ByRef sCOACode As String, ByRef sSubGroupEntityCode As String, ByRef sFinCOACode As String, ByRef sEntity As String, ByRef sAccSource As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        sCOAMapCode = sCOACode
        subEntityCode = sSubGroupEntityCode
        sCOALevelFourCode = sFinCOACode
        sCOAEntity = sEntity
        sCOAAccSource = sAccSource
    End Sub

    Private Sub Trx_COAMap_Details_Region_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Whatever page sits at index 0 is removed before the details page is selected by name, so
        ' the details page must not be the first tab.
        tabInfomation.TabPages.RemoveAt(0)
        tabInfomation.SelectTab("tabpDetails")
        RetrieveFormData()

    End Sub

    Private Sub Trx_COAMap_Details_Country_Assets_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Shown fires after Load, so the data is already retrieved before this view check can
        ' close the form.
        If Not gf_ValidateAllowViewForm("COAMapping", UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' This runs the same steps as Save and Close. If the security check or validation fails,
    ''' nothing is saved and the form stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        With pclsTrxCOAMapDetailsCountryAssets

            If Not .gf_ValidateUserSecurities Then
                Exit Sub
            End If

            If .gf_Validate(txtAccountCode.Text, txtDescription.Text, subEntityCode, dgvCountry, mdiMain.ErrorProvider) Then
                .gf_SaveRecord(sCOAMapCode, dgvCountry, sCOAEntity, sCOAAccSource, Name)
                Me.Close()
            End If

        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsTrxCOAMapDetailsCountryAssets

            If Not .gf_ValidateUserSecurities Then
                Exit Sub
            End If

            If .gf_Validate(txtAccountCode.Text, txtDescription.Text, subEntityCode, dgvCountry, mdiMain.ErrorProvider) Then
                .gf_SaveRecord(sCOAMapCode, dgvCountry, sCOAEntity, sCOAAccSource, Name)
                Me.Close()
            End If

        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' On Yes, the flag is cleared before the save path runs. If validation then fails, the
        ' form stays open.
        If gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            mblnDirty = False
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If

    End Sub

#End Region


#Region "Form Module"

    Private Sub RetrieveFormData()

        ' Unticking every row first stops earlier selections from carrying over into the reload.
        ClearForm()

        Dim dsImport As DataSet
        Dim drImport As DataRow

        With pclsTrxCOAMapDetailsCountryAssets

            ' Only the first returned row is used, both for the text boxes and for its
            ' Fin_COA_Code.
            dsImport = .gf_RetrieveRecord(sCOALevelFourCode, "Import")

            If dsImport.Tables(0).Rows.Count > 0 Then

                drImport = dsImport.Tables(0).Rows(0)

                With New FMergeBusiness.clsExtended

                    txtAccountCode.Text = .IsDBStrNull(drImport("COA_Code"))
                    txtDescription.Text = .IsDBStrNull(drImport("Description"))

                End With

                ' This second retrieve call gets the grid plus the map code, the first row's
                ' Fin_COA_Code and the sub-entity code.
                .gf_RetrieveRecord(sCOAMapCode, dgvCountry, dsImport.Tables(0).Rows(0)("Fin_COA_Code"), subEntityCode)

                drImport = Nothing

            Else

                ' With no matching row, both fields are blanked and the grid is not passed to the
                ' second retrieve.
                txtAccountCode.Text = ""
                txtDescription.Text = ""

            End If

        End With

    End Sub

    Private Sub ClearForm()

        Dim i As Integer

        With dgvCountry

            For i = 0 To .RowCount - 1

                .Rows(i).Cells("Select").Value = False

            Next i

        End With

    End Sub
#End Region

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Dim i As Integer

        If chkAll.Checked = True Then
            For i = 0 To dgvCountry.RowCount - 1
                ' Read-only cells are skipped both when ticking and when clearing. For example,
                ' with 5 rows of which 2 are read-only, Check All ticks 3 rows and leaves the
                ' other 2 as they were.
                If dgvCountry.Rows(i).Cells("Select").ReadOnly = False Then
                    dgvCountry.Rows(i).Cells("Select").Value = True
                End If
            Next
            ' The caption names what the next click will do.
            chkAll.Text = "Clear All"
        Else
            For i = 0 To dgvCountry.RowCount - 1
                If dgvCountry.Rows(i).Cells("Select").ReadOnly = False Then
                    dgvCountry.Rows(i).Cells("Select").Value = False
                End If
            Next
            chkAll.Text = "Check All"
        End If

    End Sub


End Class
