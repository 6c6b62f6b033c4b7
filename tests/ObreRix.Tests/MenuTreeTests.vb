Imports ObreRix

Public Class MenuTreeTests

    ''' <summary>
    ''' A menu row without a layout or icon name still gets its node, and the rows after it on the
    ''' same level are loaded too.
    ''' </summary>
    <Fact>
    Public Sub ModuleTree_RowWithNullLayoutAndIcon_LoadsEverySibling()
        Dim dtMenu As New DataTable
        For Each strColumn As String In New String() {"Code", "Description", "Parent", "Layout", "IconName", "AssemblyName", "LayoutExtra"}
            dtMenu.Columns.Add(strColumn)
        Next
        dtMenu.Columns.Add("Form", GetType(Boolean))
        dtMenu.Columns.Add("SortSeq", GetType(Integer))
        dtMenu.Rows.Add("A", "First", "Top", DBNull.Value, DBNull.Value, DBNull.Value, "", True, 1)
        dtMenu.Rows.Add("B", "Second", "Top", "-", "Setup", DBNull.Value, "", True, 2)
        Dim dsMenu As New DataSet
        dsMenu.Tables.Add(dtMenu)

        Dim pclsMain As New clsMain
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(clsMain).GetField("lMenuDataSet", flags).SetValue(pclsMain, dsMenu)
        Dim objTreeview As New TreeView With {.ImageList = New ImageList}
        GetType(clsMain).GetMethod("pf_LoadModuleTree", flags).Invoke(pclsMain, New Object() {objTreeview, Nothing, "Top"})

        Assert.Equal(New String() {"A", "B"}, objTreeview.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray())
    End Sub

End Class
