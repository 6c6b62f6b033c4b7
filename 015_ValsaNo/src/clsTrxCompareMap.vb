' Builds mappings from trial-balance codes to chart-of-accounts entries, held in a caller-owned
' DataTable and mirrored in a grid. gf_IntializeForm fills the code combo box with the
' trial-balance codes that dtblMapping does not yet hold. gf_Validate checks the typed code and
' chosen description against dtblMapping. gf_SaveRecord looks up the chosen COA through the
' instance's clsTrxCompareTool and appends one row to both dtblMapping and dgvMapping; it does no
' checks of its own, so the duplicate rules hold only if gf_Validate passes first.
' gf_ValidateUserSecurities gates save or delete on the CompareModuleTranx rights of UserGroupId.
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness

Public Class clsTrxCompareMap
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Created once per instance in the constructor and used only by gf_SaveRecord to fetch the COA
    ''' record for the chosen lookup entry.
    ''' </summary>
    Private pclsTrxCompareTool As clsTrxCompareTool

    Public Sub New()
        pclsTrxCompareTool = New clsTrxCompareTool
    End Sub

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Lists trial-balance codes not yet mapped, sorted by AccSource, below a leading placeholder
    ''' row. Example: dtblTB holds C, A, B and dtblMapping holds B, so the combo shows the
    ''' placeholder, then A, then C. Two unmapped dtblTB rows with the same AccSource both appear.
    ''' An exception is passed to gclsError, and the combo keeps its old source if the failure comes
    ''' before binding.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dtblTB As DataTable, _
                                     ByRef dtblMapping As DataTable, _
                                     ByRef cboTBCode As ComboBox) As Boolean

        Try


            Dim dtblDisplay As New DataTable
            Dim dtblSrcDisplay As New DataTable

            dtblSrcDisplay = dtblTB.Clone
            Dim dvFilter As New DataView(dtblTB)
            dvFilter.Sort = "AccSource"
            ' ToTable on the sorted view copies the rows in AccSource order, so the combo lists
            ' codes sorted whatever the row order of dtblTB.
            dtblSrcDisplay = dvFilter.ToTable("")

            With dtblDisplay
                .Columns.Add("AccSource", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            ' The placeholder is added before any code so it stays at index 0, above every real
            ' entry.
            dtblDisplay.Rows.Add()
            dtblDisplay.Rows(0).Item("AccSource") = ""
            dtblDisplay.Rows(0).Item("Description") = "---Please select one---"

            With dtblSrcDisplay
                If .Rows.Count > 0 Then
                    For intRow As Integer = 0 To .Rows.Count - 1
                        Dim strCode As String = CStr(.Rows(intRow).Item("AccSource"))
                        ' Single quotes are doubled because the code is spliced into a Select
                        ' filter literal; O'Hara becomes 'O''Hara', which matches the stored value
                        ' instead of ending the string early.
                        strCode = strCode.Replace("'", "''")
                        Dim drCheck() As DataRow

                        ' --- Only add if it is not already in another map ---
                        drCheck = dtblMapping.Select("AccSource = '" & strCode & "'")

                        If drCheck.Length = 0 Then
                            Dim dr As DataRow
                            dr = dtblDisplay.NewRow
                            dr.Item("AccSource") = .Rows(intRow).Item("AccSource")
                            dr.Item("Description") = .Rows(intRow).Item("Description")
                            dtblDisplay.Rows.Add(dr)
                        End If
                    Next
                End If
            End With

            ' --- Display ---
            cboTBCode.DisplayMember = "Description"
            cboTBCode.ValueMember = "AccSource"
            ' DataSource is set after DisplayMember and ValueMember, so the combo binds with
            ' Description shown and AccSource as the selected value.
            cboTBCode.DataSource = dtblDisplay

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure: blank code, blank combo text, a
    ''' space in the code, then the code against dtblMapping. The space test uses the untrimmed
    ''' text, so "AB " passes the blank test and fails CodeWithSpace.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As FMerge_TextBox, ByRef cboTBCode As ComboBox, _
                                ByRef dtblMapping As DataTable) As Boolean

        Try

            ErrorProvider.Clear()

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            If cboTBCode.Text.Trim = "" Then
                ' --- Display error message if description is empty ---
                ErrorProvider.SetError(cboTBCode, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            Else
                If txtCode.Text.Contains(" ") Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Together with the next block, any existing row with this AccSource fails: a
                ' different Description gives NewCodeRedun, the same one gives DupRecordDetect on
                ' both controls. Example: with (X1, Cash) mapped, X1 with Bank fails here and X1
                ' with Cash fails below.
                If dtblMapping.Rows.Count > 0 Then
                    Dim strNewCode As String = Trim(txtCode.Text)
                    strNewCode = strNewCode.Replace("'", "''")
                    Dim strNewDes As String = Trim(cboTBCode.Text)
                    strNewDes = strNewDes.Replace("'", "''")
                    Dim drs() As DataRow = dtblMapping.Select("AccSource = '" & strNewCode & "' AND Description <> '" & strNewDes & "'")
                    If drs.Length > 0 Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("NewCodeRedun"))
                        gf_Validate = False
                        Exit Function
                    End If

                End If

                If dtblMapping.Rows.Count > 0 Then
                    Dim strNewCode As String = Trim(txtCode.Text)
                    strNewCode = strNewCode.Replace("'", "''")
                    Dim strNewDes As String = Trim(cboTBCode.Text)
                    strNewDes = strNewDes.Replace("'", "''")
                    Dim drs() As DataRow = dtblMapping.Select("AccSource = '" & strNewCode & "' AND Description = '" & strNewDes & "'")
                    If drs.Length > 0 Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("DupRecordDetect"))
                        ErrorProvider.SetError(cboTBCode, clsError.resourcesError.GetString("DupRecordDetect"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                ' Reached only when every check passed; an exception instead goes to gclsError and
                ' returns False.
                gf_Validate = True
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one mapping row without validating it. Returns True unless an exception is thrown,
    ''' in which case gclsError reports it and False is returned.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dtblMapping As DataTable, _
                                  ByRef txtCode As FMerge_TextBox, ByRef cboTBCode As ComboBox, _
                                  ByRef cboLevel4 As FMerge_LookUp, _
                        ByRef dgvMapping As FMerge_DataGridViewEntry) As Boolean
        Try

            gf_SaveRecord = True

            Dim idx As Integer

            ' Starting from an empty DataSet means a blank lookup leaves zero tables, so every COA
            ' string stays empty and the row is saved unmapped.
            Dim dsCOA As New DataSet
            Dim strFinCOACode As String = ""
            Dim strCOACode As String = ""
            Dim strCOADescription As String = ""
            Dim strLevelThree As String = ""
            Dim strLevelTwo As String = ""

            ' --- Get values of Fin_COA_Code, LevelThree & LevelTwo ---
            If cboLevel4.Text <> "" Then
                dsCOA = pclsTrxCompareTool.gf_RetrieveCOARecord(cboLevel4.Text("Fin_COA_Code"))
            End If

            If dsCOA.Tables.Count > 0 Then
                With dsCOA.Tables(0)
                    If .Rows.Count > 0 Then
                        ' Only the first returned row is used. Each value is assigned to a String,
                        ' so a DBNull in any of these columns fails the conversion and sends
                        ' control to the Catch before any row is added.
                        strFinCOACode = .Rows(0).Item("Fin_COA_Code")
                        strCOACode = .Rows(0).Item("COA_Code")
                        strCOADescription = .Rows(0).Item("Description")
                        strLevelThree = .Rows(0).Item("Fin_COA_LevelThree_Code")
                        strLevelTwo = .Rows(0).Item("Fin_COA_LevelTwo_Code")
                    End If
                End With
            End If


            With dtblMapping
                Dim drNewRow As DataRow
                drNewRow = .NewRow

                drNewRow.Item("AccSource") = Trim(txtCode.Text)
                drNewRow.Item("Description") = Trim(cboTBCode.Text)
                drNewRow.Item("Fin_COA_Code") = strFinCOACode
                drNewRow.Item("Fin_COA_LevelThree_Code") = strLevelThree
                drNewRow.Item("Fin_COA_LevelTwo_Code") = strLevelTwo
                drNewRow.Item("COA_Code") = strCOACode
                drNewRow.Item("Level4") = strCOADescription
                ' iMapped is "1" when a COA code was found and "2" otherwise; a blank lookup
                ' always gives "2".
                If strFinCOACode <> "" Then
                    drNewRow.Item("iMapped") = "1"
                Else
                    drNewRow.Item("iMapped") = "2"
                End If
                ' A new mapping starts with a zero trial-balance amount, matching the zero put in
                ' the grid's Amount cell below.
                drNewRow.Item("TBAmt") = 0
                .Rows.Add(drNewRow)
            End With

            ' --- Update grid well ---
            With dgvMapping
                ' The grid row is filled cell by cell by column name, so dgvMapping must have
                ' Code, Description, COA_Code, Level4, Amount and both level columns. Fin_COA_Code
                ' goes in the Tag of both the COA_Code and Level4 cells, keeping the key beside
                ' the shown code and description.
                .Rows.Add()

                idx = .Rows.Count - 1
                .Rows(idx).Cells("Code").Value = Trim(txtCode.Text)
                .Rows(idx).Cells("Description").Value = Trim(cboTBCode.Text)
                .Rows(idx).Cells("COA_Code").Value = strCOACode
                .Rows(idx).Cells("COA_Code").Tag = strFinCOACode
                .Rows(idx).Cells("Level4").Value = strCOADescription
                .Rows(idx).Cells("Level4").Tag = strFinCOACode
                .Rows(idx).Cells("Amount").Value = 0
                .Rows(idx).Cells("Fin_COA_LevelThree_Code").Value = strLevelThree
                .Rows(idx).Cells("Fin_COA_LevelTwo_Code").Value = strLevelTwo
            End With
        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Function

    ''' <summary>
    ''' blnIsSave picks the right being checked: True asks gf_ValidateAllowSaveForm, False asks
    ''' gf_ValidateAllowDeleteForm, both for CompareModuleTranx and the current UserGroupId. An
    ''' exception returns False, denying the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try

            ' --- Assume true ---
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                Return gf_ValidateAllowSaveForm("CompareModuleTranx", UserGroupId)
            Else
                Return gf_ValidateAllowDeleteForm("CompareModuleTranx", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function
End Class
