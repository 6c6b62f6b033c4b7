Imports System.Reflection

Public Class CustomReportFormulaTests

    ''' <summary>
    ''' Removing a formula row of the segment report wizard moves the extra range lines of the rows
    ''' below it up with them, and drops the lines of the removed row.
    ''' </summary>
    <Fact>
    Public Sub SegmentWizard_RowRemoved_ExtraRangeLinesFollowTheirRows()
        Using frm As New FMerge_ReportCustom.W_CustomReport_Segmentation
            Dim dgFormula As DataGridView = CType(frm.Controls.Find("dgFormula", True)(0), DataGridView)
            dgFormula.Columns.Clear()
            dgFormula.Columns.Add("No", "No")
            dgFormula.Columns.Add("RangeType", "RangeType")
            dgFormula.Rows.Add(4)

            Dim dtblExtra As New DataTable
            dtblExtra.Columns.Add("RangeRow", GetType(Integer))
            dtblExtra.Columns.Add("Line", GetType(Integer))
            dtblExtra.Rows.Add(1, 1)
            dtblExtra.Rows.Add(2, 1)
            dtblExtra.Rows.Add(3, 1)
            dtblExtra.Rows.Add(4, 1)
            dtblExtra.Rows.Add(4, 2)
            GetType(FMerge_ReportCustom.W_CustomReport_Segmentation).GetField("dtblExtra", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, dtblExtra)

            dgFormula.Rows.RemoveAt(1)

            Assert.Equal(New Integer() {1, 2, 3, 3}, dtblExtra.Select("", "RangeRow").Select(Function(r) CInt(r("RangeRow"))).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' An extra range of a custom row from account 5 to account 10 runs upwards, so the check of the
    ''' custom report layout accepts it.
    ''' </summary>
    <Fact>
    Public Sub LayoutCheck_ExtraRangeFiveToTen_IsAccepted()
        Using dgCriteria As New DrateTix.FMerge_DataGridViewEntry
            For Each sName As String In New String() {"RangeType", "FromRange", "ToRange", "Nature", "HeaderDesc", "FooterDesc", "Total", "Formula", "Hightlight", "No", "Edit"}
                dgCriteria.Columns.Add(sName, sName)
            Next
            dgCriteria.Rows.Add()
            dgCriteria.Rows(0).Cells("RangeType").Tag = "Custom"
            dgCriteria.Rows(0).Cells("HeaderDesc").Value = "Other income"
            dgCriteria.Rows(0).Cells("No").Value = 1

            Dim dtblExtra As New DataTable
            dtblExtra.Columns.Add("RangeRow", GetType(Integer))
            dtblExtra.Columns.Add("Line", GetType(Integer))
            dtblExtra.Columns.Add("RangeFrom", GetType(String))
            dtblExtra.Columns.Add("RangeTo", GetType(String))
            dtblExtra.Rows.Add(1, 1, "5", "10")

            Assert.True(New FMerge_ReportCustom.clsW_CustomReport().gf_Validate(dgCriteria, "PL", dtblExtra))
        End Using
    End Sub

End Class
