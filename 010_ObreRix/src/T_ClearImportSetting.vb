' Lets the user tick rows in two selection grids and clear import settings for the ticked rows. On
' load, the business object is called twice: once with the lock flag and the clear button, then
' with both grids. While that runs, bIsFormLoad keeps the grid handlers from reacting. Each grid's
' cell handler and each select-all checkbox recounts the ticked rows across both grids and enables
' the clear button if any row is ticked. The clear button needs an OK result and a password check,
' then shows a progress thread while both grids go to gf_ClearSetting.
Imports FMergeBusiness
Imports DrateTix
Imports System.Threading

Public Class T_ClearImportSetting
    ''' <summary>
    ''' One business object for the form's lifetime, used by both Load and the clear button.
    ''' </summary>
    Dim pclsClearImportSetting As New FMergeBusiness.clsClearImportSetting
    ''' <summary>
    ''' When True, all four handlers skip the button update, but the select-all handlers still tick
    ''' or untick the rows first. In this form it is only read and passed to gf_IntializeForm.
    ''' </summary>
    Dim blnLockRestoreSetting As Boolean
    ''' <summary>
    ''' True only during Load, so cell changes made while the grids are filled do not recompute the
    ''' button.
    ''' </summary>
    Dim bIsFormLoad As Boolean

    'This code to generate event only on Cell Value Change not on row add on sorting etc. so that code not execute behind in background on these events.
    Private Sub T_ClearImportSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The button state is not recomputed when Load finishes, so it keeps whatever
        ' gf_IntializeForm left.
        bIsFormLoad = True
        With pclsClearImportSetting
            .gf_IntializeForm(blnLockRestoreSetting, btnClearImpSetting)
            .gf_IntializeForm(dgvCoSelection, dgvCoSelectionB)
        End With
        bIsFormLoad = False
    End Sub

    Private Sub dgvCoSelection_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCoSelection.CellValueChanged
        If bIsFormLoad = True Then
            Exit Sub
        End If

        If blnLockRestoreSetting = True Then
            Exit Sub
        End If

        ' Counts the ticked rows in the other grid, so the button stays enabled if that grid still
        ' has ticks after this grid is emptied.
        Dim IntTotalChkBox As Integer = 0
        Dim IntRowCount As Integer
        Dim IntColCount As Integer

        With dgvCoSelectionB
            If .Rows.Count > 0 Then
                For IntRowCount = 0 To .Rows.Count - 1 Step 1
                    If .Rows(IntRowCount).Cells("Select").Value = True Then
                        IntTotalChkBox += 1
                    End If
                Next
            End If
        End With

        'Enable Disable process button
        With dgvCoSelection
            ' If no cell is selected, for example after a change made in code, the button is left
            ' as it was.
            If .SelectedCells.Count > 0 Then
                ' Only edits to the Select column change the button; edits in other columns leave
                ' it untouched.
                If e.ColumnIndex = .Columns("Select").Index Then
                    Dim IntChkBox As Integer = 0
                    For IntColCount = 0 To .Rows.Count - 1 Step 1
                        ' At this point e.ColumnIndex is the Select column, so this reads the same
                        ' cell as Cells("Select").
                        If .Rows(IntColCount).Cells(e.ColumnIndex).Value = True Then
                            IntChkBox += 1
                        End If
                    Next
                    ' Example: this grid has 0 ticks and the other has 2, so the button is
                    ' enabled. With 0 and 0 it is disabled.
                    If IntChkBox > 0 Then
                        btnClearImpSetting.Enabled = True
                    ElseIf IntTotalChkBox > 0 Then
                        btnClearImpSetting.Enabled = True
                    Else
                        btnClearImpSetting.Enabled = False
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirror of the dgvCoSelection handler with the roles of the two grids swapped.
    ''' </summary>
    Private Sub dgvCoSelectionB_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCoSelectionB.CellValueChanged
        If bIsFormLoad = True Then
            Exit Sub
        End If

        If blnLockRestoreSetting = True Then
            Exit Sub
        End If

        Dim IntTotalChkBox As Integer = 0
        Dim IntRowCount As Integer
        Dim IntColCount As Integer

        With dgvCoSelection
            If .Rows.Count > 0 Then
                For IntRowCount = 0 To .Rows.Count - 1 Step 1
                    If .Rows(IntRowCount).Cells("Select").Value = True Then
                        IntTotalChkBox += 1
                    End If
                Next
            End If
        End With

        'Enable Disable process button
        With dgvCoSelectionB
            If .SelectedCells.Count > 0 Then
                If e.ColumnIndex = .Columns("Select").Index Then
                    Dim IntChkBox As Integer = 0
                    For IntColCount = 0 To .Rows.Count - 1 Step 1
                        If .Rows(IntColCount).Cells(e.ColumnIndex).Value = True Then
                            IntChkBox += 1
                        End If
                    Next
                    If IntChkBox > 0 Then
                        btnClearImpSetting.Enabled = True
                    ElseIf IntTotalChkBox > 0 Then
                        btnClearImpSetting.Enabled = True
                    Else
                        btnClearImpSetting.Enabled = False
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkSelectAll.CheckedChanged
        Dim intColCount As Integer
        Dim intChkBox As Integer = 0
        Dim intTotalChkBox As Integer = 0
        Try
            With dgvCoSelection
                If .Rows.Count > 0 Then
                    For intColCount = 0 To .Rows.Count - 1 Step 1
                        ' Each assignment raises dgvCoSelection_CellValueChanged for that row.
                        ' This handler then does one full recount afterward, whether or not a cell
                        ' is selected.
                        .Rows(intColCount).Cells("Select").Value = chkSelectAll.Checked
                    Next
                End If
            End With
            ' The lock check comes after the ticking, so locked grids still change but the button
            ' stays as it was.
            If blnLockRestoreSetting = True Then
                Exit Sub
            End If

            Dim intRowCount As Integer
            'Enable Disable process button
            With dgvCoSelectionB
                If .Rows.Count > 0 Then
                    For intRowCount = 0 To .Rows.Count - 1 Step 1
                        If .Rows(intRowCount).Cells("Select").Value = True Then
                            intTotalChkBox += 1
                        End If
                    Next
                End If
            End With

            With dgvCoSelection
                If .Rows.Count > 0 Then
                    For intRowCount = 0 To .Rows.Count - 1 Step 1
                        If .Rows(intRowCount).Cells("Select").Value = True Then
                            intChkBox += 1
                        End If
                    Next
                End If
            End With

            ' Unlike the cell handlers, both counts here are computed fresh over whole grids, so
            ' the column and selection conditions do not apply.
            If intChkBox > 0 Then
                btnClearImpSetting.Enabled = True
            ElseIf intTotalChkBox > 0 Then
                btnClearImpSetting.Enabled = True
            Else
                btnClearImpSetting.Enabled = False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub chkSelectAllB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles chkSelectAllB.CheckedChanged
        Dim intColCount As Integer
        Dim intChkBox As Integer = 0
        Dim intTotalChkBox As Integer = 0
        Try
            With dgvCoSelectionB
                If .Rows.Count > 0 Then
                    For intColCount = 0 To .Rows.Count - 1 Step 1
                        ' Mirror of chkSelectAll_CheckedChanged for dgvCoSelectionB, with the same
                        ' order of tick first, then lock check, then recount.
                        .Rows(intColCount).Cells("Select").Value = chkSelectAllB.Checked
                    Next
                End If
            End With
            If blnLockRestoreSetting = True Then
                Exit Sub
            End If

            Dim intRowCount As Integer
            'Enable Disable process button
            With dgvCoSelection
                If .Rows.Count > 0 Then
                    For intRowCount = 0 To .Rows.Count - 1 Step 1
                        If .Rows(intRowCount).Cells("Select").Value = True Then
                            intTotalChkBox += 1
                        End If
                    Next
                End If
            End With

            With dgvCoSelectionB
                If .Rows.Count > 0 Then
                    For intRowCount = 0 To .Rows.Count - 1 Step 1
                        If .Rows(intRowCount).Cells("Select").Value = True Then
                            intChkBox += 1
                        End If
                    Next
                End If
            End With

            If intChkBox > 0 Then
                btnClearImpSetting.Enabled = True
            ElseIf intTotalChkBox > 0 Then
                btnClearImpSetting.Enabled = True
            Else
                btnClearImpSetting.Enabled = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnClearImpSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearImpSetting.Click
        ' If gf_ClearRestoreSettingInfo returns anything but OK, nothing further happens and no
        ' password form is created.
        If clsData.gf_ClearRestoreSettingInfo = Windows.Forms.DialogResult.OK Then

            Dim frm_M_PasswordVerification As New M_PasswordVerification
            frm_M_PasswordVerification.ShowDialog()

            'Check password verified or not
            If frm_M_PasswordVerification.OkCancelMsg = 1 Then
                Application.UseWaitCursor = True
                Dim th As Thread = Nothing
                ' BackgroundProcessBar runs on its own thread because gf_ClearSetting below blocks
                ' the UI thread. IsBackground stops that thread from keeping the process alive.
                th = New Thread(AddressOf BackgroundProcessBar)
                th.Priority = System.Threading.ThreadPriority.Highest
                th.IsBackground = True
                th.Start()

                ' Both outcomes reset the wait cursor and stop SplashFrom's LoadingCircle1, and
                ' DoEvents lets those changes paint. Only a True result closes the form, so after
                ' a failure the user can change the ticks and retry.
                If pclsClearImportSetting.gf_ClearSetting(dgvCoSelection, dgvCoSelectionB) Then
                    Application.UseWaitCursor = False
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                    Me.Close()
                Else
                    Application.UseWaitCursor = False
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' once its result has been read.
            frm_M_PasswordVerification.Dispose()
        End If
    End Sub
End Class
