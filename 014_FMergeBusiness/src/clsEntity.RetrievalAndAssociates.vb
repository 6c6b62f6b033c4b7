' Loads an entity grid with the import defaults saved for a batch, checks the grid before a save,
' and replaces the saved associate defaults in one transaction. Both retrieval methods call a
' select procedure for the current company and the batch typed in the lookup. They match each grid
' row to a saved row by entity code, fill its file name, check it, and hide every unchecked row.
' The grid must carry "Select", "FileName" and "Fin_Entity_Main_Code" columns, and the "Select"
' column is rebuilt on each load. Saving deletes the batch's saved rows and inserts one row per
' checked entity, with audit entries, all between gf_BeginTrans and gf_CommitTrans. The existence
' check decides whether a delete audit entry is written.
Imports FMergeSecurity
Imports DrateTix.FMerge_DataGridViewEntry
Imports System.Data.SqlClient
Partial Public Class clsEntity
    Inherits clsData
#Region "Trx_ImportTB Function"

    ''' <summary>
    ''' Fills the grid from the defaults saved under the current company, the typed batch and this
    ''' form. With bIsValidatedData set, it only reports whether such defaults exist. Otherwise the
    ''' outcome reaches the caller through bBatchValidate, which is set True when defaults were
    ''' found, and through the filled controls.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef rbtnExcelFile As RadioButton, ByRef rbtnTBRawData As RadioButton, ByRef rbtnSubGroup As RadioButton, ByRef sFormName As String, Optional ByRef isFormLoad As Boolean = True, Optional ByRef chkAll As CheckBox = Nothing, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim ex As Exception
        Try

            Dim sSPName As String
            Dim ds As DataSet
            Dim dsBatchSelect As DataTable
            Dim prmGroop As SqlParameter
            Dim prmBatchName As SqlParameter
            Dim prmformName As SqlParameter
            Dim iRow As Integer
            Dim iColIndex As Integer
            Dim iColumnIndex As Integer
            Dim colSelect As DataGridViewCheckBoxColumn
            Dim drResult As DataRow()
            Dim ex1 As Exception

            ' Starts empty, so the row matching below finds nothing when no defaults come back.
            dsBatchSelect = New DataTable

            prmGroop = New SqlParameter("@Group_Code", SqlDbType.Int)

            ' Param for BatchName
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            ' Param for formName
            prmformName = New SqlParameter("@formName", SqlDbType.NVarChar, 255)

            ' Set Store Procedure Name
            sSPName = "Finproc_Trx_TBImport_DefaultSelect"

            With prmGroop
                ' The company code and the text currently in the batch lookup together pick which
                ' saved batch is read.
                .Value = gCompanyCode
            End With


            With prmBatchName
                .Value = cboBatch.Text
            End With

            With prmformName
                .Value = sFormName
            End With
            ' Select Records from Function

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                    sSPName, _
                                                    prmGroop, _
                                                     prmBatchName, _
                                                     prmformName)

            ' Validation mode returns straight after the query and leaves the grid, the check
            ' boxes and the radio buttons untouched.
            If bIsValidatedData Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
            ' When defaults exist, file names from any earlier load are blanked and the select-all
            ' box is cleared, so only the saved batch shows. If nothing is found on a later call
            ' (isFormLoad False), the function leaves without touching the grid. On form load it
            ' still rebuilds the Select column.
            If ds.Tables(0).Rows.Count > 0 Then
                dsBatchSelect = ds.Tables(0)
                If chkAll IsNot Nothing Then
                    chkAll.Checked = False
                End If
                With dgvDetail
                    If .RowCount > 0 Then
                        For iColIndex = 0 To .RowCount - 1
                            .Rows(iColIndex).Cells("FileName").Value = ""

                        Next
                    End If
                End With
                bBatchValidate = True
            ElseIf isFormLoad = False Then
                Exit Function
            End If

            With dgvDetail
                Try
                    ' Removing and re-adding the column clears every check. The empty Catch
                    ' absorbs the error raised when the column is not there yet, as on the first
                    ' load.
                    .Columns.Remove("Select")
                Catch ex1
                End Try
                colSelect = New DataGridViewCheckBoxColumn
                colSelect.HeaderText = "Select"
                colSelect.Name = "Select"
                colSelect.ThreeState = False
                colSelect.ReadOnly = False
                .Columns.Add(colSelect)
                .Columns("Select").Width = 60
                ' With programmatic sort mode, clicking this header does not sort the rows.
                .Columns("Select").SortMode = DataGridViewColumnSortMode.Programmatic
            End With
            With dgvDetail
                ' And does not short-circuit, so both counts are always read. The radio buttons
                ' are handled only when all three are supplied, and they take their values from
                ' the first saved row alone.
                If .Rows.Count > 0 And ds.Tables(0).Rows.Count > 0 Then
                    If Not rbtnExcelFile Is Nothing And Not rbtnTBRawData Is Nothing And Not rbtnSubGroup Is Nothing Then
                        ' All three are cleared before the saved flags are applied, so no earlier
                        ' choice survives when every saved flag is false.
                        rbtnExcelFile.Checked = False
                        rbtnTBRawData.Checked = False
                        rbtnSubGroup.Checked = False

                        rbtnExcelFile.Checked = ds.Tables(0).Rows(0)("FromExcelFile")
                        rbtnTBRawData.Checked = ds.Tables(0).Rows(0)("FromTBRawData")
                        rbtnSubGroup.Checked = ds.Tables(0).Rows(0)("FromSubGroup")
                    End If
                    For iRow = 0 To .Rows.Count - 1

                        ' Each grid row is matched by its entity code. For example, a row with
                        ' code 42 builds the filter "EntityCode=42". A blank code makes the filter
                        ' invalid, and the exception goes to the outer handler.
                        drResult = dsBatchSelect.Select("EntityCode=" & .Rows(iRow).Cells("Fin_Entity_Main_Code").Value & "")
                        ' A grid with exactly ten columns ends the fill at the first row, before
                        ' any row is marked.
                        If .Columns.Count = 10 Then
                            Exit Function
                        End If
                        If drResult.Length > 0 Then
                            ' Only the first match is used when a batch holds the same entity more
                            ' than once.
                            .Rows(iRow).Cells("Percentage").Value = IsDBStrNull(drResult(0)("ShareHoldingPercentage").ToString)
                            .Rows(iRow).Cells("FileName").Value = drResult(0)("FileName").ToString
                            ' The directory always comes from the first saved row, whichever row
                            ' matched, and the saved batch name is written back into the lookup.
                            txtImportLocation.Text = dsBatchSelect.Rows(0)("DefaultDirectory").ToString
                            .Rows(iRow).Cells("Select").Value = True
                            cboBatch.Text = drResult(0)("BatchName").ToString
                        End If
                    Next
                End If
            End With

            ' An unchecked cell holds False or nothing, and nothing compares equal to False here.
            ' So once a batch is named and loaded, only its saved entities stay visible.
            If cboBatch.Text <> "" Then
                If ds.Tables(0).Rows.Count > 0 Then

                    For iColumnIndex = 0 To dgvDetail.RowCount - 1
                        If (dgvDetail.Rows(iColumnIndex).Cells("Select").Value = False) Then
                            dgvDetail.Rows(iColumnIndex).Visible = False
                        Else
                            dgvDetail.Rows(iColumnIndex).Visible = True
                        End If
                    Next


                End If
            End If
        Catch ex
            ' The error is shown to the user, and the function's result stays False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Runs its checks in order and stops at the first failure, putting the message on the
    ''' offending control or cell. ErrorProvider is cleared first so that earlier messages do not
    ''' linger. The batch-name checks apply only when Type is "Save", and the location check is
    ''' delegated to the two-argument overload.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatchName As DrateTix.FMerge_LookUp, ByRef blnTBRawData As Boolean, Optional ByVal Type As String = "Save") As Boolean

        Dim iCurrentCount As Integer
        Dim iRow As Integer
        Dim iSelectCount As Integer
        Dim ex As Exception

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' Not null validation of the batch name when saving
            If Type = "Save" Then
                If cboBatchName.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatchName, (clsError.resourcesError.GetString("InvalidBatchName")))
                    Return False
                End If

                ' 255 matches the size declared for the @BatchName parameters in this class. For
                ' example, a 256-character name fails here.
                If cboBatchName.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatchName, (clsError.resourcesError.GetString("Max255Char")))
                    Return False
                End If
            End If

            'Validate the Location to Be selected for FileImport
            If Not gf_Validate(ErrorProvider, txtLocation) Then Return False

            'Check that at least one row is selected
            iSelectCount = 0
            ' Only the presence of a checked row matters, so the scan stops at the first one and
            ' iSelectCount ends as 0 or 1. An unset check counts as unchecked.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To (.Rows.Count - 1)
                        If .Rows(iRow).Cells("Select").Value Then
                            iSelectCount = iSelectCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iSelectCount = 0 Then
                ErrorProvider.SetError(dgvDetail, (clsError.resourcesError.GetString("SelectRecordProceed")))
                Return False
            End If

            'If the FileName column is blank and Used selection is Excel
            If blnTBRawData = False Then
                ' An Excel import needs a file name for every checked entity. An unset cell
                ' compares equal to "" in Visual Basic, so it fails too. The scan stops at the
                ' first missing name, so later rows keep whatever error text they already had.
                If dgvDetail.Rows.Count > 0 Then
                    For iCurrentCount = 0 To ((dgvDetail.Rows.Count) - 1)
                        If dgvDetail.Rows(iCurrentCount).Cells("Select").Value Then
                            If dgvDetail.Rows(iCurrentCount).Cells("FileName").Value = "" Then
                                dgvDetail.Rows(iCurrentCount).Cells("FileName").ErrorText = (clsError.resourcesError.GetString("FileNotExits"))
                                Return False
                            Else
                                dgvDetail.Rows(iCurrentCount).Cells("FileName").ErrorText = ""
                            End If
                        End If
                    Next
                End If
            End If
            Return True

        Catch ex
            ' Any exception makes the validation fail.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True as soon as any row has a file name or is checked. An empty grid, a grid with
    ''' neither, or any error gives False. The cell value is passed through IsDBStrNull before it is
    ''' compared with an empty string.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim iRow As Integer
        Dim ex As Exception
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        With .Rows(iRow)
                            If IsDBStrNull(.Cells("FileName").Value) <> "" Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex
            gf_ValidateCopy = False
        End Try
    End Function
    ''' <summary>
    ''' Applies the same test as gf_ValidateCopy: a file name or a check on any row gives True, and
    ''' an empty grid or an error gives False.
    ''' </summary>
    Public Function gf_ValidateAssociateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim iRow As Integer
        Dim ex As Exception
        Try
            gf_ValidateAssociateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        With .Rows(iRow)
                            If IsDBStrNull(.Cells("FileName").Value) <> "" Or .Cells("Select").Value = True Then
                                gf_ValidateAssociateCopy = True
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex
            gf_ValidateAssociateCopy = False
        End Try
    End Function

    ' Start Of Saving Import TB Data Record
    Public Function gf_SaveRecordAss(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtDirectory As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef strBatchName As String, ByRef sFormName As String) As Boolean
        Dim sSPName As String
        Dim iRow As Integer
        Dim iSelectCount As Integer
        Dim prmGroupCode As SqlParameter
        Dim prmDefaultDirectory As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmFileName As SqlParameter
        Dim prmBatchName As SqlParameter
        Dim iRowCount As Integer
        Dim ex As Exception
        Try
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            prmBatchName = New SqlParameter("@BatchName", System.Data.SqlDbType.NVarChar, 255)

            ' The batch's saved rows are deleted first and the checked rows are inserted after, so
            ' a save replaces the batch's contents rather than adding to them.
            sSPName = "Finproc_Trx_TBImport_Associate_DefaultDelete"

            ' This transaction spans the existence check, both audit entries, the delete and every
            ' insert. A failure anywhere reaches the Catch, which rolls all of it back.
            Call gf_BeginTrans()

            ' Set GroupCode Value
            With prmGroupCode
                .Value = gCompanyCode
            End With


            ' Set Batch Name Value
            With prmBatchName
                .Value = strBatchName
            End With
            'Audit Trial for Deleting records from Trx_TBImport_Associate_Default and Trx_TBImport_Associate_Default_Detail Table    

            If gf_RetrieveDeleteRecordImportAss(strBatchName, True) = 1 Then

                ' A delete is audited only when the batch already had saved rows. The existence
                ' check is asked to rethrow, so its failure also reaches the Catch and rolls back.
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If

            End If


            'Execute the delete SP which will delete the records of the batch
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure,
                                            sSPName,
                                            prmGroupCode,
                                            prmBatchName)
            ' With no row checked, nothing is inserted, and the commit leaves the batch deleted.
            iSelectCount = 0

            'Check that at least one row is selected
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To ((dgvDetail.Rows.Count) - 1)
                        If dgvDetail.Rows(iRow).Cells("Select").Value = True Then
                            iSelectCount = iSelectCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            'For Audit Trial If Atleast one company is selected then only one row gets updated then in audit proceed
            If iSelectCount <> 0 Then
                ' One Insert audit entry is written for the whole batch, not one per entity.
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If
                'Set DefaultDirectory Value
                prmDefaultDirectory.Value = txtDirectory
                ' The same parameter objects serve every call. Group code, directory and batch
                ' name stay fixed, while entity code and file name are overwritten for each
                ' checked row. For example, three checked rows give three insert calls.
                sSPName = "Finproc_Trx_TBImport_Associate_DefaultInsert"
                If dgvDetail.Rows.Count > 0 Then
                    For iRowCount = 0 To ((dgvDetail.Rows.Count) - 1)
                        If dgvDetail.Rows(iRowCount).Cells("Select").Value = True Then
                            prmEntityCode.Value = dgvDetail.Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value
                            prmFileName.Value = dgvDetail.Rows(iRowCount).Cells("FileName").Value
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure,
                                                 sSPName,
                                                 prmGroupCode,
                                                 prmDefaultDirectory,
                                                 prmEntityCode,
                                                 prmFileName,
                                                 prmBatchName)
                        End If
                    Next
                End If


            End If

            ' The commit is reached only when every audit, delete and insert step has returned
            ' without an exception.
            Call gf_CommitTrans()
            Return True

        Catch ex
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
    ' End of Saving Import TB Data Record
    Public Function gf_RetrieveRecordAss(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef cboBatch As DrateTix.FMerge_LookUp, Optional ByRef ChkAll As CheckBox = Nothing, Optional ByRef bInitializeForm As Boolean = True, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        ' Associate version of gf_RetrieveRecord. It selects by company and batch name only, with
        ' no form name, and fills no percentages or radio buttons. When defaults exist, it first
        ' clears every file name and check, plus the show-all and select-all boxes, and then sets
        ' bBatchValidate.
        Dim ex As Exception
        Try

            Dim sSPName As String
            Dim ds As DataSet
            Dim dsBatchSelect As DataTable
            Dim prmGroop As SqlParameter
            Dim prmBatchName As SqlParameter
            Dim iRow As Integer
            Dim iColIndex As Integer
            Dim iColumnIndex As Integer
            Dim colSelect As DataGridViewCheckBoxColumn
            Dim drResult As DataRow()
            Dim ex1 As Exception

            dsBatchSelect = New DataTable

            prmGroop = New SqlParameter("@Group_Code", SqlDbType.Int)

            ' Param for BatchName
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)


            ' Set Store Procedure Name
            sSPName = "Finproc_Trx_TBImport_Associate_DefaultSelect"

            With prmGroop
                .Value = gCompanyCode
            End With


            With prmBatchName
                .Value = cboBatch.Text
            End With

            ' Select Records from Function

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                    sSPName, _
                                                    prmGroop, _
                                                     prmBatchName)

            ' Validation mode answers only whether the batch has saved associate rows and changes
            ' no control.
            If bIsValidatedData Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

            If ds.Tables(0).Rows.Count > 0 Then
                dsBatchSelect = ds.Tables(0)
                For iColIndex = 0 To dgvDetail.RowCount - 1
                    dgvDetail.Rows(iColIndex).Cells("FileName").Value = ""
                    dgvDetail.Rows(iColIndex).Cells("Select").Value = False
                Next
                If chkShowAll IsNot Nothing Then
                    chkShowAll.Checked = False
                End If
                If ChkAll IsNot Nothing Then
                    ChkAll.Checked = False
                End If
                bBatchValidate = True
            ElseIf bInitializeForm = False Then
                ' On a call that is not initialising the form and finds no saved defaults, the
                ' grid keeps its current rows and checks.
                Exit Function
            End If
            With dgvDetail
                Try
                    .Columns.Remove("Select")
                Catch ex1
                End Try
                colSelect = New DataGridViewCheckBoxColumn
                colSelect.HeaderText = "Select"
                colSelect.Name = "Select"
                colSelect.ThreeState = False
                colSelect.ReadOnly = False
                .Columns.Add(colSelect)
                .Columns("Select").Width = 60
                .Columns("Select").SortMode = DataGridViewColumnSortMode.Programmatic

            End With
            If dgvDetail.Rows.Count > 0 And ds.Tables(0).Rows.Count > 0 Then
                For iRow = 0 To dgvDetail.Rows.Count - 1

                    ' Matching works as in gf_RetrieveRecord: a filter on the row's entity code,
                    ' only the first match used, and a ten-column grid ending the fill.
                    drResult = dsBatchSelect.Select("EntityCode=" & dgvDetail.Rows(iRow).Cells("Fin_Entity_Main_Code").Value & "")
                    If dgvDetail.Columns.Count = 10 Then
                        Exit Function
                    End If
                    If drResult.Length > 0 Then
                        dgvDetail.Rows(iRow).Cells("FileName").Value = drResult(0)("FileName").ToString
                        txtImportLocation.Text = dsBatchSelect.Rows(0)("DefaultDirectory").ToString
                        dgvDetail.Rows(iRow).Cells("Select").Value = True
                        cboBatch.Text = drResult(0)("BatchName").ToString
                    End If
                Next
            End If
            ' Here hiding does not depend on the batch box holding text. It runs whenever defaults
            ' were found, leaving only the matched entities visible.
            If ds.Tables(0).Rows.Count > 0 Then
                For iColumnIndex = 0 To dgvDetail.RowCount - 1
                    If (dgvDetail.Rows(iColumnIndex).Cells("Select").Value = False) Then
                        dgvDetail.Rows(iColumnIndex).Visible = False
                    Else
                        dgvDetail.Rows(iColumnIndex).Visible = True
                    End If

                Next

            End If


        Catch ex
            ' The error is shown, and the function returns False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the group has saved rows under this batch name, and 0 otherwise. An error is
    ''' passed on to gf_SaveRecordAss, which rolls back; other callers get 0 and the error is shown.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecordImportAss(ByRef sBatchName As String, Optional ByVal blnPassError As Boolean = False) As Integer
        Dim ds As DataSet
        Dim iExists As Integer = 0
        Dim NoOfBatch As Integer
        Dim strSQLCommand As String
        Dim prmGroupCode As SqlParameter
        Dim prmBatchName As SqlParameter
        Dim ex As Exception
        ' Get Select Query Based on input Parameters
        Try
            ds = New DataSet

            iExists = 0

            ' WITH (NOLOCK) reads without waiting on locks, so the count can include rows written
            ' by transactions that have not committed.
            strSQLCommand = "SELECT COUNT(*) as NoOfBatch FROM Trx_TBImport_Associate_Default WITH (NOLOCK) " & _
                            "WHERE GroupCode = @GroupCode AND BatchName = @BatchName "

            ' The group is sent as NVarChar text converted from GroupId.
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 255)
            prmGroupCode.Value = CStr(GroupId)
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            prmBatchName.Value = sBatchName

            ' Execute Query
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                                    strSQLCommand, _
                                                    prmGroupCode, _
                                                    prmBatchName)

            ' Fill dr reader with result from table
            If ds.Tables.Count > 0 Then
                With ds.Tables(0)
                    If .Rows.Count > 0 Then
                        ' COUNT(*) always yields one row, even when nothing matches. For example,
                        ' a count of 3 gives 1 and a count of 0 gives 0.
                        NoOfBatch = .Rows(0).Item("NoOfBatch")
                        If NoOfBatch > 0 Then
                            iExists = 1
                        Else
                            iExists = 0
                        End If
                    End If
                End With
            End If
            gf_RetrieveDeleteRecordImportAss = iExists
        Catch ex
            gf_RetrieveDeleteRecordImportAss = 0
            If blnPassError Then Throw
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function
#End Region
End Class
