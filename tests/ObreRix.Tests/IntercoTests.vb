Imports ObreRix

Public Class IntercoTests

    ''' <summary>
    ''' Adding a new rule from the summary list blanks the one on screen and puts back the defaults
    ''' of a new rule: 100% elimination and both auto reversals free to choose.
    ''' </summary>
    <Fact>
    Public Sub AddNew_ClearsRuleToDefaults()
        Using New MessageBoxCloser
            Dim frm As New Trx_Interco
            frm.CreateControl()
            frm.txtIntercoDesc.Text = "Sales to subsidiaries"
            frm.numPercentage.Text = "60"
            frm.chkAutoReversal.Checked = True

            GetType(Trx_Interco).GetMethod("dgvSummary_labelAdd_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)

            Assert.Equal("", frm.txtIntercoDesc.Text)
            Assert.Equal(100D, CDec(frm.numPercentage.Text))
            Assert.False(frm.chkAutoReversal.Checked)
            Assert.True(frm.chkReclassType.Enabled)
            frm.Dispose()
        End Using
    End Sub

End Class
