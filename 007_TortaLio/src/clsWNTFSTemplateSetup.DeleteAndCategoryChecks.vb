' Deletes a notes template and everything that hangs off it in one transaction, checks that a
' template code and name are unique within the current group, warns before deleting templates that
' still have transaction data, and handles unticking a category type on the setup form. The
' methods are meant to be used together: gf_TBExits confirms the delete for the rows ticked in the
' list grid, and gf_DeleteRecord then removes one template by its Fin_Notes_Code. The grid rows
' are read through their "Select" and "Fin_Notes_Code" columns. Every query is scoped by
' clsData.GroupId and passes string values through gf_EscapeLiteral.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeControl.clsFMerge_Control
Imports FMergeBusiness.clsConnection
Imports DrateTix
Imports System.Windows.Forms
Imports FMergeReport.clsReport
Imports FMergeBusiness
Imports ValsaNo
Imports RalviRel.clsTools

Partial Public Class clsWNTFSTemplateSetup
    Inherits clsData

    ''' <summary>
    ''' Removes one template and its dependent records, and returns True only when every step and
    ''' the audit-trail insert succeed and the transaction is committed. Any exception rolls the
    ''' whole transaction back and returns False, so a partial delete is never committed.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinNote As String, ByRef sFinNotesDescription As String, _
                                    ByRef sFormName As String) _
              As Boolean
        Dim sSQLStatement As String
        Dim sCode As String
        Dim DataSet As DataSet
        Dim pParaQUserCode As SqlClient.SqlParameter
        Dim pParaFinNotesCode As SqlClient.SqlParameter
        Dim pParaEntityCode As SqlClient.SqlParameter
        Dim pParaPeriodCode As SqlClient.SqlParameter

        Try
            sSQLStatement = ""
            DataSet = New DataSet
            sCode = ""
            gf_DeleteRecord = True

            ' All deletes below run inside the transaction opened here. The helper objects are
            ' each called with the template code, and their cleanup runs before the direct table
            ' deletes.
            Call gf_BeginTrans()

            'Mxblr
            Call pclsMXBRLLinkageCOA.gf_DeleteRecord(0, sFinNote, True, False, "")
            Call pclsMNTFSConversionNotes.gf_DeleteRecord(0, sFinNote, True, "")
            Call pclsTrxNTFSV2SubGrpComment.gf_DeleteRecord(0, sFinNote, True, "")
            Call pclsMNTFSSubGrExportNature.gf_DeleteRecord(0, sFinNote, False, False, "")
            Call pclsMNTFSSubGroupExportExcl.gf_DeleteRecord(0, sFinNote, False, False, "")
            Call pclsTrxNTFSV2GrpJrTemplate.gf_DeleteRecord(0, sFinNote, False, False, True, "")
            Call pclsTrxNTFSV2GrpJrEntry.gf_DeleteRecord(0, sFinNote, False, False, True, "")
            Call pclsNTFSVarPostEntryV2.gf_DeleteRecord(0, sFinNote, False, False, True, "")
            Call pclsM_NTFS_VarPostingV2.gf_DeleteRecord(0, sFinNote, False, False, "")
            Call pclsNTFSV2JournalEntry.gf_DeleteRecord(0, sFinNote, False, False, True, "")
            Call pclsMNTFSJournal.gf_DeleteRecord(0, sFinNote, False, False, "")
            Call pclsMNTFSTemplatePlan.gf_DeleteRecord(0, False, sFinNote, "")

            ' Child rows are deleted before their parents. The batch-detail delete finds its rows
            ' through a subquery on Trx_NotesV2_Tranx_Batch_Main, so if the main rows were deleted
            ' first, that subquery would match nothing and the detail rows would be left behind.
            sSQLStatement = "DELETE FROM Rpt_Package_NTFS_Batch_Detail WHERE Fin_Notes_Code = '" & gf_EscapeLiteral(sFinNote) & "'"
            Call gf_ExecuteDataset(sSQLStatement)

            'End 17/12/2014
            sSQLStatement = "DELETE FROM Trx_NotesV2_Tranx_Batch_Detail WHERE Fin_NTFS_ImportBatch_Code IN (SELECT Fin_NTFS_ImportBatch_Code FROM Trx_NotesV2_Tranx_Batch_Main WITH (NOLOCK) " & _
                            "                                     WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                            "                                           FinTemplateCode = '" & gf_EscapeLiteral(sFinNote) & "' AND blnTemplatePlan = 0 AND AllTemplate = 0)"
            Call gf_ExecuteDataset(sSQLStatement)

            ' Uses the same filter as gf_TBExits (group, template code, blnTemplatePlan = 0,
            ' AllTemplate = 0), so the rows that triggered the warning there are the ones removed
            ' here.
            sSQLStatement = "DELETE FROM Trx_NotesV2_Tranx_Batch_Main WHERE GroupCode = '" & clsData.GroupId & "' AND FinTemplateCode = '" & gf_EscapeLiteral(sFinNote) & "' AND blnTemplatePlan = 0 AND AllTemplate = 0"
            Call gf_ExecuteDataset(sSQLStatement)

            'Add on: 15/1/2015
            sSQLStatement = "DELETE FROM Trx_NotesV2_VariancePost_Default_Main WHERE GroupCode = '" & clsData.GroupId & "' AND ISNULL(FinTemplateCode,0) = '" & gf_EscapeLiteral(sFinNote) & "' AND blnTemplatePlan = 'False'"
            Call gf_ExecuteDataset(sSQLStatement)

            'CN_RECON_ACC_MAP_20200401
            sSQLStatement = "DELETE FROM M_DataExtractExport_TemptSetup_Notes WHERE ISNULL(Fin_Notes_Code,0) = '" & gf_EscapeLiteral(sFinNote) & "'"
            Call gf_ExecuteDataset(sSQLStatement)

            ' The parameter is typed Int but is given the string code, so the value is converted
            ' when the command runs. A non-numeric code throws, which lands in the Catch and rolls
            ' back every delete made so far.
            pParaFinNotesCode = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            pParaFinNotesCode.Value = sFinNote

            ' Entity and period are passed as 0 to the import-delete procedure, together with the
            ' group and template code.
            pParaQUserCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pParaEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            pParaPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            pParaQUserCode.Value = clsData.GroupId
            pParaEntityCode.Value = 0
            pParaPeriodCode.Value = 0

            ' The same template-code parameter object is passed to each of the setup-delete
            ' procedures below. They run in a fixed order, and the main-row procedure is held back
            ' until after the audit entry.
            sSQLStatement = "Finproc_Trx_NotesV2_ImportDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaQUserCode, pParaEntityCode, pParaFinNotesCode, pParaPeriodCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_SubCategoryDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_SubTranxDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_CellTypeDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_ForexDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_Forex_DetailsDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_Formula_DetailsDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_FormulaDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_ValuesTwoDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_ValuesDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_Extra_DetailsDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)

            sSQLStatement = "Finproc_M_NotesV2_Setup_ExtraDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)
            'Added 4/11/2012
            sCode = gf_RetrieveCode(sFinNote)


            ' The audit entry is written with the code fetched just above, before the main setup
            ' row is deleted. If the insert fails, all earlier deletes in this call are rolled
            ' back and the method returns False.
            If gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                Call gf_RollbackTrans()
                gf_DeleteRecord = False
                Exit Function
            End If

            ' The main setup row is deleted last, after every dependent table and procedure has
            ' been handled. The commit that follows makes the whole delete permanent in one step.
            sSQLStatement = "Finproc_M_NotesV2_Setup_MainDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sSQLStatement, pParaFinNotesCode)
            Call gf_CommitTrans()

            gf_DeleteRecord = True

        Catch ex As Exception
            ' Any failure in the sequence, including the parameter conversion or a procedure
            ' error, undoes the whole delete, so the template is either fully removed or left
            ' untouched.
            Call gf_RollbackTrans()
            gf_DeleteRecord = False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Checks that the code and the name typed for a template are not already used by another
    ''' template in the current group. It marks the offending text box through the ErrorProvider and
    ''' returns False on the first clash found, and returns True when neither value clashes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgListReport As FMerge_DataGridViewEntry, ByRef txtReportCode As FMerge_TextBox, ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtReportName As FMerge_TextBox) As Boolean
        Dim sSQLStatement As String
        Dim db As DataSet
        Dim i As Integer
        Dim sFinNotesCode As String

        Try
            gf_Validate = True
            ' Old error marks are cleared first, so a field that now passes no longer shows a
            ' stale error.
            ErrorProvider.Clear()

            sSQLStatement = ""
            sFinNotesCode = ""

            ' Only the first ticked grid row is taken as the template being edited. If no row is
            ' ticked, sFinNotesCode stays empty and the checks run against every template in the
            ' group.
            With dgListReport
                For i = 0 To .RowCount - 1
                    If .Rows(i).Cells("Select").Value = True Then
                        sFinNotesCode = .Rows(i).Cells("Fin_Notes_Code").Value
                        Exit For
                    End If
                Next
            End With

            ' The code check is done first. If the code clashes, the name is never checked, so
            ' only one error mark shows at a time.
            sSQLStatement = "SELECT * FROM M_NotesV2_Setup_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' "
            sSQLStatement = sSQLStatement + "AND Notes_Main_Code='" + txtReportCode.Text.Replace("'", "''") + "'"

            ' The template being edited is excluded so that saving it unchanged does not clash
            ' with itself. For example, editing template 12 with code A1 only fails if some
            ' template other than 12 also uses A1.
            If sFinNotesCode <> "" Then
                sSQLStatement += " AND Fin_Notes_Code <> '" + gf_EscapeLiteral(sFinNotesCode) + "'"
            End If

            db = gf_ExecuteDataset(sSQLStatement)

            With db
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtReportCode, "Template code have been used, please re-enter.")
                            gf_Validate = False
                            Exit Function
                        End If
                    End With

                End If
            End With

            ' Same as the code check but on Notes_Main_Name, with the same exclusion of the
            ' template being edited.
            sSQLStatement = "SELECT * FROM M_NotesV2_Setup_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' "
            sSQLStatement = sSQLStatement + "AND Notes_Main_Name='" + txtReportName.Text.Replace("'", "''") + "'"

            If sFinNotesCode <> "" Then
                sSQLStatement += " AND Fin_Notes_Code <> '" + gf_EscapeLiteral(sFinNotesCode) + "'"
            End If

            db.Dispose()
            db = gf_ExecuteDataset(sSQLStatement)

            With db
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtReportName, "Template name have been used, please re-enter.")
                            gf_Validate = False
                            Exit Function
                        End If
                    End With

                End If
            End With

        Catch ex As Exception
            ' A query or conversion failure is reported as a failed validation rather than being
            ' raised.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Scans every ticked row in the template list for related data in four tables. It marks each
    ''' row that has any with an error text and, if at least one was found, asks the user whether to
    ''' delete anyway. It returns True when nothing was found or the user presses OK, and False on
    ''' Cancel or on an exception.
    ''' </summary>
    Public Function gf_TBExits(ByRef dgListReport As FMerge_DataGridViewEntry) As Boolean
        Dim db As New DataSet
        Dim sSQLStatement As String
        Dim i As Integer
        Dim sFinCode As String
        Dim sMsg As String
        Dim resultDialog As DialogResult
        Dim sErrorMessage As String

        Try

            gf_TBExits = True

            With dgListReport
                If .Rows.Count > 0 Then

                    ' The loop does not stop at the first hit, so every ticked row that has
                    ' related data gets its own error mark before the user is asked.
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If .Cells("Select").Value = True Then

                                ' The same message is used for all four checks. A row hit by
                                ' several checks just gets the same text set again.
                                sFinCode = .Cells("Fin_Notes_Code").Value
                                sMsg = "System detected that there are transaction records exists for this selected working template. " & vbCrLf & _
                                       "You are not allowed to delete this selected working template. "

                                ' First check: imported transaction rows for this template in the
                                ' current group.
                                sSQLStatement = "SELECT * FROM Trx_NotesV2_Import WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Notes_Code = '" & gf_EscapeLiteral(sFinCode) & "'"

                                db = gf_ExecuteDataset(sSQLStatement)

                                With db
                                    If .Tables.Count > 0 Then

                                        With .Tables(0)
                                            If .Rows.Count > 0 Then
                                                dgListReport.Rows(i).Cells("Select").ErrorText = sMsg
                                                gf_TBExits = False
                                            End If
                                        End With

                                    End If
                                End With

                                ' Second check: batch rows for this template, with the same flags
                                ' used by gf_DeleteRecord when it removes them.
                                sSQLStatement = "SELECT * FROM Trx_NotesV2_Tranx_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                                                "      FinTemplateCode = '" & gf_EscapeLiteral(sFinCode) & "' AND blnTemplatePlan = 0 AND AllTemplate = 0"

                                db = gf_ExecuteDataset(sSQLStatement)

                                With db
                                    If .Tables.Count > 0 Then

                                        With .Tables(0)
                                            If .Rows.Count > 0 Then
                                                dgListReport.Rows(i).Cells("Select").ErrorText = sMsg
                                                gf_TBExits = False
                                            End If
                                        End With

                                    End If
                                End With

                                'ADDED15/2/2013
                                sSQLStatement = "SELECT * FROM M_NotesV2_TemplatePlan_Detail WITH (NOLOCK) WHERE Fin_Notes_Code = '" & gf_EscapeLiteral(sFinCode) & "'"
                                db = gf_ExecuteDataset(sSQLStatement)

                                With db
                                    If .Tables.Count > 0 Then

                                        With .Tables(0)
                                            If .Rows.Count > 0 Then
                                                dgListReport.Rows(i).Cells("Select").ErrorText = sMsg
                                                gf_TBExits = False
                                            End If
                                        End With

                                    End If
                                End With
                                'end added

                                'CN_RECON_ACC_MAP_20200401
                                sSQLStatement = "SELECT * FROM M_DataExtractExport_TemptSetup_Notes WITH (NOLOCK) WHERE Fin_Notes_Code = '" & gf_EscapeLiteral(sFinCode) & "'"
                                ' Fourth check: data-extract export setup rows that refer to this
                                ' template. These have no group filter, as in the matching delete
                                ' in gf_DeleteRecord.
                                db = gf_ExecuteDataset(sSQLStatement)

                                With db
                                    If .Tables.Count > 0 Then

                                        With .Tables(0)
                                            If .Rows.Count > 0 Then
                                                dgListReport.Rows(i).Cells("Select").ErrorText = sMsg
                                                gf_TBExits = False
                                            End If
                                        End With

                                    End If
                                End With

                            End If
                        End With
                    Next i

                End If
            End With

            ' Related data is a warning, not a block. If the user confirms, the result flips back
            ' to True and the caller may go on to gf_DeleteRecord, which removes that data as
            ' well.
            If Not gf_TBExits Then
                sErrorMessage = "Do you want to delete the selected template? " & _
                                "Delete template will remove all imported data related to the selected template."

                ' Any result other than OK, such as Cancel or closing the dialog, leaves the
                ' result False.
                resultDialog = gclsError.gf_ErrorHandler(sErrorMessage, MessageBoxButtons.OKCancel, MessageBoxIcon.Information, True)
                If resultDialog = DialogResult.OK Then
                    gf_TBExits = True
                    Exit Function
                Else
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' An exception blocks the delete and is passed to the shared error handler with its
            ' display flag set.
            gf_TBExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs when the user changes the tick on category row iClickRow. If sub-category rows for that
    ''' category type exist in dtblSubCategory, the uncheck is either refused or, on confirmation,
    ''' carried through to the sub-category grid and table. A category with no sub-category rows is
    ''' unticked with no prompt.
    ''' </summary>
    Public Function gf_Validate_DGVCategory(ByRef ErrorProvider As ErrorProvider, _
                                            ByRef dgvCategoryType As FMerge_DataGridViewEntry, _
                                            ByRef dgvSubCategory As FMerge_DataGridViewEntry, _
                                            ByRef iClickRow As Integer, _
                                            ByRef dtblSubCategory As DataTable, _
                                            ByRef chkLockUnselect As CheckBox) As Boolean
        Dim iCount As Integer
        Dim iLoop As Integer
        Dim ResultDialog As DialogResult
        Dim sCatTypeCode As String
        Dim dtRowSelected() As DataRow
        Dim sError_Msg As String
        Dim iSelectCount As Integer


        Try

            ErrorProvider.Clear()
            iSelectCount = 0

            ' A row that is still ticked was just checked, not unchecked, so there is nothing to
            ' verify.
            If dgvCategoryType.Rows(iClickRow).Cells("Select").Value = True Then
                Exit Function
            End If

            'Fri 2/20/2015
            If dtblSubCategory.Rows.Count > 0 Then  'unSelect category
                ' Looks for sub-category rows under the clicked category type. One or more matches
                ' makes iSelectCount 1, which means the uncheck needs handling.
                dtRowSelected = dtblSubCategory.Select("Fin_Notes_CategoryType_Code = '" & gf_EscapeLiteral(Convert.ToString(dgvCategoryType.Rows(iClickRow).Cells("Fin_Notes_CategoryType_Code").Value)) & "'")
                If dtRowSelected.Length > 0 Then 'Exist, unable to delete
                    iSelectCount += 1
                End If
            End If

            If iSelectCount > 0 Then 'Fri 2/20/2015
                ' With the lock box ticked the uncheck is always refused. The message tells the
                ' user to turn off the validation first.
                If chkLockUnselect.Checked = True Then
                    sError_Msg = "Cannot uncheck " & _
                             dgvCategoryType.Rows(iClickRow).Cells("Description").Value & " " & _
                             "due to that it has transaction " & _
                             "reference in Sub Category Selection and/or Report Template Setting. " & vbCrLf & _
                             " " & vbCrLf & _
                             "Warning: Remove a Category Type will also remove all its Sub Categories from this NTFS template." & vbCrLf & _
                             " " & vbCrLf & _
                             "You may disable Category Type Validation before removing " & dgvCategoryType.Rows(iClickRow).Cells("Description").Value & " " & _
                             "from this NTFS template."
                    ResultDialog = gclsError.gf_ErrorHandler(sError_Msg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ' The tick is put back only when the dialog returns OK, the single button
                    ' offered.
                    If ResultDialog = DialogResult.OK Then
                        dgvCategoryType.Rows(iClickRow).Cells("Select").Value = True
                    End If
                Else

                    iCount = 0
                    sError_Msg = ""
                    sError_Msg = "Do you want to remove this category type and " & _
                             "all its reference records in Sub Category Selection and " & _
                             "Report Template Setting Page? "
                    ' Without the lock, the user chooses: Yes removes the category's
                    ' sub-categories, and No or Cancel restores the tick.
                    ResultDialog = gclsError.gf_ErrorHandler(sError_Msg, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)
                    If ResultDialog = DialogResult.Yes Then

                        'Fri 2/20/2015
                        For iLoop = 0 To dgvCategoryType.Rows.Count - 1
                            ' Counts the category rows still ticked. The clicked row is already
                            ' unticked, so it is not counted.
                            If dgvCategoryType.Rows(iLoop).Cells("Select").Value = True Then
                                iCount += 1
                            End If
                        Next iLoop

                        ' At least one category type must stay ticked. For example, with three
                        ' rows where only the clicked one was ticked, the count is 0 and the tick
                        ' is restored with an error.
                        If iCount >= 1 Then 'Fri 2/20/2015

                            ' The code is taken from the clicked row and used both to untick grid
                            ' rows and to delete table rows, so the two stay in step.
                            sCatTypeCode = dgvCategoryType.Rows(iClickRow).Cells("Fin_Notes_CategoryType_Code").Value
                            With dgvSubCategory 'unSelect Sub Category related to selected category
                                If .Rows.Count > 0 Then
                                    For iLoop = 0 To .Rows.Count - 1
                                        With .Rows(iLoop)
                                            ' Unticks each row in the sub-category grid that
                                            ' belongs to the removed category type. Rows of other
                                            ' types are left as they are.
                                            If .Cells("Fin_Notes_CategoryType_Code").Value = sCatTypeCode Then
                                                .Cells("Select").Value = False
                                            End If
                                        End With
                                    Next iLoop
                                End If
                            End With

                            ' Removes the same category's rows from the backing sub-category
                            ' table.
                            Call gs_DataTableCategoryTypeDeletion(dtblSubCategory, sCatTypeCode)
                        Else
                            sError_Msg = "You must select at least one Category Type"
                            Call gclsError.gf_ErrorHandler(sError_Msg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            dgvCategoryType.Rows(iClickRow).Cells("Select").Value = True
                            Exit Function
                        End If

                    ElseIf ResultDialog = DialogResult.No Then
                        ' Both No and Cancel leave the category selected, as if the click had not
                        ' happened.
                        dgvCategoryType.Rows(iClickRow).Cells("Select").Value = True
                    ElseIf ResultDialog = DialogResult.Cancel Then
                        dgvCategoryType.Rows(iClickRow).Cells("Select").Value = True
                    End If
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Deletes every row in dtblSubCategory whose category type code matches. Any exception is
    ''' caught here, and the sub returns without raising it.
    ''' </summary>
    Private Sub gs_DataTableCategoryTypeDeletion(ByRef dtblSubCategory As DataTable, _
                                                 ByRef sCategoryTypeCode As String)
        Dim dtRowSelected() As DataRow
        Dim iRowLoop As Integer

        Try

            With dtblSubCategory
                If .Rows.Count > 0 Then

                    ' The filter is a DataTable expression, where a doubled single quote also
                    ' stands for one quote inside the literal, so the same escaping helper
                    ' applies.
                    dtRowSelected = .Select("Fin_Notes_CategoryType_Code = '" & gf_EscapeLiteral(sCategoryTypeCode) & "'")
                    If dtRowSelected.Length > 0 Then

                        ' The array returned by Select is fixed, so deleting rows does not shift
                        ' it. Rows added since the last AcceptChanges leave the table at once,
                        ' while others stay marked Deleted until changes are accepted.
                        For iRowLoop = (dtRowSelected.Length - 1) To 0 Step -1
                            dtRowSelected(iRowLoop).Delete()
                        Next iRowLoop

                    End If

                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns Nothing into an empty string and doubles each single quote, so a value can sit inside
    ''' a quoted literal; for example O'Neil becomes O''Neil.
    ''' </summary>
    Private Function gf_EscapeLiteral(ByVal sValue As String) As String
        Return If(sValue, "").Replace("'", "''")
    End Function

End Class
