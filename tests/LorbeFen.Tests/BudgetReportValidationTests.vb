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

    ''' <summary>
    ''' With every field filled but an empty report format list, no format is chosen and the report
    ''' is not run.
    ''' </summary>
    <Fact>
    Public Sub BudgetBS_EmptyReportFormatList_IsNotValid()
        Dim cls As New LorbeFen.clsBudget_BS

        Assert.False(cls.gf_Validate(New ErrorProvider, New DrateTix.FMerge_LookUp With {.Text = "P1"}, New DrateTix.FMerge_LookUp With {.Text = "G1"},
                                     New DrateTix.FMerge_LookUp With {.Text = "E1"}, New DrateTix.FMerge_LookUp With {.Text = "1"},
                                     New DrateTix.FMerge_LookUp With {.Text = "PLAN1"}, New DrateTix.FMerge_DataGridViewEntry))
    End Sub

End Class
