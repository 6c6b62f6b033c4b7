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

    ''' <summary>
    ''' A sub-group acquisition/disposal workbook whose exchange reserve sheet has lines but whose
    ''' disposal sheet is empty still gets the type 3 main row that those lines are saved under.
    ''' </summary>
    <Fact>
    Public Sub SubGroupAcqDispImportKeepsExchangeLinesWithoutDisposals()
        Const flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim cls As New ValsaNo.clsTrxCFSubGroupAcqDispImportBatch
        Dim tables() As Object = {New DataTable, New DataTable, New DataTable, New DataTable}
        cls.GetType().GetMethod("gf_BuildImportDataTable", flags).Invoke(cls, tables)
        CType(tables(3), DataTable).Rows.Add("101", "500", "1", 500, "Exchange reserve")

        cls.GetType().GetMethod("gf_InitializeCFSubGroupInfoMainData", flags).Invoke(cls, tables)

        Assert.Equal("3", Assert.Single(CType(tables(0), DataTable).Rows.Cast(Of DataRow)())("TransactionType"))
    End Sub

End Class
