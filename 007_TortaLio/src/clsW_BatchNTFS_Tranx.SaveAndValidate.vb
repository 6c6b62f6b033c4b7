' Saves, checks and reloads named batches that link selected entities to file names, reading and
' writing the Windows Forms controls passed in by reference. gf_SaveRecord works inside one
' transaction: it deletes the batch stored under the current group and name, and if any grid row
' is ticked it inserts a header row and then one detail row per ticked row, keyed by the header
' code the header insert returns. gf_Validate checks the form for either "Save" or "Process" and
' calls its short overload for the import folder. gf_RetrieveRecord loads a batch by name and
' pushes its settings back onto the controls, ticking and showing only the rows whose entity
' belongs to the batch. gf_ValidateCopy and gf_DatagridLookupColumn are small grid helpers.
Imports FMergeBusiness
Imports FMergeBusiness.clsError

Partial Public Class clsW_BatchNTFS_Tranx
    Inherits FMergeBusiness.clsData

#Region " Subroutine Insert record - gf_SaveRecord"
    ''' <summary>
    ''' To insert record
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                          ByRef txtImportLocation As String, _
                          ByRef strBatchName As String, _
                          ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                          ByRef chkAllTemplate As CheckBox, _
                          ByRef chkProtected As CheckBox, _
                          ByRef cboPassword As DrateTix.FMerge_LookUp, _
                          ByRef chkTemplatePlan As CheckBox, _
                          ByRef sFormName As String, _
                          ByRef cboExportFormula As DrateTix.FMerge_LookUp) As Boolean
        ' sSQLValue is reused in turn for the delete, header insert and detail insert procedure
        ' names.
        Dim sSQLValue As String
        Dim iCount As Integer
        Try
            ' The group code and batch name parameter objects are passed to both the delete call
            ' and the header insert call, so their values are set once, before the delete.
            Dim parPARAM_Group_Code As New System.Data.SqlClient.SqlParameter("@GroupCode", System.Data.SqlDbType.Int)
            Dim parPARAM_BatchLocation As New SqlClient.SqlParameter("@DefaultDirectory", System.Data.SqlDbType.NVarChar, 255)
            Dim parPARAM_BatchName As New SqlClient.SqlParameter("@BatchName", System.Data.SqlDbType.NVarChar, 255)
            Dim parPARAM_AllTemplate As New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            Dim parPARAM_LockCell As New SqlClient.SqlParameter("@LockCell", SqlDbType.Bit)
            Dim parPARAM_Fin_Notes_PasswordCode As New System.Data.SqlClient.SqlParameter("@Fin_Notes_PasswordCode", SqlDbType.Int)
            Dim parPARAM_Fin_Notes_Code As New System.Data.SqlClient.SqlParameter("@FinTemplateCode", SqlDbType.Int)
            Dim parPARAM_bTemplatePlan As New SqlClient.SqlParameter("@blnTemplatePlan", SqlDbType.Bit)
            Dim parPARAM_LoginID As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim parPARAM_FormulaOption As New SqlClient.SqlParameter("@FormulaOption", SqlDbType.Int)
            Dim parPARAM_ReturnValue As New SqlClient.SqlParameter("@Fin_NTFS_ImportBatchReturnCode", SqlDbType.Int)

            sSQLValue = "Finproc_Trx_NotesV2_Tranx_Batch_Delete"

            ' The transaction starts before the audit insert and the delete, so a later failure
            ' undoes both.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            parPARAM_Group_Code.Value = GroupId()
            parPARAM_BatchName.Value = strBatchName

            ' A "Delete" audit row is written only when gf_RetrieveDeleteRecord returns 1 for this
            ' name; if the audit insert fails, everything is rolled back and False is returned.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return (False)
                End If
            End If

            ' The delete always runs, so saving replaces any earlier batch of the same name
            ' instead of adding to it.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLValue, parPARAM_Group_Code, parPARAM_BatchName)

            ' The loop only finds out whether at least one row is ticked and stops at the first
            ' one, so iCount ends as 0 or 1.
            iCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For iLoop As Integer = 0 To .Rows.Count - 1
                        If .Item("Select", iLoop).Value = True Then
                            iCount += 1
                            Exit For
                        Else
                            Continue For
                        End If
                    Next

                End If
            End With

            ' With no ticked row, nothing is inserted but the transaction still commits, so the
            ' save leaves the batch deleted.
            If iCount <> 0 Then

                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return (False)
                End If

                sSQLValue = "Finproc_Trx_NotesV2_Tranx_Batch_MainInsert"

                With parPARAM_BatchLocation
                    .Value = txtImportLocation
                End With
                With parPARAM_AllTemplate
                    .Value = chkAllTemplate.Checked
                End With
                With parPARAM_LockCell
                    .Value = chkProtected.Checked
                End With
                With parPARAM_Fin_Notes_PasswordCode
                    ' A blank password lookup is stored as code 0.
                    If cboPassword.Text = "" Then
                        .Value = 0

                    Else
                        .Value = cboPassword.ReturnCode("Fin_Notes_PasswordCode")
                    End If
                End With
                With parPARAM_Fin_Notes_Code
                    ' The template code is 0 when all templates are ticked. Otherwise it is read
                    ' from the lookup column that matches the plan flag. For example, with
                    ' all-templates unticked and template-plan ticked, it comes from
                    ' Fin_Notes_TemplatePlan_Code.
                    If chkAllTemplate.Checked = True Then
                        .Value = 0
                    Else
                        If chkTemplatePlan.Checked = False Then
                            .Value = cboTemplate.ReturnCode("Fin_Notes_Code")
                        Else
                            .Value = cboTemplate.ReturnCode("Fin_Notes_TemplatePlan_Code")
                        End If
                    End If

                End With
                With parPARAM_bTemplatePlan
                    ' The plan flag is forced to False under all-templates, so the stored flag
                    ' agrees with the template code 0 stored above.
                    If chkAllTemplate.Checked = True Then
                        .Value = False
                    Else
                        .Value = chkTemplatePlan.Checked
                    End If
                End With
                With parPARAM_LoginID
                    .Value = LoginId()
                End With
                With parPARAM_FormulaOption
                    .Value = cboExportFormula.ReturnCode("ParameterID")
                End With
                ' Marked as output so the header insert procedure can hand back the new batch
                ' code, which the detail inserts below need.
                With parPARAM_ReturnValue
                    .Direction = ParameterDirection.Output
                End With

                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLValue, parPARAM_Group_Code, parPARAM_BatchLocation, parPARAM_BatchName, parPARAM_AllTemplate, parPARAM_LockCell, parPARAM_Fin_Notes_PasswordCode, _
                                                                      parPARAM_Fin_Notes_Code, parPARAM_bTemplatePlan, parPARAM_LoginID, _
                                                                      parPARAM_FormulaOption, parPARAM_ReturnValue)

                ' The detail parameters are created once and then reused for every ticked row,
                ' with only their values overwritten on each pass.
                Dim parPARAM_Fin_NTFS_ImportBatch_Code As New SqlClient.SqlParameter("@Fin_NTFS_ImportBatch_Code", SqlDbType.Int)
                Dim parPARAM_Fin_Entity_Main_Code As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim parPARAM_FileName As New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                sSQLValue = "Finproc_Trx_NotesV2_Tranx_Batch_DetailInsert"

                With parPARAM_Fin_NTFS_ImportBatch_Code
                    ' This must run after the header insert has executed, because only then does
                    ' the output parameter hold the new header code.
                    .Value = parPARAM_ReturnValue.Value
                End With

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iLoop As Integer = 0 To .Rows.Count - 1
                            ' Each ticked row becomes one detail row that pairs the row's
                            ' Fin_Entity_Main_Code with its FileName cell.
                            If .Item("Select", iLoop).Value = True Then

                                With parPARAM_Fin_Entity_Main_Code
                                    .Value = dgvDetail.Item("Fin_Entity_Main_Code", iLoop).Value
                                End With

                                With parPARAM_FileName
                                    ' The file name goes through clsExtended.IsDBStrNull, the same
                                    ' helper the rest of this file uses before comparing cells
                                    ' with an empty string.
                                    .Value = FMergeBusiness.clsExtended.IsDBStrNull(dgvDetail.Item("FileName", iLoop).Value)
                                End With
                                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLValue, parPARAM_Fin_NTFS_ImportBatch_Code, parPARAM_Fin_Entity_Main_Code, parPARAM_FileName)

                            End If
                        Next

                    End If
                End With
            End If

            ' Commit is reached only when every audit insert and procedure call has completed
            ' without raising an exception.
            Call FMergeBusiness.clsConnection.gf_CommitTrans()

            Return (True)

        Catch ex As Exception
            ' Any exception rolls back the whole transaction, including the delete, so the batch
            ' stored before the save stays as it was.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try 'Trap Error
    End Function
#End Region

#Region " Ensure all mandatory information are filled - gf_Validate"
    ''' <summary>
    ''' Ensure all mandatory information are filled
    ''' </summary>
    ''' <remarks>
    '''  - Ensure Export Formula is not empty
    ''' </remarks>
    Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                        ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                         ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef cboBatch As DrateTix.FMerge_LookUp, _
                         ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                         ByRef rbtnImport As System.Windows.Forms.RadioButton, _
                         ByRef rbtnExport As System.Windows.Forms.RadioButton, _
                         ByRef chkProtected As System.Windows.Forms.CheckBox, _
                         ByRef cboPassword As DrateTix.FMerge_LookUp, _
                         ByRef chkAllTemplate As System.Windows.Forms.CheckBox, _
                         ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                         ByRef chkTemplatePlan As System.Windows.Forms.CheckBox, _
                         ByRef btnBrowse As System.Windows.Forms.Button, _
                         ByRef cboExportFormula As DrateTix.FMerge_LookUp, _
                         Optional ByVal sType As String = "Save") As Boolean
        Dim iCount As Integer
        Dim sMessage As String = ""
        Try

            ' Assigning to the function name sets the default result, which is returned at the end
            ' when no check fails; it is not a recursive call.
            gf_Validate = True
            ErrorProvider.Clear()

            ' The batch name checks apply only to "Save". The 255 limit matches the NVarChar(255)
            ' size of the @BatchName parameter in gf_SaveRecord.
            If sType = "Save" Then

                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    Return (False)
                End If

                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                    Return (False)
                End If
            End If

            ' A template must be chosen unless all templates are ticked.
            If chkAllTemplate.Checked = False And cboTemplate.Text = "" Then
                ErrorProvider.SetError(cboTemplate, resourcesError.GetString("InvalidJournalTemplateCode"))
                Return (False)
            End If

            ' The short overload clears the ErrorProvider itself. That is harmless here only
            ' because every earlier check returns as soon as it sets an error.
            If Not gf_Validate(ErrorProvider, txtImportLocation) Then
                Return False
            End If

            ' A default password is required only when processing with cell protection ticked.
            If sType = "Process" Then
                If chkProtected.Checked = True Then
                    If cboPassword.Text.Trim = "" Then
                        ErrorProvider.SetError(cboPassword, "Please select default password")
                        Return (False)
                    End If
                End If
            End If

            ' The period and export formula lookups are required in both modes.
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                Return (False)
            End If

            If cboExportFormula.Text.Trim = "" Then
                ErrorProvider.SetError(cboExportFormula, resourcesError.GetString("InvFormulaOption"))
                Return (False)
            End If

            ' At least one ticked row is required in both modes; the loop stops at the first
            ' ticked row.
            iCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For iLoop As Integer = 0 To .Rows.Count - 1
                        If .Item("Select", iLoop).Value Then
                            iCount += 1
                            Exit For
                        Else
                            Continue For
                        End If
                    Next
                End If
            End With

            If iCount = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                Return (False)
            End If

            ' When importing, every ticked row must have a file name. The first empty one gets the
            ' cell's ErrorText and stops validation, and rows passed before it have their
            ' ErrorText cleared.
            If sType = "Process" And rbtnImport.Checked Then

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iLoop As Integer = 0 To .Rows.Count - 1
                            If .Item("Select", iLoop).Value Then

                                With dgvDetail

                                    If .Item("FileName", iLoop).Value = "" Then
                                        dgvDetail.Item("FileName", iLoop).ErrorText = resourcesError.GetString("FileNotExits")
                                        Return (False)
                                    Else
                                        dgvDetail.Item("FileName", iLoop).ErrorText = ""
                                    End If

                                End With
                            End If

                        Next
                    End If
                End With

            End If

            ' When exporting, the templates the current selection covers are counted from the
            ' first table returned by gf_RetrieveTemplatePlanFinNote, and more than 60 is
            ' rejected.
            If sType = "Process" And rbtnExport.Checked Then

                Dim iTemplate As Integer
                Dim dsTemplate As New DataSet
                Dim bList As Boolean

                bList = gf_RetrieveTemplatePlanFinNote(dsTemplate, chkTemplatePlan, chkAllTemplate, cboTemplate)

                If bList = True Then

                    iTemplate = 0

                    With dsTemplate
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                iTemplate = .Rows.Count
                            End With
                        End If
                    End With

                    ' For example, 75 templates with all-templates ticked puts the error on
                    ' chkAllTemplate, while 75 from a template pack puts it on cboTemplate. With
                    ' neither ticked, the function returns True at once, the same result as
                    ' falling through.
                    If iTemplate > 60 Then

                        If chkAllTemplate.Checked = True Then
                            sMessage = "You have selected " & iTemplate & " NTFS templates (All templates), please use NTFS Template Pack to select 60 (or less) " & vbCrLf & "templates for generating NTFS Template in Excel."
                            ErrorProvider.SetError(chkAllTemplate, sMessage)
                            Return (False)

                        ElseIf chkTemplatePlan.Checked Then
                            sMessage = "The selected Template Pack consists " & iTemplate & " NTFS Templates, please reduce the number of templates to 60 (or less)"
                            ErrorProvider.SetError(cboTemplate, sMessage)

                            Return (False)

                        Else
                            Return (True)
                        End If

                    End If

                End If

            End If


            ' Reached only when every applicable check has passed, so the result is True here.
            Return (gf_Validate)

        Catch ex As Exception
            ' Unexpected errors go to the shared handler, and validation then fails with False.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Checks the import folder on its own: it clears the ErrorProvider, then rejects a blank path
    ''' (and moves focus to the box) or a path for which clsExtended.CheckFolderExists returns
    ''' False.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                      ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean

        Try

            gf_Validate = True
            ErrorProvider.Clear()

            ' The blank check comes first, so CheckFolderExists is never asked about an empty or
            ' all-space path.
            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return (False)
            End If

            If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("locationNotExists"))
                Return (False)
            End If

            Return (gf_Validate)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#Region "Copy Datagridview - gf_ValidateCopy"
    ''' <summary>
    ''' Copy Datagridview
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' The result starts as False, so an empty grid returns False. It becomes True as soon as
        ' any row has a non-empty file name or is ticked, and any exception also yields False.
        Try
            gf_ValidateCopy = False

            With dgvDetails

                If .Rows.Count > 0 Then
                    For iLoop As Integer = 0 To .Rows.Count - 1

                        With dgvDetails.Rows(iLoop)

                            ' Or is not short-circuiting in VB, so both cells are read on every
                            ' row even when the file name alone would decide.
                            If clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
                            End If

                        End With

                    Next

                End If

            End With

        Catch ex As Exception
            Return (False)
        End Try
    End Function
#End Region

#Region "Retrieve data  - gf_RetrieveRecord"
    ''' <summary>
    ''' Retrieve data
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                        ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                        ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                                        ByRef chkAllTemplate As CheckBox, _
                                        ByRef chkProtected As CheckBox, _
                                        ByRef cboPassword As DrateTix.FMerge_LookUp, _
                                        ByRef chkAll As CheckBox, _
                                        ByRef chkTemplatePlan As CheckBox, _
                                        ByRef chkShowHiddenDesc As CheckBox, _
                                        ByRef cboExportFormula As DrateTix.FMerge_LookUp, _
                                        Optional ByRef bBatchValidate As Boolean = False, _
                                        Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing, _
                                        Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim dsData As DataSet
        Dim dtData As DataTable
        Dim parPARAM_LoginId As SqlClient.SqlParameter
        Dim parPARAM_BatchName As SqlClient.SqlParameter
        Dim sSQLValue As String
        Dim drEntity() As DataRow
        Dim sFinNotesTemplatePlanCode As String

        Try
            ' Despite the variable name, this parameter carries @Group_Code and is filled from
            ' GroupId().
            parPARAM_LoginId = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            parPARAM_BatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            sSQLValue = "Finproc_Trx_NotesV2_Tranx_Batch_Select"

            parPARAM_LoginId.Value = GroupId()
            parPARAM_BatchName.Value = cboBatch.Text

            ' One result table serves both purposes here: batch-wide settings such as AllTemplate,
            ' LockCell and DefaultDirectory are read from row 0, and entities are matched against
            ' the EntityCode of every row.
            dsData = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQLValue, parPARAM_LoginId, parPARAM_BatchName)

            ' In validation-only mode the call just reports whether the batch has any rows and
            ' leaves every control untouched.
            If bIsValidatedData Then
                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            Return (True)
                        Else
                            Return (False)
                        End If
                    Else
                        Return (False)
                    End If
                End With
            Else
                With dsData

                    If .Tables.Count > 0 Then

                        ' When the batch is found, the show-all and select-all boxes are cleared
                        ' and bBatchValidate is set True. Because it is passed ByRef, the caller
                        ' sees the flag, and it is reset to False when nothing is found.
                        If .Tables(0).Rows.Count > 0 Then
                            dtData = dsData.Tables(0)
                            If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                            chkAll.Checked = False
                            bBatchValidate = True
                        Else
                            If bBatchValidate = True Then bBatchValidate = False
                        End If
                    Else
                        If bBatchValidate = True Then bBatchValidate = False
                    End If

                End With
            End If

            With dgvDetail
                If .Rows.Count > 0 Then
                    With dsData
                        If .Tables(0).Rows.Count > 0 Then
                            ' Batch settings are applied only when the grid already has rows to
                            ' match against.
                            chkShowHiddenDesc.Checked = False

                            If .Tables(0).Rows(0)("AllTemplate") = True Then
                                chkAllTemplate.Checked = True
                                cboTemplate.Enabled = False
                            Else
                                chkAllTemplate.Checked = False
                                cboTemplate.Enabled = True
                            End If

                            ' When LockCell is False the protection box and password lookup are
                            ' left as they were, not reset.
                            If .Tables(0).Rows(0)("LockCell") = True Then

                                If Not chkProtected Is Nothing Then

                                    chkProtected.Checked = True

                                End If

                                If Not cboPassword Is Nothing Then
                                    cboPassword.Visible = True
                                    cboPassword.ReturnID(clsExtended.IsDBStrNull(.Tables(0).Rows(0)("Fin_Notes_PasswordCode")), "Fin_Notes_PasswordCode")
                                End If

                            End If

                            If Not cboExportFormula Is Nothing Then
                                cboExportFormula.ReturnID(clsExtended.IsDBStrNull(.Tables(0).Rows(0)("FormulaOption")), "ParameterID")
                            End If

                            ' Each grid row is matched by building a filter from its entity code.
                            ' For example, a Fin_Entity_Main_Code of 12 gives the filter
                            ' "EntityCode=12".
                            For iLoop As Integer = 0 To dgvDetail.Rows.Count - 1

                                drEntity = dsData.Tables(0).Select("EntityCode=" & dgvDetail.Rows(iLoop).Cells("Fin_Entity_Main_Code").Value & "")

                                If drEntity.Length > 0 Then

                                    ' When txtImportLocation is Nothing, file names and the
                                    ' default directory are not loaded, but the rows are still
                                    ' ticked.
                                    If Not txtImportLocation Is Nothing Then

                                        dgvDetail.Item("FileName", iLoop).Value = drEntity(0).Item("FileName").ToString
                                        txtImportLocation.Text = dsData.Tables(0).Rows(0)("DefaultDirectory").ToString

                                    End If

                                    dgvDetail.Item("Select", iLoop).Value = True
                                    cboBatch.Text = drEntity(0).Item("BatchName").ToString

                                    ' The order matters here: the plan flag is set first,
                                    ' gf_IntializeForm then reloads cboTemplate for that flag, and
                                    ' only then is the stored code selected in the matching lookup
                                    ' column. This block runs again for every matched row.
                                    If .Tables(0).Rows(0)("AllTemplate") = False Then

                                        chkTemplatePlan.Checked = .Tables(0).Rows(0)("blnTemplatePlan")

                                        Call gf_IntializeForm(Nothing, Nothing, Nothing, Nothing, cboTemplate, Nothing, Nothing, chkTemplatePlan, Nothing)

                                        sFinNotesTemplatePlanCode = .Tables(0).Rows(0)("FinTemplateCode")

                                        If chkTemplatePlan.Checked Then
                                            Call cboTemplate.ReturnID(sFinNotesTemplatePlanCode, "Fin_Notes_TemplatePlan_Code")
                                        Else
                                            Call cboTemplate.ReturnID(sFinNotesTemplatePlanCode, "Fin_Notes_Code")
                                        End If
                                    End If
                                Else
                                    ' Entities that are not in the batch are unticked and, when a
                                    ' location box is supplied, their file names are cleared.
                                    If Not txtImportLocation Is Nothing Then
                                        dgvDetail.Item("FileName", iLoop).Value = ""
                                    End If
                                    dgvDetail.Item("Select", iLoop).Value = False
                                End If

                            Next

                        End If
                    End With

                End If
            End With

            ' Once a batch is found, unticked rows are hidden so the grid shows only that batch's
            ' entities. If the batch has no rows, row visibility is left unchanged.
            With dsData
                If .Tables(0).Rows.Count > 0 Then
                    For iLoop As Integer = 0 To dgvDetail.RowCount - 1

                        If dgvDetail.Item("Select", iLoop).Value = False Then
                            dgvDetail.Rows(iLoop).Visible = False
                        Else
                            dgvDetail.Rows(iLoop).Visible = True
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "Auto assign column - gf_DatagridLookupColumn"


    ''' <summary>
    ''' Auto assign column for datagridview
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef iClickColumn As Integer, _
                                    ByRef iClickRow As Integer)
        Try

            ' Only a click on column index 8 or 9 attaches the grid's number box with the
            ' arguments False, 7 and 0; clicks on any other column do nothing.
            Select Case iClickColumn

                Case 8, 9

                    dgvDetails.AddNumberBox(False, 7, 0)

            End Select

        Catch ex As Exception
            ' Errors are passed to the shared handler, and the sub then returns without altering
            ' the grid further.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
#End Region

End Class
