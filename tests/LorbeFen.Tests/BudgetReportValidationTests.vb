Public Class BudgetReportValidationTests

    ''' <summary>
    ''' A year typed into the year range that matches no row of the year list has no start date to
    ''' compare; the check fails on it and the report is not run.
    ''' </summary>
    <Fact>
    Public Sub BSYearRange_YearsNotInList_AreNotValid()
        Using New MessageBoxCloser
            Dim cboFromYear As New DrateTix.FMerge_LookUp With {.Text = "2020"}
            Dim cboToYear As New DrateTix.FMerge_LookUp With {.Text = "2021"}
            Dim cls As New LorbeFen.clsRptBudgetBSYearRange

            Assert.False(cls.gf_Validate(New ErrorProvider, cboFromYear, cboToYear, New DrateTix.FMerge_LookUp, New DrateTix.FMerge_LookUp,
                                         New DrateTix.FMerge_LookUp, New DrateTix.FMerge_LookUp, New DrateTix.FMerge_LookUp, New DrateTix.FMerge_LookUp,
                                         New DrateTix.FMerge_DataGridViewEntry))
        End Using
    End Sub

End Class
