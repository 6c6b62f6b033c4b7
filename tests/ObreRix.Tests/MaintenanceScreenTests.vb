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

End Class
