' Each test initialises a SOCIE screen's grids through its class, fills one prior-year adjustment
' row by setting cell values directly, then moves CurrentCell so the grid's own cell-leave
' handling recalculates the hidden BFAmount. The template and entry screens are checked
' separately, since each has its own initialiser and grid set.
Imports DrateTix

''' <summary>
''' The prior-year adjustment grid of the SOCIE screens: the hidden brought-forward amount is the
''' negated Amount while "Included in Bal b/f" is ticked, and 0 otherwise.
''' </summary>
Public Class SOCIEEntryTests

    ''' <summary>
    ''' Searches the whole control tree; a missing name throws on index 0 rather than returning
    ''' Nothing.
    ''' </summary>
    Private Shared Function Find(ByVal frm As Form, ByVal sName As String) As FMerge_DataGridViewEntry
        Return frm.Controls.Find(sName, True)(0)
    End Function

    ''' <summary>
    ''' Reads only the first row, so each test keeps a single adjustment row.
    ''' </summary>
    Private Shared Function BFAmount(ByVal dg As FMerge_DataGridViewEntry) As Double
        Return FMergeBusiness.clsExtended.IsDBNumberNull(dg.Rows(0).Cells("BFAmount").Value)
    End Function

    <Fact>
    Public Sub TemplateBroughtForwardFollowsAmountAndIncludeBF()
        Using frm As New ValsaNo.Trx_SOCIEEntry_Template
            Dim dg As FMerge_DataGridViewEntry = Find(frm, "dgvPYAdj")
            Call New ValsaNo.clsTrxSOCIEEntryTemplate().gf_IntializeForm(Find(frm, "dgvOCITranx"), Find(frm, "dgvSOCIETranx"), dg, Find(frm, "dgvTransfer"))
            dg.Rows.Add()
            dg.Rows(0).Cells("Amount").Value = "1500"
            dg.Rows(0).Cells("IncludeBF").Value = True
            ' Setting values alone is not asserted on; leaving IncludeBF for Amount is what takes
            ' up 1500 ticked as -1500.
            dg.CurrentCell = dg.Rows(0).Cells("IncludeBF")
            dg.CurrentCell = dg.Rows(0).Cells("Amount")
            Assert.Equal(-1500, BFAmount(dg))

            dg.Rows(0).Cells("Amount").Value = "2000"
            dg.CurrentCell = dg.Rows(0).Cells("IncludeBF")
            Assert.Equal(-2000, BFAmount(dg))

            ' Unticked, the brought-forward amount drops to 0 whatever Amount holds.
            dg.Rows(0).Cells("IncludeBF").Value = False
            dg.CurrentCell = dg.Rows(0).Cells("Amount")
            Assert.Equal(0, BFAmount(dg))
        End Using
    End Sub

    <Fact>
    Public Sub EntryBroughtForwardFollowsAnAmountEditedAfterIncludeBF()
        Using frm As New ValsaNo.Trx_SOCIEEntry
            Dim dg As FMerge_DataGridViewEntry = Find(frm, "dgvPYAdj")
            Call New ValsaNo.clsTrxSOCIEEntry().gf_IntializeForm(Find(frm, "dgvOCITranx"), Find(frm, "dgvSOCIETranx"), dg, Find(frm, "dgvTransferTop"), Find(frm, "dgvTransferBottom"))
            dg.Rows.Add()
            dg.Rows(0).Cells("Amount").Value = "1500"
            dg.Rows(0).Cells("IncludeBF").Value = True
            dg.CurrentCell = dg.Rows(0).Cells("IncludeBF")
            dg.CurrentCell = dg.Rows(0).Cells("Amount")
            ' The Amount edit comes after IncludeBF was already left, so 2000 must replace the
            ' earlier -1500.
            dg.Rows(0).Cells("Amount").Value = "2000"
            dg.CurrentCell = dg.Rows(0).Cells("IncludeBF")
            Assert.Equal(-2000, BFAmount(dg))
        End Using
    End Sub

End Class
