' Runs the detail tabs of the entity reference form, which keeps three pick-lists of region,
' country and business type in grids with a "Select" checkbox column. The "Show all" checkboxes
' reload a grid through pclsMEntityReference and then re-tick the codes the server returns.
' Opening the fifth detail tab copies the ticked rows of each grid into a DataTable and binds it
' to a combo box, so those combos list only what is currently ticked. Leaving the details tab
' while the information tab has focus either saves or resets the whole form. The combos are
' enabled only when their matching default combo reads "Default".
#Region " Imports "

Option Explicit On

Imports System.Data
Imports DrateTix
Imports DrateTix.clsExtConst
Imports FMergeBusiness
Imports FMergeBusiness.clsData

#End Region

Partial Public Class M_EntityReference
    Inherits bsForm

#Region " Declaration "

#End Region

#Region " Event "

    ''' <summary>
    ''' When iClickTime is 1 nothing happens. If the user answers Yes to the close prompt, the
    ''' record is saved and a new one started; any other answer drops the current code, clears and
    ''' reinitialises every control, and discards the edits. Both paths finish by marking the form
    ''' clean and by unchecking and hiding the lock boxes.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If iClickTime = 1 Then Exit Sub
        If tabInfomation.Focused Then
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                sFinCode = ""
                pclsMEntityReference.gf_ClearForm(Me)
                Call pclsMEntityReference.gf_IntializeForm(dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
                ClearForm()
            End If
            mblnDirty = Modified.No
            Call chkLockUnselectVisibility(False)
        End If
    End Sub

    ''' <summary>
    ''' Makes the "Select" column editable and paints every row white in all three grids, for the
    ''' rows the grids hold at the time of the call.
    ''' </summary>
    Private Sub SetDefaultDataGrid()
        Dim iCnt As Integer
        For iCnt = 0 To dgvCountry.RowCount - 1
            dgvCountry.Rows(iCnt).Cells("Select").ReadOnly = False
            dgvCountry.Rows(iCnt).DefaultCellStyle.BackColor = Color.White
        Next
        For iCnt = 0 To dgvRegion.RowCount - 1
            dgvRegion.Rows(iCnt).Cells("Select").ReadOnly = False
            dgvRegion.Rows(iCnt).DefaultCellStyle.BackColor = Color.White
        Next
        For iCnt = 0 To dgvBusinessType.RowCount - 1
            dgvBusinessType.Rows(iCnt).Cells("Select").ReadOnly = False
            dgvBusinessType.Rows(iCnt).DefaultCellStyle.BackColor = Color.White
        Next
    End Sub


    ''' <summary>
    ''' SelectedIndex is zero-based, so the combos are rebuilt only when the fifth tab is shown.
    ''' </summary>
    Private Sub TabDetails_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabDetails.SelectedIndexChanged
        If TabDetails.SelectedIndex = 4 Then
            CreateDataTable()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the three combo sources from whatever is ticked in the grids at this moment.
    ''' bIsTabSelectedIndexFour stays True for the whole rebuild and goes back to False at the end.
    ''' </summary>
    Private Sub CreateDataTable()

        fMdiForm.ErrorProvider.Clear()
        bIsTabSelectedIndexFour = True

        dtcustLoc.Rows.Clear()
        dtCustAsset.Rows.Clear()
        dtBusiness.Rows.Clear()

        ' The columns are cleared as well as the rows because the same column names are added
        ' again below, and DataTable rejects a duplicate column name.
        dtcustLoc.Columns.Clear()
        dtCustAsset.Columns.Clear()
        dtBusiness.Columns.Clear()

        'For Customer Location
        dtcustLoc.Columns.Add("FinCountryCode", Type.GetType("System.String"))
        dtcustLoc.Columns.Add("Desc", Type.GetType("System.String"))

        dgvRegion.Refresh()
        If dgvRegion.Rows.Count > 0 Then
            For i As Integer = 0 To dgvRegion.Rows.Count - 1
                If dgvRegion.Rows(i).Cells("Select").Value = True Then
                    Dim drcustLoc As DataRow = dtcustLoc.NewRow
                    drcustLoc.Item("FinCountryCode") = dgvRegion.Rows(i).Cells("Fin_CountryCode").Value
                    drcustLoc.Item("Desc") = dgvRegion.Rows(i).Cells("Description").Value
                    dtcustLoc.Rows.Add(drcustLoc)
                End If
            Next
        End If

        With cboCustomerLocation
            .DropDownStyle = ComboBoxStyle.DropDownList
            .DataSource = dtcustLoc
            .DisplayMember = "Desc"
            .ValueMember = "FinCountryCode"
            If dtcustLoc.Rows.Count > 0 Then
                ' A non-zero stored default picks the item with that value. Zero picks the first
                ' item, because SelectedIndex is then set to 0. With no ticked rows, no selection
                ' is set at all.
                If curDefaultCustLoc <> 0 Then
                    .SelectedValue = curDefaultCustLoc
                Else
                    .SelectedIndex = curDefaultCustLoc
                End If
            End If
        End With

        'For Customer Assets
        dtCustAsset.Columns.Add("CountryCode", Type.GetType("System.String"))
        dtCustAsset.Columns.Add("DescCountry", Type.GetType("System.String"))

        ' The same steps as for customer location, fed from the country grid.
        dgvCountry.Refresh()
        If dgvCountry.Rows.Count > 0 Then
            For i As Integer = 0 To dgvCountry.Rows.Count - 1
                If dgvCountry.Rows(i).Cells("Select").Value = True Then
                    Dim drCustAsset As DataRow = dtCustAsset.NewRow
                    drCustAsset.Item("CountryCode") = dgvCountry.Rows(i).Cells("Fin_CountryCode").Value
                    drCustAsset.Item("DescCountry") = dgvCountry.Rows(i).Cells("Description").Value
                    dtCustAsset.Rows.Add(drCustAsset)
                End If

            Next
        End If

        With cboCustomerAssets
            .DropDownStyle = ComboBoxStyle.DropDownList
            .DataSource = dtCustAsset
            .DisplayMember = "DescCountry"
            .ValueMember = "CountryCode"
            If dtCustAsset.Rows.Count > 0 Then
                ' If curDefaultCustAssets is 0, SelectedIndex = 0 selects the first ticked
                ' country.
                If curDefaultCustAssets <> 0 Then
                    .SelectedValue = curDefaultCustAssets
                Else
                    .SelectedIndex = curDefaultCustAssets
                End If
            End If
        End With


        'For Business Segment
        dtBusiness.Columns.Add("BusinessCode", Type.GetType("System.String"))
        dtBusiness.Columns.Add("DescBusiness", Type.GetType("System.String"))

        ' The business list uses the industries code column instead of the country code.
        dgvBusinessType.Refresh()
        If dgvBusinessType.Rows.Count > 0 Then
            For i As Integer = 0 To dgvBusinessType.Rows.Count - 1
                If dgvBusinessType.Rows(i).Cells("Select").Value = True Then
                    Dim drBusiness As DataRow = dtBusiness.NewRow
                    drBusiness.Item("BusinessCode") = dgvBusinessType.Rows(i).Cells("Fin_IndustriesCode").Value
                    drBusiness.Item("DescBusiness") = dgvBusinessType.Rows(i).Cells("Description").Value
                    dtBusiness.Rows.Add(drBusiness)
                End If
            Next
        End If

        With cboBusinessSegment
            .DropDownStyle = ComboBoxStyle.DropDownList
            .DataSource = dtBusiness
            .DisplayMember = "DescBusiness"
            .ValueMember = "BusinessCode"
            If dtBusiness.Rows.Count > 0 Then
                If curDefaultBusiness <> 0 Then
                    .SelectedValue = curDefaultBusiness
                Else
                    .SelectedIndex = curDefaultBusiness
                End If
            End If
        End With

        ' The flag is cleared only here, after all three bindings have finished.
        bIsTabSelectedIndexFour = False

    End Sub

    ''' <summary>
    ''' The customer location combo can be used only when this combo's text is exactly "Default";
    ''' any other text, including an empty one, disables it.
    ''' </summary>
    Private Sub cboDefaultCustLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefaultCustLoc.TextChanged
        If cboDefaultCustLoc.Text = "Default" Then
            cboCustomerLocation.Enabled = True
        Else
            cboCustomerLocation.Enabled = False
        End If
    End Sub

    Private Sub cboDefaultCustAssets_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefaultCustAssets.TextChanged
        If cboDefaultCustAssets.Text = "Default" Then
            cboCustomerAssets.Enabled = True
        Else
            cboCustomerAssets.Enabled = False
        End If
    End Sub

    Private Sub cboDefaultBusiness_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefaultBusiness.TextChanged
        If cboDefaultBusiness.Text = "Default" Then
            cboBusinessSegment.Enabled = True
        Else
            cboBusinessSegment.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A single handler serves all three "Show all" checkboxes and decides which grid to reload by
    ''' comparing the sender. Each grid is hidden while it is reloaded and re-ticked, then shown
    ''' again. bSegmentChanged is reset once any branch has run.
    ''' </summary>
    Private Sub chkShowAllCustLoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAllBusi.Click, chkShowAllCustLoc.Click, chkShowAllAsLoc.Click

        Try
            Dim sType As String

            If sender.Equals(chkShowAllCustLoc) Then
                dgvRegion.Visible = False
                sType = "CustLoc"
                pf_RetrieveDetails(sType)
                dgvRegion.Visible = True
            ElseIf sender.Equals(chkShowAllAsLoc) Then
                dgvCountry.Visible = False
                sType = "AsLoc"
                pf_RetrieveDetails(sType)
                dgvCountry.Visible = True
            ElseIf sender.Equals(chkShowAllBusi) Then
                dgvBusinessType.Visible = False
                sType = "Busi"
                pf_RetrieveDetails(sType)
                dgvBusinessType.Visible = True
            End If

            bSegmentChanged = False

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The sType value selects the query case and grid: "CustLoc" uses Case3 with dgvRegion,
    ''' "AsLoc" uses Case2 with dgvCountry, and "Busi" uses Case4 with dgvBusinessType. Any other
    ''' value does nothing and still returns True. The function returns False only after an
    ''' exception, whose message it shows itself.
    ''' </summary>
    Private Function pf_RetrieveDetails(ByRef sType As String) As Boolean
        Dim oDs As DataSet
        Dim i As Integer, j As Integer

        Try
            If sType = "CustLoc" Then
                oDs = pclsMEntityReference.gf_RetrieveRecord("Case3", sFinCode, chkShowAllCustLoc, dgvRegion)
                With oDs.Tables(0)
                    ' For each returned code, the grid is scanned and the first row with the same
                    ' code is ticked; Exit For stops the scan there. If a grid held the same code
                    ' twice, only the first row would be ticked. A returned code with no matching
                    ' row ticks nothing.
                    For i = 0 To .Rows.Count - 1
                        For j = 0 To dgvRegion.RowCount - 1
                            If .Rows(i)("Fin_CountryCode") = dgvRegion.Rows(j).Cells("Fin_CountryCode").Value Then
                                dgvRegion.Rows(j).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End With
            ElseIf sType = "AsLoc" Then
                oDs = pclsMEntityReference.gf_RetrieveRecord("Case2", sFinCode, chkShowAllAsLoc, dgvCountry)
                With oDs.Tables(0)
                    For i = 0 To .Rows.Count - 1
                        For j = 0 To dgvCountry.RowCount - 1
                            If .Rows(i)("Fin_CountryCode") = dgvCountry.Rows(j).Cells("Fin_CountryCode").Value Then
                                dgvCountry.Rows(j).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End With
            ElseIf sType = "Busi" Then
                oDs = pclsMEntityReference.gf_RetrieveRecord("Case4", sFinCode, chkShowAllBusi, dgvBusinessType)
                With oDs.Tables(0)
                    For i = 0 To .Rows.Count - 1
                        For j = 0 To dgvBusinessType.RowCount - 1
                            ' Business rows are matched on Fin_IndustriesCode rather than
                            ' Fin_CountryCode.
                            If .Rows(i)("Fin_IndustriesCode") = dgvBusinessType.Rows(j).Cells("Fin_IndustriesCode").Value Then
                                dgvBusinessType.Rows(j).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End With
            End If
            Return True

        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changing any of the three lock checkboxes resets bSegmentChanged.
    ''' </summary>
    Private Sub chkLockUnselect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLockUnselectBusi.CheckedChanged, chkLockUnselectLoc.CheckedChanged, chkLockUnselectAsLoc.CheckedChanged
        bSegmentChanged = False
    End Sub
    ''' <summary>
    ''' The three lock boxes share one value for both checked and visible. Passing False unchecks
    ''' and hides them all, which is what the details tab's Leave handler does.
    ''' </summary>
    Private Sub chkLockUnselectVisibility(ByRef bchkLockVisibility As Boolean)
        chkLockUnselectBusi.Checked = bchkLockVisibility
        chkLockUnselectLoc.Checked = bchkLockVisibility
        chkLockUnselectAsLoc.Checked = bchkLockVisibility
        chkLockUnselectBusi.Visible = bchkLockVisibility
        chkLockUnselectLoc.Visible = bchkLockVisibility
        chkLockUnselectAsLoc.Visible = bchkLockVisibility
    End Sub
#End Region

End Class
