' Drives the tab behaviour of an entity maintenance form. Choosing the first information tab, or
' moving focus from the details page back to the tab strip, empties the loaded entity key and
' resets the controls. Opening the fifth detail tab copies the ticked rows of the region, country
' and business-type grids into three DataTables, which feed the default-selection combo boxes.
' pf_RetrieveDetails ticks grid rows that match records stored for the entity. State shared across
' these handlers includes sFinEntityMainCode, mblnDirty, bSegmentChanged and the three DataTables,
' which CreateDataTable rebuilds on each call.
Imports FMergeBusiness

Partial Public Class M_Entity
    Inherits DrateTix.bsForm


    ''' <summary>
    ''' Only index 0 clears the entity key and reinitialises the controls. The currency default, the
    ''' clean flag and the focus on txtEntityID are applied on every tab change.
    ''' </summary>
    Private Sub tabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.SelectedIndexChanged

        If tabInfomation.SelectedIndex = 0 Then

            ' Emptying the key means later calls that take sFinEntityMainCode, such as the lookups
            ' in pf_RetrieveDetails, are no longer given the previously loaded entity.
            sFinEntityMainCode = ""
            pclsEntity.gf_ClearForm(Me)

            pclsEntity.gf_IntializeForm(Me.dgvSummary, Me.cbogroup, Me.cboEntityType, Me.cboInvestingCompanyName, Me.dgvRegion, Me.dgvCountry, Me.dgvBusinessType, Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, Me.txtShortName, Me.txtGroupShortName, Me.cboCurrency, Me.cboAssoSOPF, Me.cboSOPLAsso)
            ClearForm()
            fMdiForm.ErrorProvider.Clear()
        End If
        pclsEntity.DefaultCurrency(Me.cboCurrency)
        ' Set after the clearing and defaulting steps, so a handler that marked the form dirty
        ' while they ran, such as chkDefaualtSegmentJEAsso_CheckedChanged, does not leave it
        ' marked.
        mblnDirty = clsData.Modified.No
        txtEntityID.Focus()

    End Sub

    ''' <summary>
    ''' Does nothing when ClickTime is 1, or when focus has gone anywhere other than the tab strip
    ''' itself.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        If ClickTime = 1 Then Exit Sub

        If tabInfomation.Focused Then
            ' gf_CloseForm is given the dirty flag. Only a Yes result saves. Any other result
            ' discards the entry with the same reset used for tab 0.
            Dim lResult As DialogResult = clsData.gf_CloseForm(mblnDirty)

            If lResult = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()

            Else
                sFinEntityMainCode = ""
                pclsEntity.gf_ClearForm(Me)
                pclsEntity.gf_IntializeForm(Me.dgvSummary, Me.cbogroup, Me.cboEntityType, Me.cboInvestingCompanyName, Me.dgvRegion, Me.dgvCountry, Me.dgvBusinessType, Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, Me.txtShortName, Me.txtGroupShortName, Me.cboCurrency, Me.cboAssoSOPF, Me.cboSOPLAsso)
                ClearForm()
                mblnDirty = clsData.Modified.No

            End If
            ' Runs after either branch, so all three lock checkboxes end up unchecked and hidden.
            chkLockUnselectVisibility(False)
        End If

    End Sub

    ''' <summary>
    ''' Makes the Select cell editable and the row background white for every row in the three
    ''' grids. A grid with no rows is skipped because its loop never runs.
    ''' </summary>
    Private Sub SetDefaultDataGrid()

        For i As Integer = 0 To Me.dgvCountry.RowCount - 1
            Me.dgvCountry.Rows(i).Cells("Select").ReadOnly = False
            Me.dgvCountry.Rows(i).DefaultCellStyle.BackColor = Color.White
        Next
        For i As Integer = 0 To Me.dgvRegion.RowCount - 1
            Me.dgvRegion.Rows(i).Cells("Select").ReadOnly = False
            Me.dgvRegion.Rows(i).DefaultCellStyle.BackColor = Color.White
        Next
        For i As Integer = 0 To Me.dgvBusinessType.RowCount - 1
            Me.dgvBusinessType.Rows(i).Cells("Select").ReadOnly = False
            Me.dgvBusinessType.Rows(i).DefaultCellStyle.BackColor = Color.White
        Next

    End Sub


    Private Sub TabDetails_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabDetails.SelectedIndexChanged

        ' Index 4 is the fifth tab. The combos are rebuilt each time it is opened, so they always
        ' reflect the grid ticks of that moment.
        If Me.TabDetails.SelectedIndex = 4 Then

            CreateDataTable()

        End If

    End Sub
    ''' <summary>
    ''' Each of the three grids goes through the same steps: empty its table, re-add two string
    ''' columns, copy the code and Description of each ticked row, then bind the table to its combo
    ''' as a drop-down list.
    ''' </summary>
    Private Sub CreateDataTable()

        fMdiForm.ErrorProvider.Clear()

        bIsTabSelectedIndexFour = True

        dtcustLoc.Rows.Clear()
        dtCustAsset.Rows.Clear()
        dtBusiness.Rows.Clear()

        ' The columns must be removed before they are re-added. Otherwise a second visit to the
        ' tab would add a column name that already exists, which DataTable rejects with an
        ' exception.
        dtcustLoc.Columns.Clear()
        dtCustAsset.Columns.Clear()
        dtBusiness.Columns.Clear()

        dtcustLoc.Columns.Add("FinCountryCode", GetType(String))
        dtcustLoc.Columns.Add("Desc", GetType(String))

        Me.dgvRegion.Refresh()

        If Me.dgvRegion.Rows.Count > 0 Then

            For i As Integer = 0 To Me.dgvRegion.Rows.Count - 1

                ' A Select cell whose value is Nothing compares as False, so that row is left out
                ' of the combo.
                If Me.dgvRegion.Rows(i).Cells("Select").Value = True Then

                    Dim drCustLoc As DataRow = dtcustLoc.NewRow()
                    drCustLoc("FinCountryCode") = Me.dgvRegion.Rows(i).Cells("Fin_CountryCode").Value
                    drCustLoc("Desc") = Me.dgvRegion.Rows(i).Cells("Description").Value()
                    dtcustLoc.Rows.Add(drCustLoc)

                End If

            Next

        End If

        With Me.cboCustomerLocation

            .DropDownStyle = ComboBoxStyle.DropDownList

            .DataSource = dtcustLoc

            .DisplayMember = "Desc"
            .ValueMember = "FinCountryCode"

            ' A selection is made only when at least one row is ticked. A non-zero stored default
            ' is applied as the selected value. Zero becomes SelectedIndex 0, so with three ticked
            ' regions and a default of 0 the first ticked region is shown.
            If dtcustLoc.Rows.Count > 0 Then

                If curDefaultCustLoc <> 0 Then
                    .SelectedValue = curDefaultCustLoc
                Else
                    .SelectedIndex = curDefaultCustLoc
                End If

            End If

        End With

        ' Same steps for asset countries, taken from dgvCountry, with curDefaultCustAssets as the
        ' default.
        dtCustAsset.Columns.Add("CountryCode", GetType(String))
        dtCustAsset.Columns.Add("DescCountry", GetType(String))
        Me.dgvCountry.Refresh()


        If Me.dgvCountry.Rows.Count > 0 Then

            For i As Integer = 0 To Me.dgvCountry.Rows.Count - 1

                If Me.dgvCountry.Rows(i).Cells("Select").Value = True Then

                    Dim drCustAsset As DataRow = dtCustAsset.NewRow()
                    drCustAsset("CountryCode") = Me.dgvCountry.Rows(i).Cells("Fin_CountryCode").Value
                    drCustAsset("DescCountry") = Me.dgvCountry.Rows(i).Cells("Description").Value
                    dtCustAsset.Rows.Add(drCustAsset)

                End If

            Next

        End If

        With Me.cboCustomerAssets

            .DropDownStyle = ComboBoxStyle.DropDownList
            .DataSource = dtCustAsset
            .DisplayMember = "DescCountry"
            .ValueMember = "CountryCode"

            If dtCustAsset.Rows.Count > 0 Then

                If curDefaultCustAssets <> 0 Then
                    .SelectedValue = curDefaultCustAssets
                Else
                    .SelectedIndex = curDefaultCustAssets
                End If

            End If

        End With


        ' Same steps for business types, taken from dgvBusinessType and keyed on the
        ' Fin_IndustriesCode cell, with curDefaultBusiness as the default.
        dtBusiness.Columns.Add("BusinessCode", GetType(String))
        dtBusiness.Columns.Add("DescBusiness", GetType(String))
        Me.dgvBusinessType.Refresh()


        If Me.dgvBusinessType.Rows.Count > 0 Then

            For i As Integer = 0 To Me.dgvBusinessType.Rows.Count - 1

                If Me.dgvBusinessType.Rows(i).Cells("Select").Value = True Then

                    Dim drBusiness As DataRow = dtBusiness.NewRow()
                    drBusiness("BusinessCode") = Me.dgvBusinessType.Rows(i).Cells("Fin_IndustriesCode").Value
                    drBusiness("DescBusiness") = Me.dgvBusinessType.Rows(i).Cells("Description").Value
                    dtBusiness.Rows.Add(drBusiness)

                End If

            Next

        End If

        With Me.cboBusinessSegment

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

        bIsTabSelectedIndexFour = False

    End Sub
    ''' <summary>
    ''' The location combo is enabled only while the default box reads exactly "Default". Any other
    ''' text, including an empty one, disables it.
    ''' </summary>
    Private Sub cboDefaultCustLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDefaultCustLoc.TextChanged

        If Me.cboDefaultCustLoc.Text = "Default" Then
            Me.cboCustomerLocation.Enabled = True

        Else
            Me.cboCustomerLocation.Enabled = False
        End If

    End Sub

    Private Sub cboDefaultCustAssets_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDefaultCustAssets.TextChanged

        If Me.cboDefaultCustAssets.Text = "Default" Then
            Me.cboCustomerAssets.Enabled = True

        Else
            Me.cboCustomerAssets.Enabled = False
        End If


    End Sub
    Private Sub cboDefaultBusiness_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDefaultBusiness.TextChanged

        If Me.cboDefaultBusiness.Text = "Default" Then

            Me.cboBusinessSegment.Enabled = True
        Else
            Me.cboBusinessSegment.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' One handler serves the three show-all checkboxes. The sender picks both the grid and the
    ''' type key passed to pf_RetrieveDetails. bSegmentChanged is cleared after any of them, and
    ''' exceptions are discarded.
    ''' </summary>
    Private Sub chkShowAllCustLoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAllCustLoc.Click, chkShowAllAsLoc.Click, chkShowAllBusi.Click
        Try
            If sender.Equals(Me.chkShowAllCustLoc) Then
                ' The grid is hidden while it is refilled and ticked. pf_RetrieveDetails catches
                ' its own exceptions, so the grid is shown again even when the retrieval fails.
                Me.dgvRegion.Visible = False
                pf_RetrieveDetails("CustLoc")
                Me.dgvRegion.Visible = True

            ElseIf sender.Equals(Me.chkShowAllAsLoc) Then
                Me.dgvCountry.Visible = False
                pf_RetrieveDetails("AsLoc")
                Me.dgvCountry.Visible = True

            ElseIf sender.Equals(Me.chkShowAllBusi) Then
                Me.dgvBusinessType.Visible = False
                pf_RetrieveDetails("Busi")
                Me.dgvBusinessType.Visible = True

            End If

            bSegmentChanged = False

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Calls gf_RetrieveRecord with the entity key, a case string for the type, the checkbox and
    ''' the grid, then ticks each grid row whose code matches a returned row. With 3 returned codes
    ''' and 10 grid rows this makes at most 30 comparisons. Any error is shown in a message box and
    ''' goes no further.
    ''' </summary>
    Private Function pf_RetrieveDetails(ByRef sType As String) As Boolean
        Try

            If sType = "CustLoc" Then
                'Get information from Customer Location based on the Entity Id selected & mark it inside dgvRegion
                Dim objDataSet As DataSet = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case3", sFinEntityMainCode, True, Me.chkShowAllCustLoc, Me.dgvRegion, "")

                Dim dtLocation As DataTable = objDataSet.Tables(0)

                For i = 0 To dtLocation.Rows.Count - 1
                    For j = 0 To Me.dgvRegion.RowCount - 1
                        If dtLocation.Rows(i).Item("Fin_CountryCode") = Me.dgvRegion.Rows(j).Cells("Fin_CountryCode").Value Then
                            Me.dgvRegion.Rows(j).Cells("Select").Value = True
                            ' Only the first matching grid row is ticked for each returned code.
                            ' Ticks are only ever set here, so rows that are already ticked stay
                            ' ticked.
                            Exit For
                        End If
                    Next j
                Next i
                dtLocation = Nothing

            ElseIf sType = "AsLoc" Then
                ' Asset locations use "Case2" against dgvCountry and match on Fin_CountryCode.
                Dim objDataSet As DataSet = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case2", sFinEntityMainCode, True, Me.chkShowAllAsLoc, Me.dgvCountry, "")
                Dim dtCustAsst As DataTable = objDataSet.Tables(0)
                For i = 0 To dtCustAsst.Rows.Count - 1
                    For j = 0 To Me.dgvCountry.RowCount - 1
                        If dtCustAsst.Rows(i).Item("Fin_CountryCode") = Me.dgvCountry.Rows(j).Cells("Fin_CountryCode").Value Then
                            Me.dgvCountry.Rows(j).Cells("Select").Value = True
                            Exit For
                        End If
                    Next j
                Next i
                dtCustAsst = Nothing


            ElseIf sType = "Busi" Then
                ' Business types use "Case4" and match on Fin_IndustriesCode.
                Dim objDataSet As DataSet = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case4", sFinEntityMainCode, True, Me.chkShowAllBusi, Me.dgvBusinessType, "")
                Dim dtBusi As DataTable = objDataSet.Tables(0)
                For i = 0 To dtBusi.Rows.Count - 1
                    For j = 0 To Me.dgvBusinessType.RowCount - 1
                        If dtBusi.Rows(i).Item("Fin_IndustriesCode") = Me.dgvBusinessType.Rows(j).Cells("Fin_IndustriesCode").Value Then
                            Me.dgvBusinessType.Rows(j).Cells("Select").Value = True
                            Exit For
                        End If
                    Next j
                Next i
                dtBusi = Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Leaving either the associate cost box or the exchange rate box passes both boxes and the
    ''' total box to the gf_RetrieveRecord overload. e.Cancel is never set, so focus can always move
    ''' on.
    ''' </summary>
    Private Sub InvestmentCost_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAssociateCost.Validating, txtExchangeRate.Validating

        pclsEntity.gf_RetrieveRecord(Me.txtAssociateCost, Me.txtExchangeRate, Me.txtTotalInvestmentCost)

    End Sub

    ''' <summary>
    ''' A change to any of the three lock checkboxes clears bSegmentChanged.
    ''' </summary>
    Private Sub chkLockUnselect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLockUnselectBusi.CheckedChanged, chkLockUnselectLoc.CheckedChanged, chkLockUnselectAsLoc.CheckedChanged
        bSegmentChanged = False
    End Sub
    ''' <summary>
    ''' Checked and Visible always take the same value, so False unchecks and hides all three boxes,
    ''' and True ticks and shows them. The ByRef argument is only read.
    ''' </summary>
    Private Sub chkLockUnselectVisibility(ByRef bchkLockVisibility As Boolean)

        Me.chkLockUnselectBusi.Checked = bchkLockVisibility
        Me.chkLockUnselectLoc.Checked = bchkLockVisibility
        Me.chkLockUnselectAsLoc.Checked = bchkLockVisibility

        Me.chkLockUnselectBusi.Visible = bchkLockVisibility
        Me.chkLockUnselectLoc.Visible = bchkLockVisibility
        Me.chkLockUnselectAsLoc.Visible = bchkLockVisibility
    End Sub

    ''' <summary>
    ''' Lets only digits and Backspace into the entity ID box. For example, with "12345" and "34"
    ''' selected, Backspace leaves "125" with the caret at position 2.
    ''' </summary>
    Private Sub txtEntityID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEntityID.KeyPress

        With txtEntityID

            Try
                ' With a selection, Backspace removes the selected text here, leaves the caret where
                ' the selection began and is marked handled. Without one it is passed on to the box.
                If e.KeyChar = Chr(8) AndAlso .SelectionLength > 0 Then
                    Dim selStart As Integer = .SelectionStart
                    .Text = .Text.Remove(.SelectionStart, .SelectionLength)
                    .SelectionStart = selStart
                    e.Handled = True
                End If

                ' Every other non-digit is suppressed. This includes control characters such as
                ' Ctrl+C and Ctrl+V, which arrive as characters 3 and 22.
                If e.KeyChar <> Chr(8) Then
                    If Not Char.IsDigit(e.KeyChar) Then
                        e.Handled = True
                    End If
                End If

            Catch ex As Exception

            End Try

        End With

    End Sub

    ''' <summary>
    ''' Any change marks the form dirty and clears the error markers. Unchecking disables both
    ''' associate segment combos and passes each the same fixed ReturnID arguments, so they are
    ''' treated alike every time the box is cleared.
    ''' </summary>
    Private Sub chkDefaualtSegmentJEAsso_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaualtSegmentJEAsso.CheckedChanged
        mblnDirty = clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()

        If chkDefaualtSegmentJEAsso.Checked = True Then

            Me.cboAssoSOPF.Enabled = True
            Me.cboSOPLAsso.Enabled = True
        Else
            Me.cboAssoSOPF.Enabled = False
            Me.cboSOPLAsso.Enabled = False
            Me.cboAssoSOPF.ReturnID("1", "ParameterID")
            Me.cboSOPLAsso.ReturnID("1", "ParameterID")
        End If
    End Sub
End Class
