Imports DrateTix

''' <summary>
''' The comparing tool checks a comparison before every save; a code with a space is refused on the
''' code box before anything is looked up.
''' </summary>
Public Class CompareToolTests

    <Fact>
    Public Sub CodeWithSpaceIsRefusedBeforeSaving()
        Dim objError As New ErrorProvider
        Dim txtCode As New FMerge_TextBox
        Dim txtDescription As New FMerge_TextBox
        txtCode.Text = "CMP 01"
        txtDescription.Text = "Year end comparison"

        Dim blnValid As Boolean = New ValsaNo.clsTrxCompareTool().gf_Validate(objError, "", txtCode, txtDescription, _
                                    New FMerge_LookUp, New FMerge_LookUp, New FMerge_LookUp, New FMerge_DataGridViewEntry)

        Assert.False(blnValid)
        Assert.Equal("Code cannot contain space.", objError.GetError(txtCode))
    End Sub

    ''' <summary>
    ''' A click on the tab strip while the details are open keeps pending edits marked changed, so the
    ''' next close still offers to save them.
    ''' </summary>
    <Fact>
    Public Sub TabStripClickOnDetailsKeepsEditsModified()
        Const flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Using frm As New ValsaNo.Trx_Compare_Tool
            Dim tabInfomation As TabControl = frm.Controls.Find("tabInfomation", True)(0)
            tabInfomation.SelectedIndex = 1
            Dim fldDirty As Reflection.FieldInfo = GetType(ValsaNo.Trx_Compare_Tool).GetField("mblnDirty", flags)
            fldDirty.SetValue(frm, FMergeBusiness.clsData.Modified.Dirty)

            GetType(ValsaNo.Trx_Compare_Tool).GetMethod("TabInfomation_Click", flags).Invoke(frm, New Object() {tabInfomation, EventArgs.Empty})

            Assert.Equal(FMergeBusiness.clsData.Modified.Dirty, CType(fldDirty.GetValue(frm), FMergeBusiness.clsData.Modified))
        End Using
    End Sub

    ''' <summary>
    ''' A Yes to the save prompt when closing the journal popup, with a save that is refused, keeps
    ''' the popup's edits marked changed instead of dropping them.
    ''' </summary>
    <Fact>
    Public Sub JournalCloseWithRefusedSaveKeepsEditsModified()
        Const flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Using New MessageBoxCloser(DialogResult.Yes)
            Using frm As New ValsaNo.Trx_Compare_Jr(New DataTable, 2, "1")
                Dim fldDirty As Reflection.FieldInfo = GetType(ValsaNo.Trx_Compare_Jr).GetField("mblnDirty", flags)
                fldDirty.SetValue(frm, FMergeBusiness.clsData.Modified.Dirty)

                GetType(ValsaNo.Trx_Compare_Jr).GetMethod("tlbBsForm_ToolBarbtnClose_Click", flags).Invoke(frm, Nothing)

                Assert.Equal(FMergeBusiness.clsData.Modified.Dirty, CType(fldDirty.GetValue(frm), FMergeBusiness.clsData.Modified))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A mapping line without a code is flagged on the code box, the field the user has to fill.
    ''' </summary>
    <Fact>
    Public Sub MappingWithoutCodeIsFlaggedOnTheCodeBox()
        Dim objError As New ErrorProvider
        Dim txtCode As New FMerge_TextBox
        Dim cboTBCode As New ComboBox

        Assert.False(New ValsaNo.clsTrxCompareMap().gf_Validate(objError, txtCode, cboTBCode, New DataTable))
        Assert.Equal("Please define the data.", objError.GetError(txtCode))
        Assert.Equal("", objError.GetError(cboTBCode))
    End Sub

End Class
