' A maintenance form for regions, each with a code, a description, a type of "CL" or "CA" and a
' set of selected country codes from the industry grid. Records are picked on the summary tab and
' edited on the details tab; all loading, checking, saving and deleting goes through the shared
' pclsRegion helper. The key of the open record is kept in sFinCode and its summary row index in
' iCurRow, and these are used by save, delete and the Up/Down buttons. mblnDirty tracks unsaved
' edits and decides whether the close, navigate and tab-leave prompts ask to save first.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports System.ComponentModel

Public Class M_Region

#Region "Declaration"
    Private pclsRegion As New FMergeBusiness.clsRegion
    ''' <summary>
    ''' Key of the record open on the details tab, read from column 0 of the summary grid; an empty
    ''' string makes save treat the record as new.
    ''' </summary>
    Private sFinCode As String
    Private mblnDirty As Modified
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Index into dgvSummary.dgvData of the open record, moved by NavigateUp and NavigateDown.
    ''' </summary>
    Private iCurRow As Integer
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to 1 only while the Close button runs, so tabpDetails_Leave skips its own save prompt
    ''' during closing.
    ''' </summary>
    Dim ClickTime As Integer

#End Region


#Region "Form Events"

    Private Sub M_Region_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

#Region "M_Region_Load()"
    Private Sub M_Region_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsRegion
            .gf_SetMaxlength(Me, "M_Region", Nothing)
            ' The two IIf arguments give the type for the details group ("CL" when
            ' rbtnCustLocation is checked, else "CA") and for the summary group (rbtnSCustLoc,
            ' else "CA"); every later call to gf_IntializeForm repeats this pair.
            .gf_IntializeForm(Me.dgvSummary, Me.dgvSelectIndustry, Me.txtRegionCode, Me.chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
        End With
        ' Any TextChanged or CellValueChanged raised during setup would have marked the form
        ' dirty, so the flag is cleared afterwards.
        mblnDirty = Modified.No
    End Sub
#End Region

#Region "M_Region_Shown()"
    Private Sub M_Region_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Closes the form straight away if the user's group may not view the "SegmentSetup"
        ' screen.
        If gf_ValidateAllowViewForm("SegmentSetup", UserGroupId, False) = False Then Me.Close()
    End Sub
#End Region

#End Region

#Region "Summary Events"

#Region "dgvSummary_labelAdd_Click"
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click

        ' An empty key starts a new record, and a DeleteDirty of 0 tells gf_DeleteInfo that no
        ' record is open.
        sFinCode = "" '--- A0132 ----
        DeleteDirty = 0
        tabInfomation.SelectTab("tabpDetails") ' - 1
        txtRegionCode.Focus()                  ' - 2

        '--- A0132 ----START----'
        If rbtnSCustLoc.Checked = True Then rbtnCustLocation.Checked = True Else rbtnCustAssets.Checked = True ' - 3 ' A0068 ++

        ' The summary group's choice is copied into the details group and the grid is rebuilt for
        ' that type, so the new record starts with the type the user was browsing.
        rbtnCustAssets_Click(Nothing, Nothing)
        '--- A0132 ----END----'

        mblnDirty = Modified.No
    End Sub
#End Region

#End Region

#Region "Toolbar Events"

#Region "tlbBsForm_ToolBarbtnDelete_Click"
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        With pclsRegion
            If .gf_ValidateUserSecurities(False) = True Then
                ' The confirmation only goes on with the delete when the answer is Yes;
                ' DeleteDirty is passed so the prompt knows whether a record is open.
                If gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    ' A False result means the region could not be deleted; the error is shown and
                    ' the form is left as it was, still dirty and on the same tab.
                    If .gf_DeleteRecord(sFinCode, rbtnCustLocation, Me.Name) = True Then
                        .gf_IntializeForm(Me.dgvSummary, Me.dgvSelectIndustry, Me.txtRegionCode, Me.chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
                        ClearForm()
                        sFinCode = ""
                        DeleteDirty = 0
                    Else
                        gclsError.gf_ErrorHandler("RegionInUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        Exit Sub
                    End If

                    mblnDirty = Modified.No

                    tabInfomation.SelectTab("tabpSummary")
                End If

            End If
        End With
    End Sub
#End Region

#Region "tlbBsForm_ToolBarbtnSaveNClose_Click"
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsRegion
            If .gf_ValidateUserSecurities(True) = True Then
                ' Errors are reported through the MDI form's ErrorProvider; when validation fails
                ' nothing is saved and the form stays open.
                If .gf_Validate(fMdiForm.ErrorProvider, txtRegionCode, txtDescription, dgvSelectIndustry, sFinCode, rbtnCustLocation, rbtnCustAssets) = True Then
                    .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtRegionCode.Text, txtDescription.Text, rbtnCustLocation, rbtnCustAssets, Me.Name)
                    mblnDirty = Modified.No
                    Me.Close()
                End If
            End If
        End With
    End Sub
#End Region

#Region "tlbBsForm_ToolBarbtnSaveNNew_Click" '--- A0132 ----
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        With pclsRegion
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtRegionCode, txtDescription, dgvSelectIndustry, sFinCode, rbtnCustLocation, rbtnCustAssets) = True Then
                    .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtRegionCode.Text, txtDescription.Text, rbtnCustLocation, rbtnCustAssets, Me.Name)
                    ' After saving, the summary grid is reloaded and the details are cleared, so
                    ' the next entry starts as a new record with an empty key.
                    .gf_IntializeForm(Me.dgvSummary, Me.dgvSelectIndustry, Me.txtRegionCode, Me.chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
                    ClearForm()
                    sFinCode = ""
                    DeleteDirty = 0
                    txtRegionCode.Focus()
                    mblnDirty = Modified.No
                End If
            End If
        End With
    End Sub
#End Region

#Region "tlbBsForm_ToolBarbtnClose_Click()"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        ' Yes saves through the Save and Close path, which closes only if validation passes; No
        ' drops the changes; any other answer leaves the dirty flag as it is.
        Dim iResult As DialogResult = gf_CloseForm(Me, mblnDirty)
        If iResult = Windows.Forms.DialogResult.Yes Then tlbBsForm_ToolBarbtnSaveNClose_Click()
        If iResult = Windows.Forms.DialogResult.No Then mblnDirty = Modified.No
        ClickTime = 0
    End Sub
#End Region

#Region "tlbBsForm_ToolBarbtnDown_Click()"
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsRegion
            ' When the prompt answers Yes, the record must pass validation and be saved before the
            ' move; a failed validation cancels the navigation. Any other answer moves without
            ' saving.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtRegionCode, txtDescription, dgvSelectIndustry, sFinCode, rbtnCustLocation, rbtnCustAssets) = True Then
                        .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtRegionCode.Text, txtDescription.Text, rbtnCustLocation, rbtnCustAssets, Me.Name)
                        ' The summary is reloaded before the move, while iCurRow keeps its old
                        ' value, so the next record is read from the refreshed grid.
                        .gf_IntializeForm(Me.dgvSummary, Me.dgvSelectIndustry, Me.txtRegionCode, Me.chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
                        ClearForm()

                        NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub
#End Region

#Region "tlbBsForm_ToolBarbtnUp_Click()"
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsRegion
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtRegionCode, txtDescription, dgvSelectIndustry, sFinCode, rbtnCustLocation, rbtnCustAssets) = True Then
                        .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtRegionCode.Text, txtDescription.Text, rbtnCustLocation, rbtnCustAssets, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.dgvSelectIndustry, Me.txtRegionCode, Me.chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
                        ClearForm()

                        NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub
#End Region

#Region "NavigateUp()"
    Private Sub NavigateUp()
        Try
            ' Stops at the first row. For example, with iCurRow = 0 nothing happens; with iCurRow
            ' = 3 row 2 is loaded and iCurRow becomes 2.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData(sFinCode)
                mblnDirty = Modified.No
                ' The index changes only after the key has been read and the load has run, so an
                ' exception before this point leaves iCurRow where it was; the catch ignores it.
                iCurRow -= 1
            End If
        Catch ex As Exception


        End Try
    End Sub
#End Region

#Region "NavigateDown()"
    Private Sub NavigateDown()
        Try
            ' With 5 rows the last index is 4, so at iCurRow = 4 the test 4 < 4 fails and the
            ' button does nothing.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData(sFinCode)
                mblnDirty = Modified.No
                iCurRow += 1
            End If
        Catch ex As Exception


        End Try
    End Sub
#End Region

#End Region

#Region "General Events"

    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRegionCode.TextChanged, txtDescription.TextChanged
        mblnDirty = Modified.Yes
        ' Editing clears any validation marks left by an earlier failed save.
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub dgvSelectIndustry_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelectIndustry.CellValueChanged
        mblnDirty = Modified.Yes
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick '--- A0132 ----

        If dgvSummary.dgvData.RowCount > 0 Then
            tabInfomation.SelectTab("tabpDetails")
            ' Saves the row position as the starting point for the Up/Down buttons.
            iCurRow = dgvSummary.dgvData.CurrentRow.Index
            sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
            ' DeleteDirty is passed to gf_DeleteInfo. It is 1 after a record is opened and 0 after
            ' returning to the summary tab, Add, a delete, Save and New or a failed load.
            DeleteDirty = 1
            RetrieveFormData(sFinCode)
            txtRegionCode.Focus()
            mblnDirty = Modified.No
        End If

    End Sub

    Private Sub RetrieveFormData(ByVal sFinCode As String)
        Try
            Dim dsResult As DataSet
            With pclsRegion
                ' The "Main" query returns the header row; the "Details" query in
                ' pf_RetrieveRegionDetails supplies the selected country codes.
                dsResult = .gf_RetrieveRecord(dgvSelectIndustry, sFinCode, "Main", chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"))
            End With

            ' The form is cleared before filling, so a key with no header row leaves empty fields
            ' instead of those of the previous record.
            ClearForm()

            If dsResult.Tables(0).Rows.Count > 0 Then
                With dsResult.Tables(0).Rows(0)
                    txtRegionCode.Text = .Item("RegionCode")
                    txtDescription.Text = .Item("Description")

                    ' Any Type other than "CL" selects the assets option.
                    If .Item("Type") = "CL" Then
                        rbtnCustLocation.Checked = True
                    Else
                        rbtnCustAssets.Checked = True
                    End If

                End With
            End If

            ' Runs even when no header row was found, so the industry grid is always rebuilt for
            ' the current key and type.
            Call pf_RetrieveRegionDetails()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            ClearForm()
            Me.sFinCode = ""
            DeleteDirty = 0
        End Try
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Acts only when the tab control itself has focus, not when a tab is selected in code.
        If tabInfomation.Focused = True Then
            If tabInfomation.SelectedIndex = 0 Then
                ' When returning to the summary, the details type is copied to the summary group
                ' and the summary list is reloaded for that type.
                If rbtnCustLocation.Checked = True Then rbtnSCustLoc.Checked = True Else rbtnSAssLoc.Checked = True  ' A0068 ++

                rbtnSAssLoc_Click(Nothing, Nothing)

                ClearForm()
                fMdiForm.ErrorProvider.Clear()
                mblnDirty = Modified.No
                ' False is stored as 0 here, the same reset value used by the other paths.
                DeleteDirty = False ' D0032
            Else
                ' When entering the details tab, the summary type is copied back to the details
                ' group and the grid is rebuilt for it.
                If rbtnSCustLoc.Checked = True Then rbtnCustLocation.Checked = True Else rbtnCustAssets.Checked = True  ' A0068 ++

                rbtnCustAssets_Click(Nothing, Nothing)

                txtRegionCode.Focus()
                mblnDirty = Modified.No
            End If
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If ClickTime = 1 Then Exit Sub
        Dim DirtyFlag As Microsoft.VisualBasic.MsgBoxResult
        DirtyFlag = gf_CloseForm(mblnDirty)
        ' Yes saves through Save and New, which also clears the form; any other answer discards
        ' the dirty state.
        If DirtyFlag = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            mblnDirty = Modified.No
        End If

    End Sub

    Private Sub ClearForm()
        Dim i As Integer
        pclsRegion.gf_ClearForm(Me)

        ' Clears every selection the last record marked and returns each row to editable with a
        ' white background, which gf_ClearForm is not relied on to do.
        For i = 0 To dgvSelectIndustry.RowCount - 1
            dgvSelectIndustry.Rows(i).Cells("Select").Value = False
            dgvSelectIndustry.Rows(i).Cells("Select").ReadOnly = False
            dgvSelectIndustry.Rows(i).DefaultCellStyle.BackColor = Color.White
        Next
    End Sub

    Private Sub chkShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.Click
        ' The grid is hidden while it is rebuilt and shown again afterwards.
        dgvSelectIndustry.Visible = False '--- A0132 ----

        Call pf_RetrieveRegionDetails()

        dgvSelectIndustry.Visible = True '--- A0132 ----
    End Sub

    Private Sub pf_RetrieveRegionDetails()
        Dim ds As DataSet
        Try
            With pclsRegion
                ' Uses the current key together with chkShowAll and the details type; with an
                ' empty key this rebuilds the grid for a new record.
                ds = .gf_RetrieveRecord(dgvSelectIndustry, sFinCode, "Details", chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"))
            End With

            If ds.Tables(0).Rows.Count > 0 Then
                With ds.Tables(0)
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Each returned Fin_CountryCode checks the first grid row with the same
                        ' code; Exit For stops at that match, and codes with no row in the grid
                        ' are skipped.
                        For x As Integer = 0 To dgvSelectIndustry.RowCount - 1
                            If .Rows(i).Item("Fin_CountryCode") = dgvSelectIndustry.Rows(x).Cells("Fin_CountryCode").Value Then
                                dgvSelectIndustry.Rows(x).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End With
            End If

            ' Sorting on the Select column groups checked and unchecked rows together.
            dgvSelectIndustry.Sort(dgvSelectIndustry.Columns("Select"), ListSortDirection.Ascending)
        Catch ex As Exception
            ' A failed load drops the open record, like the failure path in RetrieveFormData.
            gclsError.gf_ErrorHandler(ex)
            ClearForm()
            sFinCode = ""
            DeleteDirty = 0
        End Try
    End Sub

    Private Sub rbtnCustAssets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCustAssets.Click, rbtnCustLocation.Click '--- A0132 ----
        dgvSelectIndustry.Visible = False
        ' Changing the details type rebuilds both grids for that type and clears the form; any
        ' unsaved input is dropped without a prompt.
        pclsRegion.gf_IntializeForm(Me.dgvSummary, Me.dgvSelectIndustry, Me.txtRegionCode, Me.chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
        ClearForm()
        dgvSelectIndustry.Visible = True
    End Sub
    Private Sub rbtnSAssLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSAssLoc.Click, rbtnSCustLoc.Click '--- A0132 ----
        ' Changing the summary type only reloads the grids; the details fields are not cleared
        ' here.
        pclsRegion.gf_IntializeForm(Me.dgvSummary, Me.dgvSelectIndustry, Me.txtRegionCode, Me.chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
    End Sub


#End Region
End Class
