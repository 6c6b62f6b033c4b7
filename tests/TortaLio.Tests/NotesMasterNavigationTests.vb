Imports System.Reflection

''' <summary>
''' The notes master screens move Up through their summary rows without a database here, so every
''' record they move to fails to load.
''' </summary>
Public Class NotesMasterNavigationTests

    ''' <summary>
    ''' Up to a record that cannot be loaded keeps the code and row of the record shown, so a later
    ''' save does not write the shown data over the other record.
    ''' </summary>
    <Theory>
    <InlineData(GetType(TortaLio.M_NTFS_CategoryType), "Fin_Notes_CategoryType_Code", "sFinCategoryTypeCode")>
    <InlineData(GetType(TortaLio.M_NTFS_ConversionSubCat), "Fin_Notes_ConversionSubCat_Code", "sFinSubCategoryCode")>
    Public Sub UpToARecordThatFailsToLoadKeepsTheShownRecord(tForm As Type, sColumn As String, sKey As String)
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Using New MessageBoxCloser
            Using frm As DrateTix.bsForm = CType(Activator.CreateInstance(tForm), DrateTix.bsForm)
                frm.dgvSummary.dgvData.Columns.Add(sColumn, "Code")
                frm.dgvSummary.dgvData.Rows.Add("1")
                frm.dgvSummary.dgvData.Rows.Add("2")
                tForm.GetField("iCurRow", flags).SetValue(frm, 1)
                tForm.GetField(sKey, flags).SetValue(frm, "2")
                tForm.GetMethod("NavigateUp", flags).Invoke(frm, Nothing)
                Assert.Equal("2", tForm.GetField(sKey, flags).GetValue(frm))
                Assert.Equal(1, tForm.GetField("iCurRow", flags).GetValue(frm))
            End Using
        End Using
    End Sub

End Class
