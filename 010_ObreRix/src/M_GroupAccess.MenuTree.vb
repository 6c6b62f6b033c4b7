' Fills a tree view with a two-level privilege menu read from the database, and handles tab
' changes and tree selections on the group access form. Selecting the first tab resets the group,
' grids, check boxes and dirty flags. It then rebuilds the tree through AddTreeNodes, which
' queries the main entries and calls AddSecTreeNodes for each one to add its sub entries. Choosing
' a tree node clears the select-all boxes, then either loads form data for that node or hides the
' dependency area for six section names.
#Region " Imports Statements "

Imports FMerge
Imports FMergeBusiness.clsGlobal
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsString
Imports FMergeBusiness.clsConnection

#End Region

Partial Public Class M_GroupAccess
    Inherits bsForm

#Region " Global Variable "

#End Region

#Region " Controls "

#End Region

#Region " Tab Events "

    Private Sub tabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.SelectedIndexChanged

        ' Only index 0 triggers the full reset; switching to any other tab leaves the current
        ' state untouched.
        If tabInfomation.SelectedIndex = 0 Then
            sGroupID = ""
            pclsGroupAccess.gf_IntializeForm(Me.dgvSummary, Me.cboGroup)
            pclsGroupAccess.gf_IntializeDataTableData(Me.cboGroup.SelectedValue)
            Me.dgSubMenu.Columns.Clear()
            Call pf_DependencyInVisible()
            ' blnIsFormLoad is true only while pf_ClearCheckBox runs and is lowered right after,
            ' the same pairing used in TV_AfterSelect.
            blnIsFormLoad = True
            pf_ClearCheckBox()
            blnIsFormLoad = False
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.dtNoChange : iDeleteDirty = RecordStatus.dtStatusNoChange
            AddTreeNodes()

            Me.cboGroup.Focus()
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        ' When iClickTime is 1 the leave is ignored entirely, so no save prompt appears.
        If iClickTime = 1 Then
            Exit Sub
        End If
        If tabInfomation.Focused = True Then
            ' A Yes answer saves through the save-and-new toolbar routine. Either way the dirty
            ' flags are reset afterwards, so answering No drops the pending changes.
            If gf_CloseForm(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            End If
            mblnDirty = clsData.Modified.dtNoChange : iDeleteDirty = RecordStatus.dtStatusNoChange
        End If
    End Sub

#End Region

#Region " Security Privilege Tree "

    Private Sub AddTreeNodes()

        Dim strSQL As String
        Dim dts As DataSet
        Dim tv_node As System.Windows.Forms.TreeNode
        Dim i As Integer


        '<-- Controls Initialization -->
        strSQL = "SELECT * FROM Sys_UserPrivilege_Main WITH (NOLOCK) ORDER BY SortSeq"

        ' Clearing first keeps repeated rebuilds from duplicating nodes.
        TV.Nodes.Clear()
        TV.Size = New System.Drawing.Size(574, 521)
        TV.ShowLines = False

        '<-- Binding Data -->
        dts = gf_ExecuteDataset(strSQL)
        With dts
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1

                            ' The main code becomes the node's key (its Name), which
                            ' TV_AfterSelect later compares and passes on.
                            tv_node = TV.Nodes.Add(.Rows(i).Item("UserPrivilege_MainCode"), .Rows(i).Item("Description"))
                            AddSecTreeNodes(.Rows(i).Item("UserPrivilege_MainCode"), tv_node)
                            ' TV is added to lvReports once per main row, so an empty result never
                            ' attaches it here.
                            Me.lvReports.Controls.Add(TV)

                        Next
                    End If

                End With
            End If
        End With
        ' Removing before adding keeps exactly one AfterSelect handler attached however often the
        ' tree is rebuilt, so one selection does not load data twice.
        RemoveHandler TV.AfterSelect, AddressOf TV_AfterSelect
        AddHandler TV.AfterSelect, AddressOf TV_AfterSelect
    End Sub

    Private Sub AddSecTreeNodes(ByRef sParent As String, ByRef Menu As System.Windows.Forms.TreeNode)
        Dim strSQL As String
        Dim dts As DataSet
        Dim i As Integer

        ' Single quotes in the parent code are doubled before embedding, so a code such as O'Neil
        ' stays one string literal. Sub rows are matched through the main table's key rather than
        ' by the code directly.
        strSQL = "SELECT * FROM Sys_UserPrivilege_Sub WITH (NOLOCK) WHERE Fin_UserPrivilege_Main_Code IN (SELECT Fin_UserPrivilege_Main_Code FROM Sys_UserPrivilege_Main WITH (NOLOCK) " & _
                 "                                      WHERE UserPrivilege_MainCode = '" & Replace(sParent, "'", "''") & "') ORDER BY SortSeq"

        dts = gf_ExecuteDataset(strSQL)
        With dts
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            ' SecGroup ends up holding the last child added for this parent.
                            Me.SecGroup = Menu.Nodes.Add(.Rows(i).Item("UserPrivilege_SubCode"), .Rows(i).Item("Description"))
                        Next
                    End If
                End With
            End If
        End With
    End Sub

    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Dim n As System.Windows.Forms.TreeNode = CType(sender, System.Windows.Forms.TreeView).SelectedNode
        blnIsFormLoad = True
        pf_ClearCheckBox()
        blnIsFormLoad = False
        ' These six names are treated as section headers. Any other node, including every sub
        ' entry, loads data for the selected group and node name.
        If n.Name <> "Setup" And n.Name <> "GrpAcqDisp" And n.Name <> "Transaction" And n.Name <> "Budget" And n.Name <> "Report" And n.Name <> "BizIntel" Then
            RetrieveFormData(Me.cboGroup.SelectedValue, n.Name)
        Else
            Me.dgSubMenu.Columns.Clear()
            Call pf_DependencyInVisible()
        End If
    End Sub

    Private Sub pf_DependencyInVisible()
        Me.dgDependency.Columns.Clear()
        lblRemark.Visible = False
        lblDependency.Visible = False
        dgDependency.Visible = False
    End Sub

    Private Sub pf_ClearCheckBox()
        Me.ChkSelectAll.Checked = False
        Me.chkSelectAllView.Checked = False
    End Sub

#End Region

End Class
