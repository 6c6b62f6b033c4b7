' Loads one entity record into this form, and resets the form between records. RetrieveFormData
' first calls ClearForm, then asks pclsEntity.gf_RetrieveRecord for a series of case strings: the
' main row, share totals, investing companies, and the stored country, region and business
' selections, which it ticks in the grids. NavigateUp and NavigateDown take the key from column 0
' of the neighbouring dgvSummary row and load it. iCurRow moves only after the load succeeds. On
' failure, ReloadCurrentRecord shows the error and loads the record at the unchanged iCurRow
' again. The methods share iCurRow, sFinEntityMainCode, mblnDirty and the curDefault fields.
Imports FMergeBusiness.clsEntity
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsJournalEntry
Imports FMergeBusiness.clsTrialBalance
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Partial Public Class M_Entity
    Inherits bsForm
    ''' <summary>
    ''' iFinEntityCode stays 0 when the Case1 query returns no row, and the later Case5, Case2,
    ''' Case3 and Case4 queries are then called with 0. ClearForm must run first so that ticks,
    ''' defaults and locked controls from the previous record do not carry over.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinEntityMainCode As String)
        Dim curSharePurchases As Decimal
        Dim curPurchasesPercentage As Decimal
        ' These stay 0 unless the second gf_RetrieveRecord overload below sets them through its
        ' arguments.
        Dim curTotalInvestmentCost As Double
        'Clear fields before displaying record
        ClearForm()

        Dim dsSummary As DataSet = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case1", 0, sIsGroup, chkShowAllCustLoc, dgvCountry, "")
        Dim iFinEntityCode As Integer
        If dsSummary.Tables(0).Rows.Count > 0 Then
            ' Fills the lookup grids and combos before the field assignments below, which then
            ' pick items in these combos through ReturnID and Text.
            pclsEntity.gf_IntializeForm(dgvSummary, cbogroup, cboEntityType, cboInvestingCompanyName, _
            dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, _
            cboDefaultBusiness, txtShortName, txtGroupShortName, cboCurrency, cboAssoSOPF, cboSOPLAsso)

            pclsEntity.gf_IntializeForm(cboEntityType)

            With dsSummary.Tables(0)
                iFinEntityCode = IsDBStrNull(.Rows(0)("Fin_Entity_Main_Code"))
                txtName.Text = IsDBStrNull(.Rows(0)("Description"))
                txtShortName.Text = IsDBStrNull(.Rows(0)("Short_Description"))
                cbogroup.Text = cbogroup.ReturnID(IsDBStrNull(.Rows(0)("Imediate_Holding_Company_Code")), "Fin_Entity_Main_Code")
                txtGroupName.Text = IsDBStrNull(.Rows(0)("Description1"))
                txtGroupShortName.Text = IsDBStrNull(.Rows(0)("Short_Description1"))
                chkIsGroup.Checked = CBool(IsDBStrNull(.Rows(0)("IsGroup")))
                cboCurrency.ReturnID(.Rows(0)("Fin_CurrencyCode"), "Fin_CurrencyCode")
                cboEntityType.Text = cboEntityType.ReturnID(.Rows(0)("EntityTypeCode"), "EntityTypeCode")
                txtParvalue.Text = clsExtend.gf_NumBoxFormatNumber(IsDBStrNull(.Rows(0)("ParValue")))
                ' An empty value is treated as unchecked, because CBool on an empty string raises
                ' an exception.
                If IsDBStrNull(.Rows(0)("ShowDetail")) = "" Then   'check ShowDetail
                    chkShowDetail.Checked = False
                Else
                    chkShowDetail.Checked = CBool(IsDBStrNull(.Rows(0)("ShowDetail")))
                End If

                'Weighted Rate Computation option
                If .Rows(0)("WeightedPLCompute") Is DBNull.Value = True Then
                    rbtnMovementRate.Checked = True
                    rbtnYTDRate.Checked = False
                ElseIf .Rows(0)("WeightedPLCompute") = False Then
                    rbtnMovementRate.Checked = True
                    rbtnYTDRate.Checked = False
                Else
                    rbtnMovementRate.Checked = False
                    rbtnYTDRate.Checked = True
                End If


                ' A zero or null default gives index 0 and a stored default of 0. Any other value
                ' gives index 1 and keeps the raw value: CustomerLocation 7 sets SelectedIndex 1
                ' and curDefaultCustLoc 7. The two blocks that follow apply the same rule to
                ' assets and business segment.
                If IsDBNumberNull(.Rows(0)("CustomerLocation")) = 0 Then
                    cboDefaultCustLoc.SelectedIndex = 0
                    curDefaultCustLoc = 0
                Else
                    cboDefaultCustLoc.SelectedIndex = 1
                    curDefaultCustLoc = .Rows(0)("CustomerLocation")
                End If
                If IsDBNumberNull(.Rows(0)("CustomerAssets")) = 0 Then
                    cboDefaultCustAssets.SelectedIndex = 0
                    curDefaultCustAssets = 0
                Else
                    cboDefaultCustAssets.SelectedIndex = 1
                    curDefaultCustAssets = .Rows(0)("CustomerAssets")
                End If
                If IsDBNumberNull(.Rows(0)("BusinessSegment")) = 0 Then
                    cboDefaultBusiness.SelectedIndex = 0
                    curDefaultBusiness = 0
                Else
                    cboDefaultBusiness.SelectedIndex = 1
                    curDefaultBusiness = .Rows(0)("BusinessSegment")
                End If

                dtpStart.Text = IsDBStrNull(.Rows(0)("TrxDate"))
                ' PrevDate keeps the transaction date as it was loaded, separately from the picker
                ' the user can edit.
                PrevDate = CStr(IsDBStrNull(.Rows(0)("TrxDate")))
                EntityHistoryCode = CInt(IsDBNumberNull(.Rows(0)("EntityHistoryCode")))
                txtImmediateHolding.Text = CStr(IsDBNumberNull(.Rows(0)("ImmediateHolding")))
                txtIntermediateHolding.Text = CStr(IsDBNumberNull(.Rows(0)("IntermediateHolding")))
                txtUltimateHolding.Text = CStr(IsDBNumberNull(.Rows(0)("UltimateHolding")))
                txtEntityID.Text = IsDBStrNull(.Rows(0)("EntityFrontCode"))


                ' The checkbox state decides whether the two segment combos are editable. Their
                ' values are loaded whether or not they are enabled.
                chkDefaualtSegmentJEAsso.Checked = CBool(.Rows(0)("DefaultSegmentJEAsso"))
                If chkDefaualtSegmentJEAsso.Checked = True Then
                    cboAssoSOPF.Enabled = True
                    cboSOPLAsso.Enabled = True
                Else
                    cboAssoSOPF.Enabled = False
                    cboSOPLAsso.Enabled = False
                End If
                cboAssoSOPF.ReturnID(.Rows(0)("AssoSegmentSOFP"), "ParameterID")
                cboSOPLAsso.ReturnID(.Rows(0)("AssoSegmentSOPL"), "ParameterID")
                txtCompRegNo.Text = IsDBStrNull(.Rows(0)("CompRegNo"))
                dtpActualAcqDate.Value = .Rows(0)("ActualAcqDate")
            End With

            ' Runs only when the main row exists, with the entity code read from that row.
            pclsEntity.gf_SegmentDataIntializeForm(sBusinessData, sCountryData, sRegionData, iFinEntityCode)
        Else
            ' No main row: the name and group fields are blanked and both dates are set to today.
            txtName.Text = ""

            cbogroup.Text = ""
            cboInvestingCompanyName.Text = ""
            txtGroupName.Text = ""
            chkIsGroup.Checked = False
            txtNoofShare.Text = ""
            dtpStart.Text = CStr(Today)
            dtpActualAcqDate.Text = CStr(Today)
        End If

        ' The three totals from this call are shown below. FormatNumber converts True to -1 (the
        ' locale's default number of decimals) and False to 0 (no decimals).
        pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, curSharePurchases, curPurchasesPercentage, curTotalInvestmentCost)

        txtNoofShare.Text = FormatNumber(curSharePurchases, True)
        txtAssociateCost.Text = FormatNumber(curPurchasesPercentage, True)
        'no decimal point
        txtTotalInvestmentCost.Text = FormatNumber(curTotalInvestmentCost, False)
        txtExchangeRate.Text = ""
        dsSummary.Dispose()

        'cal total share issued
        dsSummary = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case6", 0, sIsGroup, chkShowAllCustLoc, dgvCountry, "")
        If dsSummary.Tables(0).Rows.Count > 0 Then
            With dsSummary.Tables(0)
                txtTotalShare.Text = FormatNumber(CDbl(.Rows(0)("TotalShareIssued")), True)
            End With
        Else
            txtTotalShare.Text = ""
        End If


        ' These controls stay locked while a record is shown. ClearForm enables them again before
        ' the next load.
        cbogroup.Enabled = False
        cboEntityType.Enabled = False

        txtTotalShare.Enabled = False
        txtNoofShare.Enabled = False
        txtAssociateCost.Enabled = False
        txtExchangeRate.Enabled = False

        dtpStart.Enabled = False
        dsSummary.Dispose()

        'entity(investing company) 
        dsSummary = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case5", iFinEntityCode, True, chkShowAllCustLoc, dgvCountry, "")
        dgvInvestingCompanyName.DataSource = dsSummary.Tables(0)
        dgvInvestingCompanyName.Columns("Investing_Company").Visible = False
        dgvInvestingCompanyName.Columns("Description").HeaderText = "Investing Company"
        dsSummary.Dispose()

        ' SetDefaultDataGrid runs before the ticking loop below, so the ticks are applied to the
        ' grid it prepares.
        dsSummary = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case2", iFinEntityCode, True, chkShowAllAsLoc, dgvCountry, "")
        SetDefaultDataGrid()
        With dsSummary.Tables(0)
            Dim iCount As Integer
            Dim iDGVCount As Integer
            ' For each stored row, the inner loop ticks the first grid row with an equal country
            ' code. Exit For leaves only the inner loop, so the next stored row searches the grid
            ' again from the top.
            For iCount = 0 To .Rows.Count - 1
                For iDGVCount = 0 To dgvCountry.RowCount - 1
                    If .Rows(iCount)("Fin_CountryCode") = dgvCountry.Rows(iDGVCount).Cells("Fin_CountryCode").Value Then
                        dgvCountry.Rows(iDGVCount).Cells("Select").Value = True
                        Exit For
                    End If
                Next
            Next

            ' With no stored selection, the show-all box is checked and RetrieveContryBusiness
            ' refills the grid for that state. Otherwise the box is cleared.
            If .Rows.Count = 0 Then
                chkShowAllAsLoc.Checked = True
                pclsEntity.RetrieveContryBusiness(chkShowAllAsLoc, "Case2", iFinEntityCode, dgvCountry)
            Else
                chkShowAllAsLoc.Checked = False
            End If

        End With

        dsSummary.Dispose()

        ' Region selections are matched on Fin_CountryCode as well, and drive chkShowAllCustLoc.
        dsSummary = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case3", iFinEntityCode, True, chkShowAllCustLoc, dgvRegion, "")
        With dsSummary.Tables(0)
            Dim iCount As Integer
            Dim iDGVCount As Integer
            For iCount = 0 To .Rows.Count - 1
                For iDGVCount = 0 To dgvRegion.RowCount - 1
                    If .Rows(iCount)("Fin_CountryCode") = dgvRegion.Rows(iDGVCount).Cells("Fin_CountryCode").Value Then
                        dgvRegion.Rows(iDGVCount).Cells("Select").Value = True
                        Exit For
                    End If
                Next
            Next

            If .Rows.Count = 0 Then
                chkShowAllCustLoc.Checked = True
                pclsEntity.RetrieveContryBusiness(chkShowAllCustLoc, "Case3", iFinEntityCode, dgvRegion)
            Else
                chkShowAllCustLoc.Checked = False
            End If
        End With
        dsSummary.Dispose()

        ' Business types are matched on Fin_IndustriesCode instead of a country code.
        dsSummary = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case4", iFinEntityCode, True, chkShowAllBusi, dgvBusinessType, "")
        With dsSummary.Tables(0)
            Dim iCount As Integer
            Dim iDGVCount As Integer
            For iCount = 0 To .Rows.Count - 1
                For iDGVCount = 0 To dgvBusinessType.RowCount - 1
                    If .Rows(iCount)("Fin_IndustriesCode") = dgvBusinessType.Rows(iDGVCount).Cells("Fin_IndustriesCode").Value Then
                        dgvBusinessType.Rows(iDGVCount).Cells("Select").Value = True
                        Exit For
                    End If
                Next
            Next

            If .Rows.Count = 0 Then
                chkShowAllBusi.Checked = True
                pclsEntity.RetrieveContryBusiness(chkShowAllBusi, "Case4", iFinEntityCode, dgvBusinessType)
            Else
                chkShowAllBusi.Checked = False
            End If
        End With
        dsSummary.Dispose()

        ' If the Case8 query returns any row, the group flag is locked; with no rows it can be
        ' edited.
        dsSummary = pclsEntity.gf_RetrieveRecord(sFinEntityMainCode, "Case8", 0, sIsGroup, chkShowAllCustLoc, dgvCountry, "")
        If dsSummary.Tables(0).Rows.Count > 0 Then
            chkIsGroup.Enabled = False
        Else
            chkIsGroup.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Both checkboxes route here, but only chkIsGroup is examined. RetrieveFormData sets
    ''' chkIsGroup after writing the group names, so a change to unchecked at that point blanks the
    ''' names it just loaded.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged, chkShowDetail.CheckedChanged
        If chkIsGroup.Checked = True Then
            txtGroupName.Enabled = True
            txtGroupShortName.Enabled = True
        Else
            txtGroupName.Enabled = False
            txtGroupName.Text = ""
            txtGroupShortName.Enabled = False
            txtGroupShortName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Resets the form for a new or freshly loaded record. It clears every Select tick in the three
    ''' grids, re-enables the controls RetrieveFormData locks, zeroes the numeric boxes and
    ''' curDefault fields, and resets the dates through pclsJournal. It also disables the segment
    ''' combos set to ParameterID 1, loads the next entity ID, and returns to the entity tab.
    ''' </summary>
    Private Sub ClearForm()
        Dim iCount1 As Integer
        Dim iCount2 As Integer
        Dim iCount3 As Integer
        Dim sEntityID As String
        pclsEntity.gf_ClearForm(Me)

        For iCount1 = 0 To dgvRegion.RowCount - 1
            dgvRegion.Rows(iCount1).Cells("Select").Value = False
        Next

        For iCount2 = 0 To dgvCountry.RowCount - 1
            dgvCountry.Rows(iCount2).Cells("Select").Value = False
        Next

        For iCount3 = 0 To dgvBusinessType.RowCount - 1
            dgvBusinessType.Rows(iCount3).Cells("Select").Value = False
        Next

        cbogroup.Enabled = True
        cboEntityType.Enabled = True

        txtTotalShare.Enabled = True
        txtNoofShare.Enabled = True
        txtAssociateCost.Enabled = True
        txtExchangeRate.Enabled = True

        txtTotalShare.Text = CStr(0)
        txtParvalue.Text = "0.00"
        txtNoofShare.Text = CStr(0)
        txtImmediateHolding.Text = CStr(0)
        txtIntermediateHolding.Text = CStr(0)
        txtUltimateHolding.Text = CStr(0)

        ' The date picker is reset before it is re-enabled. The acquisition date picker gets the
        ' same reset call.
        pclsJournal.gf_RetrieveRecord(dtpStart)

        dtpStart.Enabled = True
        pclsJournal.gf_RetrieveRecord(dtpActualAcqDate)

        chkIsGroup.Enabled = True

        curDefaultCustLoc = 0
        curDefaultCustAssets = 0
        curDefaultBusiness = 0

        txtAssociateCost.Text = CStr(0)
        txtExchangeRate.Text = CStr(0)
        txtTotalInvestmentCost.Text = CStr(0)
        chkShowDetail.Checked = False

        'Reset WeightedPLCompute Radio Buttons
        rbtnMovementRate.Checked = True
        rbtnYTDRate.Checked = False

        chkDefaualtSegmentJEAsso.Checked = False
        cboAssoSOPF.Enabled = False
        ' Each combo gets its selection while disabled, so the stored value is already in place if
        ' the segment checkbox is later ticked.
        cboAssoSOPF.ReturnID("1", "ParameterID")
        cboSOPLAsso.Enabled = False
        cboSOPLAsso.ReturnID("1", "ParameterID")
        'load entity id
        sEntityID = ""
        ' sEntityID is passed in empty and read back afterwards, then shown and focused as the
        ' first field.
        pclsEntity.gf_RetrieveEntityBackEndCode(sEntityID)
        txtEntityID.Text = sEntityID
        txtEntityID.Focus()
        TabDetails.SelectTab("TabpEntity")
    End Sub

    ''' <summary>
    ''' Shows the load error, then loads the record at iCurRow again so the form matches the position.
    ''' </summary>
    Private Sub ReloadCurrentRecord(ByVal ex As Exception)
        MsgBox(ex.Message)
        ' An out-of-range position, such as -1 on an empty summary grid, skips the reload after
        ' the message.
        If iCurRow < 0 OrElse iCurRow >= dgvSummary.dgvData.Rows.Count Then Exit Sub
        Try
            sFinEntityMainCode = dgvSummary.dgvData.Rows(iCurRow).Cells(0).Value
            RetrieveFormData(sFinEntityMainCode)
            mblnDirty = False
        Catch reloadEx As Exception
            MsgBox(reloadEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the previous summary row, using the key in column 0. iCurRow and mblnDirty change only
    ''' after RetrieveFormData returns. Any exception is reported and the record at the current
    ''' position is loaded again.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            ' At the first row (iCurRow 0) nothing happens and no error is shown.
            If iCurRow > 0 Then
                sFinEntityMainCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData(sFinEntityMainCode)
                mblnDirty = False
                iCurRow -= 1
                chkLockUnselectVisibility(True)
            End If
        Catch ex As Exception
            ReloadCurrentRecord(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the next summary row, using the key in column 0. With 5 rows and iCurRow 4, the test 4
    ''' &lt; 4 fails, so the last row stays put. iCurRow and mblnDirty change only after the load
    ''' succeeds, and any exception goes to ReloadCurrentRecord.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinEntityMainCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData(sFinEntityMainCode)
                mblnDirty = False
                iCurRow += 1
                chkLockUnselectVisibility(True)
            End If
        Catch ex As Exception
            ReloadCurrentRecord(ex)

        End Try
    End Sub


End Class
