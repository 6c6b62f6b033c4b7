' Code-behind for the transaction compare form that manages tab leaving, loading a saved record,
' and the checkbox filters that show or hide rows in the mapping, level 2/3/4 and single level 4
' grids. Most of the work is passed to pclsTrxCompareTool and pclsCommonCode. The shared
' bIsLoadForm flag makes every checkbox handler here do nothing while the form is loading or while
' code is changing controls. The TB, Mapping and Journal buttons open modal popups over the shared
' data tables. When a popup reports changes, the form marks itself dirty, recomputes the derived
' tables and refreshes the grids and totals.
#Region "Imports"
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports RalviRel.clsTrxCompareTool
Imports DrateTix.DrateTix

#End Region

Partial Public Class Trx_Compare_Tool
    Inherits DrateTix.bsForm

#Region "Declarations"

    'Handle Tab changing event


    '---------------------------------------------------------------------------------------
    ' Description       : add new code 
    ' Create            : 27-Mar-2012
    '---------------------------------------------------------------------------------------

#End Region

#Region "Events Handle"

    '---------------------------------------------------------------------------------------
    ' Purpose           : Change tab menthod calling
    ' Created           : 20-Feb-2012
    '---------------------------------------------------------------------------------------
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' The error icons are cleared before any early return, so each leave starts with no stale
        ' errors.
        ErrorProvider.Clear()
        ' When iClickTime is 1 the handler stops here, skipping both the dirty prompt and the
        ' reset.
        If iClickTime = 1 Then Return
        ' The prompt and reset run only when focus has moved to tabInfomation.
        If tabInfomation.Focused Then
            With pclsTrxCompareTool
                ' gf_CloseForm decides from mblnDirty whether to ask about saving; a Yes answer
                ' saves the record and starts a new one instead of discarding.
                If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    'Set flag 
                    bIsLoadForm = True
                    'Call Clear form
                    .gf_ClearForm(Me)

                    'Reload form
                    bIsLoadForm = True
                    ' With bIsLoadForm raised, the checkbox handlers in this class do nothing
                    ' while the form is cleared and its combos and summary grid are refilled.
                    Call .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, _
                                            cboMappingSort, cboFilterLevel4, cboRedunLevel4, _
                                            cboMainCat)
                    ' ClearForm runs after the shared initialise, so the form's own reset is the
                    ' last change made to the controls.
                    ClearForm()

                    'Disable messagebox close form
                    bIsLoadForm = False

                    'Re-initialize the
                    mblnDirty = clsData.Modified.No
                    ' The form counts as unmodified again, so leaving the tab a second time with
                    ' no edits goes straight to the reset.
                    iDeleteDirty = 0
                End If
            End With

        End If
        
    End Sub

    '---------------------------------------------------------------------------------------
    ' Created           : 08/02/2012
    '---------------------------------------------------------------------------------------
    Private Sub RetrieveFormData()
        ' Any failure while loading goes to gclsError.gf_ErrorHandler rather than reaching the
        ' caller.
        Try
            With pclsTrxCompareTool
                ' gf_RetrieveRecord fills the listed controls from the record keyed by sFinCode
                ' and returns a Boolean; the dependent lookups and grid reload only when it
                ' succeeds.
                If .gf_RetrieveRecord(sFinCode, cboEntity, lblPeriod, cboPeriod, cboVersion, _
                           cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat, _
                           txtCode, txtDescription, chkMapHideMap, chkL2VarZero, chkL2NetVar, _
                           chkL2ExpectedValue, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, chkL4VarZero, _
                           chkL4NetVar, chkL4ExpectedValue, cboSubCat, chkUnMap, chkMapL4, chkMapWithError, chkMapWithoutError, _
                           chkL2Amt, chkL3Amt, chkL4Amt, chkMainCatFilter, chkSubCatFilter, chkL2HideTB, chkL3HideTB, chkL4HideTB) _
                                                                                                Then
                    'Call routine to reload data

                    Call objLookUpCommonDetail()
                    ' The lookup data is loaded before the single level 4 grid is rebuilt.
                    Call dgvSingleL4_Common()

                End If
            End With

        Catch ex As Exception
            ' A failed load leaves the controls as gf_RetrieveRecord left them.
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Purpose           : Event when the Hide Mapping checkbox is check/uncheck
    '---------------------------------------------------------------------------------------
    Private Sub chkMapHideMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMapHideMap.CheckedChanged
        ' Changes made while bIsLoadForm is set, such as during load or reset, do not refilter the
        ' grid.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            'Hide account
            pclsCommonCode.gf_InitializeDGVMappingRowVisible(dgvMapping, chkMapHideMap, iMappingDGVSelectRowIndex)


        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Created           : 09/02/2012
    '---------------------------------------------------------------------------------------
    Private Sub chkL2Common_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkL2Amt.CheckedChanged, _
                                                            chkL2ExpectedValue.CheckedChanged, _
                                                            chkL2NetVar.CheckedChanged, _
                                                            chkL2VarZero.CheckedChanged
        ' Any of the four level 2 checkboxes triggers one re-evaluation of row visibility from all
        ' four states, with the selected row index and level number 2.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            'Hide account
            pclsTrxCompareTool.gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, iL2DGVSelectRowIndex, 2, chkL2Amt)
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Created           : 09/02/2012
    '---------------------------------------------------------------------------------------
    Private Sub chkL3Common_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkL3Amt.CheckedChanged, _
                                                            chkL3ExpectedValue.CheckedChanged, _
                                                            chkL3NetVar.CheckedChanged, _
                                                            chkL3VarZero.CheckedChanged
        ' The same visibility rule is applied to the level 3 grid, with level number 3 and its own
        ' selected row index.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            'Hide account
            pclsTrxCompareTool.gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, iL3DGVSelectRowIndex, 3, chkL3Amt)
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Created           : 09/02/2012
    '---------------------------------------------------------------------------------------
    Private Sub chkL4Common_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkL4Amt.CheckedChanged, _
                                                            chkL4ExpectedValue.CheckedChanged, _
                                                            chkL4NetVar.CheckedChanged, _
                                                            chkL4VarZero.CheckedChanged
        ' The same visibility rule is applied to the level 4 grid, with level number 4 and its own
        ' selected row index.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            'Hide account
            pclsTrxCompareTool.gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, iL4DGVSelectRowIndex, 4, chkL4Amt)
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Purpose           : Event when checkMainCategory is check/uncheck
    ' Created           : 23-Feb-2012
    '---------------------------------------------------------------------------------------
    Private Sub chkMainCatFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMainCatFilter.CheckedChanged
        ' This handler raises bIsLoadForm itself before changing the category combos. That stops
        ' any handler testing the flag from reacting to those changes, and the flag is lowered
        ' again at the end.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()

            'Set Flag
            bIsLoadForm = True
            ' Checking the main category filter fills the main and sub category lists from the
            ' level 4 filter. The sub category combo is enabled only if its own filter is also
            ' checked.
            If chkMainCatFilter.Checked Then
                pclsTrxCompareTool.gs_InitializeMainCatData(cboFilterLevel4, cboMainCat)
                pclsTrxCompareTool.gf_IntializecboSubCat(cboMainCat, cboSubCat)
                cboMainCat.Enabled = True
                chkSubCatFilter.Enabled = True
                ' The sub category combo stays disabled and empty until chkSubCatFilter is
                ' checked, even though the checkbox itself is now enabled.
                If Not chkSubCatFilter.Checked Then
                    cboSubCat.Enabled = False
                    cboSubCat.Text = ""
                Else
                    pclsTrxCompareTool.gs_InitializeSubCatData(cboFilterLevel4, cboSubCat)
                    cboSubCat.Enabled = True
                End If
            Else
                ' Unchecking the main filter also disables the sub filter and empties both combos,
                ' so a sub category is never applied without a main one.
                chkSubCatFilter.Enabled = False
                cboMainCat.Enabled = False
                cboMainCat.Text = ""
                cboSubCat.Enabled = False
                cboSubCat.Text = ""
            End If
            ' The detail grid is rebuilt in every branch, so it always matches the new filter
            ' state.
            Call dgvSingleL4_CommonDetail()
            'Stop the flag
            bIsLoadForm = False
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Purpose           : Event when checkSubCategory is check/uncheck
    ' Created           : 23-Feb-2012
    '---------------------------------------------------------------------------------------
    Private Sub chkSubCatFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubCatFilter.CheckedChanged
        ' Like the main category handler, the flag is raised here so that changing the combo does
        ' not fire other flagged handlers.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()

            'Set Flag
            bIsLoadForm = True

            ' Checking refills the sub category list from the level 4 filter, and unchecking
            ' empties and disables it.
            If chkSubCatFilter.Checked Then
                pclsTrxCompareTool.gs_InitializeSubCatData(cboFilterLevel4, cboSubCat)
                cboSubCat.Enabled = True
            Else
                cboSubCat.Enabled = False
                cboSubCat.Text = ""
            End If
            Call dgvSingleL4_CommonDetail()

            'Stop the flag
            bIsLoadForm = False
        End If
    End Sub

    ''' <summary>
    ''' Any of the four mapping-status checkboxes re-filters the single level 4 grid using the
    ''' mapping and level 4 tables.
    ''' </summary>
    Private Sub chkSingleL4Common_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        chkMapWithError.CheckedChanged, _
        chkMapL4.CheckedChanged, _
        chkUnMap.CheckedChanged, _
        chkMapWithoutError.CheckedChanged
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            'Hide account
            With pclsTrxCompareTool
                ' Row visibility is set first, and the TB and mapped totals are then computed from
                ' the resulting grid.
                .gf_InitializeDGVSingleL4RowVisible(dgvSingleL4, cboFilterLevel4, dtblMapping, chkMapL4, chkUnMap, chkMapWithError, dtblL4, chkMapWithoutError)
                .gs_Compute_SingleL4Total(dgvSingleL4, txtSingleL4TotalTBAmt, txtSingleL4TotalMappedAmt)
            End With
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Created           : 9-Feb-2012
    '---------------------------------------------------------------------------------------
    Private Sub chkL2HideTB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkL2HideTB.CheckedChanged
        ' The detail grid is rebuilt only when a level 2 cell has been selected, because the
        ' selected row index is used to read the account code.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            If blnL2DGVSelectCell Then
                With pclsTrxCompareTool


                    Call .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
                    ' The account code is read from the Tag of the selected row's code cell, not
                    ' from its displayed text, and the detail rows are built for level 2 according
                    ' to chkL2HideTB.
                    Call .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, 2, dtblMapping, dgvLevel2Detail, chkL2HideTB)
                    ' The total is recomputed after the detail rows are rebuilt so that it matches
                    ' the grid shown.
                    pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)
                End With
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Created           : 9-Feb-2012
    '---------------------------------------------------------------------------------------
    Private Sub chkL3HideTB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkL3HideTB.CheckedChanged
        ' As with level 2, nothing is rebuilt until a level 3 row has been selected.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            If blnL3DGVSelectCell Then
                With pclsTrxCompareTool
                    Call .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                    Call .gs_InitializeDGVAccountDetailData(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB)
                    pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)
                End With
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Created           : 9-Feb-2012
    '---------------------------------------------------------------------------------------
    Private Sub chkL4HideTB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkL4HideTB.CheckedChanged
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            ' Level 4 passes True when initialising the detail grid, while levels 2 and 3 pass
            ' False. The key comes from the COA_Code cell's Tag.
            If blnL4DGVSelectCell Then
                With pclsTrxCompareTool
                    Call .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                    Call .gs_InitializeDGVAccountDetailData(dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Tag, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB)
                    pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
                End With
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Purpose           : Add TB
    ' Created           : 9-Feb-2012
    '---------------------------------------------------------------------------------------
    Private Sub btnTBAddCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTBAddCode.Click
        ' Any failure from the popup or the recomputation is sent to gclsError.
        Try
            'Open the TB popup form
            Dim frm As New Trx_Compare_TB(dtblTB)
            With frm
                .ShowDialog()
                ' Everything below runs only when the popup reports a change. Cancelling leaves
                ' the dirty flag and the grids untouched.
                If .blnDirty Then
                    mblnDirty = clsData.Modified.Yes
                    ' The level 2, 3 and 4 tables are derived from TB and mapping, so they are
                    ' recomputed before the grids are refreshed.
                    pclsTrxCompareTool.gs_ReCompute_DTBL_ChangeONTBMapping(dtblTB, dtblMapping, dtblL2, dtblL3, dtblL4)
                    pclsCommonCode.gf_InitializeDGVTB(dgvTB, dtblTB)
                    ' The TB grid is reloaded first, and debit, credit and net totals are then
                    ' read from it.
                    pclsCommonCode.gs_Compute_TBTotal(dgvTB, txtTBDebit, txtTBCredit, txtTBNet)

                    dgv_Common(True)
                End If
                .Close()
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------
    ' Created           : 9-Feb-2012
    '---------------------------------------------------------------------------------------
    Private Sub btnMapAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMapAdd.Click
        Try
            'Open the Mapping popup form
            Dim frm As New Trx_Compare_Map(dtblMapping, dgvMapping, dtblTB)
            ' The mapping popup gets the mapping table, the mapping grid and the TB table, and
            ' reports changes through blnDirty.
            With frm
                .ShowDialog()
                If .blnDirty Then
                    mblnDirty = clsData.Modified.Yes
                    pclsTrxCompareTool.gs_ReCompute_DTBL_ChangeONTBMapping(dtblTB, dtblMapping, dtblL2, dtblL3, dtblL4)

                    ' The old selection is cleared so that no stale mapping row stays highlighted
                    ' after the grids refresh.
                    dgvMapping.ClearSelection()
                    dgv_Common(True)
                End If
                .Close()
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub btnSingleL4Jr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSingleL4Jr.Click
        Try
            Dim strL4Code As String

            ' The journal popup opens only when a level 4 filter is chosen; with a blank filter
            ' the click does nothing.
            If cboFilterLevel4.Text.Trim <> "" Then
                ' The inner Catch sends failures to gclsError, while the outer Catch ignores
                ' anything raised outside it.
                Try
                    strL4Code = cboFilterLevel4.Text("Fin_COA_Code")
                    'Open the Journal popup form
                    Dim frm As New Trx_Compare_Jr(dtblJr, 4, cboFilterLevel4.Text("Fin_COA_Code"))
                    With frm
                        .ShowDialog()
                        If .blnDirty Then
                            Dim dblTotalAdj As Double = 0
                            Dim iCount As Integer

                            mblnDirty = clsData.Modified.Yes
                            If dtblJr.Rows.Count > 0 Then
                                Dim dtrAdj As DataRow()

                                ' Single quotes in the code are doubled so that the value stays a
                                ' valid string literal in the DataTable.Select filter.
                                dtrAdj = dtblJr.Select("Fin_COA_Code = '" & Replace(strL4Code, "'", "''") & "'")
                                If dtrAdj.Length > 0 Then
                                    For iCount = 0 To dtrAdj.Length - 1
                                        ' Each journal row for this code adds Debit minus Credit,
                                        ' with each value read through IsDBNumberNull. For
                                        ' example, rows of Debit 100 and Credit 30 give 70.
                                        dblTotalAdj += IsDBNumberNull(dtrAdj(iCount)("Debit")) - IsDBNumberNull(dtrAdj(iCount)("Credit"))
                                    Next
                                End If
                            End If
                            ' False is passed as the digits-after-decimal argument, which converts
                            ' to 0, so the adjustment is shown as a whole number.
                            txtSingleL4Adj.Text = FormatNumber(dblTotalAdj, False)
                            Dim dblTemp As Double = IsDBNumberNull(txtSingleL4Var.Text)
                            ' Net variance is the shown variance plus the journal adjustment. For
                            ' example, a variance of 200 and an adjustment of 70 give 270.
                            dblTemp = dblTemp + dblTotalAdj

                            txtSingleL4NetVar.Text = FormatNumber(dblTemp, False)
                            ' After the text boxes are updated, the adjustment is applied to the
                            ' level 4, 3 and 2 tables through gs_SingleL4_AmtEdit, and then the
                            ' detail refresh runs.
                            pclsTrxCompareTool.gs_SingleL4_AmtEdit(strL4Code, dtblL4, dtblL3, dtblL2, dtblJr)
                            btnSingleL4JrClickDetail()
                        End If
                        .Close()
                    End With
                Catch ex As Exception
                    gclsError.gf_ErrorHandler(ex)
                End Try
            End If

        Catch ex As Exception

        End Try


    End Sub


#End Region

End Class
