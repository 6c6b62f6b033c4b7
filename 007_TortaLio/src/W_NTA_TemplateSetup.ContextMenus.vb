' Handles the right-click menu of the formula grid, choosing what to do from the position of the
' clicked item in the strip. The menu entries add, delete, copy and paste grid columns and rows,
' and can open a row option dialog. Deleting grid rows or columns also deletes the matching
' dtblExtra and dtblRowOption records, keyed by column header or row No. Deleting a single row
' also lowers the RowCode of later records. Copy entries fill a staging grid, then set exactly one
' of four copy flags that the paste entry reads to pick its paste routine. Bulk deletes stop at
' index 6, so rows and columns 0 to 5 are kept.
Imports System.Resources.ResourceManager
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness
Imports FMergeCommon
Imports MelbeTor
Imports Microsoft.Office.Interop
Imports System.Threading
Imports DrateTix
Partial Public Class W_NTA_TemplateSetup
    Inherits System.Windows.Forms.Form

#Region "Module DGV"
    ''' <summary>
    ''' Dispatches on the index of the selected item, not on the item itself, so inserting or
    ''' reordering menu items changes which branch runs. Positions 1, 6, 8, 13, 15 and 17 do nothing
    ''' when picked. Any exception not caught by an inner handler closes the menu and repaints the
    ''' form.
    ''' </summary>
    Private Sub GridOption_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridOption.Click
        Try
            ' The sender must be a ContextMenuStrip; any other sender fails the cast, which the
            ' outer handler catches before closing the menu.
            Dim ctmsSender As ContextMenuStrip = DirectCast(sender, ContextMenuStrip)
            Dim intRow As Integer = 0
            Dim intCol As Integer = 0
            ' Every item is scanned, and only items whose Selected is True act; if none is
            ' selected the click does nothing.
            For intSender As Integer = 0 To ctmsSender.Items.Count - 1
                If ctmsSender.Items.Item(intSender).Selected = True Then
                    With dgFormula
                        Select Case intSender
                            Case 0
                                Dim strColumnName As String = ""
                                ' The new column's Name joins the current column count with the
                                ' day, hour, minute, second and millisecond. For example, 7
                                ' columns at 14:05:09.123 on day 3 gives "F73_14_5_9_123".
                                Dim strNewColumnName As String = "F" & dgFormula.Columns.Count & Now.Day & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second & "_" & Now.Millisecond
                                If .Columns.Count - 1 = 5 Then 'Maximum 5 Column and in Last Column Contains Collection Only
                                    ' The chosen header text and strColumnName are passed to
                                    ' splitLastColumnNameString, and strColumnName then becomes
                                    ' the new column's header.
                                    pclsWNTATemplateSetup.splitLastColumnNameString(.Columns(1).HeaderText, strColumnName)
                                Else
                                    pclsWNTATemplateSetup.splitLastColumnNameString(.Columns(.Columns.Count - 1).HeaderText, strColumnName)
                                End If
                                Dim dgvtblColumnStyle As New FMerge_DataGridViewEntry.DropDownColumn
                                With dgvtblColumnStyle
                                    .HeaderText = strColumnName
                                    .Name = strNewColumnName
                                    .Tag = "ParameterID"
                                    ' The display position is computed before the add. With 8
                                    ' columns it is 8 - 1 - 3 = 4, so the new column appears at
                                    ' position 4 instead of at the end.
                                    .DisplayIndex = dgFormula.Columns.Count - 1 - 3
                                End With
                                .Columns.Add(dgvtblColumnStyle)
                                If .Rows.Count > 0 Then
                                    ' Only rows 0 to 5 of the new column are styled. The grid must
                                    ' have at least six rows, otherwise indexing fails and the
                                    ' outer handler closes the menu.
                                    For intColIndex As Integer = 0 To 5
                                        ' Row 4 stays editable with a silver background; the other
                                        ' five styled rows are beige and read-only.
                                        If intColIndex = 4 Then
                                            .Rows(intColIndex).Cells(strNewColumnName).Style.BackColor = Color.Silver
                                        Else
                                            .Rows(intColIndex).Cells(strNewColumnName).Style.BackColor = Color.Beige
                                            .Rows(intColIndex).Cells(strNewColumnName).ReadOnly = True
                                        End If
                                    Next
                                End If
                                .Refresh()
                            Case 1
                            Case 2
                                ' Each action runs only while its menu item is enabled, so
                                ' disabling an item blocks its action even if the item is clicked.
                                If ToolDeleteColumn.Enabled Then
                                    ' Only the last column may be removed; its header text is the
                                    ' ColumnCode used to find its dtblExtra records.
                                    If .SelectedCells(0).ColumnIndex = .Columns.Count - 1 Then
                                        Dim drowAgainst() As DataRow
                                        drowAgainst = dtblExtra.Select("ColumnCode = '" & .Columns(.SelectedCells(0).ColumnIndex).HeaderText & "'")
                                        If drowAgainst.Length > 0 Then
                                            ' The array returned by Select is a fixed snapshot, so
                                            ' deleting its rows does not shift the entries still
                                            ' to be visited.
                                            For strIndex = drowAgainst.Length - 1 To 0 Step -1
                                                drowAgainst(strIndex).Delete()
                                            Next
                                        End If
                                        .Columns.RemoveAt(.SelectedCells(0).ColumnIndex)
                                    Else
                                        pclsError.gf_ErrorHandler("You are just allowed to remove from last column", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, True)
                                    End If
                                    .Refresh()
                                End If
                            Case 3
                                If ToolDeleteAllColumn.Enabled Then
                                    Try
                                        ' Walks from the last column down to index 6, so columns 0
                                        ' to 5 are kept. Walking downward keeps the lower indexes
                                        ' valid as columns are removed; with 9 columns it removes
                                        ' 8, 7 and then 6. For each removed column, dtblExtra
                                        ' records whose ColumnCode equals its header are deleted
                                        ' first.
                                        For intIndex As Integer = .Columns.Count - 1 To 6 Step -1
                                            Dim drowAgainst() As DataRow
                                            drowAgainst = dtblExtra.Select("ColumnCode = '" & .Columns(intIndex).HeaderText & "'")
                                            If drowAgainst.Length > 0 Then
                                                For strIndex = drowAgainst.Length - 1 To 0 Step -1
                                                    drowAgainst(strIndex).Delete()
                                                Next
                                            End If
                                            .Columns.RemoveAt(.Columns(intIndex).Index)
                                        Next
                                        Me.Refresh()
                                    Catch ex As Exception
                                        ' On failure the same loop runs again from the current
                                        ' column count, removing any columns above index 5 that
                                        ' remain.
                                        Me.Refresh()
                                        For intIndex As Integer = .Columns.Count - 1 To 6 Step -1
                                            Dim drowAgainst() As DataRow
                                            drowAgainst = dtblExtra.Select("ColumnCode = '" & .Columns(intIndex).HeaderText & "'")
                                            If drowAgainst.Length > 0 Then
                                                For strIndex = drowAgainst.Length - 1 To 0 Step -1
                                                    drowAgainst(strIndex).Delete()
                                                Next
                                            End If
                                            .Columns.RemoveAt(.Columns(intIndex).Index)
                                        Next
                                        Me.Refresh()
                                    End Try
                                    Me.Refresh()
                                    Me.GridOption.Close()
                                    Me.Refresh()
                                End If
                            Case 4
                                If ToolCopyColumn.Enabled Then
                                    ' Stages the selected column in the helper grid, then calls
                                    ' pgCopyColumn. On success it enables paste and sets only
                                    ' blnCopyColumn, which the paste branch reads; on failure
                                    ' paste is disabled.
                                    pgInitializeContextMenuDGVColumn()
                                    If pgCopyColumn() = True Then
                                        ToolPaste.Enabled = True
                                        blnCopyRow = False
                                        blnCopyAllRow = False
                                        blnCopyColumn = True
                                        blnCopyAllColumn = False
                                        ToolPaste.Text = "Paste column"
                                    Else
                                        ToolPaste.Text = "Paste"
                                        ToolPaste.Enabled = False
                                    End If
                                End If
                            Case 5
                                If ToolCopyAllColumn.Enabled Then
                                    ' Copying all columns sets only blnCopyAllColumn. On success
                                    ' ToolPaste.Text is left as it was, unlike the single-column
                                    ' copy.
                                    pgInitializeContextMenuDGVallColumn()
                                    If pgCopyAllColumn() = True Then
                                        ToolPaste.Enabled = True
                                        blnCopyRow = False
                                        blnCopyAllRow = False
                                        blnCopyColumn = False
                                        blnCopyAllColumn = True
                                    Else
                                        ToolPaste.Text = "Paste"
                                        ToolPaste.Enabled = False
                                    End If
                                End If
                                Me.Refresh()
                                Me.GridOption.Close()
                                Me.Refresh()
                            Case 6
                            Case 7
                                .Rows.Add()
                                .Refresh()
                            Case 8
                            Case 9
                                If ToolDeleteRow.Enabled Then
                                    Try
                                        ' gf_Validate receives dtblExtra and the current row's No
                                        ' value; nothing is removed unless it returns True.
                                        If pclsWNTATemplateSetup.gf_Validate(dtblExtra, .CurrentRow.Cells("No").Value) = True Then
                                            Dim drowAgainst() As DataRow
                                            drowAgainst = dtblExtra.Select("RowCode = '" & .CurrentRow.Cells("No").Value & "'")
                                            If drowAgainst.Length > 0 Then
                                                For intIndex As Integer = drowAgainst.Length - 1 To 0 Step -1
                                                    drowAgainst(intIndex).Delete()
                                                Next
                                            End If

                                            Dim drowAfter() As DataRow
                                            ' After the matching records go, each dtblExtra record
                                            ' selected by this RowCode filter is lowered by one so
                                            ' the codes follow the shifted grid rows. For example,
                                            ' deleting No 7 turns RowCode 8 into 7 and 9 into 8.
                                            ' The same shift is applied to dtblRowOption below.
                                            drowAfter = dtblExtra.Select("RowCode > '" & .CurrentRow.Cells("No").Value & "'")
                                            If drowAfter.Length > 0 Then
                                                For intIndex As Integer = 0 To drowAfter.Length - 1
                                                    drowAfter(intIndex)("RowCode") = drowAfter(intIndex)("RowCode") - 1
                                                Next
                                            End If

                                            Dim drowAgainstRowOpt() As DataRow
                                            drowAgainstRowOpt = dtblRowOption.Select("RowCode = '" & .CurrentRow.Cells("No").Value & "'")
                                            If drowAgainstRowOpt.Length > 0 Then
                                                For intIndex As Integer = drowAgainstRowOpt.Length - 1 To 0 Step -1
                                                    drowAgainstRowOpt(intIndex).Delete()
                                                Next
                                            End If

                                            Dim drowAfterRowOpt() As DataRow
                                            drowAfterRowOpt = dtblRowOption.Select("RowCode > '" & .CurrentRow.Cells("No").Value & "'")
                                            If drowAfterRowOpt.Length > 0 Then
                                                For intIndex As Integer = drowAfterRowOpt.Length - 1 To 0 Step -1
                                                    drowAfterRowOpt(intIndex)("RowCode") = drowAfterRowOpt(intIndex)("RowCode") - 1
                                                Next
                                            End If

                                            ' The grid row is removed last because every filter
                                            ' above reads CurrentRow's No value; removing the row
                                            ' earlier would change CurrentRow.
                                            .Rows.RemoveAt(.CurrentRow.Index)
                                        End If
                                    Catch ex As Exception
                                        ' A failure in validation or in the table updates is shown
                                        ' as a message. If the failure comes before the grid row
                                        ' is removed, the grid row stays in place.
                                        pclsError.gf_ErrorHandler(ex.Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, True)
                                    End Try
                                    Me.Refresh()
                                End If
                            Case 10
                                If ToolDeleteAll.Enabled Then
                                    Try
                                        ' Starts at Count - 2, so the last grid row is never
                                        ' visited, and stops at 6, so rows 0 to 5 are kept; with
                                        ' 10 rows it removes 8, 7 and then 6. Each removed row's
                                        ' dtblExtra and dtblRowOption records are deleted by its
                                        ' No value, with no RowCode shifting.
                                        For intRow = .Rows.Count - 2 To 6 Step -1
                                            Dim drowAgainst() As DataRow
                                            drowAgainst = dtblExtra.Select("RowCode = '" & .Rows(intRow).Cells("No").Value & "'")
                                            If drowAgainst.Length > 0 Then
                                                For intIndex As Integer = drowAgainst.Length - 1 To 0 Step -1
                                                    drowAgainst(intIndex).Delete()
                                                Next
                                            End If
                                            Dim drowAgainstRowOpt() As DataRow
                                            drowAgainstRowOpt = dtblRowOption.Select("RowCode = '" & .Rows(intRow).Cells("No").Value & "'")
                                            If drowAgainstRowOpt.Length > 0 Then
                                                For intIndex As Integer = drowAgainstRowOpt.Length - 1 To 0 Step -1
                                                    drowAgainstRowOpt(intIndex).Delete()
                                                Next
                                            End If

                                            .Rows.RemoveAt(.Rows(intRow).Index)
                                        Next
                                        Me.Refresh()
                                    Catch ex As Exception
                                        Me.Refresh()
                                        ' On failure the same removal is repeated from the current
                                        ' row count, using intCol as the counter.
                                        For intCol = .Rows.Count - 2 To 6 Step -1
                                            Dim drowAgainst() As DataRow
                                            drowAgainst = dtblExtra.Select("RowCode = '" & .Rows(intCol).Cells("No").Value & "'")
                                            If drowAgainst.Length > 0 Then
                                                For intIndex As Integer = drowAgainst.Length - 1 To 0 Step -1
                                                    drowAgainst(intIndex).Delete()
                                                Next
                                            End If
                                            Dim drowAgainstRowOpt() As DataRow
                                            drowAgainstRowOpt = dtblRowOption.Select("RowCode = '" & .Rows(intCol).Cells("No").Value & "'")
                                            If drowAgainstRowOpt.Length > 0 Then
                                                For intIndex As Integer = drowAgainstRowOpt.Length - 1 To 0 Step -1
                                                    drowAgainstRowOpt(intIndex).Delete()
                                                Next
                                            End If
                                            .Rows.RemoveAt(.Rows(intCol).Index)
                                        Next
                                        Me.Refresh()
                                    End Try
                                    Me.Refresh()
                                    Me.GridOption.Close()
                                    Me.Refresh()
                                End If
                            Case 11
                                If ToolCopy.Enabled Then
                                    ' Copying a row resets the staging grid through
                                    ' pgInitializeContextMenuDGV. On success it sets only
                                    ' blnCopyRow and relabels the paste item.
                                    pgInitializeContextMenuDGV()
                                    If pgCopyRow() = True Then
                                        ToolPaste.Enabled = True
                                        blnCopyRow = True
                                        blnCopyAllRow = False
                                        blnCopyColumn = False
                                        blnCopyAllColumn = False
                                        ToolPaste.Text = "Paste row"
                                    Else
                                        ToolPaste.Text = "Paste"
                                        ToolPaste.Enabled = False
                                    End If

                                End If
                                Me.Refresh()
                                Me.GridOption.Close()
                                Me.Refresh()
                            Case 12
                                If ToolCopyAll.Enabled Then
                                    pgInitializeContextMenuDGV()
                                    ' Copying all rows uses the same initializer as a single-row
                                    ' copy. On success it sets only blnCopyAllRow and leaves
                                    ' ToolPaste.Text unchanged.
                                    If pgCopyAllRow() = True Then
                                        ToolPaste.Enabled = True
                                        blnCopyRow = False
                                        blnCopyAllRow = True
                                        blnCopyColumn = False
                                        blnCopyAllColumn = False
                                    Else
                                        ToolPaste.Text = "Paste"
                                        ToolPaste.Enabled = False
                                    End If
                                End If
                                Me.Refresh()
                                Me.GridOption.Close()
                                Me.Refresh()
                            Case 13
                            Case 14

                                If ToolPaste.Enabled Then
                                    ' BackgroundProcessBar runs on its own thread at highest
                                    ' priority while this UI thread does the paste. Because the
                                    ' thread is marked as a background thread, it does not keep
                                    ' the process alive.
                                    Dim thrdProgress As Thread
                                    thrdProgress = Nothing
                                    thrdProgress = New Thread(AddressOf BackgroundProcessBar)
                                    Me.Cursor = Cursors.WaitCursor
                                    thrdProgress.Priority = ThreadPriority.Highest
                                    thrdProgress.IsBackground = True
                                    thrdProgress.Start()
                                    Try
                                        ' Grid initialization and layout are suspended and the
                                        ' form is disabled for the whole paste. The success path
                                        ' and the exception path both undo these steps in the same
                                        ' order.
                                        CType(Me.dgFormula, System.ComponentModel.ISupportInitialize).BeginInit()
                                        Me.dgFormula.SuspendLayout()
                                        Me.SuspendLayout()
                                        Me.Enabled = False
                                        ' The four flags are tested independently. The copy
                                        ' branches set exactly one of them to True, so at most one
                                        ' paste routine runs, and only after its check function
                                        ' returns True.
                                        If blnCopyRow = True Then
                                            If pgPasteRowCheck() = True Then
                                                pgPasteRow()
                                            End If
                                        End If
                                        If blnCopyAllRow = True Then
                                            If pgPasteRowCheck() = True Then
                                                pgPasteAllRow()
                                            End If
                                        End If
                                        If blnCopyColumn = True Then
                                            If pgPasteColumnCheck() = True Then
                                                pgPasteColumn()
                                            End If
                                        End If
                                        If blnCopyAllColumn = True Then
                                            If pgPasteColumnCheck() = True Then
                                                pgPasteAllColumn()
                                            End If
                                        End If
                                        CType(Me.dgFormula, System.ComponentModel.ISupportInitialize).EndInit()
                                        Me.dgFormula.ResumeLayout(False)
                                        Me.ResumeLayout(False)
                                        Me.Enabled = True
                                        ' Blocks the UI thread for one second after the paste,
                                        ' before the Finally block restores the cursor and stops
                                        ' the loading circle.
                                        Threading.Thread.Sleep(1000)
                                    Catch ex As Exception
                                        CType(Me.dgFormula, System.ComponentModel.ISupportInitialize).EndInit()
                                        Me.dgFormula.ResumeLayout(False)
                                        Me.ResumeLayout(False)
                                        Me.Enabled = True
                                        ' If an abort was requested on this thread, ResetAbort
                                        ' cancels it so execution continues into the Finally
                                        ' block.
                                        If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                                            Thread.ResetAbort()
                                        End If
                                        Thread.Sleep(1000)
                                        SplashFrom.LoadingCircle1.Active = False
                                    Finally
                                        Me.Cursor = Cursors.Default
                                        ' DoEvents processes pending window messages before the
                                        ' loading circle is turned off.
                                        Application.DoEvents()
                                        SplashFrom.LoadingCircle1.Active = False
                                    End Try

                                End If
                                Me.Refresh()
                                Me.BringToFront()
                                Me.Refresh()
                                Me.GridOption.Close()
                                Me.Refresh()
                            Case 15
                            Case 16
                                ' Reads the Edit button cell in the selected cell's row. The
                                ' dialog opens only when that cell is enabled and its value is
                                ' "Edit".
                                Dim DisE As FMerge_DataGridViewEntry.DataGridViewDisableButtonCell = CType(dgFormula.Item("Edit", .SelectedCells(0).RowIndex), FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                                If DisE.Enabled = True And DisE.Value = "Edit" Then
                                    ' The dialog is given the row index, the grid and
                                    ' dtblRowOption.
                                    Dim mni As New M_TemplateSetupRowOption(.SelectedCells(0).RowIndex, dgFormula, dtblRowOption)
                                    With mni
                                        .StartPosition = FormStartPosition.Manual
                                        ' The dialog's right edge is placed at the pointer's X. It
                                        ' opens above the pointer when Y exceeds 1024, or when
                                        ' opening below would pass the bottom of the working area,
                                        ' and below the pointer otherwise. For example, Y 900,
                                        ' Height 300 and a working area of 1040 give 1200 > 1040,
                                        ' so the top is at 600.
                                        If Windows.Forms.Control.MousePosition.Y > 1024 Then
                                            .Location = New Point((Windows.Forms.Control.MousePosition.X - .Width), (Windows.Forms.Control.MousePosition.Y - .Height))
                                        Else
                                            If Windows.Forms.Control.MousePosition.Y + .Height > Screen.PrimaryScreen.WorkingArea.Height Then
                                                .Location = New Point((Windows.Forms.Control.MousePosition.X - .Width), (Windows.Forms.Control.MousePosition.Y - .Height))
                                            Else
                                                .Location = New Point((Windows.Forms.Control.MousePosition.X - .Width), Windows.Forms.Control.MousePosition.Y)
                                            End If
                                        End If
                                        Me.Refresh()
                                        Me.BringToFront()
                                        Me.Refresh()
                                        ' The menu is closed before the modal ShowDialog call, so
                                        ' it is not left open behind the dialog.
                                        Me.GridOption.Close()
                                        Me.Refresh()
                                        .ShowDialog()
                                    End With
                                End If
                                Me.Refresh()
                                Me.BringToFront()
                                Me.Refresh()
                                Me.GridOption.Close()
                                Me.Refresh()
                            Case 17
                        End Select
                    End With
                End If
            Next
        Catch ex As Exception
            Me.GridOption.Close()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' The staging grid is created once and then reused. Later calls only clear its rows and
    ''' columns. It holds no new-row placeholder, so its last row is the last copied one.
    ''' </summary>
    Private Sub pgInitializeContextMenuDGVMain()
        Try
            If Not dgContextMenu Is Nothing Then
                dgContextMenu.Rows.Clear()
                dgContextMenu.Columns.Clear()
            Else
                dgContextMenu = New DataGridView With {.AllowUserToAddRows = False}
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Makes the staging grid hold one column copied from the selected grid column's name and Tag,
    ''' then passes dtblExtraCopy to gf_IntializeForm.
    ''' </summary>
    Private Sub pgInitializeContextMenuDGVColumn()
        Try
            pgInitializeContextMenuDGVMain()
            With dgFormula
                If .Columns.Count > 0 Then
                    Dim strIndex As String = ""
                    Try
                        ' Falls back to "0" when the selected column's name is empty or when
                        ' reading the selection throws; the Integer 0 is converted to the string
                        ' "0".
                        If .Columns(.SelectedCells(0).ColumnIndex).Name.Length > 0 Then
                            strIndex = .Columns(.SelectedCells(0).ColumnIndex).Name
                        Else
                            strIndex = 0
                        End If
                    Catch ex As Exception
                        strIndex = 0
                    End Try
                    ' The staged column uses the same text for its Name and its header.
                    dgContextMenu.Columns.Add(strIndex, strIndex)
                    Try
                        ' The Tag is copied only when its text is non-empty. Any failure while
                        ' reading it is ignored and leaves the staged column without a Tag.
                        If CStr(.Columns(.SelectedCells(0).ColumnIndex).Tag).Length > 0 Then
                            dgContextMenu.Columns(0).Tag = .Columns(.SelectedCells(0).ColumnIndex).Tag
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End With
            ' Every error in this method is ignored, so the caller's pgCopyColumn still runs even
            ' if staging failed partway.
            pclsWNTATemplateSetup.gf_IntializeForm(dtblExtraCopy)

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
