' Lists chart-of-accounts entries returned by a segment-category error-tracking stored procedure,
' with an Update button on each row. Setting up the level-one lookup is handed to a shared
' level-four COA object, which also supplies the company code for the query. gf_Validate requires
' a level-one selection unless the all-checkbox is checked. Retrieval rebuilds the five-column
' grid and fills its cells by fixed index, so the grid layout and the fill loop must stay in step.
' A separate check asks whether the user's group may run the process.
Imports FMergeBusiness.clsLogin
Imports FMergeBusiness.clsGlobalHandling
Imports FMergeBusiness.clsGlobalHandling.clsModule
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports DrateTix

Public Class clsTrxCOASegmentCategoryErrorTrack
    Dim pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour()

    Public Function gf_IntializeForm(ByRef cboLevelOne As DrateTix.FMerge_LookUp) As Boolean
        Try

            ' The level-one lookup is filled entirely by the level-four object; any exception is
            ' caught and ignored here.
            pclsCOA_LevelFour.gf_IntializeForm(cboLevelOne)

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Clears rows before columns, then inserts four read-only text columns and the button column
    ''' at indexes 0 to 4. gf_RetrieveRecord writes cells by these same indexes, so any reordering
    ''' here must be matched there.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef dgDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim objUpdateButton As New DataGridViewButtonColumn() 'Add Update Button At Grid

            With objUpdateButton
                .HeaderText = "Update"
                .Text = "Update"
                .UseColumnTextForButtonValue = True
                ' An empty DataPropertyName leaves the button unbound, and
                ' UseColumnTextForButtonValue makes every cell show "Update".
                .DataPropertyName = ""
            End With

            With dgDetail
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns.Item(0).Name = "COA_Code"
                .Columns.Item(0).Tag = "Fin_COA_Code"
                .Columns.Item(0).HeaderText = "Code"
                ' Widths scale with the header length. For example, "Code" is 4 characters, so 4 ×
                ' 12 gives 48, and "Description" gives 11 × 50 = 550.
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 12
                .Columns.Item(0).ReadOnly = True

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns.Item(1).Name = "Description"
                ' Columns 0 and 1 share the Fin_COA_Code tag, and columns 2 and 3 share
                ' COA_Level_Code, matching the cell tags set during retrieval.
                .Columns.Item(1).Tag = "Fin_COA_Code"
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 50
                .Columns.Item(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns.Item(2).Name = "COA_Level_Code"
                .Columns.Item(2).Tag = "COA_Level_Code"
                .Columns.Item(2).HeaderText = "Level 1 Code"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 12
                .Columns.Item(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns.Item(3).Name = "Level1"
                .Columns.Item(3).Tag = "COA_Level_Code"
                .Columns.Item(3).HeaderText = "Level 1 Description"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 13
                .Columns.Item(3).ReadOnly = True

                .Columns.Insert(4, objUpdateButton) 'Add Update Button At Grid
                ' The header "Update" gives 6 × 10 = 60. ReadOnly is False so the button stays
                ' clickable.
                .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 10
                .Columns.Item(4).ReadOnly = False


            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboLevelOne As DrateTix.FMerge_LookUp, ByRef chkAll As System.Windows.Forms.CheckBox) As Boolean
        Try
            gf_Validate = True
            ' Clearing first removes error marks left by an earlier attempt.
            ErrorProvider.Clear()

            ' An empty lookup is accepted only when the all-checkbox is checked; otherwise the
            ' error is attached to the lookup and False is returned.
            If chkAll.Checked = False Then
                If cboLevelOne.Text = "" Then
                    ErrorProvider.SetError(cboLevelOne, resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    Public Function gf_RetrieveRecord(ByRef cboLevelOne As DrateTix.FMerge_LookUp, ByRef chkAll As System.Windows.Forms.CheckBox, ByRef dgDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_RetrieveRecord = True
            Dim ds As DataSet
            Dim prmCOA_LevelOneCode As SqlClient.SqlParameter
            Dim prmGroupCode As SqlClient.SqlParameter
            Dim strStoredProcedure As String
            Dim dgRow As DataGridViewRow
            Dim intRecCount As Integer

            strStoredProcedure = "Finproc_Trx_COA_SegmentCategory_ErrorTracking"
            ds = New DataSet()

            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCOA_LevelOneCode = New SqlClient.SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.NVarChar, 100)
            ' The group code comes from the level-four object rather than from any control on the
            ' form.
            prmGroupCode.Value = pclsCOA_LevelFour.pCompanyCode


            ' The "ALL" sentinel replaces a specific level-one code when the checkbox is ticked;
            ' otherwise the Fin_COA_LevelOne_Code column of the selected lookup row is sent.
            If chkAll.Checked = True Then
                prmCOA_LevelOneCode.Value = "ALL"
            Else
                prmCOA_LevelOneCode.Value = cboLevelOne.Text("Fin_COA_LevelOne_Code")
            End If


            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                    strStoredProcedure, _
                                                                     New SqlClient.SqlParameter() _
                                                                         {prmGroupCode, prmCOA_LevelOneCode})

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' The grid is rebuilt only when rows come back. On an empty result an
                        ' information message is shown and the current grid contents stay as they
                        ' are.
                        If .Rows.Count > 0 Then
                            gf_IntializeForm(dgDetails)
                            ' Adds all blank rows at once so that grid row i can be filled from
                            ' table row i.
                            dgDetails.Rows.Add(.Rows.Count)
                            For intRecCount = 0 To .Rows.Count - 1
                                dgRow = dgDetails.Rows(intRecCount)
                                With .Rows(intRecCount)
                                    dgRow.Cells(0).Value = .Item("COA_Code")
                                    ' The Description column shows the Level4 value, while both
                                    ' cell tags carry Fin_COA_Code as the row's key.
                                    dgRow.Cells(1).Value = .Item("Level4")
                                    dgRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    dgRow.Cells(2).Value = .Item("COA_Level_Code")
                                    dgRow.Cells(3).Value = .Item("Level1")
                                    dgRow.Cells(2).Tag = .Item("COA_Level_Code")
                                    dgRow.Cells(3).Tag = .Item("COA_Level_Code")
                                End With
                            Next
                        Else
                            gclsError.gf_ErrorHandler(resourcesError.GetString("NoCOASegmentCategoryError"), MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            ' This call overwrites the preceding True. It checks whether UserGroupId may run
            ' "COAMappingRpt", and an exception yields False, with False also passed to the error
            ' handler.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("COAMappingRpt", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
