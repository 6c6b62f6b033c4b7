' Edits the extra detail attached to one template cell and stores it in the row table the caller
' passes in as returnObject. The cell is identified by a column code and a row code parsed from
' parentFormSetting. On load the lookups are built, the type combo is preselected from
' returnValueTag or returnValueText, and the group box for that type is shown. gf_InitializeDetail
' then copies the matching rows (same ColumnCode, RowCode and ExtraType, ordered by RowIndex) into
' the controls. Changing the type hides every panel, clears every input and shows only what the
' new type uses. Save and close validates and writes back through clsMTemplateSetupDetail, then
' hides the form so the caller can read the return values.
Imports System.ComponentModel
Imports DrateTix
Imports FMergeBusiness

Public Class M_TemplateSetupDetail
    ''' <summary>
    ''' Builds the lookup combos, validates the inputs and writes them into objReturn on save; it
    ''' also resolves a transaction header's parent header code.
    ''' </summary>
    Private pclsMTemplateSetupDetail As New clsMTemplateSetupDetail
    ''' <summary>
    ''' Sets up the two range grids and supplies the lookup attached when a grid cell starts
    ''' editing.
    ''' </summary>
    Private pclsWNTATemplateSetup As New clsWNTATemplateSetup
    Private ErrorProvider As New ErrorProvider
    Private sReturnValueText As String = ""
    Private sReturnValueTag As String = ""
    ''' <summary>
    ''' Column and row codes of the parent cell, split out of parentFormSetting during load. They
    ''' stay "0" if that setting is empty, and every Select on objReturn filters by them.
    ''' </summary>
    Private sParentColumnCode As String = "0"
    Private sParentRowCode As String = "0"
    Private objParent As Object
    ''' <summary>
    ''' Late-bound table of detail rows shared with the caller. Its Select(filter, sort) result
    ''' drives every panel, and gf_SaveRecord writes the edited rows back into it.
    ''' </summary>
    Private objReturn As Object
    Private objParentObj As Object

    ''' <summary>
    ''' Display text of the type. If it is non-empty before load, cboType is selected by
    ''' Description; after a successful save it holds the combo's shown text.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    <DefaultValue("String")> _
    Public Property returnValueText() As String
        Get
            Return sReturnValueText
        End Get
        Set(ByVal Value As String)
            sReturnValueText = Value
        End Set
    End Property

    ''' <summary>
    ''' Used as input and output. If it is non-empty before load, it preselects cboType by
    ''' ParameterID and is the ExtraType key that gf_InitializeDetail reads rows by. After a
    ''' successful save it holds the chosen type's ParameterID.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    <DefaultValue("String")> _
    Public Property returnValueTag() As String
        Get
            Return sReturnValueTag
        End Get
        Set(ByVal Value As String)
            sReturnValueTag = Value
        End Set
    End Property

    ''' <summary>
    ''' Pipe-delimited string: the first part becomes sParentColumnCode and the last part
    ''' sParentRowCode. For example "C1|X|R5" gives C1 and R5, and a value with no pipe, such as
    ''' "C1", gives C1 for both.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    Public Property parentFormSetting() As Object
        Get
            Return objParent
        End Get
        Set(ByVal Value As Object)
            objParent = Value
        End Set
    End Property
    <Category("FMerge_FormProperty")> _
    Public Property returnObject() As Object
        Get
            Return objReturn
        End Get
        Set(ByVal Value As Object)
            objReturn = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed to the forex grid's lookup when one of its cells starts editing; nothing else here
    ''' reads it.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    Public Property parentFormObject() As Object
        Get
            Return objParentObj
        End Get
        Set(ByVal Value As Object)
            objParentObj = Value
        End Set
    End Property

    ''' <summary>
    ''' Order matters here. The combos must be bound before cboType can be preselected, and the
    ''' parent codes must be parsed before the filter is built. The type's group box must also be
    ''' visible before gf_InitializeDetail runs, because that method decides what to fill by
    ''' checking which group boxes are visible.
    ''' </summary>
    Private Sub tlbBsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlbBsForm.Load
        With pclsMTemplateSetupDetail
            .gf_IntializeForm(Name, cboType, cboForwardOption, _
                        cboValuesSetting, cboNature, cboFormulaOption, _
                        cboHeader, cboCFNature, cboCFTransferSubCat, _
                        cboCFTransferNature)
        End With

        With pclsWNTATemplateSetup
            .gf_IntializeForm(dgCustomDetailExtra)
            .gf_IntializeForm(dgvForex)
        End With

        ' The tag lookup runs first and the Description lookup second, so when both values are set
        ' the text match is applied last.
        If sReturnValueTag <> "" Then
            cboType.ReturnID(sReturnValueTag, "ParameterID")
        End If

        If sReturnValueText <> "" Then
            cboType.ReturnID(sReturnValueText, "Description")
        End If

        gf_ClearForm()
        gf_CashFlowGrpBoxClearForm()
        ' Values setting, nature and forward option start hidden and cleared; gf_InitializeDetail
        ' shows them again for the types that use them.
        gf_HideControl()

        If objParent <> "" Then
            ' Split on a non-empty string returns at least one part, so the Length check passes
            ' and a single part serves as both codes.
            Dim sRowSplit() As String = Split(objParent, "|")
            If sRowSplit.Length > 0 Then
                sParentColumnCode = sRowSplit(0)
                sParentRowCode = sRowSplit(sRowSplit.Length - 1)
            End If
        End If


        Dim sType As String = ""
        Dim sFilter As String = ""
        Dim aryrowDetail() As DataRow

        sType = clsExtended.IsDBStrNull(cboType.Text("ParameterID"))
        grpbInvisible()
        ' Example: column C1, row R5 and type Account give ColumnCode = 'C1' AND RowCode = 'R5'
        ' AND ExtraType = 'Account'. Here the rows are only counted, to apply defaults when
        ' nothing is saved yet.
        sFilter = "ColumnCode = '" & sParentColumnCode & "' AND RowCode = '" & sParentRowCode & "'"
        sFilter = sFilter & " AND ExtraType = '" & sType & "'"
        aryrowDetail = objReturn.Select(sFilter, "RowIndex")

        ' Account, Formula and Forex each fill the area with one group box. The four Values types
        ' stack the transaction box at the top and the transfer box at the bottom. Any other type
        ' shows no group box.
        If sType = "Account" Then
            With grpBoxCOA
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            If aryrowDetail.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf sType = "Formula" Then
            With grpbFormula
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            If aryrowDetail.Length = 0 Then
                ' A new formula starts as "=" with the zero check cleared.
                txtFormula.Text = "="
                chkValidatedZero.Checked = False
                gf_SetDefaultValue()
            End If
        ElseIf sType = "Forex" Then
            With grpbForex
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            If aryrowDetail.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf sType = "Values" Or sType = "Values3" Or (sType = "Values5" Or sType = "Values6") Then
            With grpbCashFlowTransaction
                .Visible = True
                .Dock = DockStyle.Top
                .BackColor = Color.Transparent
            End With

            With grpbCashFlowTransfer
                .Visible = True
                .Dock = DockStyle.Bottom
                .BackColor = Color.Transparent
            End With

            If aryrowDetail.Length = 0 Then
                gf_CashFlowGrpBoxClearForm()
                gf_SetDefaultValue()

            End If

        End If

        ' Fills the panels that are now visible from the saved rows.
        gf_InitializeDetail()
    End Sub

    ''' <summary>
    ''' Clears the text as well as hiding, so any earlier values setting, nature or forward option
    ''' is discarded whenever these controls are hidden.
    ''' </summary>
    Private Sub gf_HideControl()
        With cboForwardOption
            .Text = ""
            .Visible = False
            .TabStop = False
        End With
        With lblForwardOption
            .Visible = False
        End With

        With cboValuesSetting
            .Text = ""
            .Visible = False
            .TabStop = False
        End With
        With lblValuesSetting
            .Visible = False
        End With

        With cboNature
            .Text = ""
            .Visible = False
            .TabStop = False
        End With
        With lblNature
            .Visible = False
        End With

    End Sub

    ''' <summary>
    ''' Shows values setting and nature, but not the forward option, which only the Account type
    ''' shows. The text of these controls is left as it is.
    ''' </summary>
    Private Sub gf_ShowControl()
        With cboValuesSetting
            .Visible = True
            .TabStop = True
        End With
        With lblValuesSetting
            .Visible = True
        End With


        With cboNature
            .Visible = True
            .TabStop = True
        End With
        With lblNature
            .Visible = True
        End With
    End Sub

    ''' <summary>
    ''' Default values setting when no saved row exists: selects the NoDecimalPoint parameter.
    ''' </summary>
    Private Sub gf_SetDefaultValue()
        cboValuesSetting.ReturnID("NoDecimalPoint", "ParameterID")
    End Sub

    ''' <summary>
    ''' Copies saved rows into whichever panels are visible, so it must run after the type's group
    ''' box is shown. Rows are matched on the ExtraType in sReturnValueTag, not on the combo's
    ''' current value. With no tag or no table, the form is only cleared.
    ''' </summary>
    Private Sub gf_InitializeDetail()
        Dim aryChild() As DataRow

        If Not objReturn Is Nothing Then

            If sReturnValueTag <> "" Then
                Dim sType As String = ""
                Dim sFilter As String = ""
                Dim aryrowDetail() As DataRow

                sFilter = "ColumnCode = '" & sParentColumnCode & "' AND RowCode = '" & sParentRowCode & "'"
                sFilter = sFilter & " AND ExtraType = '" & sReturnValueTag & "'"

                ' Account: the forward option comes from the first row only. Each row becomes one
                ' grid line whose range cells show FromRange and ToRange and keep the account
                ' codes in their Tag.
                If grpBoxCOA.Visible = True Then
                    With cboForwardOption
                        .Visible = True
                        .TabStop = True
                    End With
                    With lblForwardOption
                        .Visible = True
                    End With

                    With Me.dgCustomDetailExtra
                        .Rows.Clear()
                        aryrowDetail = objReturn.Select(sFilter, "RowIndex")
                        If aryrowDetail.Length > 0 Then
                            ' Adding all the rows at once raises RowsAdded, which numbers the No
                            ' column before the cells are filled.
                            .Rows.Add(aryrowDetail.Length)
                            For iChild As Integer = 0 To aryrowDetail.Length - 1
                                With .Rows(iChild)
                                    If iChild = 0 Then
                                        cboForwardOption.ReturnID(aryrowDetail(iChild).Item("ForwardOption"), "ParameterID")
                                    End If
                                    .Cells("RangeFrom").Value = aryrowDetail(iChild).Item("FromRange")
                                    .Cells("RangeFrom").Tag = aryrowDetail(iChild).Item("FromCOACode")
                                    .Cells("RangeTo").Value = aryrowDetail(iChild).Item("ToRange")
                                    .Cells("RangeTo").Tag = aryrowDetail(iChild).Item("ToCOACode")
                                End With
                            Next
                        Else
                            gf_SetDefaultValue()
                        End If
                    End With
                End If
                If grpbFormula.Visible = True Then
                    aryChild = objReturn.Select(sFilter, "RowIndex")

                    ' Only the first matching row is used for the formula. A formula option of
                    ' NotSubtotal ticks chkForex; any other option clears it.
                    If aryChild.Length > 0 Then
                        txtFormula.Text = aryChild(0).Item("Formula")
                        cboFormulaOption.ReturnID(aryChild(0).Item("FormulaOption"), "ParameterID")
                        If cboFormulaOption.Text("ParameterID") = "NotSubtotal" Then
                            chkForex.Checked = True
                        Else
                            chkForex.Checked = False
                        End If
                        chkValidatedZero.Checked = aryChild(0).Item("ValidatedZero")
                    Else
                        txtFormula.Text = "="
                        chkValidatedZero.Checked = False
                        gf_SetDefaultValue()
                    End If
                End If
                ' Forex rows load the same way as Account rows, but without a forward option.
                If grpbForex.Visible = True Then
                    With Me.dgvForex
                        .Rows.Clear()
                        aryrowDetail = objReturn.Select(sFilter, "RowIndex")
                        If aryrowDetail.Length > 0 Then
                            .Rows.Add(aryrowDetail.Length)
                            For iChild As Integer = 0 To aryrowDetail.Length - 1
                                With .Rows(iChild)
                                    .Cells("RangeFrom").Value = aryrowDetail(iChild).Item("FromRange")
                                    .Cells("RangeFrom").Tag = aryrowDetail(iChild).Item("FromCOACode")
                                    .Cells("RangeTo").Value = aryrowDetail(iChild).Item("ToRange")
                                    .Cells("RangeTo").Tag = aryrowDetail(iChild).Item("ToCOACode")
                                End With
                            Next
                        Else
                            gf_SetDefaultValue()
                        End If
                    End With
                End If

                ' Clearing first also disables the transaction header combo until a header is set
                ' below.
                If grpbCashFlowTransaction.Visible = True And grpbCashFlowTransfer.Visible = True Then
                    gf_CashFlowGrpBoxClearForm()
                    aryChild = objReturn.Select(sFilter, "RowIndex")
                    If aryChild.Length > 0 Then
                        ' The header is looked up from the transaction header code and set first.
                        ' Changing cboHeader's text runs cboHeader_TextChanged, which blanks and
                        ' reloads cboTransactionHeader, so the transaction header has to be set
                        ' afterwards to keep its value.
                        cboHeader.ReturnID(pclsMTemplateSetupDetail.gf_RetrieveRecord(aryChild(0).Item("Fin_TransactionHeaderCode")), "Fin_HeaderCode")
                        cboTransactionHeader.ReturnID(aryChild(0).Item("Fin_TransactionHeaderCode"), "Fin_TransactionHeaderCode")
                        cboCFNature.ReturnID(aryChild(0).Item("CFNature"), "ParameterID")
                        cboCFTransferSubCat.ReturnID(aryChild(0).Item("Fin_TransferSubCatCode"), "Fin_SubCategoryCode")
                        cboCFTransferNature.ReturnID(aryChild(0).Item("CFTransferSubCatNature"), "ParameterID")
                    End If

                End If
                ' Types with no group box, such as Values2 or Text, leave nothing to fill here, so
                ' both clears run.
                If grpbFormula.Visible = False And grpBoxCOA.Visible = False _
                And grpbForex.Visible = False And grpbCashFlowTransaction.Visible = False _
                And grpbCashFlowTransfer.Visible = False Then
                    gf_ClearForm()
                    gf_CashFlowGrpBoxClearForm()
                End If
                ' Every type except Text and EntityGroup shows the values setting and nature. Both
                ' are taken from the first saved row, or the values setting falls back to
                ' NoDecimalPoint.
                If cboType.Text("ParameterID") <> "Text" Then
                    If cboType.Text("ParameterID") <> "EntityGroup" Then
                        gf_ShowControl()
                        aryChild = objReturn.Select(sFilter, "RowIndex")
                        If aryChild.Length > 0 Then
                            cboValuesSetting.ReturnID(aryChild(0).Item("UserInputSetting"), "ParameterID")
                            cboNature.ReturnID(aryChild(0).Item("Nature"), "ParameterID")
                        Else
                            gf_SetDefaultValue()
                        End If
                    End If
                End If

            Else
                gf_ClearForm()
                gf_CashFlowGrpBoxClearForm()
            End If
        Else
            gf_ClearForm()
            gf_CashFlowGrpBoxClearForm()
        End If
    End Sub

    ''' <summary>
    ''' Called before a type's panels are chosen, so only the panels for the current type end up
    ''' visible; it also drops any validation marks.
    ''' </summary>
    Private Sub grpbInvisible()
        grpBoxCOA.Visible = False
        grpbFormula.Visible = False
        grpbForex.Visible = False
        grpbCashFlowTransaction.Visible = False
        grpbCashFlowTransfer.Visible = False
        ErrorProvider.Clear()
    End Sub
    ''' <summary>
    ''' Resets the Account, Formula and Forex inputs and the shared settings; the cash flow inputs
    ''' are cleared by gf_CashFlowGrpBoxClearForm.
    ''' </summary>
    Private Sub gf_ClearForm()
        dgCustomDetailExtra.Rows.Clear()
        dgvForex.Rows.Clear()
        txtFormula.Text = "="
        cboForwardOption.Text = ""
        cboValuesSetting.Text = ""
        cboNature.Text = ""
        cboFormulaOption.Text = ""
        chkForex.Checked = False
        chkValidatedZero.Checked = False
    End Sub
    ''' <summary>
    ''' Leaves cboTransactionHeader disabled until cboHeader gets a value.
    ''' </summary>
    Private Sub gf_CashFlowGrpBoxClearForm()
        cboHeader.Text = ""
        With cboTransactionHeader
            .Text = ""
            .Enabled = False
        End With
        cboCFNature.Text = ""
        cboCFTransferSubCat.Text = ""
        cboCFTransferNature.Text = ""
    End Sub


    ''' <summary>
    ''' Unlike load, this always clears every input and does not read saved rows back in. The saved
    ''' rows are only counted, to decide whether the default values setting applies. Each type's
    ''' controls are shown here directly, including the forward option for Account.
    ''' </summary>
    Private Sub cboType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        ErrorProvider.Clear()
        Dim sType As String = ""
        Dim sFilter As String = ""
        Dim aryrowDetail() As DataRow

        sType = clsExtended.IsDBStrNull(cboType.Text("ParameterID"))
        grpbInvisible()

        gf_ClearForm()
        gf_CashFlowGrpBoxClearForm()

        sFilter = "ColumnCode = '" & sParentColumnCode & "' AND RowCode = '" & sParentRowCode & "'"
        sFilter = sFilter & " AND ExtraType = '" & sType & "'"
        aryrowDetail = objReturn.Select(sFilter, "RowIndex")

        If sType = "Account" Then
            With grpBoxCOA
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            With cboForwardOption
                .Visible = True
                .TabStop = True
            End With
            With lblForwardOption
                .Visible = True
            End With
            gf_ShowControl()
            If aryrowDetail.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf sType = "Formula" Then
            ' Calling HideControl and then ShowControl leaves values setting and nature visible
            ' but blank, and the forward option hidden.
            gf_HideControl()

            With grpbFormula
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            gf_ShowControl()
            If aryrowDetail.Length = 0 Then
                txtFormula.Text = "="
                chkValidatedZero.Checked = False
                gf_SetDefaultValue()
            End If
        ElseIf sType = "Forex" Then
            gf_HideControl()

            With grpbForex
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            gf_ShowControl()
            If aryrowDetail.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf sType = "Values" Or sType = "Values3" Or (sType = "Values5" Or sType = "Values6") Then
            gf_HideControl()
            With grpbCashFlowTransaction
                .Visible = True
                .Dock = DockStyle.Top
                .BackColor = Color.Transparent
            End With

            With grpbCashFlowTransfer
                .Visible = True
                .Dock = DockStyle.Bottom
                .BackColor = Color.Transparent
            End With

            gf_ShowControl()
            If aryrowDetail.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf sType = "Values2" Or sType = "Values4" Then
            gf_HideControl()
            gf_ShowControl()
            If aryrowDetail.Length = 0 Then
                gf_SetDefaultValue()
            End If
        Else
            gf_HideControl()

        End If
    End Sub

    ''' <summary>
    ''' Once each parameter-based lookup is bound, hides the ParameterID key column in its drop-down
    ''' grid so only the readable columns remain.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
            Handles cboType.DataCompleteBinding, cboForwardOption.DataCompleteBinding, cboNature.DataCompleteBinding, cboValuesSetting.DataCompleteBinding, _
            cboFormulaOption.DataCompleteBinding, cboCFTransferNature.DataCompleteBinding, cboCFNature.DataCompleteBinding
        Dim cboTemp As FMerge_LookUpDGV = sender
        With cboTemp.dgvLookUp
            .Columns("ParameterID").Visible = False
        End With
    End Sub

    Private Sub cboHeader_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHeader.TextChanged
        ErrorProvider.Clear()
        ' Any non-empty text compares greater than an empty string. So choosing a header enables
        ' the transaction header, discards its previous choice and reloads its lookup limited to
        ' that HeaderCode.
        If cboHeader.Text > "" Then
            cboTransactionHeader.Enabled = True
            cboTransactionHeader.Text = ""
            pclsMTemplateSetupDetail.gf_IntializeForm(cboTransactionHeader, cboHeader.Text("HeaderCode"))
        Else
            With cboTransactionHeader
                .Text = ""
                .Enabled = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Hides the internal key column and shows the visible code under the heading Code.
    ''' </summary>
    Private Sub cboHeader_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboHeader.DataCompleteBinding
        With cboHeader.frmLookUpDGV.dgvLookUp
            .Columns("Fin_HeaderCode").Visible = False
            .Columns("HeaderCode").HeaderText = "Code"
        End With
    End Sub


    ''' <summary>
    ''' Editing either linked cash flow combo drops the validation marks left by a failed save.
    ''' </summary>
    Private Sub cboCFLinkage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCFTransferSubCat.TextChanged, cboTransactionHeader.TextChanged
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Same layout as the header lookup, applied to the transaction header list.
    ''' </summary>
    Private Sub cboTransactionHeader_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTransactionHeader.DataCompleteBinding
        With cboTransactionHeader.frmLookUpDGV.dgvLookUp
            .Columns("Fin_TransactionHeaderCode").Visible = False
            .Columns("TransactionHeaderCode").HeaderText = "Code"
        End With
    End Sub

    ''' <summary>
    ''' Same layout again, for the transfer sub-category list.
    ''' </summary>
    Private Sub cboCFTransferSubCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCFTransferSubCat.DataCompleteBinding
        With cboCFTransferSubCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SubCategoryCode").Visible = False
            .Columns("SubCategoryCode").HeaderText = "Code"
        End With
    End Sub

    ''' <summary>
    ''' Renumbers the read-only No column of every row from 1 whenever rows are added, so the
    ''' numbering always follows row order. A grid with only one column is skipped, and errors are
    ''' ignored.
    ''' </summary>
    Private Sub dgCustomDetailExtra_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgCustomDetailExtra.RowsAdded, dgvForex.RowsAdded
        Try
            With CType(sender, FMerge_DataGridViewEntry)
                If .ColumnCount = 1 Then Exit Sub
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Cells("No").Value = i + 1
                    .Rows(i).Cells("No").Style.BackColor = Color.LightSteelBlue
                    .Rows(i).Cells("No").ReadOnly = True
                    .Rows(i).Cells("No").Style.ForeColor = Color.White
                    .Rows(i).Cells("No").Style.WrapMode = DataGridViewTriState.True
                Next

            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reuses the renumbering after a delete: removing the second of four rows leaves the others
    ''' numbered 1, 2 and 3. The event arguments are not read, so Nothing is passed.
    ''' </summary>
    Private Sub dgCustomDetailExtra_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgCustomDetailExtra.RowsRemoved, dgvForex.RowsRemoved
        dgCustomDetailExtra_RowsAdded(sender, Nothing)

    End Sub

    ''' <summary>
    ''' Restyles the selected row's No cell the same way RowsAdded does, then has the template class
    ''' attach the lookup for the selected column. Any error is shown in a message box.
    ''' </summary>
    Private Sub dgCustomDetailExtra_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCustomDetailExtra.CellBeginEdit
        Try
            With dgCustomDetailExtra
                If .SelectedCells.Count > 0 Then
                    .Rows(.SelectedCells(0).RowIndex).Cells("No").Value = .SelectedCells(0).RowIndex + 1
                    .Rows(.SelectedCells(0).RowIndex).Cells("No").Style.BackColor = Color.LightSteelBlue
                    .Rows(dgCustomDetailExtra.SelectedCells(0).RowIndex).Cells("No").ReadOnly = True
                    .Rows(.SelectedCells(0).RowIndex).Cells("No").Style.ForeColor = Color.White
                    .Rows(.SelectedCells(0).RowIndex).Cells("No").Style.WrapMode = DataGridViewTriState.True
                    pclsWNTATemplateSetup.gf_DatagridLookupColumn(dgCustomDetailExtra, .SelectedCells(0).ColumnIndex)
                Else
                    ' With no selected cell, the edit goes ahead without styling or lookup.
                    e.Cancel = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the error text that validation left on the first selected cell. CellLeave reuses this
    ''' handler and passes Nothing, since the arguments are not read.
    ''' </summary>
    Private Sub dgCustomDetailExtra_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCustomDetailExtra.CellEndEdit, dgvForex.CellEndEdit
        Try
            With CType(sender, FMerge_DataGridViewEntry)
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""
                End If

            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgCustomDetailExtra_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCustomDetailExtra.CellLeave, dgvForex.CellLeave
        dgCustomDetailExtra_CellEndEdit(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Works like the account grid's handler, except that parentFormObject is also passed to the
    ''' lookup.
    ''' </summary>
    Private Sub dgvForex_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvForex.CellBeginEdit
        Try
            With dgvForex
                If .SelectedCells.Count > 0 Then
                    .Rows(.SelectedCells(0).RowIndex).Cells("No").Value = .SelectedCells(0).RowIndex + 1
                    .Rows(.SelectedCells(0).RowIndex).Cells("No").Style.BackColor = Color.LightSteelBlue
                    .Rows(dgvForex.SelectedCells(0).RowIndex).Cells("No").ReadOnly = True
                    .Rows(.SelectedCells(0).RowIndex).Cells("No").Style.ForeColor = Color.White
                    .Rows(.SelectedCells(0).RowIndex).Cells("No").Style.WrapMode = DataGridViewTriState.True
                    pclsWNTATemplateSetup.gf_DatagridLookupColumn(dgvForex, .SelectedCells(0).ColumnIndex, objParentObj)
                Else
                    e.Cancel = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is saved unless validation passes; on failure the ErrorProvider marks the inputs at
    ''' fault. After a successful save, the type's text and ParameterID become the return values and
    ''' the form is hidden rather than closed, so the caller can still read them and objReturn.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMTemplateSetupDetail
            If .gf_Validate(ErrorProvider, cboType, cboForwardOption, _
                            grpBoxCOA, dgCustomDetailExtra, grpbFormula, txtFormula, _
                            cboValuesSetting, cboFormulaOption, chkForex, grpbForex, dgvForex, _
                            grpbCashFlowTransaction, cboHeader, cboTransactionHeader) Then
                If .gf_SaveRecord(grpBoxCOA, dgCustomDetailExtra, cboForwardOption, grpbFormula, txtFormula, _
                                    sParentColumnCode, sParentRowCode, objReturn, cboType, cboValuesSetting, cboNature, _
                                cboFormulaOption, grpbForex, dgvForex, chkValidatedZero, _
                                grpbCashFlowTransaction, cboTransactionHeader, cboCFNature, grpbCashFlowTransfer, _
                                    cboCFTransferSubCat, cboCFTransferNature) Then
                    sReturnValueText = cboType.Text
                    sReturnValueTag = cboType.Text("ParameterID")
                    Me.Hide()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Hides without saving and leaves the return values as they were.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Hide()
    End Sub


End Class
