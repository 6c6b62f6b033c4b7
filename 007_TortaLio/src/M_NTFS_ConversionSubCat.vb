Imports FMergeBusiness

Public Class M_NTFS_ConversionSubCat

    '-------------------------------------------------------------------------------
    '   Declare a module level variable of the clsMNotesConversionSubCategory object.
    '-------------------------------------------------------------------------------
    Private pclsMNTFSConversionSubCat As New clsMNTFSConversionSubCat
    ''' <summary>
    ''' An empty value means the details tab holds a new record. Add, a successful save, a delete
    ''' and a return to the summary tab all clear it.
    ''' </summary>
    Private sFinSubCategoryCode As String  '----- Store Table Primary Key for saving, deleting and updating.
    '-------------------------------------------------------------------------------
    '   Declare a module level variable for the clsData Modified enum.
    '   and the clsData integer delete dirty.
    '-------------------------------------------------------------------------------
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' 1 while a record opened from the summary grid is loaded, 0 otherwise.
    ''' </summary>
    Private iDeleteDirty As Integer
    '-------------------------------------------------------------------------------
    '   Declare a module level variable of the iCurRow which is used to store
    '   the previous and next row during the process of updating data in database
    '   by pressing the page down and page up.
    '-------------------------------------------------------------------------------
    Private iCurRow As Integer
    '-------------------------------------------------------------------------------
    '   Declare a module level variable of the System.Windows.Forms.ErrorProvider
    '   and integer to store if the click button and the data table object.
    '-------------------------------------------------------------------------------
    Private ErrorProvider As New System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' 1 only while the Close button handler runs. tabpDetails_Leave checks it.
    ''' </summary>
    Private iClickTime As Integer
    Private dsData As New System.Windows.Forms.DataGridView
    '------------------------------------------------------------------------
    '   Used for filtering the dgvSummary when the not current form certain
    '   column got check box checked, and we need to re-filter it once again
    '   if the system is come back to this form.
    '-------------------------------------------------------------------------------------------
    '   This module is used for a local variable which is being used to filtering
    '   the Summary Data Gridview after selecting and going back from tabInformation
    '-------------------------------------------------------------------------------------------
    Private lFilter As String
    ''' <summary>
    ''' Holds the summary grid's DataSource while the saved filter is reapplied. The DataSource must
    ''' be a DataTable.
    ''' </summary>
    Dim dtTable As DataTable

    ''' <summary>
    ''' Max lengths are set first, then the grid and lookups are filled, and then the sub category
    ''' lookup is cleared and disabled.
    ''' </summary>
    Private Sub M_NTFS_ConversionSubCat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-------------------------------------------------------------------------------
        '   Set Max length for all controls.
        '-------------------------------------------------------------------------------
        Me.pclsMNTFSConversionSubCat.gf_SetMaxlength(Me, "M_Notes_ConversionSubCat", Nothing)
        '-------------------------------------------------------------------------------
        '   Set Initialize for the form.
        '-------------------------------------------------------------------------------
        Me.pclsMNTFSConversionSubCat.gf_IntializeForm(Me.dgvSummary, Me.cboNTFSConversion, Me.cboMainCategory)
        '-------------------------------------------------------------------------------
        '   Set Initialize for the tabInfomation.
        '-------------------------------------------------------------------------------
        Me.pf_ClearForm()
        ' The reset comes last because pf_ClearForm sets cboSubCategory.Text, which fires
        ' DataTextChanged and marks the form as modified.
        Me.mblnDirty = clsData.Modified.No
    End Sub
    ''' <summary>
    ''' The view-rights check runs in Shown, after Load has already filled the grid and lookups. A
    ''' user without rights sees the form close as soon as it appears.
    ''' </summary>
    Private Sub M_NTFS_ConversionSubCat_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        '-------------------------------------------------------------------------------
        '   If the current user password and username not equal to the username and the 
        '   password on the tblFin_Notes_User_Group_Security table, unload the form
        '   fnotesUsers. 
        '-------------------------------------------------------------------------------
        If Not clsData.gf_ValidateAllowViewForm("NTFSSetup", CStr(clsData.UserGroupId), False) Then
            Me.Close()
            Return
        End If
    End Sub

    ''' <summary>
    ''' The column names used here must exist in the lookup's result. A missing name returns Nothing
    ''' from Columns, and setting a property on it throws.
    ''' </summary>
    Private Sub cboNTFSConversion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboNTFSConversion.DataCompleteBinding
        Dim dgv As DataGridView
        '-------------------------------------------------------------------------------
        '   Set the Notes Conversion LookUp descriptions.
        '-------------------------------------------------------------------------------
        dgv = Me.cboNTFSConversion.frmLookUpDGV.dgvLookUp
        '-------------------------------------------------------------------------------
        '   Hide the Fin_Notes_Conversion Code.    
        '-------------------------------------------------------------------------------
        dgv.Columns("Fin_Notes_Conversion_Code").Visible = False
        dgv.Columns("RowNo").Visible = False
        '-------------------------------------------------------------------------------
        '   Set Notes Conversion Code and Description headers.
        '-------------------------------------------------------------------------------
        dgv.Columns("Code").HeaderText = "Conversion Rule Code"
        dgv.Columns("Code").Width = 140
        dgv.Columns("Description").HeaderText = "Conversion Rule Description"
        dgv.Columns("Description").Width = 150
        dgv = Nothing
    End Sub
    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding
        Dim dgv As DataGridView
        '-------------------------------------------------------------------------------
        '   Set the Notes Main Category LookUp descriptions.
        '-------------------------------------------------------------------------------
        dgv = Me.cboMainCategory.frmLookUpDGV.dgvLookUp
        '-------------------------------------------------------------------------------
        '   Hide the Fin_Notes_MainCategory Code.    
        '-------------------------------------------------------------------------------
        dgv.Columns("Fin_Notes_MainCategory_Code").Visible = False
        dgv.Columns("RowNo").Visible = False
        '-------------------------------------------------------------------------------
        '   Set Main Category Code and Description headers.
        '-------------------------------------------------------------------------------
        dgv.Columns("Code").HeaderText = "Main Category Code"
        dgv.Columns("Code").Width = 140
        dgv.Columns("Description").HeaderText = "Main Category"
        dgv.Columns("Description").Width = 150
        dgv = Nothing
    End Sub
    ''' <summary>
    ''' The main category lookup has its own handler, separate from DataTextChanged, because the sub
    ''' category lookup depends on it.
    ''' </summary>
    Private Sub cboMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCategory.TextChanged
        Me.mblnDirty = clsData.Modified.Yes
        '-------------------------------------------------------------------------------
        '   Clear any error in the error provider.
        '-------------------------------------------------------------------------------
        Me.ErrorProvider.Clear()
        '-------------------------------------------------------------------------------
        '   If the lookup did not have any value then clear form.
        '-------------------------------------------------------------------------------
        If Me.cboMainCategory.Text.Trim = "" Then
            '-------------------------------------------------------------------------------
            '   Clear form with only form unit and sub transaction lookups.
            '-------------------------------------------------------------------------------
            Me.pf_ClearForm()
            '-------------------------------------------------------------------------------
            '   Set Initialize for the form.
            '-------------------------------------------------------------------------------
        Else
            ' The old sub category is cleared before the lookup is re-initialised. A value picked
            ' under a different main category must not survive the change.
            Me.cboSubCategory.Text = ""
            ' This overload links the sub category lookup to the chosen main category. A record
            ' load that sets the main category after the sub category would have the sub category
            ' wiped here.
            Me.pclsMNTFSConversionSubCat.gf_IntializeForm(Me.cboMainCategory, Me.cboSubCategory)
            Me.cboSubCategory.Enabled = True
        End If
    End Sub
    Private Sub cboSubCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCategory.DataCompleteBinding
        Dim dgv As DataGridView
        '-------------------------------------------------------------------------------
        '   Set the Notes Sub Category LookUp descriptions.
        '-------------------------------------------------------------------------------
        dgv = Me.cboSubCategory.frmLookUpDGV.dgvLookUp
        '-------------------------------------------------------------------------------
        '   Hide the Fin_Notes_SubCategory Code.    
        '-------------------------------------------------------------------------------
        dgv.Columns("Fin_Notes_SubCategory_Code").Visible = False
        dgv.Columns("RowNo").Visible = False
        '-------------------------------------------------------------------------------
        '   Set Sub Category Code and Description headers.
        '-------------------------------------------------------------------------------
        dgv.Columns("Code").HeaderText = "Sub Category Code"
        dgv.Columns("Code").Width = 140
        dgv.Columns("Description").HeaderText = "Sub Category"
        dgv.Columns("Description").Width = 150
        dgv = Nothing
    End Sub
    ''' <summary>
    ''' The sub category lookup stays disabled until a main category is chosen. Setting its text
    ''' here marks the form modified, so callers reset mblnDirty afterwards.
    ''' </summary>
    Private Sub pf_ClearForm()
        Me.cboSubCategory.Text = ""
        Me.cboSubCategory.Enabled = False
    End Sub
    ''' <summary>
    ''' An empty sFinSubCategoryCode is what marks the entry as a new record for gf_Validate and
    ''' gf_SaveRecord.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        '-------------------------------------------------------------------------------
        '   Initialize table primary key for saving.
        '-------------------------------------------------------------------------------
        Me.sFinSubCategoryCode = ""
        Me.iDeleteDirty = 0
        Me.pclsMNTFSConversionSubCat.gf_ClearForm(Me)
        '-------------------------------------------------------------------------------
        '   Clear and disable the sub category lookup.
        '-------------------------------------------------------------------------------
        Me.pf_ClearForm()
        '-------------------------------------------------------------------------------
        '   Go to tabDetails and set focus to cboNTFSConversion.
        '-------------------------------------------------------------------------------
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.cboNTFSConversion.Focus()
        ' The reset comes after clearing, because the clears fire the TextChanged handlers that
        ' set mblnDirty to Yes.
        Me.mblnDirty = clsData.Modified.No

    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' An empty grid has no CurrentRow, so the handler stops before reading one.
        If Me.dgvSummary.dgvData.RowCount <= 0 Then Return
        '-------------------------------------------------------------------------------
        '   Store the lFilter to the value of local variable of lblFilter started
        '-------------------------------------------------------------------------------
        lFilter = Me.dgvSummary.lblFilter.Text
        '-------------------------------------------------------------------------------
        '   Set currents row of the selected data on the dgvSummary. And set the 
        '   iDelete to true.  
        '-------------------------------------------------------------------------------
        Me.iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        '-------------------------------------------------------------------------------
        '   Set the sFinSubCategoryCode for the selected data on the dgvSummary.
        '-------------------------------------------------------------------------------
        Me.sFinSubCategoryCode = CStr(Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_Notes_ConversionSubCat_Code").Value)
        '-------------------------------------------------------------------------------
        '   Set this procedure Retrieve record for tabinformation.
        '-------------------------------------------------------------------------------
        Me.RetrieveFormData()
        '-------------------------------------------------------------------------------
        '   Go to tabDetails and set focus to cboNTFSConversion.
        '-------------------------------------------------------------------------------
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.cboNTFSConversion.Focus()
        ' Marks that a stored record is loaded. This value is passed to gf_DeleteTrans and is
        ' reset to 0 when the summary tab is shown or the details tab is left without saving.
        Me.iDeleteDirty = 1
        ' This must follow RetrieveFormData, whose control updates set mblnDirty to Yes.
        Me.mblnDirty = clsData.Modified.No
    End Sub
    ''' <summary>
    ''' Deletion works on the key held in sFinSubCategoryCode. This handler uses its own local
    ''' clsMNTFSConversionSubCat rather than the form's field.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim pclsMNTFSConversionSubCat As New clsMNTFSConversionSubCat
        Dim pMsgResult As DialogResult
        '-------------------------------------------------------------------------------
        '   Raise messages if user try to delete the record that the other already update.
        '-------------------------------------------------------------------------------
        If Not pclsMNTFSConversionSubCat.gf_ValidateUserSecurities(False) Then Return
        '-------------------------------------------------------------------------------
        'Function: gf_DeleteTrans
        'Arguments: ByVal dirty fp modified
        '-------------------------------------------------------------------------------
        'Argument: Modified means the current data that is being typed on the user
        'interface has changed since the last save. Forces user to save
        'before continuing. Otherwise no dirty box will be displayed.
        '-------------------------------------------------------------------------------
        pMsgResult = clsData.gf_DeleteTrans(iDeleteDirty)
        ' Only a Yes answer deletes. Any other answer leaves both the record and the form
        ' unchanged.
        If pMsgResult = DialogResult.Yes Then

            '-----------------------------------------------------------------------------------
            'Function: gf_DeleteRecord
            'Purpose: Processing Delete Record Data from tblFin_Notes_ConversionSubCat
            'Arguments:  
            'sFinSubCategoryCode.
            'Class: clsMNotesConversionSubCategory()
            '-----------------------------------------------------------------------------------
            If pclsMNTFSConversionSubCat.gf_DeleteRecord(Me.sFinSubCategoryCode, Me.Name) Then
                '-----------------------------------------------------------------------------------
                '   Clear form of the controls data entry.
                '-----------------------------------------------------------------------------------
                Me.pclsMNTFSConversionSubCat.gf_ClearForm(Me)
                Me.pf_ClearForm()
                '-----------------------------------------------------------------------------------
                '   Fill in the Summary Grid.
                '-----------------------------------------------------------------------------------
                Me.pclsMNTFSConversionSubCat.gf_IntializeForm(Me.dgvSummary, Me.cboNTFSConversion, Me.cboMainCategory)
                ' The key is cleared so that a later save cannot target the deleted record.
                Me.sFinSubCategoryCode = ""
                Me.iDeleteDirty = 0
                Me.mblnDirty = clsData.Modified.No
                Me.tabInfomation.SelectTab("tabpSummary")
            End If
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        '-------------------------------------------------------------------------------
        '   Declare the function gf_ValidateUserSecurities which is used for
        '   validating the user name and the password.
        '-------------------------------------------------------------------------------
        If Not Me.pclsMNTFSConversionSubCat.gf_ValidateUserSecurities(True) Then Return
        '-------------------------------------------------------------------------------
        '   Function:  gf_Validate
        '   Purpose:  Constraint entry fields. If conditions are correct then return
        '   true.
        '-------------------------------------------------------------------------------
        '   Arguments: pErrorProvider that will point to our error provider control
        '   gf_Validate(ByVal pErrorProvider As ErrorProvider, _
        'ByVal pNotesAccountType As DrateTix.FMerge_LookUp, _
        'ByVal pNotesBalanceType As DrateTix.FMerge_LookUp, _
        'ByVal pAccountCode As DrateTix.FMerge_TextBox, _
        'ByVal pDescription As DrateTix.FMerge_TextBox, _
        'ByRef pFinAccountCode As String) As Boolean
        '-------------------------------------------------------------------------------
        '       Class: clsMNotesConversionSubCategory()
        '-------------------------------------------------------------------------------
        If Not Me.pclsMNTFSConversionSubCat.gf_Validate(Me.ErrorProvider, Me.cboNTFSConversion, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription, Me.sFinSubCategoryCode) Then Return
        '-----------------------------------------------------------------------------------
        'Function: gf_SaveRecord
        'Purpose: Processing Save Record Data to tblFin_Notes_ConversionSubCat
        'Arguments:  
        'sFinSubCategoryCode, cboNotesAccountType, cboNotesBalanceType,txtAccountCode,
        'Summary: gf_SaveRecord(ByVal pFinSubCategoryCode As String, _
        'ByVal pNotesAccountType As DrateTix.FMerge_LookUp, _
        'ByVal pNotesBalanceType As DrateTix.FMerge_LookUp, _
        'ByVal pAccountCode As DrateTix.FMerge_TextBox, _
        'ByVal pDescription As DrateTix.FMerge_TextBox, _
        'ByVal pFormName As String) As Boolean
        'Class: clsMNotesConversionSubCategory()
        '-----------------------------------------------------------------------------------
        If Not Me.pclsMNTFSConversionSubCat.gf_SaveRecord(Me.sFinSubCategoryCode, Me.cboNTFSConversion, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription, Me.Name) Then Return
        '-----------------------------------------------------------------------------------
        '   Reset mblnDirty after saving.
        '-----------------------------------------------------------------------------------
        Me.mblnDirty = clsData.Modified.No
        '-----------------------------------------------------------------------------------
        'Close The Forms.
        '-----------------------------------------------------------------------------------
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each check returns early on failure, leaving the entry and mblnDirty untouched so the user
    ''' can correct it. Only after a successful save is the form cleared and the grid refilled.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        '-------------------------------------------------------------------------------
        '   Declare the function gf_ValidateUserSecurities which is used for
        '   validating the user name and the password.
        '-------------------------------------------------------------------------------
        If Not Me.pclsMNTFSConversionSubCat.gf_ValidateUserSecurities(True) Then Return

        '-------------------------------------------------------------------------------
        '   Function:  gf_Validate
        '   Purpose:  Constraint entry fields. If conditions are correct then return
        '   true.
        '-------------------------------------------------------------------------------
        '   Arguments: pErrorProvider that will point to our error provider control
        '   gf_Validate(ByVal pErrorProvider As ErrorProvider, _
        'ByVal pNotesAccountType As DrateTix.FMerge_LookUp, _
        'ByVal pNotesBalanceType As DrateTix.FMerge_LookUp, _
        'ByVal pAccountCode As DrateTix.FMerge_TextBox, _
        'ByVal pDescription As DrateTix.FMerge_TextBox, _
        'ByRef pFinAccountCode As String) As Boolean	
        '-------------------------------------------------------------------------------
        '       Class: clsMNotesConversionSubCategory()
        '-------------------------------------------------------------------------------
        If Not Me.pclsMNTFSConversionSubCat.gf_Validate(Me.ErrorProvider, Me.cboNTFSConversion, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription, Me.sFinSubCategoryCode) Then Return
        '-----------------------------------------------------------------------------------
        'Function: gf_SaveRecord
        'Purpose: Processing Save Record Data to tblFin_Notes_ConversionSubCat
        'Arguments:  
        'sFinSubCategoryCode, cboNotesAccountType, cboNotesBalanceType,txtAccountCode,
        'Summary: gf_SaveRecord(ByVal pFinSubCategoryCode As String, _
        'ByVal pNotesAccountType As DrateTix.FMerge_LookUp, _
        'ByVal pNotesBalanceType As DrateTix.FMerge_LookUp, _
        'ByVal pAccountCode As DrateTix.FMerge_TextBox, _
        'ByVal pDescription As DrateTix.FMerge_TextBox, _
        'ByVal pFormName As String) As Boolean		
        'Class: clsMNotesConversionSubCategory()
        '-----------------------------------------------------------------------------------
        If Not Me.pclsMNTFSConversionSubCat.gf_SaveRecord(Me.sFinSubCategoryCode, Me.cboNTFSConversion, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription, Me.Name) Then Return
        '-----------------------------------------------------------------------------------
        '   Clear form of the controls data entry.
        '-----------------------------------------------------------------------------------
        Me.pclsMNTFSConversionSubCat.gf_ClearForm(Me)
        Me.pf_ClearForm()
        '-----------------------------------------------------------------------------------
        '   Fill in the Summary Grid.
        '-----------------------------------------------------------------------------------
        Me.pclsMNTFSConversionSubCat.gf_IntializeForm(Me.dgvSummary, Me.cboNTFSConversion, Me.cboMainCategory)
        ' The empty key makes the next save a new record.
        Me.sFinSubCategoryCode = ""
        Me.iDeleteDirty = 0
        Me.cboNTFSConversion.Focus()
        ' This comes after the clears and the refill, whose text changes set mblnDirty to Yes.
        Me.mblnDirty = clsData.Modified.No
    End Sub
    ''' <summary>
    ''' iClickTime is raised for the whole close sequence so that focus leaving the details tab
    ''' during closing does not trigger tabpDetails_Leave's prompt. It must be set before
    ''' gf_CloseForm and reset after it.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        '-------------------------------------------------------------------------------
        '   Purpose:  Intialises the default value of iClickTime=1 for closing form.
        '   and if the function close the form returns yes return the save and close
        '   otherwise if the function close the form returns yes or change the
        '   iClickTime to zero      
        '-------------------------------------------------------------------------------
        Me.iClickTime = 1
        ' This overload takes the form itself, unlike the one in tabpDetails_Leave. Only a Yes
        ' answer saves; only a No answer drops the changes.
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, Me.mblnDirty)
        If dlgClose = DialogResult.Yes Then
            Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            Me.mblnDirty = clsData.Modified.No
        End If
        Me.iClickTime = 0
    End Sub

    ''' <summary>
    ''' A Yes from gf_NavigateRecord saves the current entry before moving. A failed security,
    ''' validation or save check returns without moving. Any other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        '-------------------------------------------------------------------------------
        '   Declare a local variable of the clsMNotesConversionSubCategory object.
        '-------------------------------------------------------------------------------
        Dim pclsMNTFSConversionSubCat As New clsMNTFSConversionSubCat
        '-------------------------------------------------------------------------------
        '   Function:  gf_NavigateRecord
        '   Purpose:  Constraint the dirty message when saving and navigating record.
        '-------------------------------------------------------------------------------
        'Arguments: mblnDirty means the current data that is being typed on the user
        'interface has changed since the last save. Forces user to save
        'before continuing. Otherwise no dirty box will be displayed.
        'Returns: Dialog Result.
        '-------------------------------------------------------------------------------

        If clsData.gf_NavigateRecord(Me.mblnDirty) = DialogResult.Yes Then
            '-------------------------------------------------------------------------------
            '   The function gf_ValidateUserSecurities validate the user's username and 
            '   password in the login form. If the user's username and password are the same
            '   in the tblFin_Notes_User table, able to save otherwise there will have inform
            '   message box saying that the  user's username and password cannot be save. 
            '-------------------------------------------------------------------------------
            If Not pclsMNTFSConversionSubCat.gf_ValidateUserSecurities(True) Then Return
            '-------------------------------------------------------------------------------
            '   Function:  gf_Validate
            '   Purpose:  Constraint entry fields. If conditions are correct then return
            '   true.
            '-------------------------------------------------------------------------------
            '   Arguments: pErrorProvider that will point to our error provider control
            '       ByVal pErrorProvider As ErrorProvider, _
            '       ByVal pNotesAccountType As DrateTix.FMerge_LookUp, _
            '       ByVal pNotesBalanceType As DrateTix.FMerge_LookUp, _
            '       ByVal pAccountCode As DrateTix.FMerge_TextBox, _
            '       ByVal pDescription As DrateTix.FMerge_TextBox, _
            '       ByRef pFinAccountCode As String) As Boolean
            '       Class: clsMNotesConversionSubCategory()
            '-------------------------------------------------------------------------------
            If Not pclsMNTFSConversionSubCat.gf_Validate(Me.ErrorProvider, Me.cboNTFSConversion, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription, Me.sFinSubCategoryCode) Then Return
            '-------------------------------------------------------------------------------
            '   Function: SaveRecord
            '   Purpose: Processing Save Record Data to tblFin_Notes_ConversionSubCat
            '-------------------------------------------------------------------------------
            '   Arguments: sFinSubCategoryCode, cboNotesAccountType, cboNotesBalanceType 
            '  ,txtAccountCode.
            '       gf_SaveRecord(ByVal pFinSubCategoryCode As String, _
            '       ByVal pNotesAccountType As DrateTix.FMerge_LookUp, _
            '       ByVal pNotesBalanceType As DrateTix.FMerge_LookUp, _
            '       ByVal pAccountCode As DrateTix.FMerge_TextBox, _
            '       ByVal pDescription As DrateTix.FMerge_TextBox, _
            '       ByVal pFormName) As Boolean
            '       Class: clsMNotesConversionSubCategory()
            '-------------------------------------------------------------------------------
            If Not pclsMNTFSConversionSubCat.gf_SaveRecord(Me.sFinSubCategoryCode, Me.cboNTFSConversion, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription, Me.Name) Then Return
            '-------------------------------------------------------------------------------
            '   Clear form of the controls data entry.
            '-------------------------------------------------------------------------------
            Call pclsMNTFSConversionSubCat.gf_ClearForm(Me)
            '-------------------------------------------------------------------------------
            '   Fill in the Summary Grid.
            '-------------------------------------------------------------------------------
            Call pclsMNTFSConversionSubCat.gf_IntializeForm(Me.dgvSummary, Me.cboNTFSConversion, Me.cboMainCategory)
            ' iCurRow is kept across the grid refill above. The move is therefore by position in
            ' the refreshed grid, not by record key.
            Me.sFinSubCategoryCode = ""
            '-------------------------------------------------------------------------------
            '   Call NavigateDown() we are leaving navigating down
            '-------------------------------------------------------------------------------
            Me.NavigateDown()
        Else
            '-------------------------------------------------------------------------------
            '   Call NavigateDown() we are leaving navigating down
            '-------------------------------------------------------------------------------
            Me.NavigateDown()
        End If
        pclsMNTFSConversionSubCat = Nothing
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        '-------------------------------------------------------------------------------
        '   Declare a local variable of the clsMNotesConversionSubCategory object.
        '-------------------------------------------------------------------------------
        Dim pclsMNTFSConversionSubCat As New clsMNTFSConversionSubCat
        '-------------------------------------------------------------------------------
        '   Function:  gf_NavigateRecord
        '   Purpose:  Constraint the dirty message when saving and navigating record.
        '-------------------------------------------------------------------------------
        'Argument: mblnDirty means the current data that is being typed on the user
        'interface has changed since the last save. Forces user to save
        'before continuing. Otherwise no dirty box will be displayed.
        '-------------------------------------------------------------------------------
        If clsData.gf_NavigateRecord(Me.mblnDirty) = DialogResult.Yes Then
            '-------------------------------------------------------------------------------
            '   The function gf_ValidateUserSecurities validate the user's username and 
            '   password in the login form. If the user's username and password are the same
            '   in the tblFin_Notes_User table, able to save otherwise there will have inform
            '   message box saying that the  user's username and password cannot be save. 
            '-------------------------------------------------------------------------------
            If Not pclsMNTFSConversionSubCat.gf_ValidateUserSecurities(True) Then Return
            '-------------------------------------------------------------------------------
            '   Function:  gf_Validate
            '   Purpose:  Constraint entry fields. If conditions are correct then return
            '   true.
            '-------------------------------------------------------------------------------
            '   Arguments: pErrorProvider that will point to our error provider control
            '       ByVal pErrorProvider As ErrorProvider, _
            '       ByVal pNotesAccountType As DrateTix.FMerge_LookUp, _
            '       ByVal pNotesBalanceType As DrateTix.FMerge_LookUp, _
            '       ByVal pAccountCode As DrateTix.FMerge_TextBox, _
            '       ByVal pDescription As DrateTix.FMerge_TextBox, _
            '       ByRef pFinAccountCode As String) As Boolean
            '       Class: clsMNotesConversionSubCategory()
            '-------------------------------------------------------------------------------
            If Not pclsMNTFSConversionSubCat.gf_Validate(Me.ErrorProvider, Me.cboNTFSConversion, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription, Me.sFinSubCategoryCode) Then Return
            '-------------------------------------------------------------------------------
            '   Function: gf_SaveRecord
            '   Purpose: Processing Save Record Data to tblFin_Notes_ConversionSubCat
            '-------------------------------------------------------------------------------
            '   Arguments: sFinSubCategoryCode, cboNotesAccountType, cboNotesBalanceType 
            '   ,txtAccountCode.
            '       gf_SaveRecord(ByVal pFinSubCategoryCode As String, _
            '       ByVal pNotesAccountType As DrateTix.FMerge_LookUp, _
            '       ByVal pNotesBalanceType As DrateTix.FMerge_LookUp, _
            '       ByVal pAccountCode As DrateTix.FMerge_TextBox, _
            '       ByVal pDescription As DrateTix.FMerge_TextBox, _
            '       ByVal pFormName As String) As Boolean
            '       Class: clsMNotesConversionSubCategory()
            '-------------------------------------------------------------------------------
            If Not pclsMNTFSConversionSubCat.gf_SaveRecord(Me.sFinSubCategoryCode, Me.cboNTFSConversion, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription, Me.Name) Then Return
            '-------------------------------------------------------------------------------
            '   Clear form of the controls data entry.
            '-------------------------------------------------------------------------------
            Call pclsMNTFSConversionSubCat.gf_ClearForm(Me)
            '-------------------------------------------------------------------------------
            '   Fill in the Summary Grid.
            '-------------------------------------------------------------------------------
            Call pclsMNTFSConversionSubCat.gf_IntializeForm(Me.dgvSummary, Me.cboNTFSConversion, Me.cboMainCategory)
            ' The key is cleared after the refill. NavigateUp then sets it from the row above, or
            ' leaves it empty when already at row 0.
            Me.sFinSubCategoryCode = ""
            '-------------------------------------------------------------------------------
            '   Call NavigateUp() we are leaving navigating Up
            '-------------------------------------------------------------------------------
            Me.NavigateUp()

        Else
            '-------------------------------------------------------------------------------
            '   Call NavigateUp() we are leaving navigating up
            '-------------------------------------------------------------------------------
            Me.NavigateUp()
        End If
        pclsMNTFSConversionSubCat = Nothing
    End Sub

    ''' <summary>
    ''' iCurRow is a row index in dgvSummary.dgvData as it is currently shown, including any filter.
    ''' Row 0 has no predecessor, so nothing happens there.
    ''' </summary>
    Private Sub NavigateUp()
        '-------------------------------------------------------------------------------
        '   Purpose:  This Private Sub of the module level procedure is being called
        '   at the toolbar when we clicking on the Navigate Up Button.
        '-------------------------------------------------------------------------------
        Try
            '-------------------------------------------------------------------------------
            ' Updating form record.
            '   Setting up the form and variables of which they are assigned and to be use
            '   in updating or implementation of data in database. Like setting form 
            '   after the looping of row data in datagridview in which is being used for
            '   displaying information on form after the click of the tab control - this is
            '   in special condition only.
            '-------------------------------------------------------------------------------
            If Me.iCurRow > 0 Then
                '-------------------------------------------------------------------------------
                '   Get the sFinSubCategoryCode.
                '-------------------------------------------------------------------------------
                Dim sPrevCode As String = Me.sFinSubCategoryCode
                Me.sFinSubCategoryCode = CStr(Me.dgvSummary.dgvData.Rows(Me.iCurRow - 1).Cells("Fin_Notes_ConversionSubCat_Code").Value)
                '-------------------------------------------------------------------------------
                '   Call RetrieveFormData() we are Retrieving date for navigating up
                '-------------------------------------------------------------------------------
                If Me.RetrieveFormData() = False Then
                    Me.sFinSubCategoryCode = sPrevCode
                    Exit Sub
                End If
                Me.mblnDirty = clsData.Modified.No
                ' The index moves only after the record has loaded. A failed load is reported by
                ' gf_RetrieveRecord and keeps sFinSubCategoryCode and iCurRow as they were. For
                ' example, from iCurRow 3 this loads row 2 and leaves iCurRow at 2.
                Me.iCurRow = Me.iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            '-------------------------------------------------------------------------------
            '   Any error during navigation is reported.
            '-------------------------------------------------------------------------------
        End Try
    End Sub

    Private Sub NavigateDown()
        '-------------------------------------------------------------------------------
        '   Purpose:  This Private Sub of the module level procedure is being called
        '   at the toolbar when we clicking on the Navigate Down Button.
        '-------------------------------------------------------------------------------
        Try
            ' Rows.Count - 1 is the last index. With 5 rows, iCurRow 3 loads row 4, and at 4
            ' nothing happens.
            If Me.iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                '-------------------------------------------------------------------------------
                '   Get the sFinSubCategoryCode.
                '-------------------------------------------------------------------------------
                Dim sPrevCode As String = Me.sFinSubCategoryCode
                Me.sFinSubCategoryCode = CStr(Me.dgvSummary.dgvData.Rows(Me.iCurRow + 1).Cells("Fin_Notes_ConversionSubCat_Code").Value)
                '-------------------------------------------------------------------------------
                '   Call RetrieveFormData() we are Retrieving date for navigating Down
                '-------------------------------------------------------------------------------
                If Me.RetrieveFormData() = False Then
                    Me.sFinSubCategoryCode = sPrevCode
                    Exit Sub
                End If
                Me.mblnDirty = clsData.Modified.No
                ' As in NavigateUp, the index moves only after a successful retrieve, and a failed
                ' one keeps the key and the index as they were.
                Me.iCurRow = Me.iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Programmatic text changes fire this handler too, including clearing and record loads. For
    ''' that reason, every clear or load is followed by resetting mblnDirty to No.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubCategoryCode.TextChanged, _
        txtDescription.TextChanged, cboNTFSConversion.TextChanged, cboSubCategory.TextChanged
        '-------------------------------------------------------------------------------
        '   Set mblnDirty to modified.
        '-------------------------------------------------------------------------------
        Me.mblnDirty = clsData.Modified.Yes
        '-------------------------------------------------------------------------------
        '   Clear any error in the error provider.
        '-------------------------------------------------------------------------------
        Me.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' The caller must set sFinSubCategoryCode first and reset mblnDirty afterwards, because
    ''' filling the controls marks the form modified.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        '-----------------------------------------------------------------------------------
        '   WorkOut Single Retrieve.
        '-----------------------------------------------------------------------------------                
        RetrieveFormData = Me.pclsMNTFSConversionSubCat.gf_RetrieveRecord(Me.sFinSubCategoryCode, Me.cboNTFSConversion, Me.cboMainCategory, Me.cboSubCategory, Me.txtSubCategoryCode, Me.txtDescription)
        Me.cboNTFSConversion.Focus()
    End Function

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        '-------------------------------------------------------------------------------
        '   If user go to tabpSummary, clear form and initialse form.
        '-------------------------------------------------------------------------------
        Dim pclsMNTFSConversionSubCat As clsMNTFSConversionSubCat
        Dim iLoop As Integer

        ' Index 0 is the summary tab. Going back to it drops anything typed on the details tab
        ' without a prompt here; the save prompt is raised in tabpDetails_Leave.
        If Me.tabInfomation.SelectedIndex = 0 Then
            '-------------------------------------------------------------------------------
            '   Clear form of the controls data entry.
            '-------------------------------------------------------------------------------
            pclsMNTFSConversionSubCat = Me.pclsMNTFSConversionSubCat
            pclsMNTFSConversionSubCat.gf_ClearForm(Me)
            Me.pf_ClearForm()
            '-------------------------------------------------------------------------------
            '   Call gf_IntializeForm() regard to intialize and fill in the account information.
            '-------------------------------------------------------------------------------
            pclsMNTFSConversionSubCat.gf_IntializeForm(Me.dgvSummary, Me.cboNTFSConversion, Me.cboMainCategory)
            pclsMNTFSConversionSubCat = Nothing
            Me.ErrorProvider.Clear()
            Me.mblnDirty = clsData.Modified.No
            ' The delete flag and the key are reset together, so nothing loaded earlier is still
            ' targeted. A Save or Delete from the details tab then sees no loaded record, and a
            ' save treats the entry as new.
            Me.iDeleteDirty = 0
            Me.sFinSubCategoryCode = ""
            '------------------------------------------------------------------------
            '   Filter the condition if the code for the dgvSummary is getting filtered
            '   then it also can be filter for this dgvSummary
            '-------------------------------------------------------------------------------------------
            '   Checks the condition if the local variable of string lFilter is equal to empty or
            '   equal to ten dots and leaving the filtering process of datatable row field.
            '-------------------------------------------------------------------------------------------
            If lFilter = "" Or lFilter = ".........." Then Exit Sub
            '-------------------------------------------------------------------------------------------
            '   When the local variable of the datatable is equal to variable lFilter in which the 
            '   lFilter variable is being declare, allowing to be execute the process of the codes
            '   in which they are needed to be execute in the if condition below.
            '-------------------------------------------------------------------------------------------
            dtTable = dgvSummary.dgvData.DataSource
            '-------------------------------------------------------------------------------------------
            '   To loop the process of filtering the row and column in datatable of local variable
            '   dtTable datatable.
            '-------------------------------------------------------------------------------------------
            For iLoop = 1 To dtTable.Columns.Count - 2
                '-------------------------------------------------------------------------------------------
                '   Checks the column for the column that data is equal to variable of lFilter and the data
                '   for type of string. If the data changed accordingly and string type with the checking
                '   of the data rows and column as well as when clicking from one form to another form
                '   then the row will filter in accordance to row that is equals to the data of local
                '   variable of lFilter otherwise the data of the rows won't be displayed depending on 
                '   what value that is passing according.
                '-------------------------------------------------------------------------------------------
                If dtTable.Columns(iLoop).DataType.Equals(GetType(String)) Then
                    ' RowFilter is replaced on every pass, not combined, so the grid keeps only
                    ' the condition from the column where the loop stops. For example, a filter
                    ' text of ab on column Description gives Description Like '%ab%'. Quotes in
                    ' the text are doubled so the expression stays valid, so a'b becomes 'a''b'.
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(iLoop).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                ' DataColumn.MaxLength is -1 unless a length was set, so a column without one
                ' never ends the loop. Only such a column, once its filter leaves at least one
                ' row, stops the search.
                If dtTable.Columns(iLoop).MaxLength > 0 Then
                    '-------------------------------------------------------------------------------------------
                    '   If the datatable of the object of local variable dtTable of the Datatable is more
                    '   than zero this mean that the location of the column in the datatable row is there, and
                    '   this will be allowing the datatable object of the local variable dtTable to continue
                    '   next process in filtering through all the row and column  in datatable
                    '-------------------------------------------------------------------------------------------
                    If dtTable.DefaultView.Count > 0 Then
                        '-------------------------------------------------------------------------------------------
                        '   If the count of the datatable of the object of local variable dtTable is more
                        '   than zero this mean that the datatable is being locate and been call for the process
                        '   of filtering in which they are being process and reflex to the table accordingly.
                        '   then the dgvSummary.dgvData.DataSource is assign to the variable dtTable datatable
                        '   data in datagridview.
                        '-------------------------------------------------------------------------------------------
                        Me.dgvSummary.dgvData.DataSource = dtTable
                        ' Stopping here keeps this column's filter. A later string column would
                        ' otherwise overwrite it.
                        Exit For
                    End If
                End If
            Next
            If iLoop > dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
            '-------------------------------------------------------------------------------
            '   Any other tab will get into this loop and set current account type.
            '-------------------------------------------------------------------------------
        Else
            '-------------------------------------------------------------------------------
            '   Set focus to cboNTFSConversion.
            '-------------------------------------------------------------------------------
            Me.cboNTFSConversion.Focus()
            ' Opening the details tab starts it clean for change tracking.
            Me.mblnDirty = clsData.Modified.No
            ' The filter text is kept here so it can be reapplied after the summary grid is
            ' refilled on the way back; the ten-dot text clears the one kept before.
            lFilter = Me.dgvSummary.lblFilter.Text
        End If
    End Sub
    ''' <summary>
    ''' This raises the save prompt when the user switches tabs away from the details tab. Its Yes
    ''' path runs Save and New, and any other answer discards the entry and refills the summary
    ''' grid.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        '-------------------------------------------------------------------------------
        '   If the user leaving the form without saving, delete will disable.
        '-------------------------------------------------------------------------------
        Dim pclsMNTFSConversionSubCat As clsMNTFSConversionSubCat
        ' iClickTime is 1 only while the Close button handler is running. That handler already
        ' asked about saving, so asking again here would show a second prompt.
        If Me.iClickTime = 1 Then Return
        ' The tab control itself holds focus when the user clicks a tab header. When focus moves
        ' to some other control, the details tab is left without any prompt.
        If Me.tabInfomation.Focused = True Then
            If clsData.gf_CloseForm(Me.mblnDirty) = DialogResult.Yes Then
                ' Save and New runs its own security, validation and save checks. If any of them
                ' fails, it returns with the entry still in the controls and the grid not
                ' refilled.
                Me.tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                '-------------------------------------------------------------------------------
                '   Clear form of the controls data entry.
                '-------------------------------------------------------------------------------
                pclsMNTFSConversionSubCat = Me.pclsMNTFSConversionSubCat
                pclsMNTFSConversionSubCat.gf_ClearForm(Me)
                Me.pf_ClearForm()
                '-------------------------------------------------------------------------------
                '   Call gf_IntializeForm() regard to intialize and fill in the information.
                '-------------------------------------------------------------------------------
                pclsMNTFSConversionSubCat.gf_IntializeForm(Me.dgvSummary, Me.cboNTFSConversion, Me.cboMainCategory)
                pclsMNTFSConversionSubCat = Nothing
                Me.iDeleteDirty = 0
                Me.mblnDirty = clsData.Modified.No

            End If
        End If
    End Sub

End Class
