Public Class KeyFinancialSetupTests

    ''' <summary>
    ''' A reporting group whose duplicate check cannot run (here: no database) is not valid, so
    ''' it is not saved unchecked.
    ''' </summary>
    <Fact>
    Public Sub ReportingGroupFailsValidationWhenTheDuplicateCheckCannotRun()
        Dim pcls As New CyneZo.clsBIReportingGroup
        Dim txtCode As New DrateTix.FMerge_TextBox
        Dim txtDescription As New DrateTix.FMerge_TextBox
        Dim txtShortName As New DrateTix.FMerge_TextBox
        txtCode.Text = "RG1"
        txtDescription.Text = "Retail"
        txtShortName.Text = "RET"
        Dim dgvSelectEntity As New DrateTix.FMerge_DataGridView
        dgvSelectEntity.AllowUserToAddRows = False
        dgvSelectEntity.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
        dgvSelectEntity.Rows.Add(True)
        Dim sFinCode As String = ""

        Assert.False(pcls.gf_Validate(New ErrorProvider, txtCode, txtDescription, txtShortName, dgvSelectEntity, sFinCode))
    End Sub

    ''' <summary>
    ''' The key financial journal's account code column is wide enough to show its header.
    ''' </summary>
    <Fact>
    Public Sub JournalAccountCodeColumnShowsItsHeader()
        Dim dgv As New DrateTix.FMerge_DataGridViewEntry
        Call New CyneZo.clsTrxKeyFinancial_JEntry().gf_IntializeForm(dgv)

        Dim col As DataGridViewColumn = dgv.Columns(0)
        Assert.Equal("Account Code", col.HeaderText)
        Assert.True(col.Width >= TextRenderer.MeasureText(col.HeaderText, dgv.ColumnHeadersDefaultCellStyle.Font).Width)
    End Sub

    ''' <summary>
    ''' With Show All unticked and both the reporting group and journal filters cleared, the
    ''' exclusion listing shows again the rows an earlier filter hid.
    ''' </summary>
    <Fact>
    Public Sub ExclusionListingShowsEveryRowWhenBothFiltersAreCleared()
        Dim dgListing As New DrateTix.FMerge_DataGridViewEntry
        dgListing.AllowUserToAddRows = False
        dgListing.Columns.Add("Group", "Reporting Group")
        dgListing.Columns.Add("JournalNo", "Journal No")
        dgListing.Rows.Add("RG1", "J001")
        dgListing.Rows(0).Cells("Group").Tag = "1"
        dgListing.Rows(0).Cells("JournalNo").Tag = "7"
        dgListing.Rows(0).Visible = False

        Call New CyneZo.clsTrxKeyFinancial_JEGroupRpt_Exclude().gf_CheckShowAll(dgListing, New CheckBox, New DrateTix.FMerge_LookUp, New DrateTix.FMerge_LookUp)

        Assert.True(dgListing.Rows(0).Visible)
    End Sub

End Class
