' Maintains level-four chart-of-accounts records in a form with a summary grid tab and a details
' tab. On the details tab, lookups cascade from level one to level three, type of account, main
' category and sub category. A double-click or the up/down buttons load a record through
' RetrieveFormData, which fills the fields and builds a hierarchy string from level four up to
' level one. Add, copy, save, delete and close work through clsCOA_LevelFour and clsData. The
' handlers share state in class fields, and because filling controls in code fires the same
' TextChanged handlers as typing, every load path resets mblnDirty afterwards.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class M_COA_LevelFour

#Region "Class Variables"

    ''' <summary>
    ''' Business object behind every lookup fill, validation, save, delete and grid reload on this
    ''' form.
    ''' </summary>
    Dim pclsCOA_LevelFour As New clsCOA_LevelFour
    ''' <summary>
    ''' Key of the record on the details tab. It is blank for a new record, after a copy, and after
    ''' a delete or clear; delete and save receive it as the record key.
    ''' </summary>
    Dim sFinCode As String
    ''' <summary>
    ''' Key of the record a copy was taken from. Save &amp; New reloads that record afterwards so
    ''' the next entry starts from the same values.
    ''' </summary>
    Dim sFinCOACopyCode As String
    ''' <summary>
    ''' Set to Yes by DataTextChanged on any edit. Reset to No after every load, save or clear, and
    ''' passed to the close and navigate prompts.
    ''' </summary>
    Dim mblnDirty As Modified
    ''' <summary>
    ''' 1 when the details tab holds a stored record (double-click or navigation), 0 after Add,
    ''' Copy, a delete or a clear; it is handed to clsData.gf_DeleteInfo before a delete.
    ''' </summary>
    Dim DeleteDirty As Integer
    ''' <summary>
    ''' Grid row index of the loaded record. The double-click sets it, and NavigateUp and
    ''' NavigateDown step it by one.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' Level-one code of the record opened by double-click. cboLevelOne_Validating uses it to keep
    ''' an edited record inside its original code range.
    ''' </summary>
    Dim sFinLevelOneCode As String
    ''' <summary>
    ''' Private mdiMain instance, used only for its ErrorProvider, so validation errors can be shown
    ''' and cleared; it is disposed together with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to 1 for the duration of the close-button handler so that tabpDetails_Leave does not
    ''' raise a second save prompt while the form closes.
    ''' </summary>
    Dim ClickTime As Integer '1= click close button  2= got press tabpDetails tab leave button

#End Region

#Region "Form Load Event"

    Private Sub M_COA_LevelFour_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ''' <summary>
    ''' The dependent lookups start disabled and are enabled only as their parent lookup gets a
    ''' value. Setting mblnDirty last drops any dirty flag raised while the form was filled.
    ''' </summary>
    Private Sub M_COA_LevelFour_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Get Maximum Length
        pclsCOA_LevelFour.gf_SetMaxlength(Me, "M_COA_LevelFour", Nothing)

        'Populate Grid with values
        pclsCOA_LevelFour.gf_IntializeForm(dgvSummary, txtAccountCode, cboLevelOne)
        cboLevel3AccountCode.Enabled = False
        cboMainCategory.Enabled = False
        cboSubCategory.Enabled = False
        cboTypeOfAccount.Enabled = False
        mblnDirty = Modified.No

    End Sub

#End Region

#Region "Validate User Right to view Form"

    ''' <summary>
    ''' Closes the form as soon as it appears if the user's group may not view the COAMapping form.
    ''' </summary>
    Private Sub M_COA_LevelFour_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If clsData.gf_ValidateAllowViewForm("COAMapping", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Lookup Level One Data Complete"
    ''' <summary>
    ''' Hides the key and helper columns of the level-one lookup grid and shows only the readable
    ''' code under a friendlier header.
    ''' </summary>
    Private Sub cboLevelOne_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevelOne.DataCompleteBinding
        With cboLevelOne.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_COA_LevelOne_Code").Visible = False
            .Columns.Item("Type").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("COA_Level_Code").HeaderText = "Accounts Code"
            .Columns.Item("COA_Level_Code").Width = 105
        End With
    End Sub

#End Region

#Region "Get data when click in Level One lookup and retrieve Level 3 accounts "
    ''' <summary>
    ''' Picking a level one reloads the level-three list and filters the account types for it. The
    ''' checkbox is shown for level-one codes from "60" to "93" and for "96", and hidden for other
    ''' codes. The codes are compared as text.
    ''' </summary>
    Private Sub cboLevelOne_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevelOne.TextChanged
        'retrieve Level 3 accounts
        If cboLevelOne.Text <> "" Then
            pclsCOA_LevelFour.pg_RetrieveLevelThree(cboLevelOne, cboLevel3AccountCode)
            pclsCOA_LevelFour.gf_FilterAccountType(cboLevelOne, cboTypeOfAccount)
            cboTypeOfAccount.Enabled = True
            cboLevel3AccountCode.Enabled = True
            If cboLevelOne.Text("COA_Level_Code") >= "60" And cboLevelOne.Text("COA_Level_Code") <= "93" Then
                chk9Schedule.Visible = True
            ElseIf cboLevelOne.Text("COA_Level_Code") = "96" Then
                chk9Schedule.Visible = True
            Else
                chk9Schedule.Visible = False
            End If
        Else
            cboTypeOfAccount.Enabled = False
            cboLevel3AccountCode.Enabled = False
        End If

        ' Whatever the new level one is, even blank, every field that depends on it is emptied and
        ' the category lookups are disabled. Any code that fills a record must therefore set level
        ' one before those fields.
        cboLevel3AccountCode.Text = ""
        cboTypeOfAccount.Text = ""
        txtDisableAccountCode.Text = ""
        cboMainCategory.Text = ""
        cboMainCategory.Enabled = False
        cboSubCategory.Text = ""
        cboSubCategory.Enabled = False

    End Sub

    'check the level one range, disable for user to update the Level One Accounts Description to different range 
    Private Sub cboLevelOne_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboLevelOne.Validating
        ' Runs only for a record that already has an account code and a chosen level one. An
        ' existing record in the 10–59 range may not move to a level one outside 10–59, nor one in
        ' 60–98 outside 60–98. A disallowed choice is blanked rather than cancelling the focus
        ' change.
        If txtAccountCode.Text = "" Then
            'Nothing
        ElseIf cboLevelOne.Text.Trim = "" Then
            Exit Sub
        Else
            If sFinLevelOneCode >= 10 And sFinLevelOneCode <= 59 Then
                If cboLevelOne.Text("COA_Level_Code") > 59 Or cboLevelOne.Text("COA_Level_Code") < 10 Then
                    cboLevelOne.Text = ""
                    MsgBox("Not allow to change different range of Level One Code")
                End If
            ElseIf sFinLevelOneCode >= 60 And sFinLevelOneCode <= 98 Then
                If cboLevelOne.Text("COA_Level_Code") < 60 Or cboLevelOne.Text("COA_Level_Code") > 98 Then
                    cboLevelOne.Text = ""
                    MsgBox("Not allow to change different range of Level One Code")
                End If
            End If
        End If
    End Sub
#End Region

#Region "Lookup Level 3 Account "
    ''' <summary>
    ''' Shows only the level-three code column of the level-three lookup, under the header "Accounts
    ''' Code".
    ''' </summary>
    Private Sub cboLevel3AccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel3AccountCode.DataCompleteBinding
        With cboLevel3AccountCode.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_COA_LevelThree_Code").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("COA_LevelThree_Code").HeaderText = "Accounts Code"
            .Columns.Item("COA_LevelThree_Code").Width = 105
        End With
    End Sub


    ''' <summary>
    ''' The chosen level-three code becomes the fixed, non-editable prefix of the account code; for
    ''' example prefix "4010" with typed "005" is saved as "4010005". The main-category lookup is
    ''' reloaded for this level three and enabled.
    ''' </summary>
    Private Sub cboLevel3AccountCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel3AccountCode.TextChanged
        txtDisableAccountCode.Text = cboLevel3AccountCode.Text("COA_LevelThree_Code")
        pclsCOA_LevelFour.gf_InitializeMainCatLookup(cboLevel3AccountCode.Text("Fin_COA_LevelThree_Code"), cboMainCategory)
        cboMainCategory.Enabled = True
    End Sub

#End Region

#Region "Retrieve lookup Type Of Account"
    ''' <summary>
    ''' Hides the key columns of the type-of-account lookup and widens its visible code column.
    ''' </summary>
    Private Sub cboTypeOfAccount_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTypeOfAccount.DataCompleteBinding
        With cboTypeOfAccount.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_AccountTypeCode").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("AccountTypeCode").HeaderText = "Code"
            .Columns.Item("AccountTypeCode").Width = 135
        End With
    End Sub

#End Region

#Region "Retrieve lookup Main Category "
    ''' <summary>
    ''' Hides the key columns of the main-category lookup and relabels its description column.
    ''' </summary>
    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding
        With cboMainCategory.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_MainCategoryCode").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("MainCategoryCode").HeaderText = "Code"
            .Columns.Item("Description").HeaderText = "Main Category"
            .Columns.Item("Description").Width = 105
        End With
    End Sub

#End Region

#Region "Retrieve lookup Sub Category "
    ''' <summary>
    ''' Hides the key columns of the sub-category lookup and relabels its description column.
    ''' </summary>
    Private Sub cboSubCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCategory.DataCompleteBinding
        With cboSubCategory.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_SubCategoryCode").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("SubCategoryCode").HeaderText = "Code"
            .Columns.Item("Description").HeaderText = "Sub Category"
            .Columns.Item("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Sub categories hang off the main category, so a change blanks the sub category, reloads its
    ''' list and enables it only when a main category is chosen.
    ''' </summary>
    Private Sub cboMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCategory.TextChanged
        cboSubCategory.Text = ""
        pclsCOA_LevelFour.gf_SubCat(cboSubCategory, cboMainCategory)
        If cboMainCategory.Text.Trim = "" Then
            cboSubCategory.Enabled = False
        Else
            cboSubCategory.Enabled = True
        End If
    End Sub

#End Region
    
#Region "Add ClickEvent"

    ''' <summary>
    ''' Starts a new record: both keys are blanked and DeleteDirty is set to 0. mblnDirty is reset
    ''' last because clearing the controls fires DataTextChanged.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        DeleteDirty = 0
        sFinCOACopyCode = ""

        pclsCOA_LevelFour.gf_ClearForm(Me)

        tabInfomation.SelectTab("tabpDetails")
        cboLevelOne.Focus()
        mblnDirty = Modified.No
    End Sub

#End Region

#Region "Delete,save and close ClickEvent"

    ''' <summary>
    ''' Deletion needs the user's security check and then a Yes to the confirmation, which gets
    ''' DeleteDirty. On success the grid is reloaded, the form and keys are cleared, and the summary
    ''' tab is shown; on failure an error message is shown and the form is left as it is.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If pclsCOA_LevelFour.gf_ValidateUserSecurities(False) Then
            If clsData.gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                If pclsCOA_LevelFour.gf_DeleteRecord(sFinCode, "", Me.Name) = True Then
                    pclsCOA_LevelFour.gf_IntializeForm(dgvSummary, txtAccountCode, cboLevelOne)
                    pclsCOA_LevelFour.gf_ClearForm(Me)
                    sFinCode = ""
                    sFinCOACopyCode = ""
                    DeleteDirty = 0
                    mblnDirty = Modified.No
                    tabInfomation.SelectTab("tabpSummary")
                Else
                    gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves only after the security and field checks pass. The stored account code is the
    ''' level-three prefix joined to the typed suffix, and the lookups pass their key columns rather
    ''' than their displayed text.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If pclsCOA_LevelFour.gf_ValidateUserSecurities(True) Then
            If pclsCOA_LevelFour.gf_Validate(fMdiForm.ErrorProvider, txtDisableAccountCode, txtAccountCode, txtDescription, txtHierarchy, cboTypeOfAccount, cboLevel3AccountCode, cboMainCategory, cboSubCategory, txtRemarks, sFinCode) Then
                'Save function
                pclsCOA_LevelFour.gf_SaveRecord(sFinCode, txtDisableAccountCode.Text & txtAccountCode.Text, txtDescription.Text, cboLevel3AccountCode.Text("Fin_COA_LevelThree_Code"), cboSubCategory.Text("Fin_SubCategoryCode"), chk9Schedule.Checked, cboTypeOfAccount.Text("Fin_AccountTypeCode"), txtRemarks.Text, Me.Name)
                mblnDirty = Modified.No
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same save as Save &amp; Close, but then the grid is refreshed and the form cleared for
    ''' another entry. If a copy was in progress, the copied record is reloaded without its account
    ''' code, so a new code can be typed over the same settings.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        If pclsCOA_LevelFour.gf_ValidateUserSecurities(True) Then
            If pclsCOA_LevelFour.gf_Validate(fMdiForm.ErrorProvider, txtDisableAccountCode, txtAccountCode, txtDescription, txtHierarchy, cboTypeOfAccount, cboLevel3AccountCode, cboMainCategory, cboSubCategory, txtRemarks, sFinCode) = True Then
                'Save Function
                pclsCOA_LevelFour.gf_SaveRecord(sFinCode, txtDisableAccountCode.Text & txtAccountCode.Text, txtDescription.Text, cboLevel3AccountCode.Text("Fin_COA_LevelThree_Code"), cboSubCategory.Text("Fin_SubCategoryCode"), chk9Schedule.Checked, cboTypeOfAccount.Text("Fin_AccountTypeCode"), txtRemarks.Text, Me.Name)
                pclsCOA_LevelFour.gf_IntializeForm(dgvSummary, txtAccountCode, cboLevelOne)
                pclsCOA_LevelFour.gf_ClearForm(Me)
                If sFinCOACopyCode <> "" Then
                    RetrieveFormData(sFinCOACopyCode, "All")
                    txtAccountCode.Text = ""
                    DeleteDirty = 0
                End If
                sFinCode = ""
                txtAccountCode.Focus()
                mblnDirty = Modified.No
            End If

        End If
    End Sub

    ''' <summary>
    ''' A Yes from the close prompt saves and closes, and a No only clears the dirty flag; other
    ''' answers leave the form open. ClickTime brackets the call so tabpDetails_Leave stays quiet
    ''' meanwhile.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1

        Select Case clsData.gf_CloseForm(Me, mblnDirty)
            Case DialogResult.Yes
                tlbBsForm_ToolBarbtnSaveNClose_Click()
            Case DialogResult.No
                mblnDirty = Modified.No
        End Select
        ClickTime = 0
    End Sub

#End Region

#Region "Navigation Button"

    ''' <summary>
    ''' A Yes to the unsaved-changes prompt saves first and moves only if validation passes. The
    ''' grid is reinitialized before moving, so iCurRow then indexes the refreshed rows. Any other
    ''' answer moves at once.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        'Move to next record
        Select Case clsData.gf_NavigateRecord(mblnDirty)
            Case Windows.Forms.DialogResult.Yes
                If pclsCOA_LevelFour.gf_ValidateUserSecurities(True) Then
                    If pclsCOA_LevelFour.gf_Validate(fMdiForm.ErrorProvider, txtDisableAccountCode, txtAccountCode, txtDescription, txtHierarchy, cboTypeOfAccount, cboLevel3AccountCode, cboMainCategory, cboSubCategory, txtRemarks, sFinCode) = True Then
                        pclsCOA_LevelFour.gf_SaveRecord(sFinCode, txtDisableAccountCode.Text & txtAccountCode.Text, txtDescription.Text, cboLevel3AccountCode.Text("Fin_COA_LevelThree_Code"), cboSubCategory.Text("Fin_SubCategoryCode"), chk9Schedule.Checked, cboTypeOfAccount.Text("Fin_AccountTypeCode"), txtRemarks.Text, Me.Name)
                        pclsCOA_LevelFour.gf_IntializeForm(Me.dgvSummary, txtAccountCode, cboLevelOne)
                        pclsCOA_LevelFour.gf_ClearForm(Me)
                        sFinCode = ""
                        sFinCOACopyCode = ""
                        cboLevelOne.Focus()
                        NavigateDown()
                    End If
                End If
            Case Else
                NavigateDown()
        End Select
    End Sub

    ''' <summary>
    ''' Mirror of the down button: a Yes saves and moves only if validation passes, and any other
    ''' answer moves up at once.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        'Move to previous record
        Select Case clsData.gf_NavigateRecord(mblnDirty)
            Case Windows.Forms.DialogResult.Yes
                If pclsCOA_LevelFour.gf_ValidateUserSecurities(True) Then
                    If pclsCOA_LevelFour.gf_Validate(fMdiForm.ErrorProvider, txtDisableAccountCode, txtAccountCode, txtDescription, txtHierarchy, cboTypeOfAccount, cboLevel3AccountCode, cboMainCategory, cboSubCategory, txtRemarks, sFinCode) = True Then
                        pclsCOA_LevelFour.gf_SaveRecord(sFinCode, txtDisableAccountCode.Text & txtAccountCode.Text, txtDescription.Text, cboLevel3AccountCode.Text("Fin_COA_LevelThree_Code"), cboSubCategory.Text("Fin_SubCategoryCode"), chk9Schedule.Checked, cboTypeOfAccount.Text("Fin_AccountTypeCode"), txtRemarks.Text, Me.Name)
                        pclsCOA_LevelFour.gf_IntializeForm(Me.dgvSummary, txtAccountCode, cboLevelOne)
                        pclsCOA_LevelFour.gf_ClearForm(Me)
                        sFinCode = ""
                        sFinCOACopyCode = ""
                        cboLevelOne.Focus()
                        NavigateUp()
                    End If
                End If
            Case Else
                NavigateUp()
        End Select
    End Sub

#End Region

#Region "Copy ClickEvent"

    ''' <summary>
    ''' Copy needs process rights and a loaded record. After a Yes, the current key becomes the copy
    ''' source and sFinCode is blanked, so the next save is made without a key, as after Add. Only
    ''' the account code is emptied, because it is the one value the user must change.
    ''' </summary>
    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        If clsData.gf_ValidateAllowProcessForm("COAMapping", clsData.UserGroupId) Then
            If sFinCode <> "" Then
                Select Case gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    Case DialogResult.Yes
                        sFinCOACopyCode = sFinCode
                        sFinCode = ""
                        txtAccountCode.Text = ""
                        DeleteDirty = 0
                        mblnDirty = Modified.No
                        txtAccountCode.Focus()
                End Select
            End If
        End If
    End Sub

#End Region

#Region "Navigate Up and Down"

    ''' <summary>
    ''' Loads the record in the grid row above iCurRow, reading the key from cell 0. Nothing happens
    ''' at row 0, and iCurRow changes only after a successful load.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData(sFinCode, "All")
                sFinCOACopyCode = ""
                DeleteDirty = 1
                mblnDirty = Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ' A failed load clears the form and keys instead of leaving a half-filled record under
            ' the new key.
            ClearFailedRecord(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record in the grid row below iCurRow; on the last row nothing happens.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData(sFinCode, "All")
                sFinCOACopyCode = ""
                DeleteDirty = 1
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A record that failed to load is not kept half filled under its key: the form is cleared
    ''' and the error is shown.
    ''' </summary>
    Private Sub ClearFailedRecord(ByVal ex As Exception)
        ' Clears in the same order as a delete, and shows the error only after the state is reset.
        pclsCOA_LevelFour.gf_ClearForm(Me)
        sFinCode = ""
        sFinCOACopyCode = ""
        DeleteDirty = 0
        mblnDirty = Modified.No
        gclsError.gf_ErrorHandler(ex)
    End Sub

#End Region

#Region "Account Code Key Press"

    ''' <summary>
    ''' Accepts only digits and backspace. A backspace over a selection is done by hand: the
    ''' selected text is removed and the caret is put back where the selection began.
    ''' </summary>
    Private Sub txtAccountCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAccountCode.KeyPress

        Try
            With txtAccountCode

                If e.KeyChar = ChrW(Keys.Back) AndAlso .SelectionLength > 0 Then
                    Dim selStart As Integer = .SelectionStart
                    .Text = .Text.Remove(.SelectionStart, .SelectionLength)
                    .SelectionStart = selStart
                    e.Handled = True
                End If

                'only allow number to be input
                If Not e.KeyChar = ChrW(Keys.Back) Then
                    If Not Char.IsDigit(e.KeyChar) Then e.Handled = True
                End If

            End With

        Catch ex As Exception

        End Try


    End Sub


#End Region

#Region "Data Grid View DoubleClick"

    'to edit record of grid view, double click to retrieve all data
    Public Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' Ignored on an empty grid. The row index is kept for navigation, and the level-one code
        ' is read after the load so cboLevelOne_Validating has the record's original range.
        If Me.dgvSummary.dgvData.RowCount > 0 Then
            iCurRow = dgvSummary.dgvData.CurrentRow.Index

            sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value

            RetrieveFormData(sFinCode, "All")
            tabInfomation.SelectTab("tabpDetails")
            cboLevelOne.Focus()

            sFinLevelOneCode = cboLevelOne.Text("COA_Level_Code")
            DeleteDirty = 1
            mblnDirty = Modified.No
        End If
    End Sub

#End Region

#Region "Retreive Level 3 record"

    ''' <summary>
    ''' Fills the details tab for sRetrieveType "All". Any other value, and callers pass
    ''' "Hierarchy", only rebuilds txtHierarchy from the current inputs. Either branch yields a
    ''' level-two key, which is then used to append the level-two and level-one parts.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinCode As String, ByVal sRetrieveType As String)
        Dim DsCOALevelTwo As DataSet
        Dim DrowCOALevelThree As DataRow
        Dim drowCOALevelTwo As DataRow

        Dim sFinCOALevelTwoCode As String = ""
        Dim sFinCOAThreeCode As String = ""

        If sRetrieveType = "All" Then   'tab Detail
            ' Full load. The row also carries the record's level-three and level-two fields, which
            ' supply the hierarchy text.
            DsCOALevelTwo = pclsCOA_LevelFour.gf_RetrieveRecord(sFinCode, "All")

            'Retrieve COALevel Three as well cuz it is updated by COALevel4

            If DsCOALevelTwo.Tables(0).Rows.Count > 0 Then

                DrowCOALevelThree = DsCOALevelTwo.Tables(0).Rows(0)

                ' Level one is filled first because any change to cboLevelOne's text blanks the
                ' dependent fields; the level-three code comes back through sFinCOAThreeCode as
                ' the account prefix.
                pclsCOA_LevelFour.gf_RetrieveLevelOne(sFinCode, cboLevelOne)
                pclsCOA_LevelFour.gf_RetrieveLevelThree(sFinCode, sFinCOAThreeCode)

                txtDisableAccountCode.Text = sFinCOAThreeCode
                txtAccountCode.Text = DrowCOALevelThree("COA_Code")
                ' The stored code includes the level-three prefix, so its first prefix-length
                ' characters are dropped: "4010005" with prefix "4010" shows "005".
                txtAccountCode.Text = txtAccountCode.Text.Substring(txtDisableAccountCode.Text.Length)
                txtDescription.Text = DrowCOALevelThree("Description")
                ' Setting level three fires its TextChanged handler, which reloads the
                ' main-category list; main and then sub category are set only after it, for the
                ' same cascade reason.
                cboLevel3AccountCode.Text = cboLevel3AccountCode.ReturnID(DrowCOALevelThree("Fin_COA_LevelThree_Code"), "Fin_COA_LevelThree_Code")

                cboTypeOfAccount.Text = cboTypeOfAccount.ReturnID(IsDBStrNull(DrowCOALevelThree("Fin_AccountTypeCode")), "Fin_AccountTypeCode")
                cboMainCategory.Text = cboMainCategory.ReturnID(IsDBStrNull(DrowCOALevelThree("Fin_MainCategoryCode")), "Fin_MainCategoryCode")

                cboSubCategory.Text = cboSubCategory.ReturnID(IsDBStrNull(DrowCOALevelThree("Fin_SubCategoryCode")), "Fin_SubCategoryCode")

                chk9Schedule.Checked = DrowCOALevelThree("Schedule_Nine")

                txtRemarks.Text = IsDBStrNull(DrowCOALevelThree("Remarks"))

                ' Starts the hierarchy as "code → level three → "; the level-two and level-one
                ' parts are appended below.
                txtHierarchy.Text = DrowCOALevelThree("COA_Code") & " → " & DrowCOALevelThree("Level3") & " → "
                sFinCOALevelTwoCode = DrowCOALevelThree("Fin_COA_LevelTwo_Code")
                DrowCOALevelThree = Nothing
            End If

        Else
            ' Hierarchy-only path. The key here is a level-three key, and the text is built from
            ' the prefix and suffix as currently typed.
            DsCOALevelTwo = pclsCOA_LevelFour.gf_RetrieveRecord(sFinCode, "LevelThree")

            'Retrieve COALevel Three only
            If DsCOALevelTwo.Tables(0).Rows.Count > 0 Then
                drowCOALevelTwo = DsCOALevelTwo.Tables(0).Rows(0)

                txtHierarchy.Text = ""
                txtHierarchy.Text = txtDisableAccountCode.Text & txtAccountCode.Text & " → "
                sFinCOALevelTwoCode = drowCOALevelTwo("Fin_COA_LevelTwo_Code")
                txtHierarchy.Text = txtHierarchy.Text & drowCOALevelTwo("COA_LevelThree_Code") & " → "
                drowCOALevelTwo = Nothing
            End If
        End If

        'retrieve sFinCOALevelTwoCode from retrieve ""All"" . enquirey Level Two and One
        If sFinCOALevelTwoCode <> "" Then
            ' The first DataSet is disposed before the variable is reused for the level-one/two
            ' query. An empty level-two key leaves the hierarchy ending at level three.
            DsCOALevelTwo.Dispose()
            DsCOALevelTwo = pclsCOA_LevelFour.gf_RetrieveRecord(sFinCOALevelTwoCode, "LevelOneTwo")
            If DsCOALevelTwo.Tables(0).Rows.Count > 0 Then

                drowCOALevelTwo = DsCOALevelTwo.Tables(0).Rows(0)
                txtHierarchy.Text = txtHierarchy.Text & drowCOALevelTwo("Level2") & " → " & drowCOALevelTwo("Level1")
                drowCOALevelTwo = Nothing
            End If
        End If

    End Sub

#End Region

#Region "Send Enter to tab when press tab in The account text-box"

    ''' <summary>
    ''' Leaving the account code box or the level-three lookup rebuilds the hierarchy string. An
    ''' empty account code leaves it unchanged.
    ''' </summary>
    Private Sub txtAccountCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAccountCode.Validating, cboLevel3AccountCode.Validating

        If sender.Equals(txtAccountCode) Then
            If txtAccountCode.Text <> "" Then


                txtHierarchy.Text = ""
                txtHierarchy.Text = txtDisableAccountCode.Text & txtAccountCode.Text & " → "
                RetrieveFormData(cboLevel3AccountCode.Text("Fin_COA_LevelThree_Code"), "Hierarchy")
            End If
        ElseIf sender.Equals(cboLevel3AccountCode) Then
            RetrieveFormData(cboLevel3AccountCode.Text("Fin_COA_LevelThree_Code"), "Hierarchy")

        End If

    End Sub

#End Region

#Region "DataTextChanged"

    ''' <summary>
    ''' Any edit, including a value filled in code, marks the form dirty and clears the error marks
    ''' from the last validation.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccountCode.TextChanged, txtDescription.TextChanged, cboLevel3AccountCode.TextChanged, cboTypeOfAccount.TextChanged, cboSubCategory.TextChanged, cboMainCategory.TextChanged, txtRemarks.TextChanged, chk9Schedule.CheckedChanged

        mblnDirty = Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

#End Region

#Region "Clear Button and retrieve data to avoid user input wrong data"

    ''' <summary>
    ''' Clicking to the summary tab (index 0) throws away the details and keys. Clicking to the
    ''' details tab only moves focus and clears the dirty flag.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            pclsCOA_LevelFour.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.No
            DeleteDirty = 0
            sFinCode = ""
            sFinCOACopyCode = ""
        Else
            cboLevelOne.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Leaving the details tab by clicking the tab strip asks about unsaved changes. A Yes runs
    ''' Save &amp; New, anything else clears the form. The check is skipped while the close button
    ''' is being handled.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        If ClickTime = 1 Then
            Exit Sub
        End If
        If tabInfomation.Focused Then

            Select Case clsData.gf_CloseForm(mblnDirty)
                Case DialogResult.Yes
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Case Else
                    pclsCOA_LevelFour.gf_ClearForm(Me)
                    mblnDirty = Modified.No
            End Select
        End If
    End Sub

#End Region


End Class
