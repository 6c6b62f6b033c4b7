' Keeps the form's in-memory DataTables in step with what the user edits or ticks in its grids,
' and drives the report-selection and preview controls. Formula grid edits write the edited cell's
' Tag and text into dtblNotesCell and make sure dtblRowOption has a row for the edited
' sub-transaction code. Ticks in the report list copy the chosen report's fields into the text
' boxes and the sHeader, sCommentOne and sCommentTwo fields. Each select-all checkbox ticks every
' row of its grid. On untick, rows still referenced by a dependent table stay ticked, and the
' subcategory and sub-transaction handlers also add or remove rows in their own tables.
Imports System.data
Imports FMergeBusiness.PublicModule
Imports FMergeControl.PublicModule
Imports RalviRel.PublicModuleExcel
Imports ValsaNo
Imports MelbeTor
Imports FMergeBusiness


Imports System.Windows.Forms
Imports System.Security
Imports System.ComponentModel
Imports System.reflection
Imports System.io

Partial Public Class W_NTFS_TemplateSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs whenever editing of a formula cell ends, and again through CellLeave. The Tag of the
    ''' edited cell names the kind of value it holds, and the code after it uses that Tag to update
    ''' dtblExtra, dtblExtraOther, dtblNotesCell and dtblRowOption.
    ''' </summary>
    Private Sub dgFormula_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellEndEdit
        Dim sedit, sColumn As String
        Dim objRow(), objRowTemp() As DataRow
        Dim objRowNew As DataRow
        With dgFormula
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' Only cells below the sixth row and right of the sixth column, indices 0 to 5
                ' excluded, map to note cells. Row 6, column 6 is the first cell handled here.
                If e.RowIndex > 5 And e.ColumnIndex > 5 Then
                    sColumn = .Columns(e.ColumnIndex).Name
                    ' The subcategory code is the column name minus its first three characters. A
                    ' column named "colSC01" gives "SC01", and a name shorter than three
                    ' characters would throw here.
                    sColumn = sColumn.Substring(3, sColumn.Length - 3)
                    ' When the cell carries a Tag, gf_DeleteRecord is called once for each of the
                    ' ten kinds (Account, Formula1 to Formula3, Forex1, Forex2, Values1 to
                    ' Values4) that differs from the Tag. So a Tag of "Formula2" makes nine calls,
                    ' passing the subcategory code and the row's sub-transaction code each time.
                    If IsDBStrNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag) <> "" Then
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Account" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Account")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Formula1" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Formula1")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Formula2" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Formula2")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Formula3" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Formula3")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Forex1" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Forex1")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Forex2" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Forex2")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Values1" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Values1")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Values2" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Values2")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Values3" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Values3")
                        End If
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Values4" Then
                            pclsMNotesTemplateSetupDetail.gf_DeleteRecord(dtblExtra, dtblExtraOther, sColumn, .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value, False, "Values4")
                        End If


                    End If
                    ' Only the first note cell matching both the subcategory and sub-transaction
                    ' code is updated. Row_Values takes the Tag (the kind) and Row_ValuesDesc the
                    ' text shown in the grid. When no row matches, nothing is added here.
                    objRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & sColumn & "' AND " & "Fin_Notes_SubTranx_Code = '" & .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value & "'")
                    If objRow.Length > 0 Then
                        objRow(0).Item("Row_Values") = .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag
                        objRow(0).Item("Row_ValuesDesc") = .Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If
                End If
                ' This part runs for every column once the row index is past 5, including the
                ' first six columns skipped above.
                If e.RowIndex > 5 Then
                    objRowTemp = dtblRowOption.Select("Fin_Notes_SubTranx_Code='" & .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value & "'")
                    sedit = .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag
                    ' A missing sub-transaction code gets a row option with empty font, row style,
                    ' rate option and applicability, and VisibleTag set to 1.
                    If objRowTemp.Length = 0 Then
                        objRowNew = dtblRowOption.NewRow()
                        objRowNew.Item("Fin_Notes_SubTranx_Code") = .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value
                        objRowNew.Item("FontStyle") = ""
                        objRowNew.Item("RowStyle") = ""
                        objRowNew.Item("RateOption") = ""
                        objRowNew.Item("VisibleTag") = 1
                        objRowNew.Item("ApplicableToMainTranx") = ""
                        dtblRowOption.Rows.Add(objRowNew)
                    Else
                        ' RateOption becomes "ClosingRate" only while it is still empty and the
                        ' edited Tag is Values1, Values3, Forex1 or Forex2. A row created in this
                        ' same pass keeps an empty RateOption until a later edit of that code
                        ' reaches this branch.
                        If objRowTemp(0).Item("RateOption") = "" Then
                            If sedit = "Values1" Or sedit = "Values3" Or sedit = "Forex1" Or sedit = "Forex2" Then
                                objRowTemp(0).Item("RateOption") = "ClosingRate"
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving a cell repeats the whole end-edit update, so the tables are synced again even when
    ''' the cell was only visited and not edited.
    ''' </summary>
    Private Sub dgFormula_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellLeave
        dgFormula_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' In process mode, a click in the Select column unticks every row and blanks the report code,
    ''' Tag, name, header and both comments. The selection is then rebuilt from whatever tick
    ''' remains. In delete mode this handler does nothing, so several rows can stay ticked.
    ''' </summary>
    Private Sub dgListReport_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellClick
        Dim i As Integer
        With dgListReport
            If rbtnProcess.Checked Then
                If .Rows.Count > 0 Then
                    If e.ColumnIndex = .Columns("Select").Index Then
                        For i = 0 To .Rows.Count - 1
                            .Rows(i).Cells("Select").Value = False
                        Next i
                        txtReportCode.Text = "" : txtReportCode.Tag = ""
                        txtReportName.Text = "" : sHeader = "" : sCommentOne = "" : sCommentTwo = ""
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Scans every row, and each ticked row overwrites the report fields, so with several ticks the
    ''' last ticked row wins. txtReportCode shows Notes_Main_Code while its Tag keeps
    ''' Fin_Notes_Code. Any exception ends the scan silently and leaves whatever was copied so far.
    ''' </summary>
    Private Sub dgListReport_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellEndEdit
        Dim i As Integer

        Try
            With dgListReport
                For i = 0 To .RowCount - 1
                    If .Rows(i).Cells("Select").Value = True Then
                        txtReportCode.Text = IsDBStrNull(.Rows(i).Cells("Notes_Main_Code").Value)
                        txtReportCode.Tag = .Rows(i).Cells("Fin_Notes_Code").Value
                        txtReportName.Text = IsDBStrNull(.Rows(i).Cells("Notes_Main_Description").Value)
                        sHeader = IsDBStrNull(.Rows(i).Cells("Header").Value)
                        txtHeader.Text = sHeader
                        sCommentOne = IsDBStrNull(.Rows(i).Cells("CommentOne").Value)
                        sCommentTwo = IsDBStrNull(.Rows(i).Cells("CommentTwo").Value)

                    End If
                Next i
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Any value change in the report list clears the error text on the description and Select
    ''' cells of every row, not only the changed one.
    ''' </summary>
    Private Sub dgListReport_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellValueChanged

        Dim i As Integer
        Try
            With dgListReport
                For i = 0 To .RowCount - 1
                    .Rows(i).Cells("Notes_Main_Description").ErrorText = ""
                    .Rows(i).Cells("Select").ErrorText = ""
                Next i
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ticking selects every category type. Unticking clears only rows whose category type code has
    ''' no rows in dtblSubCategory. j works as a 0 or 1 flag.
    ''' </summary>
    Private Sub chkCategoryTypeSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCategoryTypeSelectAll.CheckedChanged
        
        Dim i, j As Integer
        Dim objRow() As DataRow
        With dgvCategoryType
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    If chkCategoryTypeSelectAll.Checked = True Then
                        .Rows(i).Cells("Select").Value = True
                    Else
                        j = 0
                        If dtblSubCategory.Rows.Count > 0 Then
                            ' If code "CT1" has two subcategory rows, objRow has length 2, so j
                            ' becomes 1 and the row keeps its tick.
                            objRow = dtblSubCategory.Select("Fin_Notes_CategoryType_Code = '" & .Rows(i).Cells("Fin_Notes_CategoryType_Code").Value & "'")
                            If objRow.Length > 0 Then
                                    j += 1
                            End If
                        End If
                        If j = 0 Then
                            .Rows(i).Cells("Select").Value = False
                        End If
                    End If
                Next i
            End If
        End With
    End Sub
    
    ''' <summary>
    ''' Ticking also adds a dtblSubCategory row for each subcategory not yet present, copying its
    ''' code, Code, Description and category type from the grid. Unticking keeps rows whose
    ''' subcategory appears in dtblNotesCell. Every other row is unticked and its code is passed to
    ''' gs_DataTableSubCatDeletion.
    ''' </summary>
    Private Sub chkSubCatTypeSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubCatTypeSelectAll.CheckedChanged
        
        Dim objRow() As DataRow
        Dim objRowNew As DataRow
        Dim i, j As Integer
        Dim sDeleteRecords() As DataRow
        Dim sDeleteCode As String
        With dgvSubCategory
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    If chkSubCatTypeSelectAll.Checked = True Then
                        .Rows(i).Cells("Select").Value = True
                        objRow = dtblSubCategory.Select("Fin_Notes_SubCategory_Code='" & .Rows(i).Cells("Fin_Notes_SubCategory_Code").Value & "'")
                        If objRow.Length = 0 Then
                            objRowNew = dtblSubCategory.NewRow()
                            objRowNew.Item("Fin_Notes_SubCategory_Code") = .Rows(i).Cells("Fin_Notes_SubCategory_Code").Value
                            objRowNew.Item("Code") = .Rows(i).Cells("Code").Value
                            objRowNew.Item("Description") = .Rows(i).Cells("Description").Value
                            objRowNew.Item("Fin_Notes_CategoryType_Code") = .Rows(i).Cells("Fin_Notes_CategoryType_Code").Value
                            dtblSubCategory.Rows.Add(objRowNew)
                        End If
                    Else
                        j = 0
                        If dtblNotesCell.Rows.Count > 0 Then
                            sDeleteRecords = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & .Rows(i).Cells("Fin_Notes_SubCategory_Code").Value & "'")
                            If sDeleteRecords.Length > 0 Then
                                j += 1
                            End If
                        End If
                        If j = 0 Then
                            .Rows(i).Cells("Select").Value = False
                            sDeleteCode = .Rows(i).Cells("Fin_Notes_SubCategory_Code").Value
                            pclsWNTFSTemplateSetup.gs_DataTableSubCatDeletion(dtblSubCategory, sDeleteCode)
                        End If
                        
                    End If

                Next i
            End If
        End With
    End Sub
  
    ''' <summary>
    ''' Follows the category-type pattern, but a section keeps its tick on untick while dtblSubTranx
    ''' holds any row for its section code.
    ''' </summary>
    Private Sub chkSectionSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSectionSelectAll.CheckedChanged
        
        Dim i, j As Integer
        Dim objRow() As DataRow
        With dgvSection
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                   
                    If chkSectionSelectAll.Checked = True Then
                        .Rows(i).Cells("Select").Value = True
                    Else
                        j = 0
                        If dtblSubTranx.Rows.Count > 0 Then
                            objRow = dtblSubTranx.Select("Fin_Notes_Section_Code = '" & .Rows(i).Cells("Fin_Notes_Section_Code").Value & "'")
                            If objRow.Length > 0 Then
                                j += 1
                            End If
                        End If
                        If j = 0 Then
                            .Rows(i).Cells("Select").Value = False
                        End If
                    End If
                Next i
            End If
        End With
    End Sub
  
    ''' <summary>
    ''' Mirrors the subcategory handler: ticking adds missing rows to dtblSubTranx with their
    ''' section code. Unticking removes through gs_DataTableSubTranxDeletion only those
    ''' sub-transactions that have no rows in dtblNotesCell.
    ''' </summary>
    Private Sub chkSunTranxSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSunTranxSelectAll.CheckedChanged
        
        Dim objRow() As DataRow
        Dim objRowNew As DataRow
        Dim i, j As Integer
        Dim sDeleteRecords() As DataRow
        Dim sDeleteCode As String
        With dgvSubTranx
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    
                    If chkSunTranxSelectAll.Checked = True Then
                        .Rows(i).Cells("Select").Value = True
                        objRow = dtblSubTranx.Select("Fin_Notes_SubTranx_Code='" & .Rows(i).Cells("Fin_Notes_SubTranx_Code").Value & "'")
                        If objRow.Length = 0 Then
                            objRowNew = dtblSubTranx.NewRow()
                            objRowNew.Item("Fin_Notes_SubTranx_Code") = .Rows(i).Cells("Fin_Notes_SubTranx_Code").Value
                            objRowNew.Item("Code") = .Rows(i).Cells("Code").Value
                            objRowNew.Item("Description") = .Rows(i).Cells("Description").Value
                            objRowNew.Item("Fin_Notes_Section_Code") = .Rows(i).Cells("Fin_Notes_Section_Code").Value

                            dtblSubTranx.Rows.Add(objRowNew)
                        End If
                    Else
                        j = 0
                        If dtblNotesCell.Rows.Count > 0 Then
                            ' The lookup is by sub-transaction code alone, so a use under any
                            ' subcategory keeps the row ticked.
                            sDeleteRecords = dtblNotesCell.Select("Fin_Notes_SubTranx_Code = '" & .Rows(i).Cells("Fin_Notes_SubTranx_Code").Value & "'")
                            If sDeleteRecords.Length > 0 Then
                                j += 1
                            End If
                        End If
                        
                        If j = 0 Then
                            .Rows(i).Cells("Select").Value = False
                            sDeleteCode = .Rows(i).Cells("Fin_Notes_SubTranx_Code").Value
                            pclsWNTFSTemplateSetup.gs_DataTableSubTranxDeletion(dtblSubTranx, sDeleteCode)
                        End If
                    End If

                Next i
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shared by the remove-zero and allow-previous checkboxes. While blnIsLoadForm is True it
    ''' returns at once, so setting these boxes during loading does not rebuild the preview.
    ''' Visibility is set before WizardPreview_ShowFromNext runs, and any exception is swallowed.
    ''' </summary>
    Private Sub chkReportSelection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRemoveZero.CheckedChanged, chkAllowPreviousRpt.CheckedChanged
        Try
            If blnIsLoadForm = True Then Exit Sub
            gs_RptPreviewVisibe()
            WizardPreview_ShowFromNext(Nothing, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The rptPreview control's visibility always mirrors chkAllowPreviousRpt.
    ''' </summary>
    Private Sub gs_RptPreviewVisibe()
        If chkAllowPreviousRpt.Checked = True Then
            rptPreview.Visible = True
        Else
            rptPreview.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Switching to delete mode unticks every report row but leaves the report text fields as they
    ''' were. Each Value change raises CellValueChanged, which clears the error text.
    ''' </summary>
    Private Sub rbtnDelete_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnDelete.CheckedChanged
        Dim i As Integer
        If rbtnDelete.Checked = True Then
            With dgListReport
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("Select").Value = False
                    Next i
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Switching to process mode clears every tick in the same way, so a report must be chosen
    ''' again for processing.
    ''' </summary>
    Private Sub rbtnProcess_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnProcess.CheckedChanged
        Dim i As Integer
        If rbtnProcess.Checked = True Then
            With dgListReport
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("Select").Value = False
                    Next i
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies the edited header text into sHeader once validation passes. A later tick in the
    ''' report list overwrites both sHeader and txtHeader with the selected report's header.
    ''' </summary>
    Private Sub txtHeader_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeader.Validated
        sHeader = IsDBStrNull(txtHeader.Text)
    End Sub

End Class
