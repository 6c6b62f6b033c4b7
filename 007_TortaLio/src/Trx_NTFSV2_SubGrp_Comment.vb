' A data-entry form for a record keyed by a group, a period and a template, holding two free-text
' comments that are counted against 2500 characters. A summary grid lists records and a details
' tab edits one. The form keeps the working state: sFinCode for the current record, iCurRow for
' its summary row, and the mblnDirty and iDeleteDirty flags. Loading, validation, saving, deletion
' and grid setup are passed to one clsTrxNTFSV2SubGrpComment instance. Each toolbar save runs the
' security check, then gf_Validate, then gf_SaveRecord, and goes on only while each returns True.
Option Strict Off
Imports FMergeBusiness
Public Class Trx_NTFSV2_SubGrp_Comment
    ''' <summary>
    ''' The one business object shared by every handler; besides doing the data work, it exposes
    ''' pgTransactionYearType, which decides the period lookup's column layout.
    ''' </summary>
    Dim pclsTrxNTFSV2SubGrpComment As New clsTrxNTFSV2SubGrpComment
    ''' <summary>
    ''' Set to 1 only while the Close handler runs, so tabpDetails_Leave skips its own save prompt;
    ''' reset to 0 after that handler and when the form closes.
    ''' </summary>
    Dim iClickTime As Integer

    ''' <summary>
    ''' Key of the record on the details tab; ClearForm sets it to an empty string for a new record,
    ''' and it is passed to validate, save, delete and retrieve.
    ''' </summary>
    Dim sFinCode As String
    Dim mblnDirty As clsData.Modified ' Modification has been made
    Dim iDeleteDirty As Integer ' 1 - Able to delete record, 0 - no record
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the loaded record; NavigateUp and NavigateDown read it and
    ''' then move it by one.
    ''' </summary>
    Dim iCurRow As Integer ' Current Row
    Private ErrorProvider As New System.Windows.Forms.ErrorProvider
    Public dsData As New System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Filter text copied from the summary grid's label when the details tab is opened; it is
    ''' applied again to the summary table when the user goes back to the summary tab.
    ''' </summary>
    Public lFilter As String
    Public dtTable As DataTable

    Private Sub Trx_NTFSV2_SubGrp_Comment_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 0    ' Initial sub time

    End Sub

    ''' <summary>
    ''' gf_SetMaxlength runs before the grids and lookups are set up. The details grid stays
    ''' disabled until gf_refreshFrom sees all three lookups filled. Any exception is caught and
    ''' ignored, so the form stays open with whatever setup finished.
    ''' </summary>
    Private Sub Trx_NTFSV2_SubGrp_Comment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsTrxNTFSV2SubGrpComment
                .gf_SetMaxlength(Me, "Trx_NotesV2_SubGrComment", Nothing)
                .gf_IntializeForm(dgvSummary, dgvDetails, cboGroup, lblPeriod, cboPeriod, _
                                  cboTemplate)

            End With
            ClearForm()
            ' ClearForm empties the comment boxes, which fires their TextChanged handlers; the
            ' flag is set after it so that reset is not counted as an edit.
            mblnDirty = clsData.Modified.UnSaved
            dgvDetails.Enabled = False

            'Check user securities
            Dim blnAllow As Boolean
            ' The view permission is checked after setup; a refusal closes the form at once.
            blnAllow = clsData.gf_ValidateAllowViewForm("NTFSTrans", clsData.UserGroupId, False)

            If blnAllow = False Then
                Me.Close()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The layout depends on pgTransactionYearType. "Year" hides both code columns and labels
    ''' FiscalYear. "Quarter" hides the period code and labels Fin_Quater_Code. Any other value is
    ''' laid out as periods. Each named column must exist in the lookup data, or the column indexer
    ''' throws.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxNTFSV2SubGrpComment.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsTrxNTFSV2SubGrpComment.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If

        End With
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        cboGroupDetailDataBinding(cboGroup)

    End Sub

    ''' <summary>
    ''' Group lookup layout: the code column is hidden and only the description is shown, labelled
    ''' Group.
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboTemplate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplate.DataCompleteBinding
        With cboTemplate.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_Code").Visible = False
            .Columns("Notes_Main_Code").HeaderText = "Code"
            .Columns("Notes_Main_Description").HeaderText = "Description"
        End With
    End Sub

    ''' <summary>
    ''' A change to any of the three lookups reloads the details grid. It also sets iDeleteDirty to
    ''' 0, so Delete treats the form as holding no saved record until a record is loaded again.
    ''' </summary>
    Private Sub cboObj_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged, cboPeriod.TextChanged, cboTemplate.TextChanged
        gf_refreshFrom()
        mblnDirty = clsData.Modified.Saved
        iDeleteDirty = 0
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Clicking column 2 appends that row's CommentOne into txtCommentOne, and column 4 appends
    ''' CommentTwo into txtCommentTwo. Each append is joined with one space, and the box total is
    ''' kept at 2500.
    ''' </summary>
    Private Sub dgvDetails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick
        Try
            With dgvDetails
                Dim iDBTextLength As Integer
                Dim iMovedTextLength As Integer
                Dim iAppendableLength As Integer
                Dim sAppendableText As String

                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex = 2 Then
                        iDBTextLength = clsExtended.IsDBStrNull(txtCommentOne.Text).Length

                        ' A box already over 2500 characters receives nothing, but the flag below
                        ' is still set.
                        If iDBTextLength <= 2500 Then
                            iMovedTextLength = clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CommentOne").Value).Length

                            ' Example: the box holds 2400 characters and the cell 200. 2400 + 200
                            ' + 1 = 2601 > 2500, so 2500 - 2400 - 1 = 99 characters are appended
                            ' after a space, giving exactly 2500. With 2499 already in the box the
                            ' appendable length is 0 and nothing is added.
                            If iDBTextLength + iMovedTextLength + 1 > 2500 Then
                                iAppendableLength = 2500 - iDBTextLength - 1

                                If iAppendableLength > 0 Then
                                    ' The Substring length never exceeds the cell text: reaching
                                    ' this branch means the cell is longer than 2499 minus the box
                                    ' length. When the box is empty the result starts with the
                                    ' joining space, because this branch does not check for an
                                    ' empty box.
                                    sAppendableText = clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CommentOne").Value).Substring(0, iAppendableLength)
                                    txtCommentOne.Text = Me.txtCommentOne.Text & " " & sAppendableText
                                End If
                            Else
                                If txtCommentOne.Text.Length = 0 Then
                                    txtCommentOne.Text = clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CommentOne").Value)
                                Else
                                    txtCommentOne.Text = Me.txtCommentOne.Text & " " & clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CommentOne").Value)
                                End If
                            End If
                            ' Recounted after the append; the TextChanged handler also updates the
                            ' counter.
                            iDBTextLength = clsExtended.IsDBStrNull(txtCommentOne.Text).Length
                            lblCommentOneCounter.Text = iDBTextLength & " / 2500 Characters"

                        End If
                        mblnDirty = clsData.Modified.Saved
                    End If

                    If e.ColumnIndex = 4 Then
                        iDBTextLength = clsExtended.IsDBStrNull(txtCommentTwo.Text).Length

                        If iDBTextLength <= 2500 Then
                            iMovedTextLength = clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CommentTwo").Value).Length

                            If iDBTextLength + iMovedTextLength + 1 > 2500 Then
                                iAppendableLength = 2500 - iDBTextLength - 1

                                If iAppendableLength > 0 Then
                                    sAppendableText = clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CommentTwo").Value).Substring(0, iAppendableLength)
                                    txtCommentTwo.Text = Me.txtCommentTwo.Text & " " & sAppendableText
                                End If
                            Else
                                If txtCommentTwo.Text.Length = 0 Then
                                    txtCommentTwo.Text = clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CommentTwo").Value)
                                Else
                                    txtCommentTwo.Text = Me.txtCommentTwo.Text & " " & clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CommentTwo").Value)
                                End If
                            End If

                            iDBTextLength = clsExtended.IsDBStrNull(txtCommentTwo.Text).Length
                            lblCommentTwoCounter.Text = iDBTextLength & " / 2500 Characters"

                        End If
                        mblnDirty = clsData.Modified.Saved
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts a blank new record and switches to the details tab; the flag is set after ClearForm
    ''' for the reason noted at Load.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxNTFSV2SubGrpComment
            .gf_ClearForm(Me)
            ClearForm()
            .gf_IntializeForm(dgvSummary, dgvDetails, cboGroup, lblPeriod, cboPeriod, cboTemplate)
            cboGroup.Focus()
            mblnDirty = clsData.Modified.UnSaved
            Me.tabInfomation.SelectTab("tabpDetails")
        End With
    End Sub

    ''' <summary>
    ''' Loads the summary grid's current row for editing. It sets iDeleteDirty to 1 so Delete has a
    ''' record to act on, and records the row index for later navigation.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then 'Preventing when dgvData has no data
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        lFilter = dgvSummary.lblFilter.Text
        ' With Option Strict Off, the cell's Object value converts implicitly to String.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_NotesV2_GrCommentCode").Value
        RetrieveFormData()

        Me.tabInfomation.SelectTab("tabpDetails")
        cboGroup.Focus()
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.UnSaved

    End Sub

    ''' <summary>
    ''' The two conditions are exact opposites. The details grid is enabled, and then reinitialised
    ''' for the current sFinCode, only when all three lookup texts are non-blank after trimming.
    ''' </summary>
    Private Sub gf_refreshFrom()
        If cboTemplate.Text.Trim = "" Or cboPeriod.Text.Trim = "" Or cboGroup.Text.Trim = "" Then
            dgvDetails.Enabled = False
        Else
            dgvDetails.Enabled = True
        End If

        If cboTemplate.Text.Trim <> "" And cboPeriod.Text.Trim <> "" And cboGroup.Text.Trim <> "" Then
            With pclsTrxNTFSV2SubGrpComment
                .gf_Initializeform(dgvDetails)
                .gf_IntializeForm(ErrorProvider, cboGroup, cboPeriod, cboTemplate, dgvDetails, sFinCode)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Empties the record key, which marks a new record. Setting the boxes fires their TextChanged
    ''' handlers, so callers set mblnDirty after calling this.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        txtCommentOne.Text = ""
        txtCommentTwo.Text = ""
    End Sub

    ''' <summary>
    ''' Runs four steps in order: security, confirmation (given iDeleteDirty to show whether a
    ''' record is loaded), record validation, then the delete. Any False stops the chain. On success
    ''' the form resets and returns to the summary tab.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxNTFSV2SubGrpComment
            'Check user securities
            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    'Check record validity
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) = True Then
                        'Delete record
                        If .gf_DeleteRecord(sFinCode, 0, False, Me.Name) = True Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboGroup, lblPeriod, cboPeriod, cboTemplate)
                            iDeleteDirty = 0
                            mblnDirty = clsData.Modified.UnSaved
                            Me.tabInfomation.SelectTab("tabpSummary")
                            cboGroup.Focus()
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' The form closes only when the security check, validation and save all return True; a failure
    ''' leaves it open with the input kept.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxNTFSV2SubGrpComment
            'USE gf_ValidateUserSecurities TO CHECK USER SECURITIES
            If .gf_ValidateUserSecurities(True) = True Then
                'USE gf_Validate TO CHECK INPUT FORMAT AND ALL 
                If .gf_Validate(ErrorProvider, sFinCode, cboGroup, cboPeriod, cboTemplate) = True Then

                    'USE gf_SaveRecord TO SAVE DATA INTO DATABASE 
                    If .gf_SaveRecord(sFinCode, cboGroup, cboPeriod, cboTemplate, txtCommentOne, txtCommentTwo, Me.Name) = True Then
                        mblnDirty = clsData.Modified.UnSaved
                        Me.Close()
                    End If

                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same chain as Save and Close, but clears the form for another entry and stays on
    ''' the details tab. tabpDetails_Leave also calls it. Exceptions go to gclsError.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxNTFSV2SubGrpComment
                'USE gf_ValidateUserSecurities TO CHECK USER SECURITIES
                If .gf_ValidateUserSecurities(True) = True Then

                    'USE gf_Validate TO CHECK INPUT FORMAT AND ALL 
                    If .gf_Validate(ErrorProvider, sFinCode, cboGroup, cboPeriod, cboTemplate) = True Then
                        'USE gf_SaveRecord TO SAVE DATA INTO DATABASE 
                        If .gf_SaveRecord(sFinCode, cboGroup, cboPeriod, cboTemplate, txtCommentOne, txtCommentTwo, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            ClearForm()
                            iDeleteDirty = 0
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboGroup, lblPeriod, cboPeriod, cboTemplate)
                            cboGroup.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                            mblnDirty = clsData.Modified.UnSaved

                        End If
                    End If

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Raised so that tabpDetails_Leave, if it fires while the close prompt or closing runs,
        ' returns before showing a second prompt.
        iClickTime = 1
        ' A Yes answer saves and closes. A No answer resets mblnDirty; a cancel keeps it.
        Dim dlgAnswer As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgAnswer = Windows.Forms.DialogResult.Yes Then
            Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgAnswer = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.UnSaved
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' A Yes from gf_NavigateRecord saves the current record first and moves only if the save
    ''' succeeds. Any other answer moves without saving. The save does not change iCurRow, so
    ''' NavigateUp still starts from the row that was loaded.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxNTFSV2SubGrpComment
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                'Check user securities
                If .gf_ValidateUserSecurities(True) = True Then
                    'Validate record
                    If .gf_Validate(ErrorProvider, sFinCode, cboGroup, cboPeriod, cboTemplate) = True Then
                        If .gf_SaveRecord(sFinCode, cboGroup, cboPeriod, cboTemplate, txtCommentOne, txtCommentTwo, Me.Name) Then
                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboGroup, lblPeriod, cboPeriod, cboTemplate)
                            cboGroup.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                            NavigateUp()
                        End If

                    End If
                End If
            Else
                NavigateUp()

            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirrors the Up handler; after a successful save or a non-Yes answer the form moves one row
    ''' down.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxNTFSV2SubGrpComment
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                'Check user securities
                If .gf_ValidateUserSecurities(True) = True Then

                    'Validate record
                    If .gf_Validate(ErrorProvider, sFinCode, cboGroup, cboPeriod, cboTemplate) = True Then
                        If .gf_SaveRecord(sFinCode, cboGroup, cboPeriod, cboTemplate, txtCommentOne, txtCommentTwo, Me.Name) Then
                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboGroup, lblPeriod, cboPeriod, cboTemplate)
                            cboGroup.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                            NavigateDown()
                        End If

                    End If
                End If
            Else
                NavigateDown()

            End If
        End With
    End Sub


    ''' <summary>
    ''' Does nothing at row 0. The key is read from the row above before iCurRow changes, so an
    ''' exception while reading it leaves iCurRow where it was.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_NotesV2_GrCommentCode").Value
                RetrieveFormData()
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.UnSaved
                iCurRow -= 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The last valid index is Rows.Count - 1. With 5 rows and iCurRow at 4, nothing moves.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_NotesV2_GrCommentCode").Value
                RetrieveFormData()
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.UnSaved
                iCurRow += 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary side. Returning there discards the details input without a
        ' prompt, then reapplies the stored filter.
        If Me.tabInfomation.SelectedIndex = 0 Then
            'Initilize data in dgvDetails
            With pclsTrxNTFSV2SubGrpComment
                .gf_ClearForm(Me)
                ClearForm()
                .gf_IntializeForm(dgvSummary, dgvDetails, cboGroup, lblPeriod, cboPeriod, cboTemplate)
                ''''''' CDS-152 ERROR PROVIDER CLEAR
                ErrorProvider.Clear()
                mblnDirty = clsData.Modified.UnSaved
                iDeleteDirty = 0
            End With

            ' An empty filter or the literal "........." string skips the filtering below.
            If lFilter = "" Or lFilter = ".........." Then
                Exit Sub
            End If

            ' DirectCast throws unless the grid's data source is a DataTable.
            dtTable = DirectCast(dgvSummary.dgvData.DataSource, DataTable)
            Dim sRowFilter As String = dtTable.DefaultView.RowFilter
            ' The first and last columns are skipped. Each string column replaces RowFilter rather
            ' than combining with it. The loop stops at the first column with MaxLength above 0
            ' whose filter leaves rows. If none does, the filter set by gf_IntializeForm is put
            ' back.
            Dim i As Integer
            For i = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(i).DataType.Equals(GetType(System.String)) Then
                    ' Single quotes are doubled, and [, * and % are wrapped in brackets so they
                    ' match literally inside the DataView Like pattern. Example: "50%" gives
                    ' ColumnName Like '%50[%]%'.
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(i).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                If dtTable.Columns(i).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
            Next
            ' A loop that ends without Exit For leaves i one past its upper bound. With 6 columns
            ' the loop runs 1 to 4 and ends with i = 5, which is greater than 4, so the saved
            ' filter is restored.
            If i > dtTable.Columns.Count - 2 Then
                dtTable.DefaultView.RowFilter = sRowFilter
            End If

        Else
            ' Moving to the details side stores the summary filter text so it can be reapplied on
            ' return.
            cboGroup.Focus()
            mblnDirty = clsData.Modified.UnSaved
            lFilter = dgvSummary.lblFilter.Text
        End If
    End Sub


    ''' <summary>
    ''' Error marks are cleared even when the prompt is skipped. A Yes from gf_CloseForm saves
    ''' through Save and New. Any other answer discards the details input and resets the flags.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        If iClickTime = 1 Then
            Exit Sub
        End If
        With pclsTrxNTFSV2SubGrpComment
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Me.tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                .gf_ClearForm(Me)
                ClearForm()
                .gf_IntializeForm(dgvSummary, dgvDetails, cboGroup, lblPeriod, cboPeriod, cboTemplate)
                mblnDirty = clsData.Modified.UnSaved
                iDeleteDirty = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the three lookups and both comment boxes for sFinCode, and sends failures to
    ''' gclsError. Callers set iDeleteDirty and mblnDirty after this call, so those values replace
    ''' any set by change events during the retrieval.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            pclsTrxNTFSV2SubGrpComment.gf_RetrieveRecord(sFinCode, cboGroup, cboPeriod, cboTemplate, txtCommentOne, txtCommentTwo)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each edit sets mblnDirty to Saved; the close, navigation and tab-leave prompts receive that
    ''' value. The counter shows the box length against the 2500 limit.
    ''' </summary>
    Private Sub txtCommentOne_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommentOne.TextChanged
        Dim iCount As Integer
        mblnDirty = clsData.Modified.Saved
        ErrorProvider.Clear()
        iCount = clsExtended.IsDBStrNull(txtCommentOne.Text).Length
        lblCommentOneCounter.Text = iCount & " / 2500 Characters"
    End Sub

    ''' <summary>
    ''' Same bookkeeping as txtCommentOne, for the second comment box and its counter.
    ''' </summary>
    Private Sub txtCommentTwo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommentTwo.TextChanged
        Dim iCount As Integer
        mblnDirty = clsData.Modified.Saved
        ErrorProvider.Clear()
        iCount = clsExtended.IsDBStrNull(txtCommentTwo.Text).Length
        lblCommentTwoCounter.Text = iCount & " / 2500 Characters"
    End Sub

End Class
