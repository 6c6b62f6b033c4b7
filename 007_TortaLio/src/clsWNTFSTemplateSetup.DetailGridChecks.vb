' Keeps the NTFS template setup's selection grids in step with their backing DataTables when the
' user ticks or unticks a row, and confirms removals before the template is accepted. The three
' per-grid validators act on one clicked row. A tick copies that row into its selection table. An
' untick looks for rows in another table that refer to the same code, then blocks the change by
' re-ticking, asks the user, or removes the code through a matching deletion helper. gf_Validate
' runs across both the sub category and sub transaction grids and returns whether the user wants
' to go on. All grids and tables are the caller's and are changed in place.
Imports DrateTix
Imports DralaNorBusiness
Imports System.Windows.Forms

Partial Public Class clsWNTFSTemplateSetup
    Inherits clsData


#Region "Function"


    ''' <summary>
    ''' Handles one clicked row of the sub category grid and relies on the row's Select cell already
    ''' holding its new value. Both branches read that cell: a tick adds the code to
    ''' dtblSubCategory. An untick checks dtblNotesCell for references before removing the code.
    ''' </summary>
    Public Function gf_Validate_DGVSubCategory(ByRef ErrorProvider As ErrorProvider, ByRef dgvSubCategory As FMerge_DataGridViewEntry, ByRef iClickRow As Integer, ByRef dtblSubCategory As DataTable, ByRef dtblNotesCell As DataTable, ByRef chkLockUnselect As CheckBox) As Boolean

        Dim i As Integer
        Dim drRow As DataRow
        Dim drSub As DataRow()
        Dim dlgResult As DialogResult
        Dim sMsg As String

        Try
            ErrorProvider.Clear()
            Dim iRowChecked As Integer = 0
            With dgvSubCategory.Rows(iClickRow)

                ' Tick path: the grid row is copied into the selection table only if its code is
                ' not already there, so repeated ticks add no duplicates.
                If .Cells("Select").Value = True Then

                    ' DataTable.Select skips rows marked Deleted by default. A code that was
                    ' unticked and then ticked again therefore gets a fresh row instead of being
                    ' seen as present.
                    drSub = dtblSubCategory.Select("Fin_Notes_SubCategory_Code='" & .Cells("Fin_Notes_SubCategory_Code").Value & "'")
                    If drSub.Length = 0 Then
                        drRow = dtblSubCategory.NewRow
                        drRow("Fin_Notes_SubCategory_Code") = .Cells("Fin_Notes_SubCategory_Code").Value
                        drRow("Code") = .Cells("Code").Value
                        drRow("Description") = .Cells("Description").Value
                        drRow("Fin_Notes_CategoryType_Code") = .Cells("Fin_Notes_CategoryType_Code").Value
                        dtblSubCategory.Rows.Add(drRow)
                    End If
                End If
            End With

            ' Untick path. This is read again after the With block, so a row ticked above never
            ' reaches it.
            If dgvSubCategory.Rows(iClickRow).Cells("Select").Value = False Then
                ' When the notes cell table is empty, there can be no reference, so the code falls
                ' through to the direct deletion further down.
                If dtblNotesCell.Rows.Count > 0 Then
                    Dim drReference() As DataRow
                    drReference = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & dgvSubCategory.Rows(iClickRow).Cells("Fin_Notes_SubCategory_Code").Value & "'")
                    If drReference.Length > 0 Then
                        iRowChecked += 1
                    End If
                End If

                ' iRowChecked only ever becomes 0 or 1 here. It flags whether any notes cell row
                ' carries this sub category code.
                If iRowChecked > 0 Then
                    ' A ticked lock box forbids unticking a referenced sub category. The table row
                    ' was never removed, so re-ticking the cell after the message puts the grid
                    ' back in line with dtblSubCategory.
                    If chkLockUnselect.Checked Then
                        sMsg = "Cannot uncheck " & dgvSubCategory.Rows(iClickRow).Cells("Description").Value & " due to that it has " & _
                             "transaction reference in Report Template Setting." & vbNewLine & " " & vbNewLine & _
                            "Warning: Remove a Sub Category will also has impact on design of this NTFS template." & vbNewLine & " " & vbNewLine & _
                             "You may disable Sub Category Validation before removing " & dgvSubCategory.Rows(iClickRow).Cells("Description").Value & " from " & _
                            "this NTFS template" & ""
                        dlgResult = gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        If dlgResult = Windows.Forms.DialogResult.OK Then
                            dgvSubCategory.Rows(iClickRow).Cells("Select").Value = True
                        End If
                    Else
                        Dim iTotalRowsChecked As Integer = 0
                        Dim sConfirmDeleteMsg As String = ""
                        sConfirmDeleteMsg = "Do you want to remove this sub category and all its reference records in Report Template Setting Page? "
                        ' Yes goes on to the at-least-one check. No and Cancel both put the tick
                        ' back, leaving the grid and table as they were.
                        dlgResult = gclsError.gf_ErrorHandler(sConfirmDeleteMsg, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)
                        If dlgResult = Windows.Forms.DialogResult.Yes Then
                            'check at least 1 Sub Category 
                            For i = 0 To dgvSubCategory.Rows.Count - 1
                                If dgvSubCategory.Rows(i).Cells("Select").Value = True Then
                                    iTotalRowsChecked += 1
                                End If
                            Next

                            If iTotalRowsChecked >= 1 Then
                                Dim sSubCatCodeToDelete As String = dgvSubCategory.Rows(iClickRow).Cells("Fin_Notes_SubCategory_Code").Value
                                ' Removes every dtblSubCategory row with this code through the
                                ' shared helper.
                                gs_DataTableSubCatDeletion(dtblSubCategory, sSubCatCodeToDelete)
                            Else
                                sConfirmDeleteMsg = "You must select at least one NTFS Sub Category"
                                gclsError.gf_ErrorHandler(sConfirmDeleteMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                dgvSubCategory.Rows(iClickRow).Cells("Select").Value = True
                            End If

                        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
                            dgvSubCategory.Rows(iClickRow).Cells("Select").Value = True
                        ElseIf dlgResult = Windows.Forms.DialogResult.Cancel Then
                            dgvSubCategory.Rows(iClickRow).Cells("Select").Value = True
                        End If

                    End If
                Else
                    ' A code with no notes cell reference is removed with no prompt and no
                    ' at-least-one check, whatever the lock box says.
                    Dim sSubCategoryCodeToDelete As String = dgvSubCategory.Rows(iClickRow).Cells("Fin_Notes_SubCategory_Code").Value
                    gs_DataTableSubCatDeletion(dtblSubCategory, sSubCategoryCodeToDelete)
                End If
            End If

        Catch ex As Exception
            ' Any exception is passed to the shared handler with False. Grid or table changes made
            ' before the failure are kept.
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Deletes every row of the sub category table whose Fin_Notes_SubCategory_Code equals the
    ''' given code. Any exception inside is caught and dropped, so callers see no error from here.
    ''' </summary>
    Public Sub gs_DataTableSubCatDeletion(ByRef dtblSubCategory As DataTable, ByRef sSubCategoryCode As String)
        Try
            With dtblSubCategory
                ' An empty table skips the Select call altogether.
                If .Rows.Count > 0 Then
                    ' Select returns an array snapshot, so deleting rows through it does not shift
                    ' or shorten the array while the loop runs.
                    Dim dr() As DataRow = .Select("Fin_Notes_SubCategory_Code = '" & sSubCategoryCode & "'")
                    If dr.Length > 0 Then
                        For i As Integer = dr.Length - 1 To 0 Step -1
                            ' DataRow.Delete removes a row added since the last AcceptChanges
                            ' straight away. A row loaded earlier is instead marked Deleted and
                            ' stays in the table until changes are accepted.
                            dr(i).Delete()
                        Next
                    End If
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles an untick in the section grid. No section table is kept here, so ticking a section
    ''' does nothing. The references checked are dtblSubTranx rows that carry the section's code;
    ''' dtblNotesCell is not consulted.
    ''' </summary>
    Public Function gf_Validate_DGVSection(ByRef ErrorProvider As ErrorProvider, ByRef dgvSection As FMerge_DataGridViewEntry, ByRef dgvSubTranx As FMerge_DataGridViewEntry, ByRef iClickRow As Integer, ByRef dtblSubTranx As DataTable, ByRef chkLockUnselect As CheckBox) As Boolean
        Dim i As Integer
        Dim drSub As DataRow()
        Dim dlgResult As DialogResult
        Dim sMsg As String

        Try
            ErrorProvider.Clear()


            Dim iRowChecked As Integer = 0

            ' A ticked section needs no work, so iRowChecked stays 0 and the method ends without
            ' prompting.
            If dgvSection.Rows(iClickRow).Cells("Select").Value = True Then
                'Do Nothing
            Else
                If dtblSubTranx.Rows.Count > 0 Then
                    ' Any selected sub transaction under this section counts as a reference.
                    drSub = dtblSubTranx.Select("Fin_Notes_Section_Code = '" & dgvSection.Rows(iClickRow).Cells("Fin_Notes_Section_Code").Value & "'")
                    If drSub.Length > 0 Then
                        iRowChecked += 1
                    End If
                End If

            End If

            ' If the section was unticked with no sub transactions under it, iRowChecked is 0 and
            ' the untick simply stands.
            If iRowChecked > 0 Then

                ' A ticked lock box refuses the untick and restores the Select cell once the
                ' message is acknowledged.
                If chkLockUnselect.Checked Then
                    sMsg = "Cannot uncheck " & dgvSection.Rows(iClickRow).Cells("Description").Value & " due to that it has transaction " & _
                         "reference in Sub Transaction Selection and/or Report Template Setting." & vbNewLine & " " & vbNewLine & _
                        "Warning: Remove a Section will also remove all its Sub Transaction from this NTFS template." & vbNewLine & " " & vbNewLine & _
                         "You may disable Section Validation before removing " & dgvSection.Rows(iClickRow).Cells("Description").Value & " from " & _
                        "this NTFS template." & ""
                    dlgResult = gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    If dlgResult = Windows.Forms.DialogResult.OK Then
                        dgvSection.Rows(iClickRow).Cells("Select").Value = True
                    End If
                Else
                    Dim iTotalRowsChecked As Integer = 0
                    Dim sConfirmDeleteMsg As String = ""
                    sConfirmDeleteMsg = "Do you want to remove this section and all its reference records in Sub Transaction Selection and Report Template Setting Page? "
                    ' Yes goes on to the at-least-one check. No and Cancel re-tick the section.
                    dlgResult = gclsError.gf_ErrorHandler(sConfirmDeleteMsg, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)
                    If dlgResult = Windows.Forms.DialogResult.Yes Then
                        'check at least 1 Section 
                        For i = 0 To dgvSection.Rows.Count - 1
                            If dgvSection.Rows(i).Cells("Select").Value = True Then
                                iTotalRowsChecked += 1
                            End If
                        Next

                        If iTotalRowsChecked >= 1 Then
                            Dim sSectionCodeToDelete As String = dgvSection.Rows(iClickRow).Cells("Fin_Notes_Section_Code").Value
                            'Uncheck Sub Tranx in gridview
                            With dgvSubTranx
                                ' Unticks every sub transaction grid row under the removed
                                ' section, so the sub transaction grid matches the table once its
                                ' rows are deleted below.
                                If .Rows.Count > 0 Then
                                    For i = 0 To .Rows.Count - 1
                                        With .Rows(i)
                                            If .Cells("Fin_Notes_Section_Code").Value = sSectionCodeToDelete Then
                                                .Cells("Select").Value = False
                                            End If
                                        End With
                                    Next
                                End If
                            End With
                            'Uncheck Sub Tranx in datatable
                            gs_DataTableSectionDeletion(dtblSubTranx, sSectionCodeToDelete)

                        Else
                            sConfirmDeleteMsg = "You must select at least one NTFS Section"
                            gclsError.gf_ErrorHandler(sConfirmDeleteMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            ' Removing the last ticked section is refused, and its tick is
                            ' restored so that no sub transaction is dropped.
                            dgvSection.Rows(iClickRow).Cells("Select").Value = True
                        End If

                    ElseIf dlgResult = Windows.Forms.DialogResult.No Then
                        dgvSection.Rows(iClickRow).Cells("Select").Value = True
                    ElseIf dlgResult = Windows.Forms.DialogResult.Cancel Then
                        dgvSection.Rows(iClickRow).Cells("Select").Value = True
                    End If

                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Deletes every sub transaction table row whose Fin_Notes_Section_Code equals the given
    ''' section code, so a whole section's worth of sub transactions goes in one call. Exceptions
    ''' are caught and dropped.
    ''' </summary>
    Private Sub gs_DataTableSectionDeletion(ByRef dtblSubTranx As DataTable, ByRef sSectionCode As String)
        Try
            With dtblSubTranx
                If .Rows.Count > 0 Then
                    Dim dr() As DataRow = .Select("Fin_Notes_Section_Code = '" & sSectionCode & "'")
                    If dr.Length > 0 Then
                        ' The deletion loop works over the Select snapshot, the same way as the
                        ' sub category helper.
                        For i As Integer = dr.Length - 1 To 0 Step -1
                            dr(i).Delete()
                        Next
                    End If
                End If
            End With


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sub transaction counterpart of the sub category validator. It keys on
    ''' Fin_Notes_SubTranx_Code, and each added row also records its Fin_Notes_Section_Code, which
    ''' the section validator and its deletion helper match on.
    ''' </summary>
    Public Function gf_Validate_DGVSubTranx(ByRef ErrorProvider As ErrorProvider, ByRef dgvSubTranx As FMerge_DataGridViewEntry, ByRef iClickRow As Integer, ByRef dtblSubTranx As DataTable, ByRef dtblNotesCell As DataTable, ByRef chkLockUnselect As CheckBox) As Boolean
        Dim i As Integer
        Dim drRow As DataRow
        Dim drSub As DataRow()
        Dim dlgResult As DialogResult
        Dim sMsg As String

        Try
            ErrorProvider.Clear()
            Dim iRowChecked As Integer = 0
            With dgvSubTranx.Rows(iClickRow)

                If .Cells("Select").Value = True Then

                    ' Deleted rows are not returned here, so re-ticking a removed sub transaction
                    ' adds a new row.
                    drSub = dtblSubTranx.Select("Fin_Notes_SubTranx_Code='" & .Cells("Fin_Notes_SubTranx_Code").Value & "'")
                    If drSub.Length = 0 Then
                        drRow = dtblSubTranx.NewRow
                        drRow("Fin_Notes_SubTranx_Code") = .Cells("Fin_Notes_SubTranx_Code").Value
                        drRow("Code") = .Cells("Code").Value
                        drRow("Description") = .Cells("Description").Value
                        drRow("Fin_Notes_Section_Code") = .Cells("Fin_Notes_Section_Code").Value
                        dtblSubTranx.Rows.Add(drRow)
                    End If
                End If
            End With

            ' Untick path: references are looked up in the notes cell table by sub transaction
            ' code.
            If dgvSubTranx.Rows(iClickRow).Cells("Select").Value = False Then
                If dtblNotesCell.Rows.Count > 0 Then
                    Dim drReference() As DataRow
                    drReference = dtblNotesCell.Select("Fin_Notes_SubTranx_Code = '" & dgvSubTranx.Rows(iClickRow).Cells("Fin_Notes_SubTranx_Code").Value & "'")
                    If drReference.Length > 0 Then
                        iRowChecked += 1
                    End If
                End If

                If iRowChecked > 0 Then
                    ' With the lock box ticked, a referenced sub transaction cannot be unticked
                    ' and its cell is set back to True.
                    If chkLockUnselect.Checked Then
                        sMsg = "Cannot uncheck " & dgvSubTranx.Rows(iClickRow).Cells("Description").Value & " due to that it has " & _
                             "transaction reference in Report Template Setting." & vbNewLine & " " & vbNewLine & _
                            "Warning: Remove a Sub Transaction will also has impact on design of this NTFS template." & vbNewLine & " " & vbNewLine & _
                             "You may disable Sub Transaction Validation before removing " & dgvSubTranx.Rows(iClickRow).Cells("Description").Value & " from this NTFS template."
                        dlgResult = gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        If dlgResult = Windows.Forms.DialogResult.OK Then
                            dgvSubTranx.Rows(iClickRow).Cells("Select").Value = True
                        End If
                    Else
                        Dim iTotalRowsChecked As Integer = 0
                        Dim sConfirmDeleteMsg As String = ""
                        sConfirmDeleteMsg = "Do you want to remove this sub transaction and all its reference records in Report Template Setting Page? "
                        dlgResult = gclsError.gf_ErrorHandler(sConfirmDeleteMsg, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)
                        If dlgResult = Windows.Forms.DialogResult.Yes Then
                            'check at least 1 Sub Transaction 
                            For i = 0 To dgvSubTranx.Rows.Count - 1
                                If dgvSubTranx.Rows(i).Cells("Select").Value = True Then
                                    iTotalRowsChecked += 1
                                End If
                            Next

                            If iTotalRowsChecked >= 1 Then
                                Dim sSubTranxCodeToDelete As String = dgvSubTranx.Rows(iClickRow).Cells("Fin_Notes_SubTranx_Code").Value
                                gs_DataTableSubTranxDeletion(dtblSubTranx, sSubTranxCodeToDelete)
                            Else
                                sConfirmDeleteMsg = "You must select at least one NTFS Sub Transaction"
                                gclsError.gf_ErrorHandler(sConfirmDeleteMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                dgvSubTranx.Rows(iClickRow).Cells("Select").Value = True
                            End If

                        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
                            dgvSubTranx.Rows(iClickRow).Cells("Select").Value = True
                        ElseIf dlgResult = Windows.Forms.DialogResult.Cancel Then
                            dgvSubTranx.Rows(iClickRow).Cells("Select").Value = True
                        End If

                    End If
                Else
                    ' An unreferenced sub transaction is removed at once, with no prompt and no
                    ' at-least-one check.
                    Dim sSubTranxCodeToDelete As String = dgvSubTranx.Rows(iClickRow).Cells("Fin_Notes_SubTranx_Code").Value
                    gs_DataTableSubTranxDeletion(dtblSubTranx, sSubTranxCodeToDelete)
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Deletes every sub transaction table row with the given sub transaction code. Exceptions are
    ''' caught and dropped.
    ''' </summary>
    Public Sub gs_DataTableSubTranxDeletion(ByRef dtblSubTranx As DataTable, ByRef sSubTranxCode As String)
        Try
            With dtblSubTranx
                If .Rows.Count > 0 Then
                    Dim dr() As DataRow = .Select("Fin_Notes_SubTranx_Code = '" & sSubTranxCode & "'")
                    If dr.Length > 0 Then
                        For i As Integer = dr.Length - 1 To 0 Step -1
                            dr(i).Delete()
                        Next
                    End If
                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Whole-grid check that returns True unless the user declines. It scans every row of both
    ''' grids, and any unticked row whose code still appears in dtblNotesCell leads to a single
    ''' Yes/No/Cancel prompt.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvSubCategory As FMerge_DataGridViewEntry, ByRef dgvSubTranx As FMerge_DataGridViewEntry, ByRef dtblNotesCell As DataTable) As Boolean
        Dim i As Integer
        Dim bReturnValue As Boolean = True
        Try
            ErrorProvider.Clear()
            Dim bShowConfirmRemoveSubTranxCatMsg As Boolean = False

            With dgvSubCategory
                If .Rows.Count > 0 Then
                    Dim drSubCatRef As DataRow()
                    ' The loop does not stop at the first hit. One flag collects the result for
                    ' every row, so the user is asked once at most.
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            drSubCatRef = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & .Cells("Fin_Notes_SubCategory_Code").Value & "'")
                            ' A ticked row is never flagged, even if it is referenced. Only
                            ' unticked codes that still have notes cell rows count.
                            If .Cells("Select").Value = False AndAlso drSubCatRef.Length > 0 Then
                                bShowConfirmRemoveSubTranxCatMsg = True
                            End If
                        End With
                    Next
                End If
            End With

            With dgvSubTranx

                If .Rows.Count > 0 Then
                    Dim drSubTranxRef As DataRow()
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Same test for sub transactions, feeding the same flag. A hit in
                            ' either grid is enough to prompt.
                            drSubTranxRef = dtblNotesCell.Select("Fin_Notes_SubTranx_Code = '" & .Cells("Fin_Notes_SubTranx_Code").Value & "'")
                            If .Cells("Select").Value = False AndAlso drSubTranxRef.Length > 0 Then
                                bShowConfirmRemoveSubTranxCatMsg = True

                            End If

                        End With

                    Next
                End If

            End With


            ' With no flagged rows, bReturnValue keeps its starting True and no dialog is shown.
            If bShowConfirmRemoveSubTranxCatMsg = True Then

                Dim sMsg As String = ""
                sMsg = "One or more existing Sub Categories ot Sub Transaction were removed, do you want to continue?"
                Dim dlgResult As DialogResult = gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)

                ' Only Yes gives True. No and Cancel both give False.
                If dlgResult = Windows.Forms.DialogResult.Yes Then
                    bReturnValue = True
                ElseIf dlgResult = Windows.Forms.DialogResult.No Then
                    bReturnValue = False
                ElseIf dlgResult = Windows.Forms.DialogResult.Cancel Then
                    bReturnValue = False
                End If
            End If

        Catch ex As Exception
            ' On failure the message is shown directly and also passed to the shared handler, and
            ' the result becomes False.
            MsgBox(ex.Message)
            gclsError.gf_ErrorHandler(ex, False)
            bReturnValue = False
        End Try
        Return bReturnValue

    End Function


#End Region

End Class
