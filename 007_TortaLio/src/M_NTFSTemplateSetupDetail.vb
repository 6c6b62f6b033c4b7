' Edits the extra settings for one cell of a notes template, where the cell is identified by a
' column code and a row code packed into parentFormSetting. On load the form splits that pair and
' selects the type lookup from returnValueTag or returnValueText. It then shows the single group
' panel that matches the selected ExtraType, and gf_InitializeDetail fills the grids and combos.
' Account and Values rows come from returnObject, sorted by RowIndex; Formula and Forex rows come
' from returnObject2; returnObject3 supplies the parent row's section code and lookup data.
' Changing the type rebuilds the panel through cboType_TextChanged. Save & Close validates and
' saves through the helper class, writes the chosen type back to the return properties, and hides
' the form so the caller can read them.
Imports System.ComponentModel
Imports FMergeBusiness
Imports DrateTix

Public Class M_NTFSTemplateSetupDetail
    ''' <summary>
    ''' Helper instance that initialises the combos and grids, runs the column lookups, validates
    ''' and saves; most of the real data work is delegated to it.
    ''' </summary>
    Dim pclsMNotesTemplateSetupDetail As New clsMNotesTemplateSetupDetail
    ''' <summary>
    ''' Used only to drive the range lookup columns of dgCustomDetailExtra while they are being
    ''' edited.
    ''' </summary>
    Dim pclsWNTATemplateSetup As New clsWNTATemplateSetup
    ''' <summary>
    ''' Used only to set up the columns of dgCustomDetailExtra during load.
    ''' </summary>
    Dim pclsWNTFSTemplateSetup As New clsWNTFSTemplateSetup
    Dim ErrorProvider As New ErrorProvider
    Dim sReturnValueText As String = ""
    Dim sReturnValueTag As String = ""
    ''' <summary>
    ''' Both codes default to "0" and keep that value when parentFormSetting is empty, so the row
    ''' filters then match only rows whose codes are literally "0".
    ''' </summary>
    Dim sParentColumnCode As String = "0"
    Dim sParentRowCode As String = "0"
    ''' <summary>
    ''' Section code of the parent cell, read from returnObject3 during load; it stays empty when no
    ''' matching row exists, and in that case "same as section" copies nothing.
    ''' </summary>
    Dim sParentFinNotesSectionCode As String = ""
    ''' <summary>
    ''' Holds the packed code string received through parentFormSetting, with parts separated by
    ''' "?|?".
    ''' </summary>
    Dim objParent As Object
    Dim objReturn As Object
    Dim objReturn2 As Object
    Dim objReturn3 As Object
    Dim objParentObj As Object

    ''' <summary>
    ''' True while the Load handler fills the controls, so the CellValueChanged handlers do not mark
    ''' programmatic writes as user edits and the same-as-section handler ignores check changes.
    ''' </summary>
    Dim bIsLoadForm As Boolean
    ''' <summary>
    ''' Set by the CellValueChanged handlers and consumed by the CellEndEdit handlers, so dependent
    ''' cells are cleared only after a real user change.
    ''' </summary>
    Dim bCellIsChange As Boolean = False

    ''' <summary>
    ''' On entry, when non-empty, it preselects the type by Description. After a successful save it
    ''' holds the chosen type's display text.
    ''' </summary>
    <Category("FMerge_FormProperty"), DefaultValue("String")> _
    Public Property returnValueText() As String
        Get
            Return sReturnValueText
        End Get
        Set(ByVal value As String)
            sReturnValueText = value
        End Set
    End Property
    ''' <summary>
    ''' On entry it preselects the type by ParameterID and filters the detail rows in
    ''' gf_InitializeDetail. After a successful save it holds the chosen ParameterID, such as
    ''' "Account" or "Formula1".
    ''' </summary>
    <Category("FMerge_FormProperty"), DefaultValue("String")> _
    Public Property returnValueTag() As String
        Get
            Return sReturnValueTag
        End Get
        Set(ByVal value As String)
            sReturnValueTag = value
        End Set
    End Property
    ''' <summary>
    ''' Packed parent code string, for example "abcX12?|?R5", which the Load handler parses into the
    ''' column and row codes.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    Public Property parentFormSetting() As Object
        Get
            Return objParent
        End Get
        Set(ByVal value As Object)
            objParent = value
        End Set
    End Property
    ''' <summary>
    ''' Row source that supports Select(filter, sort) with a RowIndex column; Account and Values
    ''' detail rows for the template are read from it. It also supplies UserInputSetting and Nature
    ''' for most types.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    Public Property returnObject() As Object
        Get
            Return objReturn
        End Get
        Set(ByVal value As Object)
            objReturn = value
        End Set
    End Property
    ''' <summary>
    ''' Row source for Formula and Forex detail rows, selected by sub-category code, sub-transaction
    ''' code and ExtraType.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    Public Property returnObject2() As Object
        Get
            Return objReturn2
        End Get
        Set(ByVal value As Object)
            objReturn2 = value
        End Set
    End Property
    ''' <summary>
    ''' Row source with category, transaction and section code columns; Load reads Rows.Count on it
    ''' without a Nothing check, so the caller must set it before the form loads.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    Public Property returnObject3() As Object
        Get
            Return objReturn3
        End Get
        Set(ByVal value As Object)
            objReturn3 = value
        End Set
    End Property
    ''' <summary>
    ''' Passed unchanged to the helper that builds the Formula2/3 and Forex2 grids.
    ''' </summary>
    <Category("FMerge_FormProperty")> _
    Public Property parentFormObject() As Object
        Get
            Return objParentObj
        End Get
        Set(ByVal value As Object)
            objParentObj = value
        End Set
    End Property
    ''' <summary>
    ''' The order of steps matters: reset the controls, show the panel for the current type, fill
    ''' the details, clear the load flag, and only then check view rights.
    ''' </summary>
    Private Sub tlbBsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlbBsForm.Load
        ' Raised first so that the grid fills inside gf_InitializeDetail do not set bCellIsChange.
        bIsLoadForm = True

        Call pclsMNotesTemplateSetupDetail.gf_IntializeForm(cboType, cboForwardOption, cboValuesSetting, cboNature)
        Call pclsWNTFSTemplateSetup.gf_IntializeCOADGV(dgCustomDetailExtra)
        Call pclsMNotesTemplateSetupDetail.gf_IntializeDynamixFormulaDGV(dgvFormula)
        Call pclsMNotesTemplateSetupDetail.gf_IntializeDynamixForexDGV(dgvForex)

        ' Split into parts on "?|?": the first part is the column code and the last part is the
        ' row code. With a single part, both codes come from that part.
        If objParent <> "" Then
            Dim sParentCode() As String = Split(objParent, "?|?")
            If sParentCode.Length > 0 Then
                sParentColumnCode = sParentCode(0)
                sParentRowCode = sParentCode(sParentCode.Length - 1)
            End If
        End If

        ' Drops the first three characters of the column code: "abcX12" becomes "X12", and a code
        ' of exactly three characters becomes empty. Codes shorter than three, such as the default
        ' "0", are kept as they are.
        If sParentColumnCode.Length >= 3 Then
            sParentColumnCode = sParentColumnCode.Substring(3, sParentColumnCode.Length - 3)
        End If

        ' The tag lookup by ParameterID runs first and the Description lookup runs second, so when
        ' both return values are set the Description lookup is the last one applied.
        If sReturnValueTag <> "" Then
            cboType.ReturnID(sReturnValueTag, "ParameterID")
        End If

        If sReturnValueText <> "" Then
            cboType.ReturnID(sReturnValueText, "Description")
        End If

        ' Starts from a blank state: clears grids, combos and checks, and hides the forward
        ' option, values setting, nature and secondary check boxes.
        gf_ClearForm()
        gf_HideControl()
        gf_HideNatureControl()

        ' Finds the parent cell's row in returnObject3 to learn its section code; "same as section
        ' account" needs this code later.
        If objReturn3.Rows.Count > 0 Then
            Dim drParent() As DataRow = objReturn3.Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND Fin_Notes_SubTranx_Code = '" & sParentRowCode & "'")
            If drParent.Length > 0 Then
                sParentFinNotesSectionCode = drParent(0)("Fin_Notes_Section_Code")
            End If
        End If
        Dim strKey As String
        Dim dr() As DataRow
        Dim strtempkey As String

        ' The key is the selected type's ParameterID; it picks both the panel to show and the
        ' table that the detail rows are selected from.
        strtempkey = clsExtended.IsDBStrNull(cboType.Text("ParameterID"))
        grpbInvisible()
        strKey = "Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND Fin_Notes_SubTranx_Code = '" & sParentRowCode & "'"
        strKey = strKey & " AND ExtraType = '" & strtempkey & "'"

        ' Forex and Formula types keep their detail rows in returnObject2 (unsorted); all other
        ' types use returnObject sorted by RowIndex.
        If strtempkey = "Forex1" Or strtempkey = "Forex2" Or strtempkey = "Formula1" Or strtempkey = "Formula2" Or strtempkey = "Formula3" Then
            dr = objReturn2.Select(strKey)
        Else
            dr = objReturn.Select(strKey, "RowIndex")
        End If
        ' Each branch makes exactly one panel visible and fills the form. When no saved rows exist
        ' for the type, the values setting falls back to NoDecimalPoint.
        If strtempkey = "Account" Then
            With grpBoxCOA
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            chkIsSectionAcc.Visible = True
            chkSameAsSectionAcc.Visible = True
            If dr.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf strtempkey = "Formula1" Then
            With grpbFormula
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            If dr.Length = 0 Then
                chkValidatedZero.Checked = False
                gf_SetDefaultValue()
            End If
        ElseIf strtempkey = "Formula2" Or strtempkey = "Formula3" Then
            With grpbFormula2
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            chkSelectAll.Visible = True
            If dr.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf strtempkey = "Forex1" Then
            With grpbForex
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            If dr.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf strtempkey = "Forex2" Then
            With grpbForex2
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            chkSelectAll.Visible = True
            If dr.Length = 0 Then
                gf_SetDefaultValue()
            End If

        ElseIf strtempkey = "Values1" Or strtempkey = "Values3" Then
            ' pasted values. nothing had to to here
            If dr.Length = 0 Then gf_SetDefaultValue()
        End If
        ' Formula and Values1/3 types never show the nature combo.
        If strtempkey = "Formula1" Or strtempkey = "Formula2" Or strtempkey = "Formula3" Or strtempkey = "Values1" Or strtempkey = "Values3" Then
            gf_HideNatureControl()
        End If


        ' Reads which panel is now visible to decide what to fill, so it must run after the branch
        ' above.
        gf_InitializeDetail()    'subroutine for populating page

        bIsLoadForm = False

        ' View rights are checked after the form is populated; when they are denied, the form
        ' closes before it is shown.
        Dim strFormName As String = "NTFSSetup"
        Dim strUserGroupID As String = clsData.UserGroupId
        Dim blnSecurity As Boolean = False
        Dim blnValidate As Boolean = clsData.gf_ValidateAllowViewForm(strFormName, strUserGroupID, blnSecurity)
        clsData.UserGroupId = strUserGroupID
        If blnValidate = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Column widths are set here rather than in Load, after the grids' columns have been created
    ''' during initialisation.
    ''' </summary>
    Private Sub M_NTFSTemplateSetupDetail_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        With dgvFormula
            .Columns("No").Width = 40
            .Columns("SubCat").Width = 110
            .Columns("SubTranx").Width = 110
            .Columns("Nature").Width = 65
        End With

        With dgvForex
            .Columns("No").Width = 50
            .Columns("SubCat").Width = 140
            .Columns("SubTranx").Width = 140
        End With

        With dgCustomDetailExtra
            .Columns("No").Width = 50
            .Columns("RangeFrom").Width = 140
            .Columns("RangeTo").Width = 140
        End With

    End Sub
    ''' <summary>
    ''' Hides and blanks the secondary controls, so each type branch then turns on only what it
    ''' needs.
    ''' </summary>
    Private Sub gf_HideControl()
        With cboForwardOption
            .Text = ""
            .Visible = False
            .TabStop = False
        End With
        lblForwardOption.Visible = False
        With cboValuesSetting
            .Text = ""
            .Visible = False
            .TabStop = False
        End With
        lblValuesSetting.Visible = False
        gf_HideNatureControl()

        ' secondary
        chkIsSectionAcc.Visible = False
        chkIsSectionAcc.Checked = False
        chkSameAsSectionAcc.Visible = False
        chkSameAsSectionAcc.Checked = False

        chkSelectAll.Visible = False
        chkSelectAll.Checked = False
    End Sub
    ''' <summary>
    ''' Clears and hides the nature combo with its label; formula and Values types call this after
    ''' gf_ShowControl to hide nature again.
    ''' </summary>
    Private Sub gf_HideNatureControl()
        With cboNature
            .Text = ""
            .Visible = False
            .TabStop = False
        End With
        lblNature.Visible = False
    End Sub
    ''' <summary>
    ''' Shows values setting and nature only; the forward option stays hidden unless the Account
    ''' branch turns it on.
    ''' </summary>
    Private Sub gf_ShowControl()
        With cboValuesSetting
            .Visible = True
            .TabStop = True
        End With
        lblValuesSetting.Visible = True

        With cboNature
            .Visible = True
            .TabStop = True
        End With
        lblNature.Visible = True
    End Sub
    ''' <summary>
    ''' Default values setting used whenever the type has no saved detail rows.
    ''' </summary>
    Private Sub gf_SetDefaultValue()
        cboValuesSetting.ReturnID("NoDecimalPoint", "ParameterID")
    End Sub
    ''' <summary>
    ''' Fills the visible panel from saved rows whose codes and ExtraType match sReturnValueTag; if
    ''' either table is Nothing or the tag is empty, the form is just cleared. More than one block
    ''' can write the same combo, and the later block wins.
    ''' </summary>
    Private Sub gf_InitializeDetail()

        If objReturn IsNot Nothing Then
            If objReturn2 IsNot Nothing Then
                If sReturnValueTag <> "" Then
                    Dim strKey As String
                    Dim intCounter As Integer
                    Dim dr(), drChild() As DataRow

                    ' The filter uses the tag passed in, not the current combo value, so it shows
                    ' what was saved for the incoming type.
                    strKey = "Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND Fin_Notes_SubTranx_Code = '" & sParentRowCode & "'"
                    strKey = strKey & " AND ExtraType = '" & sReturnValueTag & "'"

                    ' Account panel: the first row (lowest RowIndex) supplies the forward option
                    ' and both check boxes, and every row becomes one range line. For example,
                    ' three matching rows give three grid lines, each with range text in Value and
                    ' the COA code in Tag.
                    If grpBoxCOA.Visible = True Then
                        With cboForwardOption
                            .Visible = True
                            .TabStop = True
                        End With
                        lblForwardOption.Visible = True
                        chkIsSectionAcc.Visible = True
                        chkSameAsSectionAcc.Visible = True
                        dgCustomDetailExtra.Rows.Clear()
                        dr = objReturn.Select(strKey, "RowIndex")
                        If dr.Length > 0 Then
                            dgCustomDetailExtra.Rows.Add(dr.Length)
                            For intCounter = 0 To dr.Length - 1
                                If intCounter = 0 Then
                                    cboForwardOption.ReturnID(dr(intCounter)("ForwardOption"), "ParameterID")
                                    If dr(intCounter)("IsSectionAcc") = "Yes" Then
                                        chkIsSectionAcc.Checked = True
                                    Else
                                        chkIsSectionAcc.Checked = False
                                    End If

                                    If dr(intCounter)("SameAsSectionAcc") = "Yes" Then
                                        chkSameAsSectionAcc.Checked = True
                                    Else
                                        chkSameAsSectionAcc.Checked = False
                                    End If
                                End If
                                dgCustomDetailExtra.Rows(intCounter).Cells("RangeFrom").Value = dr(intCounter)("FromRange")
                                dgCustomDetailExtra.Rows(intCounter).Cells("RangeFrom").Tag = dr(intCounter)("FromCOACode")
                                dgCustomDetailExtra.Rows(intCounter).Cells("RangeTo").Value = dr(intCounter)("ToRange")
                                dgCustomDetailExtra.Rows(intCounter).Cells("RangeTo").Tag = dr(intCounter)("ToCOACode")

                            Next
                        Else
                            gf_SetDefaultValue()
                        End If
                    End If

                    ' Formula1 panel: grid lines are taken from returnObject2 in table order, with
                    ' the codes in Tag and the names in Value; SubTranx and Nature are made
                    ' editable because a category is already set.
                    If grpbFormula.Visible = True Then
                        drChild = objReturn2.Select(strKey)
                        If drChild.Length > 0 Then
                            If drChild(intCounter)("ValidatedZero") = "Yes" Then
                                chkValidatedZero.Checked = True
                            Else
                                chkValidatedZero.Checked = False
                            End If

                            cboValuesSetting.ReturnID(drChild(0)("UserInputSetting"), "ParameterID")

                            dgvFormula.Rows.Add(drChild.Length)
                            For intCounter = 0 To drChild.Length - 1
                                dgvFormula.Rows(intCounter).Cells("SubCat").Value = drChild(intCounter)("Fin_Other_Column")
                                dgvFormula.Rows(intCounter).Cells("SubCat").Tag = drChild(intCounter)("Fin_Other_ColumnCode")
                                dgvFormula.Rows(intCounter).Cells("SubTranx").Value = drChild(intCounter)("Fin_Other_Row")
                                dgvFormula.Rows(intCounter).Cells("SubTranx").Tag = drChild(intCounter)("Fin_Other_RowCode")
                                dgvFormula.Rows(intCounter).Cells("SubTranx").ReadOnly = False
                                dgvFormula.Rows(intCounter).Cells("SubTranx").Style.BackColor = Color.White

                                dgvFormula.Rows(intCounter).Cells("Nature").Value = drChild(intCounter)("FormulaNature")
                                dgvFormula.Rows(intCounter).Cells("Nature").Tag = drChild(intCounter)("FormulaNature")
                                dgvFormula.Rows(intCounter).Cells("Nature").ReadOnly = False
                                dgvFormula.Rows(intCounter).Cells("Nature").Style.BackColor = Color.White

                            Next
                        End If
                    End If

                    ' Formula2/3 panel: only the check box and values setting are restored here,
                    ' since the grid for these types is built in cboType_TextChanged.
                    If grpbFormula2.Visible = True Then
                        chkSelectAll.Visible = True
                        drChild = objReturn2.Select(strKey)
                        If drChild.Length > 0 Then
                            If drChild(intCounter)("ValidatedZero") = "Yes" Then
                                chkValidatedZero2.Checked = True
                            Else
                                chkValidatedZero2.Checked = False
                            End If
                            cboValuesSetting.ReturnID(drChild(0)("UserInputSetting"), "ParameterID")
                        Else
                            chkValidatedZero2.Checked = False
                            gf_SetDefaultValue()
                        End If
                    End If

                    ' Forex1 panel: the grid is cleared first, then the values setting and nature
                    ' come from the first row, and every row becomes one grid line.
                    If grpbForex.Visible = True Then
                        drChild = objReturn2.Select(strKey)
                        With dgvForex
                            .Rows.Clear()
                            If drChild.Length > 0 Then
                                .Rows.Add(drChild.Length)
                                cboValuesSetting.ReturnID(drChild(0)("UserInputSetting"), "ParameterID")
                                cboNature.ReturnID(drChild(0)("Nature"), "ParameterID")
                                For intCounter = 0 To drChild.Length - 1
                                    .Rows(intCounter).Cells("SubCat").Value = drChild(intCounter)("Fin_Other_Column")
                                    .Rows(intCounter).Cells("SubCat").Tag = drChild(intCounter)("Fin_Other_ColumnCode")
                                    .Rows(intCounter).Cells("SubTranx").Value = drChild(intCounter)("Fin_Other_Row")
                                    .Rows(intCounter).Cells("SubTranx").Tag = drChild(intCounter)("Fin_Other_RowCode")
                                    .Rows(intCounter).Cells("SubTranx").ReadOnly = False
                                    .Rows(intCounter).Cells("SubTranx").Style.BackColor = Color.White
                                Next
                            Else
                                gf_SetDefaultValue()
                            End If
                        End With
                    End If

                    ' Forex2 panel: only the values setting and nature are restored, since its
                    ' grid is also built in cboType_TextChanged.
                    If grpbForex2.Visible = True Then
                        chkSelectAll.Visible = True
                        drChild = objReturn2.Select(strKey)
                        If drChild.Length > 0 Then
                            cboValuesSetting.ReturnID(drChild(0)("UserInputSetting"), "ParameterID")
                            cboNature.ReturnID(drChild(0)("Nature"), "ParameterID")
                        Else
                            gf_SetDefaultValue()
                        End If
                    End If

                    ' No panel is visible, which is the case for types with no panel of their own,
                    ' so any leftover values are wiped.
                    If grpbFormula.Visible = False And grpBoxCOA.Visible = False And grpbForex.Visible = False And grpbFormula2.Visible = False And grpbForex2.Visible = False Then
                        gf_ClearForm()
                    End If

                    ' For every type except Text, HiddenText and EntityGroup, values setting and
                    ' nature are shown. If returnObject has a row for the key, its first row
                    ' overrides whatever the panel blocks above set.
                    If cboType.Text("ParameterID") <> "Text" Then
                        If cboType.Text("ParameterID") <> "HiddenText" Then
                            If cboType.Text("ParameterID") <> "EntityGroup" Then
                                gf_ShowControl()

                                Dim drChildInt() As DataRow = objReturn.Select(strKey, "RowIndex")
                                If drChildInt.Length > 0 Then
                                    cboValuesSetting.ReturnID(drChildInt(0)("UserInputSetting"), "ParameterID")
                                    cboNature.ReturnID(drChildInt(0)("Nature"), "ParameterID")
                                End If
                            End If
                        End If
                    End If

                    ' Formula types hide nature again after the block above may have shown it.
                    If grpbFormula2.Visible = True Or grpbFormula.Visible = True Then
                        gf_HideNatureControl()
                    End If

                    If sReturnValueTag = "Values2" Or sReturnValueTag = "Values4" Or sReturnValueTag = "Values1" Or sReturnValueTag = "Values3" Then
                        ' pasted values. nothing had to to here
                        gf_HideNatureControl()
                    End If

                Else
                    gf_ClearForm()
                End If
            Else
                gf_ClearForm()
            End If
        Else
            gf_ClearForm()
        End If

    End Sub
    ''' <summary>
    ''' Hides all five panels and clears validation marks, so the type branches can show exactly
    ''' one.
    ''' </summary>
    Private Sub grpbInvisible()
        grpBoxCOA.Visible = False
        grpbFormula.Visible = False
        grpbFormula2.Visible = False
        grpbForex.Visible = False
        grpbForex2.Visible = False
        ErrorProvider.Clear()
    End Sub
    ''' <summary>
    ''' Clears the account and Forex1 grids, the three combos and all check boxes; the Formula grids
    ''' and the Forex2 grid are not cleared here.
    ''' </summary>
    Private Sub gf_ClearForm()
        dgCustomDetailExtra.Rows.Clear()
        dgvForex.Rows.Clear()

        cboForwardOption.Text = ""
        cboValuesSetting.Text = ""
        cboNature.Text = ""

        chkValidatedZero.Checked = False
        chkValidatedZero2.Checked = False
        chkIsSectionAcc.Checked = False
        chkSameAsSectionAcc.Checked = False
        chkSelectAll.Checked = False

    End Sub

    ''' <summary>
    ''' Rebuilds the form for the newly chosen type. Unlike Load, it always calls gf_ShowControl and
    ''' builds the Formula2/3 and Forex2 grids through the helper. It does not call
    ''' gf_InitializeDetail, so Account and Forex1 grids stay empty after a type change.
    ''' </summary>
    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged

        ErrorProvider.Clear()

        Dim dr() As DataRow
        Dim strtempkey, strKey As String

        strtempkey = clsExtended.IsDBStrNull(cboType.Text("ParameterID"))
        grpbInvisible()
        gf_ClearForm()
        strKey = "Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND Fin_Notes_SubTranx_Code = '" & sParentRowCode & "'"
        strKey = strKey & " AND ExtraType = '" & strtempkey & "'"
        ' The table choice follows the same rule as in Load: Forex and Formula rows come from
        ' returnObject2, all others from returnObject sorted by RowIndex.
        If strtempkey = "Forex1" Or strtempkey = "Forex2" Or strtempkey = "Formula1" Or strtempkey = "Formula2" Or strtempkey = "Formula3" Then
            dr = objReturn2.Select(strKey)
        Else
            dr = objReturn.Select(strKey, "RowIndex")
        End If
        If strtempkey = "Account" Then
            With grpBoxCOA
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            With cboForwardOption
                .Visible = True
                .TabStop = True
            End With
            lblForwardOption.Visible = True
            chkIsSectionAcc.Visible = True
            chkSameAsSectionAcc.Visible = True
            gf_ShowControl()
            If dr.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf strtempkey = "Formula1" Then
            gf_HideControl()
            With grpbFormula
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            gf_ShowControl()
            gf_HideNatureControl()
            If dr.Length = 0 Then
                chkValidatedZero.Checked = False
                gf_SetDefaultValue()
            End If
        ElseIf strtempkey = "Formula2" Or strtempkey = "Formula3" Then
            gf_HideControl()
            With grpbFormula2
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            gf_ShowControl()
            gf_HideNatureControl()
            chkSelectAll.Visible = True

            ' The helper receives the matched rows and all three tables, so it can fill
            ' dgvFormula2 from saved rows or from the parent data.
            Call pclsMNotesTemplateSetupDetail.gf_IntializeFormulaDGV(dgvFormula2, strtempkey, sParentColumnCode, sParentRowCode, objParentObj, dr, objReturn, objReturn2)

            If dr.Length = 0 Then
                chkValidatedZero2.Checked = False
                gf_SetDefaultValue()
            End If
        ElseIf strtempkey = "Forex1" Then
            gf_HideControl()
            With grpbForex
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            gf_ShowControl()
            If dr.Length = 0 Then
                gf_SetDefaultValue()
            End If
        ElseIf strtempkey = "Forex2" Then
            gf_HideControl()
            With grpbForex2
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            gf_ShowControl()
            chkSelectAll.Visible = True

            ' Builds dgvForex2 the same way but with returnObject2 and returnObject3; the order of
            ' these arguments differs from the Formula2 call.
            Call pclsMNotesTemplateSetupDetail.gf_IntializeForexDGV(dgvForex2, strtempkey, sParentColumnCode, sParentRowCode, objParentObj, dr, objReturn2, objReturn3)

            If dr.Length = 0 Then
                gf_SetDefaultValue()
            End If

        ElseIf strtempkey = "Values1" Or strtempkey = "Values3" Then
            gf_HideControl()
            gf_ShowControl()
            gf_HideNatureControl()

            ' pasted values. nothing had to to here
            If dr.Length = 0 Then gf_SetDefaultValue()

        ElseIf strtempkey = "Values2" Or strtempkey = "Values4" Then
            gf_HideControl()
            gf_ShowControl()
            gf_HideNatureControl()
            ' pasted values. nothing had to to here
            If dr.Length = 0 Then gf_SetDefaultValue()
        Else
            gf_HideControl()
        End If
    End Sub
    ''' <summary>
    ''' Shared by the four lookup combos so the ParameterID column is never visible in their
    ''' drop-down lists.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding, cboForwardOption.DataCompleteBinding, cboNature.DataCompleteBinding _
                                                                         , cboValuesSetting.DataCompleteBinding
        Dim dgv As FMerge_LookUpDGV = sender
        With dgv.dgvLookUp
            .Columns("ParameterID").Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Renumbers the No column as 1..n and styles it as a read-only header after any add. Grids
    ''' with only one column are skipped, and errors are ignored.
    ''' </summary>
    Private Sub dgObj_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvForex.RowsAdded, dgvFormula.RowsAdded, dgCustomDetailExtra.RowsAdded
        Try
            Dim objFMergeDGV As FMerge_DataGridViewEntry = sender
            With objFMergeDGV
                If .ColumnCount = 1 Then
                    Exit Sub
                End If
                For i = 0 To .RowCount - 1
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
    ''' Removals reuse the add handler so the numbering closes any gaps; the event argument is not
    ''' read, so Nothing is safe to pass.
    ''' </summary>
    Private Sub dgObj_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvForex.RowsRemoved, dgvFormula.RowsRemoved, dgCustomDetailExtra.RowsRemoved
        dgObj_RowsAdded(sender, Nothing)
    End Sub
    ''' <summary>
    ''' Before a range cell is edited, the row's number cell is restored and the helper sets up the
    ''' lookup for the edited column. The first selected cell gives the row and column.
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
                    e.Cancel = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the error mark on the first selected cell when editing ends; any exception is
    ''' ignored.
    ''' </summary>
    Private Sub dgObj_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCustomDetailExtra.CellEndEdit, dgvFormula2.CellEndEdit
        Try
            Dim dgv As FMerge_DataGridViewEntry = sender
            With dgv
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Leaving a cell clears its error mark as well, using the same logic as end-edit.
    ''' </summary>
    Private Sub dgObj_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCustomDetailExtra.CellLeave, dgvFormula2.CellLeave
        dgObj_CellEndEdit(sender, Nothing)
    End Sub
    ''' <summary>
    ''' Sets up the lookup for the edited column of dgvFormula2 through the helper.
    ''' </summary>
    Private Sub dgvFormula2_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvFormula2.CellBeginEdit
        Try
            With dgvFormula2
                If .SelectedCells.Count > 0 Then
                    pclsMNotesTemplateSetupDetail.gf_DatagridLookupFormula2Column(dgvFormula2, e.ColumnIndex)
                Else
                    e.Cancel = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The row's SubCat code and the parent row code go to the lookup, so the SubTranx choices
    ''' depend on the category already picked in that row.
    ''' </summary>
    Private Sub dgvFormula_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvFormula.CellBeginEdit
        Try
            With dgvFormula
                If .SelectedCells.Count > 0 Then
                    .Rows(e.RowIndex).Cells("No").Value = e.RowIndex + 1
                    .Rows(e.RowIndex).Cells("No").Style.BackColor = Color.LightSteelBlue
                    .Rows(e.RowIndex).Cells("No").ReadOnly = True
                    .Rows(e.RowIndex).Cells("No").Style.ForeColor = Color.White
                    .Rows(e.RowIndex).Cells("No").Style.WrapMode = DataGridViewTriState.True
                    pclsMNotesTemplateSetupDetail.gf_DatagridLookupFormulaColumn(dgvFormula, e.ColumnIndex, objReturn3, .Rows(e.RowIndex).Cells("SubCat").Tag, sParentRowCode)
                Else
                    e.Cancel = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Applies dependency rules after a user change. Changing SubCat (column 1) clears SubTranx and
    ''' Nature, makes SubTranx editable only when SubCat has a value, and locks Nature and Update.
    ''' Changing SubTranx (column 2) clears Nature and unlocks it.
    ''' </summary>
    Private Sub dgvFormula_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFormula.CellEndEdit
        Try
            With dgvFormula
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""
                    If e.ColumnIndex = 1 Then
                        ' The flag makes the clearing run once per real change; CellLeave calls
                        ' this handler again, and the reset below stops a second wipe.
                        If bCellIsChange = True Then
                            .Rows(e.RowIndex).Cells("SubTranx").Value = ""
                            .Rows(e.RowIndex).Cells("SubTranx").Tag = ""

                            ' For example, picking a category leaves SubTranx white and editable,
                            ' while blanking it turns SubTranx beige and read-only.
                            If .Rows(e.RowIndex).Cells("SubCat").Value <> "" Then
                                .Rows(e.RowIndex).Cells("SubTranx").ReadOnly = False
                                .Rows(e.RowIndex).Cells("SubTranx").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("SubTranx").ReadOnly = True
                                .Rows(e.RowIndex).Cells("SubTranx").Style.BackColor = Color.Beige
                            End If

                            .Rows(e.RowIndex).Cells("Nature").Value = ""
                            .Rows(e.RowIndex).Cells("Nature").Tag = ""
                            .Rows(e.RowIndex).Cells("Nature").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("Update").ReadOnly = True
                            bCellIsChange = False
                        End If
                    End If

                    If e.ColumnIndex = 2 Then
                        If bCellIsChange = True Then
                            .Rows(e.RowIndex).Cells("Nature").Value = ""
                            .Rows(e.RowIndex).Cells("Nature").Tag = ""
                            .Rows(e.RowIndex).Cells("Nature").ReadOnly = False
                            .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.White
                            bCellIsChange = False
                        End If
                    End If

                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same rules on leave so that a change is processed even when end-edit is not raised.
    ''' </summary>
    Private Sub dgvFormula_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFormula.CellLeave
        dgvFormula_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Only user changes in columns 1 and 2 raise the flag; writes made while bIsLoadForm is True
    ''' are ignored.
    ''' </summary>
    Private Sub dgvFormula_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFormula.CellValueChanged
        With dgvFormula
            If bIsLoadForm = False Then
                If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
                    bCellIsChange = True
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as the formula grid: renumbers the row, then sets up the lookup with the row's SubCat
    ''' code and the parent row code.
    ''' </summary>
    Private Sub dgvForex_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvForex.CellBeginEdit
        Try
            With dgvForex
                If .SelectedCells.Count > 0 Then
                    .Rows(e.RowIndex).Cells("No").Value = e.RowIndex + 1
                    .Rows(e.RowIndex).Cells("No").Style.BackColor = Color.LightSteelBlue
                    .Rows(e.RowIndex).Cells("No").ReadOnly = True
                    .Rows(e.RowIndex).Cells("No").Style.ForeColor = Color.White
                    .Rows(e.RowIndex).Cells("No").Style.WrapMode = DataGridViewTriState.True
                    pclsMNotesTemplateSetupDetail.gf_DatagridLookupForexColumn(dgvForex, e.ColumnIndex, objReturn3, .Rows(e.RowIndex).Cells("SubCat").Tag, sParentRowCode)
                Else
                    e.Cancel = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Forex rows only depend on the category: a SubCat change clears SubTranx and Nature and locks
    ''' Nature and Update. There is no rule for column 2.
    ''' </summary>
    Private Sub dgvForex_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvForex.CellEndEdit
        Try
            With dgvForex
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""
                    If e.ColumnIndex = 1 Then
                        If bCellIsChange = True Then
                            .Rows(e.RowIndex).Cells("SubTranx").Value = ""
                            .Rows(e.RowIndex).Cells("SubTranx").Tag = ""

                            If .Rows(e.RowIndex).Cells("SubCat").Value <> "" Then
                                .Rows(e.RowIndex).Cells("SubTranx").ReadOnly = False
                                .Rows(e.RowIndex).Cells("SubTranx").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("SubTranx").ReadOnly = True
                                .Rows(e.RowIndex).Cells("SubTranx").Style.BackColor = Color.Beige
                            End If

                            .Rows(e.RowIndex).Cells("Nature").Value = ""
                            .Rows(e.RowIndex).Cells("Nature").Tag = ""
                            .Rows(e.RowIndex).Cells("Nature").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("Update").ReadOnly = True
                            bCellIsChange = False
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    Private Sub dgvForex_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvForex.CellLeave
        dgvForex_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Only column 1 raises the flag here, matching the single rule in dgvForex_CellEndEdit.
    ''' </summary>
    Private Sub dgvForex_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvForex.CellValueChanged
        With dgvForex
            If bIsLoadForm = False Then
                If e.ColumnIndex = 1 Then
                    bCellIsChange = True
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Save rights are checked, then validation, then the save. The return properties are updated
    ''' and the form hidden only when the save succeeds, otherwise the form stays open with its
    ''' error marks.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        Dim strFormName As String = "NTFSSetup"
        Dim strUserGroupID As String = clsData.UserGroupId
        Dim blnValidate As Boolean = clsData.gf_ValidateAllowSaveForm(strFormName, strUserGroupID)
        clsData.UserGroupId = strUserGroupID
        If blnValidate Then
            ' Validation receives every panel and grid plus the parent codes and tables, so it can
            ' check whichever panel is visible.
            Dim blnResult As Boolean = pclsMNotesTemplateSetupDetail.gf_Validate(ErrorProvider, _
                                        cboType, cboForwardOption, grpBoxCOA, grpbFormula, grpbFormula2, _
                                        grpbForex, grpbForex2, dgCustomDetailExtra, dgvForex, _
                                        dgvForex2, dgvFormula, dgvFormula2, cboValuesSetting, chkIsSectionAcc, sParentFinNotesSectionCode, objReturn, sParentColumnCode, sParentRowCode, chkSameAsSectionAcc, objReturn2, objReturn3)

            If blnResult = True Then
                Dim blnSavedOK As Boolean
                blnSavedOK = pclsMNotesTemplateSetupDetail.gf_SaveRecord(grpBoxCOA, grpbFormula, grpbFormula2, grpbForex, grpbForex2, _
                    sParentColumnCode, sParentRowCode, objReturn, objReturn2, objReturn3, cboType, dgCustomDetailExtra, dgvForex, _
                    dgvForex2, dgvFormula, dgvFormula2, cboForwardOption, cboValuesSetting, cboNature, chkIsSectionAcc, chkSameAsSectionAcc, chkValidatedZero, chkValidatedZero2)

                If blnSavedOK = True Then
                    ' The caller reads the chosen type back through returnValueText and
                    ' returnValueTag.
                    sReturnValueText = cboType.Text
                    sReturnValueTag = cboType.Text("ParameterID")
                    Me.Hide()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closing only hides the form, so the return properties keep the values they had on entry.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' When checked, the range grid is replaced with the account ranges of the first sibling row in
    ''' the same category and section that has rows marked IsSectionAcc, and the grid is locked.
    ''' Unchecking only unlocks the grid and leaves the copied rows in place.
    ''' </summary>
    Private Sub chkSameAsSectionAcc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSameAsSectionAcc.CheckedChanged
        If bIsLoadForm = True Then Exit Sub

        If chkSameAsSectionAcc.Checked = True Then
            dgCustomDetailExtra.Enabled = False

            dgCustomDetailExtra.Rows.Clear()

            If sParentFinNotesSectionCode <> "" Then

                If objReturn.Rows.Count > 0 Then
                    Dim blnAdded As Boolean = False
                    Dim intCounter, intCounterChild As Integer
                    Dim dr(), drChild() As DataRow

                    ' Lists the Account rows of the parent's category within the parent's section;
                    ' each one names a sub-transaction that may hold the section's account ranges.
                    dr = objReturn.Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND Fin_Notes_Section_Code = '" & sParentFinNotesSectionCode & "' AND ExtraType = 'Account'")
                    If dr.Length > 0 Then
                        For intCounter = 0 To dr.Length - 1
                            ' Stops after the first sub-transaction with flagged rows. For
                            ' example, if A has no flagged rows and B has two, the grid receives
                            ' B's two ranges and any later rows are skipped.
                            If blnAdded = False Then
                                drChild = objReturn.Select("Fin_Notes_SubCategory_Code = '" & sParentColumnCode & "' AND " & _
                                                                     "Fin_Notes_SubTranx_Code = '" & dr(intCounter)("Fin_Notes_SubTranx_Code") & "' AND " & _
                                                                     "IsSectionAcc = 'Yes'", "RowIndex")

                                If drChild.Length > 0 Then
                                    dgCustomDetailExtra.Rows.Add(drChild.Length)
                                    For intCounterChild = 0 To drChild.Length - 1
                                        dgCustomDetailExtra.Rows(intCounterChild).Cells("RangeFrom").Value = drChild(intCounterChild)("FromRange")
                                        dgCustomDetailExtra.Rows(intCounterChild).Cells("RangeFrom").Tag = drChild(intCounterChild)("FromCOACode")
                                        dgCustomDetailExtra.Rows(intCounterChild).Cells("RangeTo").Value = drChild(intCounterChild)("ToRange")
                                        dgCustomDetailExtra.Rows(intCounterChild).Cells("RangeTo").Tag = drChild(intCounterChild)("ToCOACode")

                                    Next
                                    blnAdded = True
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Else
            dgCustomDetailExtra.Enabled = True

        End If
    End Sub
    ''' <summary>
    ''' Ticks or unticks the Select column on whichever of the Formula2 and Forex2 grids is visible.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        If grpbFormula2.Visible = True Then
            Me.chkSelectAllCheckedChangedDetail(dgvFormula2, chkSelectAll.Checked)
        End If

        If grpbForex2.Visible = True Then
            Me.chkSelectAllCheckedChangedDetail(dgvForex2, chkSelectAll.Checked)
        End If

    End Sub
    ''' <summary>
    ''' Sets every row's Select cell to the given value; grids with no columns or rows are left
    ''' unchanged.
    ''' </summary>
    Private Sub chkSelectAllCheckedChangedDetail(ByRef objFMergeDGV As FMerge_DataGridViewEntry, ByRef blnCondition As Boolean)
        With objFMergeDGV
            If .Columns.Count > 0 Then
                If .Rows.Count > 0 Then
                    For intCounter = 0 To .Rows.Count - 1
                        .Rows(intCounter).Cells("Select").Value = blnCondition
                    Next
                End If
            End If
        End With
    End Sub

End Class
