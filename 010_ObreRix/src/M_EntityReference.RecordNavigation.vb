Imports System.Windows.Forms
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsBusinessLogic
Imports FMergeBusiness


Partial Public Class M_EntityReference
    Inherits bsForm

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        'When the user clicks the Record down navigation arrow on the Navigational toolbar

        If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
            ' The save path runs only when the user answers Yes. If security or validation fails,
            ' no navigation happens and the user stays on the current record with its edits.
            With pclsMEntityReference
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, txtShortDescription, _
                                    sFinCode, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, _
                                    cboCustomerLocation, cboCustomerAssets, cboBusinessSegment, cboCurrency, _
                                    TabDetails) _
    Then
                        .gf_SaveRecord(sFinCode, IsDBStrNull(txtCode.Text), IsDBStrNull(txtDescription.Text), _
                                       IsDBStrNull(txtShortDescription.Text), dgvRegion, dgvCountry, dgvBusinessType, _
                                       cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, _
                                       cboCustomerAssets, cboBusinessSegment, cboCurrency, rbtnMovementRate, _
                                       rbtnYTDRate, Name)

                        .gf_IntializeForm(dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, _
                                          cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
                        .gf_ClearForm(Me)
                        ClearForm()
                        ' NavigateDown loads the next record and then resets the dirty flag.
                        ' Loading the text boxes raises DataTextChanged, so the reset has to come
                        ' after the load.
                        NavigateDown()
                    End If
                End If
            End With
        Else
            NavigateDown()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        'When the user clicks the Record up navigation arrow on the Navigational toolbar

        If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
            With pclsMEntityReference
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, txtShortDescription, _
                                    sFinCode, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, _
                                    cboCustomerLocation, cboCustomerAssets, cboBusinessSegment, cboCurrency, _
                                    TabDetails) _
    Then
                        .gf_SaveRecord(sFinCode, IsDBStrNull(txtCode.Text), IsDBStrNull(txtDescription.Text), _
                                       IsDBStrNull(txtShortDescription.Text), dgvRegion, dgvCountry, dgvBusinessType, _
                                       cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCustomerLocation, _
                                       cboCustomerAssets, cboBusinessSegment, cboCurrency, rbtnMovementRate, _
                                       rbtnYTDRate, Name)

                        .gf_IntializeForm(dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, _
                                          cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
                        .gf_ClearForm(Me)
                        ClearForm()
                        NavigateUp()
                    End If
                End If
            End With

        Else
            NavigateUp()

        End If
    End Sub

    Private Sub txtCommon_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDescription.KeyPress, txtShortDescription.KeyPress

        'The following is used for disallowing the input of punctuations in the Description, 'Short Description and Code fields.

        Dim ftxt As DrateTix.FMerge_TextBox

        Try
            ' Rejects the characters " : ? | \ / > < * { } %. Setting Handled suppresses only
            ' these keys; every other key reaches the box.
            If (Asc(e.KeyChar) = 34) Or (Asc(e.KeyChar) = 58) Or (Asc(e.KeyChar) = 63) Or (Asc(e.KeyChar) = 124) Or _
            (Asc(e.KeyChar) = 92) Or (Asc(e.KeyChar) = 47) Or (Asc(e.KeyChar) = 62) Or (Asc(e.KeyChar) = 60) Or _
            (Asc(e.KeyChar) = 42) Or (Asc(e.KeyChar) = 123) Or (Asc(e.KeyChar) = 125) Or (Asc(e.KeyChar) = 37) _
              Then
                e.Handled = True
            End If

            ' The cast comes after the punctuation check, so a failed cast still leaves those
            ' characters suppressed.
            ftxt = CType(sender, DrateTix.FMerge_TextBox)

            'The following is used for disallowing the input of space in 'Short Description only
            If ftxt.Name = "txtShortDescription" Then
                If Asc(e.KeyChar) = 32 Then
                    e.Handled = True
                End If
            End If

        Catch ex As Exception
            ' An exception here only ends the handler; the keystroke is accepted unless Handled
            ' was already set.
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Programmatic assignments also raise TextChanged, so loading a record marks it dirty. Callers
    ''' that load data reset mblnDirty afterwards.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, _
                                                                                             txtCode.TextChanged, _
                                                                                             txtShortDescription.TextChanged

        'The following is used so that any changed made toany field on the form will cause the 
        'dirty flag to be set to TRUE

        mblnDirty = Modified.Dirty

        'Clears the error provider control
        fMdiForm.ErrorProvider.Clear()

    End Sub

    Private Sub dropDown_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDefaultBusiness.SelectedIndexChanged, _
                                                                                                           cboDefaultCustAssets.SelectedIndexChanged, _
                                                                                                           cboDefaultCustLoc.SelectedIndexChanged, _
                                                                                                           cboBusinessSegment.SelectedIndexChanged, _
                                                                                                           cboCustomerAssets.SelectedIndexChanged, _
                                                                                                           cboCustomerLocation.SelectedIndexChanged

        'The following is used so that any changes made to aDropDownBox will cause the Dirty flag to be set to true
        If bIsTabSelectedIndexFour = False Then
            ' While bIsTabSelectedIndexFour is True, combo changes clear the error provider but
            ' leave the dirty flag alone.
            mblnDirty = Modified.Dirty
        End If

        'Clears the error provider control
        fMdiForm.ErrorProvider.Clear()

    End Sub

    Private Sub RetrieveFormData(ByVal sFinEntityMainCode As String)

        ' ** Purpose               : Retrieves Fin Entity Main data on the form.
        ' ** Function Parameters   : sFinEntityMainCode - Fin Entity Main Code
        '                            is used to retrieve all information that is 
        '                             displayed on the form.
        ' ** Function Returns      : None

        'When the user selects a record from the summary screen, all vouchers associated with that 
        'Fin Entity Main Code are retrieved.
        ClearForm()

        Dim ds As DataSet
        Dim result As DataRow
        Dim dtCountry As DataTable
        Dim i As Integer
        Dim j As Integer
        Dim dtRegion As DataTable
        Dim k As Integer
        Dim l As Integer
        Dim dtBusiness As DataTable
        Dim m As Integer
        Dim n As Integer
        Dim param As String = ""

        ds = pclsMEntityReference.gf_RetrieveRecord(sFinCode)

        ' When no row is found, the header fields stay cleared and param stays empty. The three
        ' grid queries below still run.
        If ds.Tables(0).Rows.Count > 0 Then


            With pclsMEntityReference
                .gf_IntializeForm(dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, _
                                  cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
            End With
            ' Only the first returned row is displayed.
            result = ds.Tables(0).Rows(0)
            'display the information
            param = IsDBStrNull(result("Fin_EntityReference_Code"))
            txtCode.Text = IsDBStrNull(result("Code"))
            txtDescription.Text = IsDBStrNull(result("Description"))
            txtShortDescription.Text = IsDBStrNull(result("Short_Description"))
            cboCurrency.ReturnID(IsDBStrNull(result("Fin_CurrencyCode")), "Fin_CurrencyCode")

            ' A null WeightedPLCompute is treated like False, selecting the movement rate; only
            ' True selects the YTD rate.
            If result("WeightedPLCompute") Is DBNull.Value Then
                rbtnMovementRate.Checked = True
                rbtnYTDRate.Checked = False
            Else
                If result("WeightedPLCompute") = False Then
                    rbtnMovementRate.Checked = True
                    rbtnYTDRate.Checked = False
                Else
                    rbtnMovementRate.Checked = False
                    rbtnYTDRate.Checked = True
                End If
            End If

            ' Each default combo shows index 0 when the stored level is null or 0 and index 1
            ' otherwise. The actual level is kept in the matching cur field; for example,
            ' CustomerLocation 3 gives index 1 and curDefaultCustLoc 3.
            If IsDBNumberNull(result("CustomerLocation")) = 0 Then
                Me.cboDefaultCustLoc.SelectedIndex = 0
                curDefaultCustLoc = 0
            Else
                Me.cboDefaultCustLoc.SelectedIndex = 1
                curDefaultCustLoc = result("CustomerLocation")
            End If

            If IsDBNumberNull(result("CustomerAssets")) = 0 Then
                Me.cboDefaultCustAssets.SelectedIndex = 0
                curDefaultCustAssets = 0
            Else
                Me.cboDefaultCustAssets.SelectedIndex = 1
                curDefaultCustAssets = result("CustomerAssets")
            End If


            If IsDBNumberNull(result("BusinessSegment")) = 0 Then
                Me.cboDefaultBusiness.SelectedIndex = 0
                curDefaultBusiness = 0
            Else
                Me.cboDefaultBusiness.SelectedIndex = 1
                curDefaultBusiness = result("BusinessSegment")
            End If
            ' Retrieve Data into a Dataset here


            pclsMEntityReference.gf_SegmentDataIntializeForm(sBusinessData, sCountryData, sRegionData, param)
        End If
        ' The DataSet is disposed before the variable is reused for the next query.
        ds.Dispose()

        ds = pclsMEntityReference.gf_RetrieveRecord("Case2", param, chkShowAllAsLoc, dgvCountry)
        ' Runs after the country query and before the ticking loop, so the Select cells are set on
        ' the grid as it stands after this call.
        SetDefaultDataGrid()
        dtCountry = ds.Tables(0)

        ' Ticks each grid row whose code matches a stored row. Exit For stops at the first match,
        ' so when the grid holds a code twice only the first row is ticked.
        For i = 0 To dtCountry.Rows.Count - 1
            For j = 0 To dgvCountry.RowCount - 1
                If dtCountry.Rows(i).Item("Fin_CountryCode") = _
                   dgvCountry.Rows(j).Cells("Fin_CountryCode").Value Then
                    dgvCountry.Rows(j).Cells("Select").Value = True
                    Exit For
                End If
            Next j

        Next i

        ' With no stored countries nothing is ticked, so the show-all box is checked and the grid
        ' is reloaded through RetrieveContryBusiness.
        If dtCountry.Rows.Count = 0 Then
            chkShowAllAsLoc.Checked = True
            pclsMEntityReference.RetrieveContryBusiness(chkShowAllAsLoc, "Case2", param, dgvCountry)
        Else
            chkShowAllAsLoc.Checked = False
        End If

        dtCountry = Nothing
        ds.Dispose()


        ds = pclsMEntityReference.gf_RetrieveRecord("Case3", sFinCode, chkShowAllCustLoc, dgvRegion)


        dtRegion = ds.Tables(0)


        For k = 0 To dtRegion.Rows.Count - 1
            For l = 0 To dgvRegion.RowCount - 1
                ' Region rows are matched on Fin_CountryCode as well.
                If dtRegion.Rows(k).Item("Fin_CountryCode") = _
                   dgvRegion.Rows(l).Cells("Fin_CountryCode").Value Then
                    dgvRegion.Rows(l).Cells("Select").Value = True
                    Exit For
                End If
            Next l

        Next k

        ' Same rule as countries: with no stored regions, show-all is checked and the grid is
        ' reloaded.
        If dtRegion.Rows.Count = 0 Then
            chkShowAllCustLoc.Checked = True
            pclsMEntityReference.RetrieveContryBusiness(chkShowAllCustLoc, "Case3", param, dgvRegion)
        Else
            chkShowAllCustLoc.Checked = False
        End If

        dtRegion = Nothing

        ds.Dispose()

        ds = pclsMEntityReference.gf_RetrieveRecord("Case4", sFinCode, chkShowAllBusi, dgvBusinessType)


        dtBusiness = ds.Tables(0)


        For m = 0 To dtBusiness.Rows.Count - 1
            For n = 0 To dgvBusinessType.RowCount - 1
                ' Business types are matched on Fin_IndustriesCode.
                If dtBusiness.Rows(m).Item("Fin_IndustriesCode") = _
                 dgvBusinessType.Rows(n).Cells("Fin_IndustriesCode").Value Then
                    dgvBusinessType.Rows(n).Cells("Select").Value = True
                    Exit For
                End If
            Next n
        Next m

        ' Same rule as countries: with no stored business types, show-all is checked and the grid
        ' is reloaded.
        If dtBusiness.Rows.Count = 0 Then
            chkShowAllBusi.Checked = True
            pclsMEntityReference.RetrieveContryBusiness(chkShowAllBusi, "Case4", param, dgvBusinessType)
        Else
            chkShowAllBusi.Checked = False
        End If

        dtBusiness = Nothing
    End Sub

    Private Sub ClearForm()

        ' ** Purpose               : This function clear the form of all records/resets the form
        ' ** Function Parameters   : 
        ' ** Function Returns      : None

        Dim intCount As Integer
        Dim intCount1 As Integer
        Dim intCount2 As Integer

        'Clear all contents of the form
        pclsMEntityReference.gf_ClearForm(Me)

        'Turn off the Select Checkbox in the Region DataGridView
        For intCount = 0 To dgvRegion.RowCount - 1

            ' Unticks every row but leaves the rows themselves in place.
            dgvRegion.Rows(intCount).Cells("Select").Value = False

        Next intCount

        'Turn off the Select Checkbox in the Country DataGridView
        For intCount1 = 0 To dgvCountry.RowCount - 1

            dgvCountry.Rows(intCount1).Cells("Select").Value = False

        Next intCount1

        'Turn off the Select Checkbox in the Business Type DataGridView
        For intCount2 = 0 To dgvBusinessType.RowCount - 1

            dgvBusinessType.Rows(intCount2).Cells("Select").Value = False

        Next intCount2

        'Clear Combo Box values and set their Default data level
        curDefaultCustLoc = 0
        curDefaultCustAssets = 0
        curDefaultBusiness = 0

        ' Movement rate is the default, the same as for a null WeightedPLCompute.
        rbtnMovementRate.Checked = True
        rbtnYTDRate.Checked = False
        txtCode.Focus()
        ' Always returns to the entity tab, whichever tab was open.
        Me.TabDetails.SelectTab("TabpEntity")

    End Sub

    Private Sub NavigateUp()
        'This procedure is called when the Up toolbar function occurs.
        'This procedure is meant to navigate within the records retrieved on
        'summary screen.
        'When the Up button is clicked on the toolbar, the record displayed 
        'will be the one that occurs in the grid higher the current one.

        Try

            ' On the first row nothing happens.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_EntityReference_Code").Value
                ' iCurRow moves only after the record has loaded. If loading throws, the Catch
                ' reports it and the row index stays where it was.
                RetrieveFormData(sFinCode)
                ' Reset after the load, because filling the text boxes set the flag to Dirty.
                mblnDirty = Modified.Unmodified
                iCurRow -= 1
                chkLockUnselectVisibility(True)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub NavigateDown()
        'This procedure is called when the Down toolbar function occurs.
        'This procedure is meant to navigate within the records retrieved on
        'summary screen.
        'When the Down button is clicked on the toolbar, the record displayed 
        'will be the one that occurs in the grid below the current one.
        Try
            ' On the last summary row nothing happens. With an empty summary, Count - 1 is -1 and
            ' the test is False.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_EntityReference_Code").Value
                RetrieveFormData(sFinCode)
                mblnDirty = Modified.Unmodified
                ' Same order as NavigateUp: load first, then reset the flag, then move the index.
                iCurRow += 1
                chkLockUnselectVisibility(True)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub tabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.SelectedIndexChanged
        'Handle the click event of the tab control
        If tabInfomation.SelectedIndex = 0 Then
            ' Selecting index 0 discards the current record: the code is blanked, the form is
            ' cleared, and the dirty and delete flags are reset without asking to save.
            sFinCode = ""
            With pclsMEntityReference
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
            End With
            Me.ClearForm()
            mblnDirty = Modified.Unmodified
            fMdiForm.ErrorProvider.Clear()
            iDeleteDirty = 0
        Else
            ' Switching to any other tab marks the form unmodified, so a later navigation does not
            ' prompt for changes made before the switch.
            mblnDirty = Modified.Unmodified
            'Focus to Organisation Code Text Box
            txtCode.Focus()
        End If

    End Sub

End Class
