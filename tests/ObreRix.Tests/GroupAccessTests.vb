Imports ObreRix
Imports FMergeBusiness

' Screens of one process share the windowing system: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class GroupAccessTests

    ''' <summary>
    ''' A right ticked in the sub-menu grid goes into the group's access table, which is what
    ''' Save writes; while the form fills the grid itself (blnIsFormLoad), nothing is copied.
    ''' </summary>
    <Fact>
    Public Sub SubMenuTick_IsCopiedIntoGroupAccessTable()
        Dim frm As New M_GroupAccess
        Dim pcls As clsGroupAccess = CType(GetType(M_GroupAccess).GetField("pclsGroupAccess", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), clsGroupAccess)
        pcls.gf_IntializeDataTable()
        pcls.dtblGroupAccess.Rows.Add("1", "COAMapping", False, False, False, False)

        With frm.dgSubMenu
            .AllowUserToAddRows = False
            .Columns.Add("UserPrivilege_DetailCode", "Code")
            .Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "GA_Save"})
            .Rows.Add("COAMapping", False)

            .Rows(0).Cells("GA_Save").Value = True
            Assert.True(CBool(pcls.dtblGroupAccess.Rows(0)("GA_Save")))

            GetType(M_GroupAccess).GetField("blnIsFormLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, True)
            .Rows(0).Cells("GA_Save").Value = False
            Assert.True(CBool(pcls.dtblGroupAccess.Rows(0)("GA_Save")))
        End With
        frm.Dispose()
    End Sub

End Class
