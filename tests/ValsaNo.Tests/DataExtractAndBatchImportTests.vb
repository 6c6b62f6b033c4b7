Imports DrateTix

''' <summary>
''' The data extract export grid is laid out the way its cell editor and checks read it, and the
''' trial balance batch import refuses a blank folder before storing it as the default.
''' </summary>
Public Class DataExtractAndBatchImportTests

    <Fact>
    Public Sub DataExtractGridPutsCorrespondingPeriodLookupAndNumberBoxWhereTheEditorLooks()
        Dim dgvSetup As New FMerge_DataGridViewEntry

        Call New ValsaNo.clsTrxDataExtractExportConsol().gf_initializedgvSetup(dgvSetup, New FMerge_LookUp, New FMerge_LookUp)

        ' gf_DatagridLookupColumn gives column 7 the period lookup (its FiscalPeriod kept in the
        ' cell Tag) and column 8 the number box.
        Assert.Equal("CorrespondingPeriod", dgvSetup.Columns(7).Name)
        Assert.IsType(Of FMerge_DataGridViewEntry.LookupColumn)(dgvSetup.Columns(7))
        Assert.Equal("FiscalPeriod", dgvSetup.Columns(7).Tag)
        Assert.Equal("NumberOfYrQtrPeriod", dgvSetup.Columns(8).Name)
        Assert.True(dgvSetup.Columns("DataFormatDesc").ReadOnly)
        Assert.Equal(0, dgvSetup.Rows.Count)
    End Sub

    <Fact>
    Public Sub BatchImportRefusesBlankFolderAsDefault()
        Dim objError As New ErrorProvider
        Dim txtImportLocation As New FMerge_TextBox

        Assert.False(New ValsaNo.clsTrx_BatchImportTB().gf_Validate(objError, txtImportLocation))
        Assert.Equal("Invalid file.", objError.GetError(txtImportLocation))
    End Sub

End Class
