Imports FMergeBusiness

''' <summary>
''' Comparing tool dialog that adds one trial balance code, with its description and amount, to the
''' caller's TB table. It follows Trx_Compare_Map: the caller reads blnDirty after ShowDialog.
''' </summary>
Public Class Trx_Compare_TB

#Region "Properties Define"

    Private pclsTrxCompareTB As New clsTrxCompareTB

    Private dtblTB As DataTable

    Private ErrorProvider As New ErrorProvider
    Private mblnDirty As clsData.Modified
    Public blnDirty As Boolean = False

#End Region

#Region "Constructor"
    ''' <summary>
    ''' The TB table belongs to the caller; saving adds the row to it directly.
    ''' </summary>
    Public Sub New(ByRef objTBTable As DataTable)

        MyBase.New()
        'This call is required by the windows form Designer
        InitializeComponent()
        Me.dtblTB = objTBTable
    End Sub

    Private Sub Trx_Compare_TB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        clearData()
        mblnDirty = clsData.Modified.NO
    End Sub

    Private Sub Trx_Compare_TB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If clsData.gf_ValidateAllowViewForm("CompareModuleTranx", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Events"

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged, txtAmount.TextChanged
        mblnDirty = clsData.Modified.YES
        ErrorProvider.Clear()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
            Exit Sub
        End If

        mblnDirty = clsData.Modified.NO
        blnDirty = False
        Me.Hide()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxCompareTB
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, Me.txtCode, Me.txtDescription, dtblTB) = True Then
                    If .gf_SaveRecord(dtblTB, Me.txtCode, Me.txtDescription, Me.txtAmount) Then
                        blnDirty = True
                        ' Hide, not Close, keeps the form alive so the caller can still read blnDirty.
                        Me.Hide()
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region "Subs/Function"

    Private Sub clearData()
        Me.txtCode.Text = ""
        Me.txtDescription.Text = ""
        Me.txtAmount.Text = "0"
    End Sub

#End Region

End Class
