' Handles the chart-of-accounts mapping form's events for rebuilding the account detail grids,
' retrieving data and saving a batch of mapping rows. The two hide checkboxes rebuild the level 3
' or level 4 detail grid for the selected row and recompute its total, using the shared mapping,
' trial balance, level 4 and level 3 tables. Retrieve and add both start a background loading
' indicator and reload through objLookUpCommonDetailCommmon. The bIsLoadForm flag is shared state:
' the checkbox handlers and the add button do nothing while it is True, and the add handler holds
' it True while it works.
Partial Public Class Trx_Edit_COAMapping
    Inherits DrateTix.bsForm

    '-----------------------------------------------------------------------
    '                   Class Objects Declaration
    '-----------------------------------------------------------------------
    '-----------------------------------------------------------------------
    '                   Class Variables Declaration
    '-----------------------------------------------------------------------

    Friend WithEvents btnMapAdd As System.Windows.Forms.Button
    '-----------------------------------------------------------------------
    '                   Control Event
    '-----------------------------------------------------------------------

    Private Sub chkL3HideTB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkL3HideTB.CheckedChanged
        ' Skipped while bIsLoadForm is True, so checkbox changes during loading or a save do not
        ' trigger a rebuild.
        If bIsLoadForm = False Then
            ErrorProvider.Clear()
            ' Runs only once a level 3 row has been selected; iL3DGVSelectRowIndex names that row,
            ' so index 2 means row 2's COA_LevelThree_Code cell supplies the account code.
            If blnL3DGVSelectCell = True Then
                With pclsTrxEditCOAMapping
                    ' The grid is reset before the data call fills it; level 3 passes False here
                    ' where the level 4 handler passes True.
                    .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                    Dim dgvCell As DataGridViewCell = dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code")
                    ' The account code comes from the cell's Tag, not its displayed text, and is
                    ' written back after the rebuild so the selected row still carries it.
                    Dim sCode As String = CStr(dgvCell.Tag)
                    .gs_InitializeDGVAccountDetailData(sCode, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB, dtblTB, dtblL4, dtblL3)
                    dgvCell.Tag = sCode
                    ' The total box is recomputed from the rows now in the rebuilt grid.
                    pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as the level 3 handler, applied to the level 4 grid, the selected
    ''' row's COA_Code cell and the level 4 total box.
    ''' </summary>
    Private Sub chkL4HideTB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkL4HideTB.CheckedChanged
        If bIsLoadForm = False Then
            ErrorProvider.Clear()
            If blnL4DGVSelectCell = True Then
                With pclsTrxEditCOAMapping
                    .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                    Dim dgvCell As DataGridViewCell = dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code")
                    Dim sCode As String = CStr(dgvCell.Tag)
                    .gs_InitializeDGVAccountDetailData(sCode, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB, dtblTB, dtblL4, dtblL3)
                    dgvCell.Tag = sCode
                    pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
                End With
            End If
        End If
    End Sub

    Private Sub btnRetrieve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRetrieve.Click
        Try
            With pclsTrxEditCOAMapping
                ' Entity and period are checked before the refresh options; a failure at either
                ' step ends the click with no prompt and no reload.
                If .gf_Validate(ErrorProvider, cboEntity, cboPeriod) = True Then
                    If .gf_ValidateRefresh(ErrorProvider, cboTBType, tabEditCOA, cboMappingSort) = True Then
                        Dim sMsg As String = "Warning: System will retrieve record and discard any unsaved data. Do you want to continue?"
                        ' Answering No leaves the current grids and any unsaved edits untouched.
                        If MessageBox.Show(sMsg, "", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then
                            Me.Cursor = Cursors.WaitCursor
                            Dim SplashThread As Threading.Thread = Nothing
                            ' The indicator runs on its own thread so it can animate while the
                            ' reload runs on this one; as a background thread it does not keep the
                            ' application alive.
                            SplashThread = New Threading.Thread(AddressOf BackgroundProcessBar)
                            SplashThread.Priority = Threading.ThreadPriority.Highest
                            SplashThread.IsBackground = True
                            SplashThread.Start()
                            Call objLookUpCommonDetailCommmon()
                            ' The circle is stopped and the cursor reset only after the reload
                            ' returns; DoEvents then lets pending messages redraw the form.
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Cursor = Cursors.Default
                            Application.DoEvents()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' A failed retrieval leaves the loading flag set, so it is cleared here.
            bIsLoadForm = False
            ' The null check lets this path run even when no indicator form has been set.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Me.Cursor = Cursors.Default
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub btnMapAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMapAdd.Click
        If bIsLoadForm = False Then
            With pclsTrxEditCOAMapping
                ' Batch processing rights are checked first, and the flag is raised only after
                ' that check passes.
                If .gf_ValidateBatchProcessUserSecurities() = True Then
                    ErrorProvider.Clear()
                    ' Raising the flag blocks the checkbox handlers and repeated clicks of this
                    ' button until the Finally block clears it on every path.
                    bIsLoadForm = True
                    Try
                        ' With an empty mapping grid nothing is validated or saved and no
                        ' indicator is started.
                        If dgvMapping.Rows.Count > 0 Then
                            Me.Cursor = Cursors.WaitCursor
                            Dim SplashThread As Threading.Thread = Nothing
                            SplashThread = New Threading.Thread(AddressOf BackgroundProcessBar)
                            SplashThread.Priority = Threading.ThreadPriority.Highest
                            SplashThread.IsBackground = True
                            SplashThread.Start()
                            ' The checks run in order (entity and period, refresh options,
                            ' effective period and year, mapping grid contents), then the save;
                            ' the first False ends the chain without a message from this handler.
                            If .gf_Validate(ErrorProvider, cboEntity, cboPeriod) = True Then
                                If .gf_ValidateRefresh(ErrorProvider, cboTBType, tabEditCOA, cboMappingSort) = True Then
                                    If .gf_ValidateEffectiveCOA(ErrorProvider, cboEffectivePeriod, cboPeriod, cboEntity, txtEffectiveYear) = True Then
                                        With pclsCommonCode
                                            If .gf_Validate(ErrorProvider, sFinCode, dgvMapping, cboEntity, tabEditCOA, "TabCOAMapping", False, True, dtblMapping) = True Then
                                                With pclsTrx_BatchImportMapping
                                                    If .gf_SaveRecord(ErrorProvider, cboEntity, cboPeriod, dtblMapping, btnMapAdd, cboEffectivePeriod, txtEffectiveYear, Me.Name) = True Then
                                                        ' Only after a successful save are the lookups
                                                        ' reloaded and the completion message keyed
                                                        ' "UploadCOAMapComplete" shown.
                                                        Call objLookUpCommonDetailCommmon()
                                                        gclsError.gf_ErrorHandler("UploadCOAMapComplete", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                                    End If
                                                End With
                                            End If
                                        End With
                                    End If
                                End If
                            End If
                            ' Reached whether the chain succeeded or stopped early, so the
                            ' indicator is stopped on every path that throws no exception.
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Cursor = Cursors.Default
                            Application.DoEvents()
                        End If
                    Catch ex As Exception
                        If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
                        Me.Cursor = Cursors.Default
                        gclsError.gf_ErrorHandler(ex)
                    Finally
                        bIsLoadForm = False
                    End Try
                End If
            End With
        End If
    End Sub
End Class
