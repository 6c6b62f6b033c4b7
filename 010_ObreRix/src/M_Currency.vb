''' <summary>
''' Currency maintenance form that hands its grid work to one FMergeBusiness.clsCurrency instance
''' held for the form's lifetime. On load, and on every change of chkAll, it passes dgvCurrency and
''' chkAll to gf_IntializeForm. Save-and-close passes the grid to gf_SaveRecord and then closes the
''' form. Beyond that, the form itself only swaps the check box caption and closes.
''' </summary>
Public Class M_Currency
    Inherits bsFormSingle

    '--------------------------------------------------------------------------------------------------
    'Declare Varriable
    '--------------------------------------------------------------------------------------------------
    Private pclsCurrency As New FMergeBusiness.clsCurrency

    '--------------------------------------------------------------------------------------------------
    'Subs & Functions Note : Please Don't Change Order
    '--------------------------------------------------------------------------------------------------

    '----------------------------------------------------------------------
    ' Code for Set Value When Form Loading..
    '----------------------------------------------------------------------
    Private Sub M_Currency_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The grid is initialized from the check box's starting state before gf_Login runs for
        ' this form.
        Call pclsCurrency.gf_IntializeForm(dgvCurrency, chkAll)
        Call gclsMain.gf_Login(Me, "M_Currency")
    End Sub

    '----------------------------------------------------------------------
    ' Code for Check All records for Delete
    '----------------------------------------------------------------------
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        ' The grid is initialized again each time the box changes, so it is rebuilt with the new
        ' check state.
        Call pclsCurrency.gf_IntializeForm(dgvCurrency, chkAll)
        ' The caption names the opposite action: checked shows "Hide All", unchecked shows "Show
        ' All".
        If chkAll.Checked = True Then
            chkAll.Text = "Hide All"
        Else
            chkAll.Text = "Show All"
        End If
    End Sub

    '----------------------------------------------------------------------
    ' Code for Save Records
    '----------------------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsCurrency
            ' The form closes as soon as gf_SaveRecord returns, and its result is not checked
            ' here.
            Call .gf_SaveRecord(dgvCurrency)
            Me.Close()
        End With
    End Sub

    '----------------------------------------------------------------------
    ' Code for Set value when From Toolbar (Click of Close button)
    '----------------------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' This path never calls gf_SaveRecord, so grid edits are not saved here.
        Me.Close()
    End Sub
End Class
