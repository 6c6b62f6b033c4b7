Imports ObreRix
Imports FMergeBusiness

Public Class MaintenanceScreenTests

    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Close on a screen with unsaved edits, and the save prompt left without Yes or No: the edits
    ''' still count as unsaved, so the next Close asks again instead of dropping them.
    ''' </summary>
    <Fact>
    Public Sub Close_PromptLeftWithoutYesOrNo_KeepsEditsUnsaved()
        Using New MessageBoxCloser
            Dim frm As New M_AdditionalSegmentDescription
            frm.CreateControl()
            frm.txtDescription.Text = "Freight costs"
            Dim fDirty As Reflection.FieldInfo = GetType(M_AdditionalSegmentDescription).GetField("mblnDirty", Flags)
            Assert.Equal(clsData.Modified.Dirty, CType(fDirty.GetValue(frm), clsData.Modified))

            GetType(M_AdditionalSegmentDescription).GetMethod("tlbBsForm_ToolBarbtnClose_Click", Flags).Invoke(frm, Nothing)

            Assert.Equal(clsData.Modified.Dirty, CType(fDirty.GetValue(frm), clsData.Modified))
            frm.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' OK on the server screen with a server info file that holds no server table: nothing is
    ''' saved, so the screen stays open instead of reporting the registration as done.
    ''' </summary>
    <Fact>
    Public Sub ConnServer_InfoFileWithoutServerTable_StaysOpen()
        Dim path As String = IO.Path.Combine(Application.StartupPath, "FMerge_Info.lic")
        IO.File.WriteAllText(path, "<NewDataSet><M_CompanyInfo><WebService>none</WebService></M_CompanyInfo></NewDataSet>")
        Try
            Using New MessageBoxCloser
                Dim frm As New M_ConnServer
                frm.Show()
                frm.txtServerName.Text = "SQLHOST"

                GetType(M_ConnServer).GetMethod("btnOk_Click", Flags).Invoke(frm, New Object() {frm.btnOk, EventArgs.Empty})

                Assert.False(frm.IsDisposed)
                Assert.True(frm.Visible)
                frm.Dispose()
            End Using
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    ''' <summary>
    ''' Up to a record that cannot be loaded (no database here) keeps the code and row of the record
    ''' shown, so a later save does not write the shown data over the other record.
    ''' </summary>
    <Theory>
    <InlineData(GetType(M_DCF_TranxDesc), "Fin_DCF_TranxDesc_Code", "sFinCode")>
    <InlineData(GetType(M_MainCategory), "Fin_MainCategoryCode", "sFinMainCategoryCode")>
    <InlineData(GetType(Trx_CashFlowStatement), "Fin_CashFlowCode", "sFinCode")>
    Public Sub Up_RecordFailsToLoad_KeepsShownRecord(tForm As Type, sColumn As String, sKey As String)
        Dim fAny As Reflection.BindingFlags = Flags Or Reflection.BindingFlags.Public
        Using New MessageBoxCloser
            Using frm As DrateTix.bsForm = CType(Activator.CreateInstance(tForm), DrateTix.bsForm)
                frm.dgvSummary.dgvData.Columns.Add(sColumn, "Code")
                frm.dgvSummary.dgvData.Columns.Add("Period", "Period")
                frm.dgvSummary.dgvData.Rows.Add("1", "1")
                frm.dgvSummary.dgvData.Rows.Add("2", "2")
                tForm.GetField("iCurRow", fAny).SetValue(frm, 1)
                tForm.GetField(sKey, fAny).SetValue(frm, "2")
                tForm.GetMethod("NavigateUp", fAny).Invoke(frm, Nothing)
                Assert.Equal("2", tForm.GetField(sKey, fAny).GetValue(frm))
                Assert.Equal(1, tForm.GetField("iCurRow", fAny).GetValue(frm))
            End Using
        End Using
    End Sub

End Class
