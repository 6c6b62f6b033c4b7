Imports DrateTix

''' <summary>
''' The audit adjustment screen checks an entry before every save; a journal number with a space is
''' refused on the number box before anything is looked up.
''' </summary>
Public Class AuditAdjustmentTests

    <Fact>
    Public Sub JournalNumberWithSpaceIsRefusedBeforeSaving()
        Dim objError As New ErrorProvider
        Dim txtJournalNo As New FMerge_TextBox
        txtJournalNo.Text = "AJ 001"

        Dim blnValid As Boolean = New ValsaNo.clsAuditAdjustment().gf_Validate(objError, "", New FMerge_DataGridViewEntry, _
                                    New FMerge_TextBox, New FMerge_TextBox, New FMerge_LookUp, New FMerge_LookUp, _
                                    txtJournalNo, New DateTimePicker, New CheckBox)

        Assert.False(blnValid)
        Assert.Equal("Journal number cannot contain space.", objError.GetError(txtJournalNo))
    End Sub

    ''' <summary>
    ''' The summary report marks an empty From Entity on Process; typing an entity clears the mark.
    ''' </summary>
    <Fact>
    Public Sub SummaryReportClearsTheFromEntityMarkWhenAnEntityIsTyped()
        Using frm As New ValsaNo.Rpt_AuditAdjustment_Summary
            Dim cboFromEntity As FMerge_LookUp = frm.Controls.Find("cboFromEntity", True)(0)
            Dim ep As ErrorProvider = frm.GetType().GetField("ErrorProvider", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm)
            frm.GetType().GetMethod("ProcessClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, Nothing)
            Assert.NotEqual("", ep.GetError(cboFromEntity))

            cboFromEntity.Text = "E01"
            Assert.Equal("", ep.GetError(cboFromEntity))
        End Using
    End Sub

    <Fact>
    Public Sub ClickingTheOpenDetailsTabKeepsUnsavedEditsMarked()
        Using frm As New ValsaNo.Trx_AuditAdjustment
            Dim tabInfomation As TabControl = frm.Controls.Find("tabInfomation", True)(0)
            tabInfomation.SelectedIndex = 1
            frm.mblnDirty = FMergeBusiness.clsData.Modified.Dirty

            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(tabInfomation, New Object() {EventArgs.Empty})

            Assert.Equal(FMergeBusiness.clsData.Modified.Dirty, frm.mblnDirty)
        End Using
    End Sub

End Class
