' Drives both gf_Validate overloads of clsW_BatchXBRL_Tranx without opening a form. One overload
' takes the batch grid, lookups and location box; the other takes a DataSet built from one XBRL
' file plus the expected rounding and period. Each test fills every other input and plants a
' single flaw, so a False result points at that flaw.
Imports DrateTix

''' <summary>
''' The XBRL batch checks its rows and each XBRL file before a save or process; a check that
''' cannot be made refuses the batch or file instead of passing it.
''' </summary>
Public Class BatchXBRLTests

    <Fact>
    Public Sub SelectedRowWithNullRoundingIsRefused()
        ' AllowUserToAddRows is off, so the grid holds only the one row added below and has no
        ' empty new row for the check to read.
        Dim dgvDetail As New FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
        dgvDetail.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
        dgvDetail.Columns.Add("LevelOfRounding", "Level of Rounding")
        dgvDetail.Columns.Add("FileName", "File Name")
        ' The row is ticked in Select and has a file name, but its LevelOfRounding cell holds
        ' DBNull, the value the check cannot read.
        dgvDetail.Rows.Add(True, DBNull.Value, "entity.xml")
        Dim cboBatch As New FMerge_LookUp, cboPeriod As New FMerge_LookUp, cboXBRLSet As New FMerge_LookUp
        cboBatch.Text = "Batch 1" : cboPeriod.Text = "2024 P12" : cboXBRLSet.Text = "Set A"
        Dim txtLocation As New FMerge_TextBox With {.Text = IO.Path.GetTempPath()}

        Using New MessageBoxCloser
            Assert.False(New ValsaNo.clsW_BatchXBRL_Tranx().gf_Validate(New ErrorProvider, txtLocation, dgvDetail, cboBatch, cboPeriod, cboXBRLSet, _
                                                                       New CheckBox With {.Checked = True}, New CheckBox, New CheckBox, New CheckBox, New CheckBox, New Button))
        End Using
    End Sub

    <Fact>
    Public Sub FileWithAStartDateThatIsNotADateIsRefused()
        Dim ds As New DataSet
        ' Each table and column is named after an XBRL element, with a _Text suffix on the column.
        ' The rounding row matches the "Thousands" passed as the expected level, so only the start
        ' date can cause a refusal.
        ds.Tables.Add("LevelOfRoundingUsedInFinancialStatements").Columns.Add("LevelOfRoundingUsedInFinancialStatements_Text")
        ds.Tables(0).Rows.Add("Thousands")
        ds.Tables.Add("CompanyCurrentFinancialYearStartDate").Columns.Add("CompanyCurrentFinancialYearStartDate_Text")
        ' This start date cannot be parsed as a date, and the check must refuse it rather than
        ' pass over it.
        ds.Tables(1).Rows.Add("not a date")
        Dim sErrorMsg As String = ""

        Using New MessageBoxCloser
            Assert.False(New ValsaNo.clsW_BatchXBRL_Tranx().gf_Validate(ds, "Thousands", New FMerge_LookUp, New CheckBox, "01 Jan 2024", "31 Dec 2024", "", "", sErrorMsg))
        End Using
    End Sub

End Class
