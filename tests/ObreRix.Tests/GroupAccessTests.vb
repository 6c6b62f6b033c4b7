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

    ''' <summary>
    ''' Clearing select-all leaves a granted read-only tool granted; the setup it needs, lower in the
    ''' grid, is ticked again in the grid: Save and Delete for a tool's Process, View for a tool's View.
    ''' </summary>
    <Fact>
    Public Sub SelectAllCleared_TicksSetupOfGrantedToolAgain()
        Dim frm As New M_GroupAccess
        Dim pcls As clsGroupAccess = CType(GetType(M_GroupAccess).GetField("pclsGroupAccess", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), clsGroupAccess)
        pcls.gf_IntializeDataTable()

        With frm.dgSubMenu
            .AllowUserToAddRows = False
            .Columns.Add("UserPrivilege_DetailCode", "Code")
            For Each sCol As String In New String() {"GA_View", "GA_Save", "GA_Process", "GA_Delete"}
                .Columns.Add(New DataGridViewCheckBoxColumn With {.Name = sCol})
            Next
            For Each sCode As String In New String() {"ImpExpDataExtTool", "DataExtractExpSetup", "CFSimulation", "CashFlowTrans"}
                pcls.dtblGroupAccess.Rows.Add("1", sCode, False, False, False, False)
                .Rows.Add(sCode, False, False, False, False)
            Next
            frm.ChkSelectAll.Checked = True
            .Rows(0).Cells("GA_Process").ReadOnly = True
            .Rows(2).Cells("GA_View").ReadOnly = True
            frm.ChkSelectAll.Checked = False

            Assert.True(CBool(.Rows(1).Cells("GA_Save").Value))
            Assert.True(CBool(.Rows(1).Cells("GA_Delete").Value))
            Assert.True(CBool(.Rows(3).Cells("GA_View").Value))
        End With
        frm.Dispose()
    End Sub

End Class
