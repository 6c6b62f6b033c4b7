Imports ObreRix
Imports FMergeBusiness

Public Class FormulaAndCloseTests

    Private Const flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Backspace corrects a typo in the formula box like the digits and operators it lets through;
    ''' a letter is still refused.
    ''' </summary>
    <Fact>
    Public Sub FormulaBox_Backspace_IsLetThrough()
        Dim frm As New M_ShareOfPecentageFormula
        Dim keyPress As Reflection.MethodInfo = GetType(M_ShareOfPecentageFormula).GetMethod("RtxtFormula_KeyPress", flags)

        Dim eBack As New KeyPressEventArgs(ControlChars.Back)
        keyPress.Invoke(frm, New Object() {frm.RtxtFormula, eBack})
        Dim eLetter As New KeyPressEventArgs("a"c)
        keyPress.Invoke(frm, New Object() {frm.RtxtFormula, eLetter})

        Assert.False(eBack.Handled)
        Assert.True(eLetter.Handled)
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' A close that the user cancels at the save prompt leaves the edits unsaved, so the next
    ''' close must ask again.
    ''' </summary>
    <Fact>
    Public Sub UserGroup_CloseCancelled_KeepsEditsModified()
        Using New MessageBoxCloser
            Dim frm As New M_UserGroup
            frm.txtGroupName.Text = "Finance"

            GetType(M_UserGroup).GetMethod("tlbBsForm_ToolBarbtnClose_Click", flags).Invoke(frm, Nothing)

            Assert.Equal(clsData.Modified.Dirty, CType(GetType(M_UserGroup).GetField("mblnDirty", flags).GetValue(frm), clsData.Modified))
            frm.Dispose()
        End Using
    End Sub

End Class
