' Checks that both industry setup validations return False when given a filled code and
' description: the one for a single industry and the one for a main group with its chosen
' industries.
Imports DrateTix

''' <summary>
''' Industry and industry main group setup: a code whose duplicate check cannot run (here: no
''' database) is not valid, so it is not saved unchecked.
''' </summary>
Public Class IndustrySetupTests

    <Fact>
    Public Sub IndustryFailsValidationWhenTheDuplicateCheckCannotRun()
        Dim pclsIndustry As New clsIndustries
        Dim txtIndustryCode As New FMerge_TextBox With {.Text = "RET"}
        Dim txtDescription As New FMerge_TextBox With {.Text = "Retail"}
        Dim sFinCode As String = ""

        Assert.False(pclsIndustry.gf_Validate(New ErrorProvider, txtIndustryCode, txtDescription, sFinCode))
    End Sub

    <Fact>
    Public Sub IndustryMainGroupFailsValidationWhenTheDuplicateCheckCannotRun()
        Dim pclsIndustryMainGroup As New clsIndustyMainGroup
        Dim txtIndustryGroupCode As New FMerge_TextBox With {.Text = "TRD"}
        Dim txtDescription As New FMerge_TextBox With {.Text = "Trading"}
        Dim dgvSelectIndustry As New FMerge_DataGridView
        ' With no placeholder row, the grid holds exactly the one industry added below.
        dgvSelectIndustry.AllowUserToAddRows = False
        dgvSelectIndustry.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
        dgvSelectIndustry.Columns.Add("Fin_IndustryGroupCode", "Fin_IndustryGroupCode")
        ' That industry is ticked, so the refusal cannot come from an empty selection.
        dgvSelectIndustry.Rows.Add(True, "1")
        Dim sFinCode As String = ""

        Assert.False(pclsIndustryMainGroup.gf_Validate(New ErrorProvider, txtIndustryGroupCode, txtDescription, dgvSelectIndustry, sFinCode))
    End Sub

End Class
