' Drives the associate disposal wizards through their private handlers and reads back the result
' on each form. The first test fills the shareholding grid and fires its cell-validated handler to
' recompute the shareholding box. The second test chooses the associates type, leaves every
' account blank, and runs the page's close-from-next handler in each wizard, then reads the error
' the form's ErrorProvider puts on cboGroup.
Imports System.Reflection

''' <summary>
''' The associate disposal wizards total the ticked shareholdings and name the missing accounts
''' of the chosen transaction type.
''' </summary>
Public Class AssociateDisposalWizardTests

    ''' <summary>
    ''' These flags reach the forms' private event handlers and designer properties.
    ''' </summary>
    Private Shared ReadOnly NonPublic As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    <Fact>
    Public Sub UntickingAShareholdingRowDropsItFromTheTotal()
        Using frm As New FmergeWizard.W_ProcessAssociateDisposal
            Dim grid As DataGridView = CType(frm.Controls.Find("dgShareholding", True)(0), DataGridView)
            For i As Integer = 0 To 4
                ' Only column 4 gets a real name, TotalShareIssued; the other four columns are
                ' filler that puts the tick column at index 5, the column the event args point at.
                grid.Columns.Add(If(i = 4, "TotalShareIssued", "Col" & i), "")
            Next
            grid.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "bSelected"})
            grid.Rows.Add("", "", "", "", 1000, True)
            grid.Rows.Add("", "", "", "", 2500, True)
            Dim validated As MethodInfo = GetType(FmergeWizard.W_ProcessAssociateDisposal).GetMethod("dgShareholding_CellValidated", NonPublic)
            ' The handler is invoked directly because no user edit happens here; the args name
            ' cell (5, 1).
            validated.Invoke(frm, New Object() {grid, New DataGridViewCellEventArgs(5, 1)})
            ' The result is 1000 + 2500 = 3500, so every ticked row is added, not just the row
            ' that was validated.
            Assert.Equal(3500.0, CDbl(frm.Controls.Find("numShareholding", True)(0).Text))

            ' Unticking row 1 and validating again leaves only the 1000 of row 0.
            grid.Rows(1).Cells(5).Value = False
            validated.Invoke(frm, New Object() {grid, New DataGridViewCellEventArgs(5, 1)})
            Assert.Equal(1000.0, CDbl(frm.Controls.Find("numShareholding", True)(0).Text))
        End Using
    End Sub

    <Fact>
    Public Sub BlankAccountsOfAnAssociateAskForTheAssociatesAccounts()
        Using frm As New FmergeWizard.W_ProcessAssociateDisposal
            Dim find = Function(sName As String) frm.Controls.Find(sName, True)(0)
            CType(find("rbtnAssociates"), RadioButton).Checked = True
            find("cboGroup").Text = "Group"
            ' The handler takes Nothing for sender and args, so only the form's state counts here.
            GetType(FmergeWizard.W_ProcessAssociateDisposal).GetMethod("WizardStep4_CloseFromNext", NonPublic).Invoke(frm, New Object() {Nothing, Nothing})
            Dim errors As ErrorProvider = CType(GetType(FmergeWizard.W_ProcessAssociateDisposal).GetProperty("ErrorProvider", NonPublic).GetValue(frm), ErrorProvider)
            ' The expected text is read from the same resource key, so the test follows any change
            ' to the message's wording.
            Assert.Equal(FMergeBusiness.clsError.resourcesError.GetString("MissingAssociatesCOA"), errors.GetError(find("cboGroup")))
        End Using
        Using frm As New FmergeWizard.W_PiecemealAssociatedDisposal
            Dim find = Function(sName As String) frm.Controls.Find(sName, True)(0)
            CType(find("rbtnAssociates"), RadioButton).Checked = True
            ' The piecemeal wizard uses a different handler name, but the same key is expected on
            ' cboGroup.
            GetType(FmergeWizard.W_PiecemealAssociatedDisposal).GetMethod("WizardMethod_CloseFromNext", NonPublic).Invoke(frm, New Object() {Nothing, Nothing})
            Dim errors As ErrorProvider = CType(GetType(FmergeWizard.W_PiecemealAssociatedDisposal).GetProperty("ErrorProvider", NonPublic).GetValue(frm), ErrorProvider)
            Assert.Equal(FMergeBusiness.clsError.resourcesError.GetString("MissingAssociatesCOA"), errors.GetError(find("cboGroup")))
        End Using
    End Sub

End Class
