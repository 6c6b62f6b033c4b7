''' <summary>
''' Shows the account code and description for one level-four chart-of-accounts code, along with a
''' country grid (dgvCountry) whose rows are ticked in a Select column, and saves those ticks
''' through clsTrxCOAMapDetailsCountryCustomer. The constructor stores the codes that every later
''' call relies on. Load trims the tabs and then calls RetrieveFormData, which fills the header text
''' boxes first and then fills the grid using the Fin_COA_Code from that header. Both save buttons
''' run the same sequence: a security check, then input validation, then a save and close. The Close
''' button can route into that same save path.
''' </summary>
Public Class Trx_COAMap_Details_Country_Customer

    Dim sWizard As FmergeWizard.W_SetupEntity
    Dim pclsCOAMapDetailsCountryCustomer As New FMergeBusiness.clsTrxCOAMapDetailsCountryCustomer
    Dim sCOAMapCode, subEntityCode, sCOALevelFourCode, sCOAEntity, sCOAAccSource As String
    ''' <summary>
    ''' Dirty state passed to gf_CloseForm when closing. It is reset to IsUnMod just before the
    ''' close-time save.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    Dim DeleteDirty As Integer

    Public Sub New(ByRef sCOACode As String, ByRef sSubGroupEntityCode As String, ByRef sFinCOACode As String, _
                   ByRef sEntity As String, ByRef sAccSource As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        sCOAMapCode = sCOACode
        ' subEntityCode is used both to validate input and to fill the grid. sCOALevelFourCode
        ' keys the header lookup. sCOAMapCode, sCOAEntity and sCOAAccSource are passed to the
        ' save.
        subEntityCode = sSubGroupEntityCode
        sCOALevelFourCode = sFinCOACode
        sCOAEntity = sEntity
        sCOAAccSource = sAccSource

    End Sub

    Private Sub Trx_COAMap_Details_Country_Customer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Removes the first tab page before selecting the details tab by name. The details tab is
        ' therefore what the user lands on.
        tabInfomation.TabPages.RemoveAt(0)
        tabInfomation.SelectTab("tabpDetails")

        Call RetrieveFormData()
    End Sub

    Private Sub Trx_COAMap_Details_Country_Customer_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strMapCode As String = "COAMapping"
        Dim bln As Boolean
        ' Load has already retrieved the data by the time this view-permission check runs. A user
        ' without access still triggers the retrieval, and the form then closes.
        bln = FMergeBusiness.clsData.gf_ValidateAllowViewForm(strMapCode, FMergeBusiness.clsData.UserGroupId, False)
        If bln = False Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsCOAMapDetailsCountryCustomer
            If .gf_ValidateUserSecurities = True Then
                ' If either the security check or the validation fails, the form stays open and
                ' nothing is saved.
                If .gf_Validate(txtAccountCode.Text, txtDescription.Text, subEntityCode, dgvCountry, mdiMain.ErrorProvider) = True Then
                    .gf_SaveRecord(sCOAMapCode, dgvCountry, sCOAEntity, sCOAAccSource, Me.Name)
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsCOAMapDetailsCountryCustomer
            If .gf_ValidateUserSecurities = True Then
                If .gf_Validate(txtAccountCode.Text, txtDescription.Text, subEntityCode, dgvCountry, mdiMain.ErrorProvider) = True Then
                    .gf_SaveRecord(sCOAMapCode, dgvCountry, sCOAEntity, sCOAAccSource, Me.Name)
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' When the user answers Yes, the dirty flag is cleared and the save-and-close path runs.
        ' If validation fails there, the form remains open.
        If FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            mblnDirty = FMergeBusiness.clsData.Modified.IsUnMod
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

    Private Sub RetrieveFormData()
        Dim ds As DataSet
        Dim drRow As DataRow

        Call ClearForm()

        With pclsCOAMapDetailsCountryCustomer
            ' The header lookup passes the literal "Import". The code expects table 0 to exist,
            ' and an empty table leads to blank text boxes and no grid fill.
            ds = .gf_RetrieveRecord(sCOALevelFourCode, "Import")
            If ds.Tables(0).Rows.Count > 0 Then
                drRow = ds.Tables(0).Rows(0)
                txtAccountCode.Text = FMergeBusiness.clsExtended.IsDBStrNull(drRow("COA_Code"))
                txtDescription.Text = FMergeBusiness.clsExtended.IsDBStrNull(drRow("Description"))
                drRow = Nothing
            Else
                txtAccountCode.Text = ""
                txtDescription.Text = ""
            End If
            ' The grid is filled using Fin_COA_Code from the first header row, when there is one.
            If ds.Tables(0).Rows.Count > 0 Then .gf_RetrieveRecord(sCOAMapCode, dgvCountry, FMergeBusiness.clsExtended.IsDBStrNull(ds.Tables(0).Rows(0).Item("Fin_COA_Code")), subEntityCode)
        End With

    End Sub

    Private Sub ClearForm()
        Dim count As Integer
        With dgvCountry
            ' Unticks Select in whatever rows exist at this point. On an empty grid the loop runs
            ' zero times.
            For count = 0 To .RowCount - 1
                .Rows(count).Cells("Select").Value = False
            Next
        End With
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Dim intRow, intNRow As Integer

        ' Cells whose Select is read-only keep their value in both directions, so only editable
        ' rows change. The label then names the opposite action.
        If chkAll.Checked = True Then
            For intRow = 0 To dgvCountry.RowCount - 1
                If dgvCountry.Rows(intRow).Cells("Select").ReadOnly = False Then
                    dgvCountry.Rows(intRow).Cells("Select").Value = True
                End If
            Next
            chkAll.Text = "Clear All"
        Else
            For intNRow = 0 To dgvCountry.RowCount - 1
                If dgvCountry.Rows(intNRow).Cells("Select").ReadOnly = False Then
                    dgvCountry.Rows(intNRow).Cells("Select").Value = False
                End If
            Next
            chkAll.Text = "Check All"
        End If
    End Sub
End Class
