Imports ObreRix
Imports FMergeBusiness

Public Class AdditionalSegmentationTests

    ''' <summary>
    ''' A code cell the user clears holds a database null, and a value can change while no cell is
    ''' selected; either change only marks the form as modified.
    ''' </summary>
    <Fact>
    Public Sub DetailCellCleared_OrNothingSelected_DoesNotThrow()
        Using New MessageBoxCloser
            Dim frm As New Trx_AdditionalSegmentation
            frm.CreateControl()
            frm.bIsLoadForm = False

            With frm.dgvDetails
                .AllowUserToAddRows = False
                .Columns.Add("TranDescCode", "Code")
                .Columns.Add("Description", "Description")
                .Rows.Add("A100", "Sales")
                .CurrentCell = .Rows(0).Cells(0)

                .Rows(0).Cells(0).Value = DBNull.Value
                .ClearSelection()
                .Rows(0).Cells(1).Value = "Revenue"
            End With
            frm.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Close with unsaved changes, and the save prompt is cancelled: the form stays open and the
    ''' changes still count as unsaved, so the next close asks again.
    ''' </summary>
    <Fact>
    Public Sub Close_PromptCancelled_KeepsChangesUnsaved()
        Using New MessageBoxCloser
            Dim frm As New Trx_AdditionalSegmentation
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim fDirty As Reflection.FieldInfo = GetType(Trx_AdditionalSegmentation).GetField("mblnDirty", flags)
            fDirty.SetValue(frm, clsData.Modified.Dirty)

            GetType(Trx_AdditionalSegmentation).GetMethod("tlbBsForm_ToolBarbtnClose_Click", flags).Invoke(frm, Nothing)

            Assert.Equal(clsData.Modified.Dirty, CType(fDirty.GetValue(frm), clsData.Modified))
            frm.Dispose()
        End Using
    End Sub

End Class
