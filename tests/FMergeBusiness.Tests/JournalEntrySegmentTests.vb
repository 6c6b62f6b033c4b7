''' <summary>
''' The journal's segment dialog accepts a segment cell that the user has cleared.
''' </summary>
Public Class JournalEntrySegmentTests

    <Fact>
    Public Sub ClearedSegmentCellPassesValidation()
        Using dg As New DrateTix.FMerge_DataGridView, cboBusiness As New DrateTix.FMerge_LookUp, closer As New MessageBoxCloser
            dg.Columns.Add("Business", "Business Segment")
            dg.Rows.Add(DBNull.Value)

            Assert.True(New clsJournalEntrySegment().gf_Validate(0, 0, cboBusiness, dg))
        End Using
    End Sub

End Class
