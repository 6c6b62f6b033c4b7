' Maintains share-of-percentage formula records on a two-tab form, where a summary grid lists
' records and a details tab edits one. Opening a grid row loads the record through
' RetrieveFormData and then regenerates its result. The toolbar validates, saves, deletes or
' generates through the shared pclsMShareOfPercentageFormula object. mblnDirty tracks unsaved
' edits and is raised by most change handlers, so load and clear paths reset it afterwards, while
' sFinFormulaCode holds the open record's code and is blank for a new one. The result percentage
' numP3 is derived as numP1 plus or minus numP2, chosen by cboSymbol, and the schedule button
' builds and shows a separate detail form for a record with a code.
Option Explicit On

Imports FMergeBusiness
Imports DrateTix
Imports ObreRix.globalModule
Public Class M_ShareOfPecentageFormula : Inherits bsForm
#Region " Declaration "
    ''' <summary>
    ''' Business object whose members the toolbar, lookup and formula handlers call to load lookups,
    ''' validate, save, delete and generate.
    ''' </summary>
    Private pclsMShareOfPercentageFormula As New FMergeBusiness.clsMShareOfPercentageFormula
    ''' <summary>
    ''' Passed to gf_DeleteInfo before a delete; set to 1 once a record is opened from the grid and
    ''' back to 0 when the form is reset from the summary tab or on leaving details.
    ''' </summary>
    Private DeleteDirty As Integer
    Private iCurRow As Integer
    ''' <summary>
    ''' Set to 1 while the Close button runs and after the form closes, so tabpDetails_Leave skips
    ''' its save prompt during closing.
    ''' </summary>
    Private ClickTime As Integer
    ''' <summary>
    ''' Unsaved-change flag read by the close and tab-leave prompts; change handlers set it to Yes,
    ''' so load and clear paths must reset it after their control assignments.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Code of the record on the details tab; btnSchedule refuses to open while it is blank.
    ''' </summary>
    Private sFinFormulaCode As String
    ''' <summary>
    ''' Only its ErrorProvider is used here, as the display for validation errors; this form creates
    ''' the instance and disposes it.
    ''' </summary>
    Private fMdiForm As New mdiMain
    Private ErrorMsg As String
    ''' <summary>
    ''' Replaced by a fresh instance each time the schedule is opened, in getScheduleForm.
    ''' </summary>
    Private frmShareOfFormulaDetail As New M_ShareOfFormulaDetail
    Private blnSchedule As Boolean = False
    ''' <summary>
    ''' True only while a grid row is being opened, and passed to
    ''' gf_ValidateBatchProcessUserSecurities by the generate and add-to-formula handlers.
    ''' </summary>
    Private blnFormLoad As Boolean = False
#End Region

    Private Sub M_ShareOfPecentageFormula_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

#Region " Form Events "
    Private Sub M_ShareOfPecentageFormula_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With pclsMShareOfPercentageFormula
            .gf_SaveBasedRecord()
            .gf_IntializeForm(dgvSummary, cboEntity, cboInvCo, cboEntityBetween)
        End With
        ' Defaults match ClearForm's new-record state of a base of 100. Setting these texts fires
        ' cboSymbol_TextChanged and numP1_TextChanged, which recompute numP3.
        cboSymbol.Text = "-"
        numP1.Text = "100"
        txtDescription.Focus()
        ' Converts "0" to the Modified member with underlying value 0 so the form opens with no
        ' pending changes.
        mblnDirty = CType("0", FMergeBusiness.clsData.Modified)
    End Sub

    Private Sub M_ShareOfPecentageFormula_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnAllowView As Boolean
        ' Checks view permission under the "EntityProfile" key for the current user group; if
        ' viewing is not allowed the form closes itself as soon as it is shown.
        blnAllowView = clsData.gf_ValidateAllowViewForm("EntityProfile", clsData.UserGroupId, False)
        If blnAllowView = False Then
            Me.Close()
        End If
    End Sub

    Private Sub M_ShareOfPecentageFormula_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Stops tabpDetails_Leave from prompting while the form is torn down; it is never reset
        ' because the form is gone.
        ClickTime = 1
    End Sub

    Private Sub cboInvCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvCo.DataCompleteBinding
        ' Column names here must exist in the bound lookup data: a name the grid lacks makes
        ' Columns(...) return Nothing and the property set throws.
        With Me.cboInvCo.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Type"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Same layout as the investing-company lookup but with a wider Description column, 250
        ' instead of 105.
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Type"
            .Columns("Description").Width = 250
        End With
    End Sub

    Private Sub cboInvCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvCo.TextChanged
        ' Both entity lookups share one handler, so changing either one resets the relationship.
        pf_cboEntityLookUpTextChanged()
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        pf_cboEntityLookUpTextChanged()
    End Sub
    ''' <summary>
    ''' Marks the form dirty and blanks cboRelationship. It enables the relationship only when both
    ''' cboEntity and cboInvCo hold non-blank text, and in that case reloads its choices for that
    ''' pair through the three-argument gf_IntializeForm. Because it blanks the relationship, code
    ''' that fills both combos must set the relationship afterwards, as RetrieveFormData does.
    ''' </summary>
    Private Sub pf_cboEntityLookUpTextChanged()
        Try
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
            cboRelationship.Text = gc_strEmptyString
            If cboEntity.Text.Trim <> gc_strEmptyString And cboInvCo.Text.Trim <> gc_strEmptyString Then
                cboRelationship.Enabled = True
                With pclsMShareOfPercentageFormula
                    .gf_IntializeForm(cboEntity, cboInvCo, cboRelationship)
                End With
            Else
                cboRelationship.Enabled = False
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub cboEntityBetween_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityBetween.DataCompleteBinding
        ' Hides the formula code and row number so only the formula description shows in the
        ' lookup grid.
        With Me.cboEntityBetween.frmLookUpDGV.dgvLookUp
            .Columns("Fin_FormulaCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Fin_FormulaDescription").HeaderText = "Formula Type"
            .Columns("Fin_FormulaDescription").Width = 250
        End With
    End Sub
#End Region

#Region " CboLookUp Event "
    Private Sub cboRelationship_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRelationship.DataCompleteBinding
        With Me.cboRelationship.frmLookUpDGV.dgvLookUp
            ' Only the code and row number are hidden; the other relationship columns keep their
            ' default headers and widths.
            .Columns("FinCode").Visible = False
            .Columns("RowNo").Visible = False
        End With
    End Sub
#End Region

#Region " Summary Grid View Event "
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Blanking the code starts a new record and blocks the schedule button.
        sFinFormulaCode = gc_strEmptyString
        pclsMShareOfPercentageFormula.gf_ClearForm(Me)

        tabInfomation.SelectTab("tabpDetails")
        txtDescription.Focus()
        ' ClearForm restores control defaults after gf_ClearForm; its assignments fire change
        ' handlers, so the dirty flag is reset last.
        ClearForm()
        mblnDirty = clsData.Modified.No

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no current row to read the code from.
        If dgvSummary.dgvData.RowCount <= 0 Then Return
        ' blnFormLoad stays True through loading and the generate call, so the generate call's
        ' security check receives True for this opening.
        blnFormLoad = True
        tabInfomation.SelectTab("tabpDetails")
        ' Cell 0 of the current row holds the formula code.
        sFinFormulaCode = CStr(dgvSummary.dgvData.CurrentRow.Cells(0).Value)

        RetrieveFormData(sFinFormulaCode)
        ' Recomputes the result panel from the formula text just loaded.
        tlbBsForm_ToolBarbtnGenerate_Click()
        blnFormLoad = False
        txtDescription.Focus()
        ' Makes a later delete pass 1 to gf_DeleteInfo, since a stored record is now open.
        DeleteDirty = 1
        ' Loading text fires DataTextChanged and other change handlers, so the record is marked
        ' clean only after all loading is done.
        mblnDirty = clsData.Modified.No
    End Sub
#End Region

#Region " Tool Bar Event "
    ''' <summary>
    ''' Runs the security check, then the confirmation through gf_DeleteInfo, then gf_DeleteRecord
    ''' with the open code, and only a Yes answer goes on to the delete. On success the grid and
    ''' lookups reload and the summary tab is shown. On failure ErrorMsg is reported through
    ''' gf_ErrorHandler and the form is left as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        With pclsMShareOfPercentageFormula
            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    If .gf_DeleteRecord(sFinFormulaCode, ErrorMsg, rbtnDirect, Me.Name) = True Then
                        .gf_IntializeForm(dgvSummary, cboEntity, cboInvCo, cboEntityBetween)
                        .gf_ClearForm(Me)
                        txtDescription.Focus()
                        sFinFormulaCode = gc_strEmptyString
                        mblnDirty = clsData.Modified.No
                        tabInfomation.SelectTab("tabpSummary")
                    Else
                        gclsError.gf_ErrorHandler(ErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        Exit Sub
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Validation runs as four gates: user rights, field checks via gf_Validate,
    ''' gf_ValidateFormulaNew on the raw text, and gf_ValidateFormula on SelectEntityFormula's
    ''' output with mode 2. The form closes only when all four pass. A failing formula gate blanks
    ''' the result and zeroes numP2 and numP3, while a failing rights or field gate changes nothing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMShareOfPercentageFormula
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtDescription, cboEntity, cboInvCo, rbtnDirect, rbtnIndirect, rbtnEffective, RtxtFormula, RtxtResult, sFinFormulaCode, numP1, cboRelationship, chkNotApplication) = True Then
                    If .gf_ValidateFormulaNew(fMdiForm.ErrorProvider, RtxtFormula.Text, RtxtFormula) = True Then
                        If .gf_ValidateFormula(fMdiForm.ErrorProvider, .SelectEntityFormula(RtxtFormula.Text), 2, RtxtFormula) = True Then

                            .gf_SaveRecord(sFinFormulaCode, txtDescription, cboEntity, cboInvCo, RtxtFormula, chkDirectDisplay, chkDirectDisplayGroup, chkDirectDisplayPercentage, rbtnIndirect, rbtnEffective, numP1, cboRelationship, chkNotApplication, Me.Name)
                            mblnDirty = clsData.Modified.No
                            Me.Close()
                        Else
                            RtxtResult.Text = gc_strEmptyString : numP2.Text = "0" : numP3.Text = "0"
                        End If
                    Else
                        RtxtResult.Text = gc_strEmptyString : numP2.Text = "0" : numP3.Text = "0"
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same validation chain as SaveNClose, but after saving it reloads the grid and lookups and
    ''' resets the details tab for a new record instead of closing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMShareOfPercentageFormula
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtDescription, cboEntity, cboInvCo, rbtnDirect, rbtnIndirect, rbtnEffective, RtxtFormula, RtxtResult, sFinFormulaCode, numP1, cboRelationship, chkNotApplication) = True Then
                    If .gf_ValidateFormulaNew(fMdiForm.ErrorProvider, RtxtFormula.Text, RtxtFormula) = True Then
                        If .gf_ValidateFormula(fMdiForm.ErrorProvider, .SelectEntityFormula(RtxtFormula.Text), 2, RtxtFormula) = True Then
                            .gf_SaveRecord(sFinFormulaCode, txtDescription, cboEntity, cboInvCo, RtxtFormula, chkDirectDisplay, chkDirectDisplayGroup, chkDirectDisplayPercentage, rbtnIndirect, rbtnEffective, numP1, cboRelationship, chkNotApplication, Me.Name)
                            .gf_IntializeForm(dgvSummary, cboEntity, cboInvCo, cboEntityBetween)
                            .gf_ClearForm(Me)
                            ClearForm()
                            txtDescription.Focus()
                            ' Blanking the code returns the tab to the same state as the Add link.
                            sFinFormulaCode = gc_strEmptyString
                            mblnDirty = clsData.Modified.No
                        Else
                            RtxtResult.Text = gc_strEmptyString : numP2.Text = "0" : numP3.Text = "0"
                        End If
                    Else
                        RtxtResult.Text = gc_strEmptyString : numP2.Text = "0" : numP3.Text = "0"
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Raising ClickTime keeps tabpDetails_Leave from prompting a second time while this close
        ' prompt runs.
        ClickTime = 1
        ' A Yes answer saves through SaveNClose and a No answer discards by marking the form
        ' clean; any other answer leaves the flag unchanged.
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(CType(Me, System.Windows.Forms.Form), mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
        ' Reset so later tab changes prompt again if the form stays open.
        ClickTime = 0
    End Sub

    ''' <summary>
    ''' Unlike saving, generation validates the raw formula text with mode 0 rather than
    ''' SelectEntityFormula's output with mode 2. gf_GenerateFormula is handed the base numP1, the
    ''' symbol, the result box, numP2 and numP3. A failed formula check blanks the result and zeroes
    ''' both derived values.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnGenerate_Click() Handles tlbBsForm.ToolBarbtnGenerate_Click
        With pclsMShareOfPercentageFormula
            If .gf_ValidateBatchProcessUserSecurities(blnFormLoad) = True Then
                If .gf_ValidateFormulaNew(fMdiForm.ErrorProvider, RtxtFormula.Text, RtxtFormula) = True Then
                    If .gf_ValidateFormula(fMdiForm.ErrorProvider, RtxtFormula.Text, 0, RtxtFormula) = True Then
                        .gf_GenerateFormula(fMdiForm.ErrorProvider, cboEntity, cboInvCo, RtxtFormula, RtxtResult, numP1, numP2, numP3, cboSymbol)
                    Else
                        RtxtResult.Text = gc_strEmptyString : numP2.Text = "0" : numP3.Text = "0"
                    End If
                Else
                    RtxtResult.Text = gc_strEmptyString : numP2.Text = "0" : numP3.Text = "0"
                End If
            End If
        End With
    End Sub
#End Region

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 reloads the grid and lookups and fully resets the details tab; any other index
        ' just marks the form clean and focuses the description.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsMShareOfPercentageFormula
                .gf_IntializeForm(dgvSummary, cboEntity, cboInvCo, cboEntityBetween)
                fMdiForm.ErrorProvider.Clear()
                mblnDirty = clsData.Modified.No
                DeleteDirty = 0
                .gf_ClearForm(Me)
                ClearForm()
            End With
        Else
            txtDescription.Focus()
            mblnDirty = clsData.Modified.No
        End If


    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Errors are cleared even when the leave is then ignored.
        fMdiForm.ErrorProvider.Clear()
        ' Skipped while closing, when ClickTime is 1.
        If ClickTime = 1 Then Return
        ' Only a leave that puts focus on the tab strip prompts; focus moving anywhere else does
        ' nothing.
        If tabInfomation.Focused = True Then
            With pclsMShareOfPercentageFormula

                ' A Yes answer saves through SaveNNew, which resets the tab only if its validation
                ' passes. Any other answer discards the edits and resets the tab and DeleteDirty.
                If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboEntity, cboInvCo, cboEntityBetween)
                    ClearForm()
                    mblnDirty = clsData.Modified.No
                    DeleteDirty = 0
                End If
            End With
        End If
    End Sub

#Region " Sub Function - Open Form "
    ''' <summary>
    ''' Fills the details tab from the first row of the first table returned by gf_RetrieveRecord;
    ''' with no table or no row the form stays in ClearForm's default state. Direct formulas get
    ''' their value from gf_RetrieveFormula with mode 1 and have the result computed here, while
    ''' other types read the stored Formula column with mode 0. Direct records then lock most
    ''' controls and disable Generate and Delete.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinFormulaCode As String)
        Dim dsFormulaInfo As DataSet
        With pclsMShareOfPercentageFormula
            dsFormulaInfo = .gf_RetrieveRecord(sFinFormulaCode, cboEntityBetween)
        End With

        ' Clearing first re-enables controls that a previously opened direct record may have
        ' locked.
        ClearForm()
        With dsFormulaInfo
            If dsFormulaInfo.Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        With .Rows(0)
                            txtDescription.Text = clsExtended.IsDBStrNull(.Item("Fin_FormulaDescription"))
                            ' The entity combos are set before the relationship, because
                            ' pf_cboEntityLookUpTextChanged blanks the relationship on any text
                            ' change of either combo.
                            cboInvCo.ReturnID(clsExtended.IsDBStrNull(.Item("InvestingCode")), "Fin_Entity_Main_Code")
                            cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                            ' Setting the check box fires chkNotApplication_CheckedChanged, which
                            ' sets the relationship to N/A or blank before the branches below.
                            chkNotApplication.Checked = clsExtended.IsDBNumberNothing(.Item("RelationshipNA"))
                            ' A "Based" relationship is shown blank. Otherwise N/A takes
                            ' precedence over the stored value, and a blank stored value stays
                            ' blank.
                            If clsExtended.IsDBStrNull(.Item("Relationship")) <> "Based" Then
                                If chkNotApplication.Checked = True Then
                                    cboRelationship.Enabled = False
                                    cboRelationship.Text = "N/A"
                                Else
                                    If clsExtended.IsDBStrNull(.Item("Relationship")) = gc_strEmptyString Then
                                        cboRelationship.Text = gc_strEmptyString
                                    Else
                                        cboRelationship.ReturnID(clsExtended.IsDBStrNull(.Item("Relationship")), "FinCode")
                                    End If

                                End If
                            Else
                                cboRelationship.Text = gc_strEmptyString ''' it must be blank
                            End If
                            ' The three stored flags map back to one of three radio buttons:
                            ' display with group gives Show Group, display alone gives Show
                            ' Entity, and no display gives Hide.
                            chkDirectDisplay.Checked = CType(.Item("DirectDisplay"), Boolean)
                            chkDirectDisplayGroup.Checked = CType(.Item("DirectDisplayGroup"), Boolean)
                            chkDirectDisplayPercentage.Checked = CType(.Item("DirectDisplayPercentage"), Boolean)
                            If chkDirectDisplay.Checked = True Then
                                If chkDirectDisplayGroup.Checked = True Then
                                    rbtnShowGroup.Checked = True
                                Else
                                    rbtnShowEntity.Checked = True
                                End If
                            Else
                                rbtnHide.Checked = True
                            End If
                            ' A type other than Direct, Indirect or Effective leaves ClearForm's
                            ' Indirect selection in place.
                            If .Item("FormulaType") = "Direct" Then
                                rbtnDirect.Checked = True
                            ElseIf .Item("FormulaType") = "Indirect" Then
                                rbtnIndirect.Checked = True
                            ElseIf .Item("FormulaType") = "Effective" Then
                                rbtnEffective.Checked = True
                            End If
                            ' Formatted twice, first with FinmergePercentageDecimalFormat and then
                            ' with gf_NumBoxFormatNumber.
                            numP1.Text = Format(clsExtended.IsDBNumberNull(.Item("Percentage")), pclsMShareOfPercentageFormula.FinmergePercentageDecimalFormat)
                            numP1.Text = clsExtend.gf_NumBoxFormatNumber(numP1.Text)

                            ' The stored percentage flag chooses the symbol. Setting it fires
                            ' cboSymbol_TextChanged and numP1_TextChanged, which recompute numP3
                            ' from the current numP1 and numP2.
                            If .Item("DirectDisplayPercentage") = True Then
                                cboSymbol.Text = gc_strPlus
                            Else
                                cboSymbol.Text = gc_strMinus
                            End If
                        End With
                        If rbtnDirect.Checked = False Then
                            RtxtFormula.Text = pclsMShareOfPercentageFormula.gf_RetrieveFormula(clsExtended.IsDBStrNull(dsFormulaInfo.Tables(0).Rows(0).Item("Formula")), 0)
                            pclsMShareOfPercentageFormula.SelectEntity(RtxtFormula, 0)
                        Else
                            RtxtFormula.Text = pclsMShareOfPercentageFormula.gf_RetrieveFormula(sFinFormulaCode, 1)
                            RtxtFormula.Text = clsExtend.gf_NumBoxFormatNumber(RtxtFormula.Text)
                            ' Example: a base of 100 and a direct formula value of 40 give a
                            ' result of 40% and numP2 of 40, then numP3 of 60 with the minus
                            ' symbol or 140 with the plus symbol.
                            RtxtResult.Text = RtxtFormula.Text & "%"
                            numP2.Text = Format(clsExtended.IsDBNumberNull(RtxtFormula.Text), pclsMShareOfPercentageFormula.FinmergePercentageDecimalFormat)
                            numP2.Text = clsExtend.gf_NumBoxFormatNumber(numP2.Text)
                            If cboSymbol.Text = gc_strPlus Then
                                numP3.Text = CType(clsExtended.IsDBNumberNull(numP1.Text) + clsExtended.IsDBNumberNull(numP2.Text), String)
                            Else
                                numP3.Text = CType(clsExtended.IsDBNumberNull(numP1.Text) - clsExtended.IsDBNumberNull(numP2.Text), String)
                            End If
                            numP3.Text = Format(clsExtended.IsDBNumberNull(numP3.Text), pclsMShareOfPercentageFormula.FinmergePercentageDecimalFormat)
                            numP3.Text = clsExtend.gf_NumBoxFormatNumber(numP3.Text)
                            pclsMShareOfPercentageFormula.SelectEntity(RtxtFormula, 0)
                        End If
                    End If
                End With
            End If
        End With

        ' Direct records are read-only here: editing controls and the Generate and Delete buttons
        ' stay disabled until ClearForm re-enables them.
        If rbtnDirect.Checked Then
            tlbBsForm.EnabledGenerateButton = False
            tlbBsForm.EnabledDeleteButton = False
            rbtnIndirect.Enabled = False
            rbtnEffective.Enabled = False
            txtDescription.Enabled = False
            cboInvCo.Enabled = False
            cboEntity.Enabled = False
            chkNotApplication.Enabled = False
            cboRelationship.Enabled = False
            cboS1.Enabled = False
            cboEntityBetween.Enabled = False
            RtxtFormula.Enabled = False
            btnAdd.Enabled = False
            btnAddSec.Enabled = False
        End If
    End Sub

#End Region

#Region " Sub Function - Clear Form "

    ''' <summary>
    ''' Restores the new-record defaults: Indirect type, a disabled blank relationship, Show Entity
    ''' display, the minus symbol, a base of 100 and zero derived values. Its assignments fire
    ''' change handlers that set mblnDirty, so most callers reset the flag afterwards.
    ''' </summary>
    Private Sub ClearForm()
        tlbBsForm.EnabledGenerateButton = True
        tlbBsForm.EnabledDeleteButton = True
        rbtnIndirect.Enabled = True
        rbtnIndirect.Checked = True
        rbtnEffective.Enabled = True
        txtDescription.Enabled = True
        cboInvCo.Enabled = True
        cboEntity.Enabled = True
        chkNotApplication.Checked = False
        chkNotApplication.Enabled = True
        cboRelationship.Enabled = False
        cboRelationship.Text = ""
        ' Selecting Show Entity already turns chkDirectDisplay on and the group flag off through
        ' rbtnShowEntity_CheckedChanged; the next two lines set them directly as well.
        rbtnShowEntity.Checked = True
        chkDirectDisplay.Checked = True
        chkDirectDisplayGroup.Checked = False
        RtxtFormula.Enabled = True
        RtxtFormula.Text = gc_strEmptyString
        RtxtResult.Text = gc_strEmptyString
        cboS1.Enabled = True
        cboEntityBetween.Enabled = True
        btnAdd.Enabled = True
        btnAddSec.Enabled = True
        cboSymbol.Text = gc_strMinus
        numP1.Text = "100"
        numP2.Text = "0"
        numP3.Text = "0"
    End Sub

#End Region

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        With pclsMShareOfPercentageFormula
            ' Gated by the batch-process check with blnFormLoad, like Generate.
            If .gf_ValidateBatchProcessUserSecurities(blnFormLoad) = True Then
                ' A blank cboS1 appends nothing, but SelectEntity still runs on the formula box.
                If cboS1.Text <> gc_strEmptyString Then RtxtFormula.Text = RtxtFormula.Text & cboS1.Text
                .SelectEntity(RtxtFormula, 0)
                cboS1.Text = gc_strEmptyString
            End If
        End With
    End Sub

    Private Sub btnAddSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSec.Click
        With pclsMShareOfPercentageFormula
            If .gf_ValidateBatchProcessUserSecurities(blnFormLoad) = True Then
                ' Wraps the chosen formula text in brackets; for example, formula text "0.5*" plus
                ' a selection "F1" becomes "0.5*[F1]".
                If cboEntityBetween.Text <> gc_strEmptyString Then RtxtFormula.Text = RtxtFormula.Text & "[" & cboEntityBetween.Text & "]"
                pclsMShareOfPercentageFormula.SelectEntity(RtxtFormula, 0)
                cboEntityBetween.Text = gc_strEmptyString
            End If
        End With
    End Sub

    ''' <summary>
    ''' Typed input is limited to digits, the decimal point, the plus and minus constants, *, /,
    ''' parentheses and Backspace; setting e.Handled to True swallows any other key. Text appended
    ''' by btnAdd and btnAddSec, including bracketed formula names, is set in code and so is not
    ''' filtered here.
    ''' </summary>
    Private Sub RtxtFormula_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RtxtFormula.KeyPress
        If Char.IsDigit(e.KeyChar) = False Then
            If e.KeyChar = "." Or e.KeyChar = gc_strMinus Or e.KeyChar = gc_strPlus Or e.KeyChar = "*" Or e.KeyChar = "/" Or e.KeyChar = "(" Or e.KeyChar = ")" Or e.KeyChar = ControlChars.Back Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits to the description or the display flags mark the form dirty and clear any shown
    ''' errors.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, chkDirectDisplay.CheckedChanged, chkDirectDisplayGroup.CheckedChanged, chkDirectDisplayPercentage.CheckedChanged
        mblnDirty = clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub
    ''' <summary>
    ''' Formula edits mark the form dirty but, unlike DataTextChanged, leave error marks in place.
    ''' </summary>
    Private Sub DataTextChanged2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RtxtFormula.TextChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' The relationship is first enabled and blanked, then changed to a disabled "N/A" when the box
    ''' is checked, so unchecking leaves an editable blank relationship.
    ''' </summary>
    Private Sub chkNotApplication_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotApplication.CheckedChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
        cboRelationship.Enabled = True
        cboRelationship.Text = gc_strEmptyString
        If chkNotApplication.Checked = True Then
            cboRelationship.Enabled = False
            cboRelationship.Text = "N/A"
        End If
    End Sub

    ''' <summary>
    ''' The plus constant sets the percentage display flag and any other symbol text clears it; that
    ''' flag is what is saved and later read back into the symbol.
    ''' </summary>
    Private Sub cboSymbol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSymbol.TextChanged
        If cboSymbol.Text = gc_strPlus Then
            chkDirectDisplayPercentage.Checked = True
        Else
            chkDirectDisplayPercentage.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Also handles cboSymbol.TextChanged, so the result follows both the base and the symbol. With
    ''' a base of 100 and numP2 of 25, the minus constant gives 75 and any other symbol gives 125,
    ''' and the value is then formatted with FinmergePercentageDecimalFormat. Changes to numP2 do
    ''' not trigger this handler.
    ''' </summary>
    Private Sub numP1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numP1.TextChanged, cboSymbol.TextChanged
        If cboSymbol.Text = gc_strMinus Then
            numP3.Text = clsExtended.IsDBNumberNull(numP1.Text) - clsExtended.IsDBNumberNull(numP2.Text)
        Else
            numP3.Text = clsExtended.IsDBNumberNull(numP1.Text) + clsExtended.IsDBNumberNull(numP2.Text)
        End If
        numP3.Text = Format(clsExtended.IsDBNumberNull(numP3.Text), pclsMShareOfPercentageFormula.FinmergePercentageDecimalFormat)
    End Sub

    Private Sub btnSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSchedule.Click
        ' The schedule needs a record code; without one an error marks the button.
        If sFinFormulaCode <> gc_strEmptyString Then
            getScheduleForm()
        Else
            fMdiForm.ErrorProvider.SetError(btnSchedule, clsError.resourcesError.GetString("InvalidScheduleSharePercentage"))
        End If
    End Sub

    ' -------------------------------------------------------------
    '           BEGIN   BUILD SCHEDULE DATAGRID VIEW
    ' -------------------------------------------------------------

    Private Sub getScheduleForm()
        ' A new detail form is built for each opening because the previous one is disposed once
        ' its dialog closes.
        frmShareOfFormulaDetail = New M_ShareOfFormulaDetail
        loadScheduleForm()
        frmShareOfFormulaDetail.ShowDialog()
        frmShareOfFormulaDetail.Dispose()
    End Sub

    ''' <summary>
    ''' Passes the entity names and the record code to the detail form and rebuilds its dgvDetails
    ''' columns. It calls the form's gf_IntializeForm last, so that call finds the code and columns
    ''' already in place. Any exception is reported through gf_ErrorHandler, and getScheduleForm
    ''' still shows the dialog afterwards.
    ''' </summary>
    Private Sub loadScheduleForm()

        Try

            With frmShareOfFormulaDetail

                '======= Add information to scheduleForm ==========

                .lblEntity.Text = cboEntity.Text
                .lblInvestingCompany.Text = cboInvCo.Text

                .sFinFormulaCode = sFinFormulaCode

                '======= Set Property to DataGridView =============

                With .dgvDetails

                    .AutoSize = False
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    .AllowUserToAddRows = False
                    .AllowUserToOrderColumns = False
                    .AllowUserToResizeColumns = False
                    .AllowUserToResizeRows = False

                    ' Columns and rows are cleared before the fixed nine columns are inserted at
                    ' indexes 0 to 8.
                    .Columns.Clear()
                    .Rows.Clear()

                    .Columns.Insert(0, New DataGridViewTextBoxColumn)
                    .Columns.Item(0).HeaderText = "Period"
                    ' The Tag holds the period code field name for the Period column.
                    .Columns.Item(0).Tag = "Fin_Period_Code"
                    .Columns.Item(0).Name = "FiscalPeriod"
                    .Columns.Item(0).ReadOnly = True
                    ' Each width is the header length times a per-column factor: "Period" is 6
                    ' characters × 45 = 270, and "NCI's Share of COI" is 18 × 28 = 504.
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 45


                    ' Columns 1 to 8 use the FMerge_NumberBox column type for amounts.
                    .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(1).HeaderText = "NCI's Share of COI"
                    .Columns.Item(1).Name = "TransAmount"
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 28

                    .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(2).HeaderText = "NCI's Goodwill"
                    .Columns.Item(2).Name = "NCIGoodwill"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 22

                    .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(3).HeaderText = "Variance (NCI)"
                    .Columns.Item(3).Name = "NCIVariance"
                    .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 16

                    .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(4).HeaderText = "Associates's Goodwill"
                    .Columns.Item(4).Name = "AssociatesGoodwill"
                    .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 8

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(5).HeaderText = "Gain on Remeasurement"
                    .Columns.Item(5).Name = "GainRemeasurement"
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 7

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(6).HeaderText = "Post-Acq Reserve (Pre Subsi Status)"
                    .Columns.Item(6).Name = "PostAcqReserve"
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 4

                    .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(7).HeaderText = "Associate/JV COI"
                    .Columns.Item(7).Name = "AssoCOI"
                    .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 6

                    .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns.Item(8).HeaderText = "Variance (Associated/JV)"
                    .Columns.Item(8).Name = "AssociatesVariance"
                    .Columns.Item(8).Width = Len(.Columns.Item(8).HeaderText) * 4

                End With

                .StartPosition = FormStartPosition.CenterScreen
                .gf_IntializeForm()

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all three radio buttons and maps the selection onto the two saved flags;
    ''' Hide clears only chkDirectDisplay and leaves the group flag as it was.
    ''' </summary>
    Private Sub rbtnShowEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnHide.CheckedChanged, rbtnShowEntity.CheckedChanged, rbtnShowGroup.CheckedChanged
        If rbtnShowGroup.Checked = True Then
            chkDirectDisplay.Checked = True
            chkDirectDisplayGroup.Checked = True

        ElseIf rbtnShowEntity.Checked = True Then
            chkDirectDisplay.Checked = True
            chkDirectDisplayGroup.Checked = False
        ElseIf rbtnHide.Checked Then
            chkDirectDisplay.Checked = False
        End If
    End Sub
End Class
