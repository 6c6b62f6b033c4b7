Imports System.Reflection

''' <summary>
''' W_BatchNTFSVarPostv2 opens the variance-posting entry screen from TortaLio.dll by its type name
''' and posts each entity through gf_LoadWizardResultBatch, whose text marks the batch row.
''' </summary>
Public Class VarPostEntryTests

    <Fact>
    Public Sub BatchPostingWithoutAJournalNumberReportsItForTheBatchRow()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(TortaLio.Trx_NTFSV2_VarPost_Entry).Assembly.Location)
        Dim frmType As Type = asm.GetType("TortaLio" & "." & "Trx_NTFSV2_VarPost_Entry", True, True)
        Using frm As Form = CType(Activator.CreateInstance(frmType), Form)
            Dim strTransCode As String = CallByName(frm, "gf_LoadWizardResultBatch", CallType.Method)

            Assert.Equal(FMergeBusiness.clsError.resourcesError.GetString("TrxJournalNo"), strTransCode)
            Assert.False(frm.IsDisposed)
        End Using
    End Sub

End Class
