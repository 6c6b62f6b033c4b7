Imports DrateTix

''' <summary>
''' Screens whose constructors build their controls, and the handlers joined on them.
''' </summary>
Public Class ScreenConstructorTests

    Private Shared Function Find(ByVal frm As Form, ByVal sName As String) As Control
        Return frm.Controls.Find(sName, True)(0)
    End Function

    ''' <summary>
    ''' A changed amount is taken up when the cell is left: local amount = TB amount × rate, rounded.
    ''' </summary>
    <Fact>
    Public Sub CompareJournalComputesLocalAmountWhenTheAmountCellIsLeft()
        Using frm As New ValsaNo.W_Compare_Journal
            Dim dg As FMerge_DataGridViewEntry = Find(frm, "dgResultJournal")
            Call New ValsaNo.clsWCompareJournal().gf_IntializeForm(dg)
            dg.Rows.Add()
            dg.Rows(0).Cells("Rate").Value = "3"
            dg.CurrentCell = dg.Rows(0).Cells("TBAmt")
            dg.Rows(0).Cells("TBAmt").Value = "1000"
            dg.CurrentCell = dg.Rows(0).Cells("Rate")
            Assert.Equal("3,000", CStr(dg.Rows(0).Cells("LocalAmt").Value))
        End Using
    End Sub

    ''' <summary>
    ''' Passing through an unticked Default cell keeps the description typed for that company.
    ''' </summary>
    <Fact>
    Public Sub DCFCategoryKeepsARowsDescriptionWhenItsDefaultCellIsPassed()
        Using frm As New ValsaNo.M_DCF_Category
            Dim dg As FMerge_DataGridViewEntry = Find(frm, "dgvEntities")
            dg.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Default"})
            dg.Columns.Add("DCFTranxDesc", "DCFTranxDesc")
            dg.Rows.Add(False, "Own description")
            dg.CurrentCell = dg.Rows(0).Cells("Default")
            dg.CurrentCell = dg.Rows(0).Cells("DCFTranxDesc")
            Assert.Equal("Own description", dg.Rows(0).Cells("DCFTranxDesc").Value)
        End Using
    End Sub

    <Fact>
    Public Sub SOPLInventoryAdjustmentIsCreatedWithItsControls()
        Using frm As New ValsaNo.M_SOPLInvtAdj
            Assert.IsType(Of FMerge_LookUp)(Find(frm, "cboOpenInv"))
            Assert.IsType(Of FMerge_LookUp)(Find(frm, "cboCloseInv"))
        End Using
    End Sub

    ''' <summary>
    ''' Ticking the link box opens the link setup lookup.
    ''' </summary>
    <Fact>
    Public Sub TELNODORSetupOpensTheLinkLookupWhenLinkIsTicked()
        Using frm As New ValsaNo.M_InvTELNODORSetup_Main
            ' As its Load leaves it: the screen counts as loading until then.
            frm.GetType().GetField("blnLoadForm", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(frm, False)
            Dim cboLinkSetup As Control = Find(frm, "cboLinkSetup")
            cboLinkSetup.Enabled = False
            CType(Find(frm, "chkLinkSetup"), CheckBox).Checked = True
            Assert.True(cboLinkSetup.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TELNODORAssociateSetupIsCreatedWithTheMainControls()
        Using frm As New ValsaNo.M_InvTELNODORSetup_Asso
            Assert.Equal("Adv Interco Tranx Setup - TELNODOR (Associate)", frm.dgvSummary.DGVTitle)
            Assert.IsType(Of FMerge_DataGridViewEntry)(Find(frm, "dgvTranx"))
        End Using
    End Sub

    ''' <summary>
    ''' An entity whose elimination row was loaded with the record keeps that one row however
    ''' often it is ticked; a loaded row holds the reference as its value.
    ''' </summary>
    <Fact>
    Public Sub EliminationSetupKeepsOneRowForAnEntityTickedAgain()
        Using frm As New ValsaNo.M_AdvInterco_Elimination_Setup
            Dim dgDetail As FMerge_DataGridViewEntry = Find(frm, "dgDetailEntry")
            Dim dgElim As FMerge_DataGridViewEntry = Find(frm, "dgvElimination")
            dgDetail.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
            For Each sName As String In New String() {"Fin_Entity_Main_Code", "EntityReference", "Description"}
                dgDetail.Columns.Add(sName, sName)
            Next
            For Each sName As String In New String() {"SellEntity", "TaxCategory", "Percentage", "NCI", "EntityReference"}
                dgElim.Columns.Add(sName, sName)
            Next
            dgDetail.Rows.Add(False, "12", "No", "Alpha")
            dgElim.Rows(dgElim.Rows.Add("Alpha", "", "75.00", "25.00", "No")).Cells("SellEntity").Tag = "12"
            For Each blnTick As Boolean In New Boolean() {True, False, True}
                dgDetail.Rows(0).Cells("Select").Value = blnTick
            Next
            Assert.Equal(1, dgElim.Rows.Cast(Of DataGridViewRow).Count(Function(r) CStr(r.Cells("SellEntity").Tag) = "12"))
        End Using
    End Sub

    ''' <summary>
    ''' The forex total follows the manual adjustment as well as the retrieved differences.
    ''' </summary>
    <Fact>
    Public Sub CashFlowWorkingForexTotalAddsTheManualAdjustment()
        Using frm As New ValsaNo.W_CashFlow_Working
            Find(frm, "txtTBForex").Text = "100"
            Find(frm, "txtAdjustedForexManual").Text = "1,500"
            Assert.Equal("1,600", Find(frm, "txtForexTotal").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Up to a record that cannot be loaded keeps the code and row of the record shown, so a later
    ''' save or delete does not reach the other one.
    ''' </summary>
    <Fact>
    Public Sub XBRLSetKeepsTheShownRecordWhenThePreviousOneFailsToLoad()
        Using New MessageBoxCloser
            Using frm As New ValsaNo.M_XBRL_Set
                Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                frm.dgvSummary.dgvData.Columns.Add("Fin_XBRL_Set_Code", "Code")
                frm.dgvSummary.dgvData.Rows.Add("1")
                frm.dgvSummary.dgvData.Rows.Add("2")
                frm.GetType().GetField("iCurRow", flags).SetValue(frm, 1)
                frm.GetType().GetField("sFinCode", flags).SetValue(frm, "2")
                frm.GetType().GetMethod("NavigateUp", flags).Invoke(frm, Nothing)
                Assert.Equal("2", frm.GetType().GetField("sFinCode", flags).GetValue(frm))
                Assert.Equal(1, frm.GetType().GetField("iCurRow", flags).GetValue(frm))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A row of the other NCI acquisition grid takes the average rate, as the import batch does, whether
    ''' edited or refreshed.
    ''' </summary>
    <Fact>
    Public Sub ForexEntryOtherAcquisitionRowTakesTheAverageRateOnEditAndRefresh()
        Using frm As New ValsaNo.Trx_CashFlow_SubGroup_Forex_Entry
            Dim dg As FMerge_DataGridViewEntry = Find(frm, "dgvMIAcqDispOther")
            Call New ValsaNo.clsTrxCashFlowSubGroupForexEntry().gf_Initializeform(Find(frm, "dgvCFSubGroupForex"), Find(frm, "dgvMIAcqDispEx"), dg)
            Find(frm, "numClosingRate").Text = "3"
            Find(frm, "numAddAvrRate").Text = "2"
            dg.Rows.Add()
            dg.Rows(0).Cells("MainCat").Tag = "1"
            dg.Rows(0).Cells("CashFlow_Extra_Code").Tag = "5"
            dg.CurrentCell = dg.Rows(0).Cells("Amount")
            dg.Rows(0).Cells("Amount").Value = "1000"
            dg.CurrentCell = dg.Rows(0).Cells("Rate")
            Assert.Equal(2000.0, CDbl(dg.Rows(0).Cells("LocalAmount").Value))

            frm.GetType().GetMethod("ps_RefreshCFSubGroupMIAcqDispOtherDGVRateDetail", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, New Object() {dg, Find(frm, "txtTotalNCIAcqDispOther")})
            Assert.Equal(2000.0, CDbl(dg.Rows(0).Cells("LocalAmount").Value))
        End Using
    End Sub

    ''' <summary>
    ''' An amount edit does not make a later pass through the unchanged sub-category clear the row.
    ''' </summary>
    <Fact>
    Public Sub SubGroupAcqDispKeepsTheRowWhenTheSubCategoryIsOnlyPassed()
        Using frm As New ValsaNo.Trx_CF_SubGroupAcqDisp
            Dim dg As FMerge_DataGridViewEntry = Find(frm, "dgvDetails")
            Call New ValsaNo.clsTrxCFSubGroupAcqDisp().gf_Initializeform(dg)
            dg.Rows.Add()
            dg.Rows(0).Cells("CDSubCat").Value = "Acquisition"
            dg.Rows(0).Cells("AccCode").Value = "A100"
            frm.GetType().GetField("bIsLoadForm", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(frm, False)
            dg.CurrentCell = dg.Rows(0).Cells("Amount")
            dg.Rows(0).Cells("Amount").Value = "500"
            dg.CurrentCell = dg.Rows(0).Cells("CDSubCat")
            dg.CurrentCell = dg.Rows(0).Cells("AccDesc")
            Assert.Equal("A100", dg.Rows(0).Cells("AccCode").Value)
            Assert.Equal(500.0, CDbl(dg.Rows(0).Cells("Amount").Value))
        End Using
    End Sub

End Class
