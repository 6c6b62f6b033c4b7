Imports System.Reflection

''' <summary>
''' The COA mapping editor carries an edited level 4 system / manual amount up to its level 3
''' account.
''' </summary>
Public Class EditCOAMappingTests

    <Fact>
    Public Sub SameAsDraftSetsTheManualAmountAndRollsItUpToLevel3()
        Using frm As New ValsaNo.Trx_Edit_COAMapping
            Dim dgvLevel4 As DrateTix.FMerge_DataGridViewEntry = frm.Controls.Find("dgvLevel4", True)(0)
            Dim dgvLevel3 As DrateTix.FMerge_DataGridViewEntry = frm.Controls.Find("dgvLevel3", True)(0)
            Dim dtbl As Func(Of String, DataTable) = Function(s) CType(frm.GetType().GetField(s, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), DataTable)
            Dim dtblL4 As DataTable = dtbl("dtblL4")
            Dim dtblL3 As DataTable = dtbl("dtblL3")

            ' Account 401 has a manual amount of 60 against a draft of 100; 402 keeps its system amount.
            dtbl("dtblL2").Rows.Add("2", "L2", "Level two", "150", "110", "40")
            dtblL3.Rows.Add("3", "2", "L3", "Level three", "150", "110", "40")
            dtblL4.Rows.Add("41", "3", "401", "Cash", "100", "60", True, "40")
            dtblL4.Rows.Add("42", "3", "402", "Bank", "50", "50", False, "0")
            Dim cls As New ValsaNo.clsTrxEditCOAMapping
            cls.gf_Initializeform(frm.Controls.Find("dgvTB", True)(0), frm.Controls.Find("dgvMapping", True)(0), frm.Controls.Find("dgvLevel2", True)(0), dgvLevel3, dgvLevel4)
            cls.gf_InitializeDGVL4(dgvLevel4, dtblL4)
            cls.gf_InitializeDGVL3(dgvLevel3, dtblL3)
            dgvLevel4.Rows(0).Cells("Same").Selected = True

            GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgvLevel4, New Object() {New DataGridViewCellEventArgs(dgvLevel4.Columns("Same").Index, 0)})

            Assert.Equal(100.0, CDbl(dgvLevel4.Rows(0).Cells("SysManAmt").Value))
            Assert.Equal(0.0, CDbl(dgvLevel4.Rows(0).Cells("Var").Value))
            Assert.Equal(150.0, CDbl(dtblL3.Rows(0)("SysManAmt")))
            Assert.Equal(0.0, CDbl(dgvLevel3.Rows(0).Cells("Var").Value))
        End Using
    End Sub

    ''' <summary>
    ''' Up to a mapping that cannot be loaded keeps the code and row of the mapping shown, so a
    ''' later save or delete does not reach the other one.
    ''' </summary>
    <Fact>
    Public Sub UpKeepsTheShownMappingWhenThePreviousOneFailsToLoad()
        Using New MessageBoxCloser
            Using frm As New ValsaNo.Trx_Edit_COAMapping
                Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                frm.dgvSummary.dgvData.Columns.Add("Fin_EditCOAMapping_Code", "Code")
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
    ''' The detail of a level 2 account lists only the source lines mapped under it: a line with no
    ''' level 4 account read after a mapped one does not take over that line's level codes.
    ''' </summary>
    <Fact>
    Public Sub AccountDetailLeavesOutAnUnmappedLineReadAfterAMappedOne()
        Using frm As New ValsaNo.Trx_Edit_COAMapping
            Dim dgvDetail As DrateTix.FMerge_DataGridViewEntry = frm.Controls.Find("dgvLevel2Detail", True)(0)
            Dim dtbl As Func(Of String, DataTable) = Function(s) CType(frm.GetType().GetField(s, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), DataTable)
            Dim dtblMapping As DataTable = dtbl("dtblMapping")
            Dim dtblL3 As DataTable = dtbl("dtblL3")
            Dim dtblL4 As DataTable = dtbl("dtblL4")
            Dim cls As New ValsaNo.clsTrxEditCOAMapping
            dtblL3.Rows.Add("3", "2", "L3", "Level three", "0", "0", "0")
            dtblL4.Rows.Add("41", "3", "401", "Cash", "0", "0", False, "0")
            dtblMapping.Rows.Add("1000", "Cash at bank", "41")
            dtblMapping.Rows.Add("2000", "Suspense", "")

            cls.gf_InitializeDGVAccountDetail(dgvDetail, False)
            cls.gs_InitializeDGVAccountDetailData("2", 2, dtblMapping, dgvDetail, New CheckBox, dtbl("dtblTB"), dtblL4, dtblL3)

            Assert.Equal(1, dgvDetail.Rows.Count)
            Assert.Equal("1000", dgvDetail.Rows(0).Cells("Code").Value)
        End Using
    End Sub

End Class
