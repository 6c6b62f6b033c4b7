' Drives backward navigation and input checks for an entity setup wizard whose pages are group
' boxes on one form. All back buttons and Cancel go through one handler. It hides every page via
' WizardInvisible, then docks and shows the previous page, so one page fills the form at a time.
' CreateDataTable turns the ticked rows of the region, country and business type grids into small
' tables bound to three combo boxes, restoring any stored default. Key press handlers filter
' characters in name and ID boxes, and edits in the listed fields clear the error provider.
Imports System.ComponentModel
Imports DrateTix
Imports FmergeControl
Imports FMergeBusiness
Imports MelbeTor


Partial Public Class W_SetupEntity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The late-bound sender.name picks the page to show. Steps run back through Default, Country,
    ''' Region, Business Type, Direct/Indirect, Percentage, Period, Entity Type, then Group, Entity
    ''' Info and Welcome. Each case hides all pages first, then docks the target to fill the form on
    ''' a white background. A new button needs both a Handles entry and a Case with its exact name.
    ''' </summary>
    Private Sub WizardBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackDefault.Click, btnBackCountry.Click, btnBackRegion.Click, btnDirectBack.Click, btnCancel.Click, btnBackPercentage.Click, btnBackPeriod.Click, btnBackEntityType.Click, btnBackGroup.Click, btnBackIsGroup.Click, btnBackEntityInfo.Click, btnBackBusinessType.Click
        Select Case sender.name
            Case "btnCancel"
                ' Cancel closes the form without changing any page.
                Me.Close()
            Case "btnBackEntityInfo"
                WizardInvisible()
                With grpWelcome
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            Case "btnBackGroup"
                WizardInvisible()
                With grpEntityInfo
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            Case "btnBackIsGroup"
                WizardInvisible()
                With grpEntityGroup
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            Case "btnBackEntityType"
                WizardInvisible()
                ' Entity Type has two possible predecessors: with rbtnYes ticked the back step
                ' returns to the is-group page, otherwise it goes to the group page.
                If rbtnYes.Checked = True Then
                    With grpEntityIsGroup
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.White
                    End With
                Else
                    With grpEntityGroup
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.White
                    End With
                End If
            Case "btnBackPeriod"
                WizardInvisible()
                With grpEntityType
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            Case "btnBackPercentage"
                WizardInvisible()
                With grpEntityPeriod
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            ' These button names do not follow the page pattern: btnDirectBack opens the
            ' percentage page and btnBackBusinessType opens the direct/indirect page.
            Case "btnDirectBack"
                WizardInvisible()
                With grpEntityPercentage
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            Case "btnBackBusinessType"
                WizardInvisible()
                With grpDirectIndirect
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            Case "btnBackRegion"
                WizardInvisible()
                With grpBusinessType
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            Case "btnBackCountry"
                WizardInvisible()
                With grpRegion
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            Case "btnBackDefault"
                WizardInvisible()
                With grpCountry
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Hides every page of the wizard; the caller then shows the one page it moves to.
    ''' </summary>
    Private Sub WizardInvisible()
        grpWelcome.Visible = False
        grpEntityInfo.Visible = False
        grpEntityGroup.Visible = False
        grpEntityIsGroup.Visible = False
        grpEntityType.Visible = False
        grpEntityPercentage.Visible = False
        grpEntityPeriod.Visible = False
        grpBusinessType.Visible = False
        grpRegion.Visible = False
        grpCountry.Visible = False
        ' grpPeriod, grpProgress and grpFinished are hidden too, though no back case here shows
        ' them again.
        grpPeriod.Visible = False
        grpDirectIndirect.Visible = False
        grpProgress.Visible = False
        grpFinished.Visible = False
    End Sub

    ''' <summary>
    ''' Rebuilds three lookup tables from the user's grid ticks and binds them to the customer
    ''' location, customer asset and business segment combo boxes. It can run more than once because
    ''' rows and then columns are cleared first. Re-adding a column that still exists would throw a
    ''' duplicate name error. For example, with region grid rows 0 and 2 ticked, dtcustLoc gets two
    ''' rows and cboCustomerLocation lists those two descriptions.
    ''' </summary>
    Private Sub CreateDataTable()

        ErrorProvider.Clear()

        dtcustLoc.Rows.Clear()
        dtCustAsset.Rows.Clear()
        dtBusiness.Rows.Clear()

        dtcustLoc.Columns.Clear()
        dtCustAsset.Columns.Clear()
        dtBusiness.Columns.Clear()

        dtcustLoc.Columns.Add("FinCountryCode", GetType(System.String))
        dtcustLoc.Columns.Add("Desc", GetType(System.String))

        dgvRegion.Refresh()

        ' Only rows whose Select cell equals True are copied; unticked rows are skipped, so no
        ' ticks gives an empty table.
        If dgvRegion.Rows.Count > 0 Then
            Dim r As Integer
            Dim nrow As DataRow
            For r = 0 To dgvRegion.Rows.Count - 1
                If dgvRegion.Rows(r).Cells("Select").Value = True Then
                    nrow = dtcustLoc.NewRow()
                    ' The code comes from the grid's Fin_CountryCode column and the label from
                    ' Description; these names must match the grid's columns or the cell lookup
                    ' fails.
                    nrow("FinCountryCode") = dgvRegion.Rows(r).Cells("Fin_CountryCode").Value
                    nrow("Desc") = dgvRegion.Rows(r).Cells("Description").Value
                    dtcustLoc.Rows.Add(nrow)
                End If
            Next
        End If

        With cboCustomerLocation
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' DataSource, DisplayMember and ValueMember are all set before the default is chosen,
            ' because choosing by SelectedValue matches against ValueMember.
            .DataSource = dtcustLoc
            .DisplayMember = "Desc"
            .ValueMember = "FinCountryCode"


            If dtcustLoc.Rows.Count > 0 Then


                ' A default is applied only when the table has rows; a stored default code selects
                ' the matching row by value.
                If curDefaultCustLoc <> Nothing Then
                    .SelectedValue = curDefaultCustLoc
                Else
                    .SelectedIndex = curDefaultCustLoc

                End If
            End If

        End With

        ' Customer asset countries come from the country grid, read through the same Select,
        ' Fin_CountryCode and Description columns as the region grid.
        dtCustAsset.Columns.Add("CountryCode", GetType(System.String))
        dtCustAsset.Columns.Add("DescCountry", GetType(System.String))

        dgvCountry.Refresh()

        If dgvCountry.Rows.Count > 0 Then
            Dim r As Integer
            Dim nrow As DataRow
            For r = 0 To dgvCountry.Rows.Count - 1
                If dgvCountry.Rows(r).Cells("Select").Value = True Then
                    nrow = dtCustAsset.NewRow()
                    nrow("CountryCode") = dgvCountry.Rows(r).Cells("Fin_CountryCode").Value
                    nrow("DescCountry") = dgvCountry.Rows(r).Cells("Description").Value
                    dtCustAsset.Rows.Add(nrow)
                End If
            Next
        End If

        With cboCustomerAssets
            .DropDownStyle = ComboBoxStyle.DropDownList
            .DataSource = dtCustAsset
            .DisplayMember = "DescCountry"
            .ValueMember = "CountryCode"


            If dtCustAsset.Rows.Count > 0 Then

                If curDefaultCustAssets <> Nothing Then
                    .SelectedValue = curDefaultCustAssets
                Else
                    .SelectedIndex = curDefaultCustAssets

                End If
            End If

        End With

        dtBusiness.Columns.Add("BusinessCode", GetType(System.String))
        dtBusiness.Columns.Add("DescBusiness", GetType(System.String))

        dgvBusinessType.Refresh()

        If dgvBusinessType.Rows.Count > 0 Then
            Dim r As Integer
            Dim nrow As DataRow
            For r = 0 To dgvBusinessType.Rows.Count - 1
                If dgvBusinessType.Rows(r).Cells("Select").Value = True Then
                    nrow = dtBusiness.NewRow()
                    ' Business segments take their value from the grid's Fin_IndustriesCode column
                    ' instead of a country code.
                    nrow("BusinessCode") = dgvBusinessType.Rows(r).Cells("Fin_IndustriesCode").Value
                    nrow("DescBusiness") = dgvBusinessType.Rows(r).Cells("Description").Value
                    dtBusiness.Rows.Add(nrow)
                End If
            Next
        End If

        With cboBusinessSegment
            .DropDownStyle = ComboBoxStyle.DropDownList
            .DataSource = dtBusiness
            .DisplayMember = "DescBusiness"
            .ValueMember = "BusinessCode"


            If dtBusiness.Rows.Count > 0 Then

                If curDefaultBusiness <> Nothing Then
                    .SelectedValue = curDefaultBusiness
                Else
                    .SelectedIndex = curDefaultBusiness

                End If
            End If

        End With


    End Sub

    Private Sub txtCommon_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtName.KeyPress, txtShortName.KeyPress, txtGroupShortName.KeyPress, txtGroupName.KeyPress
        Try
            ' Blocks double quote, colon, question mark, pipe, backslash, slash, angle brackets,
            ' asterisk, braces and percent in all four name boxes. Marking the key as handled
            ' makes the text box ignore it. All other keys, including backspace, pass through.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Or Asc(e.KeyChar) = 123 Or Asc(e.KeyChar) = 125 Or Asc(e.KeyChar) = 37 Then
                e.Handled = True
            End If

            ' Short names also reject space (code 32), so typing "AB C" yields "ABC".
            Select Case DirectCast(sender, FMerge_TextBox).Name
                Case "txtShortName", "txtGroupShortName"
                    If Asc(e.KeyChar) = 32 Then
                        e.Handled = True
                    End If
            End Select

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged, txtShortName.TextChanged, txtGroupName.TextChanged, txtGroupShortName.TextChanged, txtNoofShare.TextChanged, txtTotalShare.TextChanged, txtEntityAssociateCost.TextChanged, txtIntermediateHolding.TextChanged, txtUltimateHolding.TextChanged, txtImmediateHolding.TextChanged, cboDefaultBusiness.TextChanged, cboDefaultCustAssets.TextChanged, cboDefaultCustLoc.TextChanged

        ' Any edit in these text and combo boxes clears every error mark on the form, not only the
        ' mark for the edited field.
        ErrorProvider.Clear()
    End Sub

    Private Sub InvestmentCost_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEntityAssociateCost.Validating

        ' Runs when focus leaves the cost box and hands the cost, exchange rate and total
        ' investment boxes to the entity object; e.Cancel is never set, so focus always moves on.
        pclsEntity.gf_RetrieveRecord(txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost)

    End Sub

    Private Sub txtEntityID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEntityID.KeyPress
        With txtEntityID
            Try


                ' Backspace over a selection is done by hand: the selected text is removed and the
                ' caret is put back at the selection start. For example, 12345 with 23 selected
                ' becomes 145 with the caret at position 1.
                If e.KeyChar = ChrW(Keys.Back) AndAlso .SelectionLength > 0 Then
                    Dim selStart As Integer = .SelectionStart
                    .Text = .Text.Remove(.SelectionStart, .SelectionLength)
                    .SelectionStart = selStart
                    e.Handled = True
                End If

                ' Every other key must be a digit by Char.IsDigit; letters, signs and spaces are
                ' dropped as they are typed.
                If e.KeyChar <> ChrW(Keys.Back) Then
                    If Not Char.IsDigit(e.KeyChar) Then
                        e.Handled = True
                    End If
                End If
            Catch ex As Exception

            End Try
        End With
    End Sub

End Class
