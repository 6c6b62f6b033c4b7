' Maintains TB code category setups: one header row in M_Compare_TBCodeCat_Main per code, tied to
' the current group and an entity, plus detail rows that map a From/To TB code range to a main
' category and an optional sub category. The public gf_IntializeForm fills the summary grid,
' builds the detail grid and configures the entity lookup. gf_RetrieveRecord loads one setup into
' the controls, and gf_DatagridLookupColumn supplies the lookup list for whichever detail column
' was clicked. gf_Validate checks the header and grid before gf_SaveRecord writes the audit row,
' the header and the replacement details in one transaction. The methods share the shared GroupId
' and strConnection, and they share the detail column names FromTBCode, ToTBCode, CompareMainCat
' and CompareSubCat, with category IDs kept in cell Tags.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Windows.Forms

Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError

''' <summary>
''' Holds no fields of its own; state lives in the controls passed in and in the shared GroupId,
''' strConnection, UserGroupId and transaction helpers.
''' </summary>
Public Class clsMCompareTBCodeCat
    Inherits clsData

    ''' <summary>
    ''' The five parameterless overrides have empty bodies, so each returns its type's default
    ''' (False or Nothing). The working versions are the overloads below that take the form's
    ''' controls.
    ''' </summary>
    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Prepares the whole screen. It rebuilds the empty detail grid, fills the summary grid with
    ''' every setup of the current group joined to its entity description, and configures the entity
    ''' lookup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dstSummary As New DataSet
            Dim sSQL As String

            Call gf_Initializeform(dgvDetail)

            ' The inner join drops any setup whose EntityCode has no matching M_Entity_Main row,
            ' so such setups never appear in the summary; rows come back sorted by Code.
            sSQL = "SELECT Fin_Compare_TBCodeCat_Code, Code, A.Description, B.Description AS Entity " & _
            "FROM M_Compare_TBCodeCat_Main A WITH (NOLOCK) " & _
            "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
            "     A.EntityCode = B.Fin_Entity_Main_Code " & _
            "WHERE A.GroupCode = '" & GroupId & "' ORDER BY Code"

            dstSummary = gf_ExecuteDataset(sSQL)
            With dgvSummary.dgvData
                .DataSource = dstSummary.Tables(0)
                .Refresh()
                ' The key column stays in the bound table but is hidden from the user.
                .Columns("Fin_Compare_TBCodeCat_Code").Visible = False
            End With

            Call gf_IntializeForm(cboEntity)


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Clears rows and columns and recreates the four lookup columns in a fixed order. Other
    ''' methods address cells by the names FromTBCode, ToTBCode, CompareMainCat and CompareSubCat,
    ''' while gf_DatagridLookupColumn addresses them by index 0 to 3, so names and order must stay
    ''' in step.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvDetail
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "TB Code (From)"
                .Columns.Item(0).Name = "FromTBCode"
                ' The column Tag names the key field of the lookup query; AssSourceCode matches
                ' the alias given to AccSource in gf_DatagridLookupColumn.
                .Columns.Item(0).Tag = "AssSourceCode"
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "TB Code (To)"
                .Columns.Item(1).Name = "ToTBCode"
                ' Only the From column starts editable. The other three are read-only and beige
                ' until gf_RetrieveRecord unlocks them cell by cell for loaded rows.
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).Tag = "AssSourceCode"
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(2).HeaderText = "Main Category"
                ' ParameterID is the key field of the M_SystemParameter lookups for both category
                ' columns. The category ID itself is kept in the cell Tag (gf_RetrieveRecord puts
                ' it there), and validation and saving read the Tag rather than the shown
                ' description.
                .Columns.Item(2).Tag = "ParameterID"
                .Columns.Item(2).Name = "CompareMainCat"
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(3).HeaderText = "Sub Category"
                .Columns.Item(3).Tag = "ParameterID"
                .Columns.Item(3).Name = "CompareSubCat"
                .Columns.Item(3).ReadOnly = True
                .Columns.Item(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Item(0).Width = 220
                .Columns.Item(1).Width = 220
                .Columns.Item(2).Width = 220
                .Columns.Item(3).Width = 220

            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Only configures the entity lookup. Entities come from the group's entity history joined to
    ''' M_Entity_Main, and the GROUP BY collapses repeated history rows so each entity is listed
    ''' once. Description is the shown value, while callers read the ID through
    ''' Text("Fin_Entity_Main_Code").
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, ISNULL(B.SubGroup_Code,'') AS SubGroup_Code " & _
                "FROM Trx_Entity_History A WITH (NOLOCK) " & _
                "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Registers the lookup source for the clicked detail column, where intClickColumn is the
    ''' column index as built by gf_Initializeform. The column's Tag is passed as the key field and
    ''' sReference names the referenced field; an index outside 0 to 3 matches no case and nothing
    ''' is registered.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetail As DrateTix.FMerge_DataGridViewEntry, ByRef intClickColumn As Integer, ByRef sEntityCode As String, ByRef sMainCat As String)
        Dim sSQL As String = ""
        Dim sDisplay As String = ""
        Dim sReference As String = ""
        Dim sCustomFilter As String = ""

        Try
            Select Case intClickColumn
                Case 0, 1
                    ' TB codes are the distinct AccSource values already imported for this group
                    ' and the chosen entity, so the From and To lists stay empty until TB data
                    ' exists for that entity.
                    sSQL = "SELECT DISTINCT AccSource AS AssSourceCode, AccSource, Description FROM Trx_Compare_TBImport WITH (NOLOCK)"
                    sCustomFilter = "WHERE GroupCode = '" & GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' ORDER BY AccSource"

                    sReference = "AccSource"
                    dgDetail.AddLookupData(dgDetail.Columns(intClickColumn).Tag, strConnection, sSQL, sCustomFilter, sReference, "", "", "", True)
                Case 2
                    sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                    sCustomFilter = "WHERE ParameterType = 'CompareMainCat' ORDER BY ParameterID"

                    sReference = "Description"
                    dgDetail.AddLookupData(dgDetail.Columns(intClickColumn).Tag, strConnection, sSQL, sCustomFilter, sReference, "", "", "", True)
                Case 3
                    ' The sub-category list depends on the main category passed in sMainCat. When
                    ' it is "20", only IDs 100, 200 and 300 are kept; any other value excludes
                    ' exactly those three. For "20" the final filter reads WHERE ParameterType =
                    ' 'CompareSubCat' AND ParameterID IN (100, 200, 300) ORDER BY ParameterID.
                    If sMainCat = "20" Then
                        sCustomFilter = "AND ParameterID IN (100, 200, 300)"
                    Else
                        sCustomFilter = "AND ParameterID NOT IN (100, 200, 300)"
                    End If

                    sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                    ' The case-specific clause is spliced between the ParameterType test and ORDER
                    ' BY, which is why both variants start with AND.
                    sCustomFilter = "WHERE ParameterType = 'CompareSubCat' " & sCustomFilter & " ORDER BY ParameterID"

                    sReference = "Description"
                    dgDetail.AddLookupData(dgDetail.Columns(intClickColumn).Tag, strConnection, sSQL, sCustomFilter, sReference, "", "", "", True)
            End Select

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks in a fixed order and stops at the first failure, marking only that control. The order
    ''' is: blank code or description, a space anywhere in the code, leading or trailing spaces in
    ''' the description, a missing entity, duplicates in the database, an empty grid, and finally
    ''' per-row grid errors. sFinCode is the key of the setup being edited, or empty for a new one.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef sFinCode As String, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim iRemainCount As Integer
        Dim sCode, sFirstDesc, sLastDesc As String

        Try
            ErrorProvider.Clear()

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidXBRLSetCode"))
                Return False
            ElseIf (txtDescription.Text.Trim = "") Then
                Call ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                Return False
            End If


            sCode = txtCode.Text
            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            ' The blank check above already returned for an all-space description, so this block
            ' always runs and Substring never sees an empty string.
            If (txtDescription.Text.Trim <> "") Then
                ' For example, " Cash" fails on its first character and "Cash " on its last. "Cash
                ' in bank" passes because inner spaces are allowed in descriptions, unlike codes.
                sFirstDesc = txtDescription.Text.Substring(0, 1)
                If sFirstDesc = " " Then
                    Call ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                sLastDesc = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sLastDesc = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If


            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' Each sub-check clears ErrorProvider first. No error is set at this point, because
            ' every earlier check returned on failure.
            If Not gf_Validate(ErrorProvider, 0, txtCode, sFinCode) Then Return False
            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) Then Return False
            If Not gf_Validate(ErrorProvider, cboEntity, sFinCode) Then Return False
            If Not gf_Validate(dgvDetail, ErrorProvider) Then Return False

            ' gs_ValidateDetail fills iRemainCount ByRef with the number of cell errors it marked;
            ' any nonzero count puts the general FixErr message on the grid.
            iRemainCount = 0
            Call gs_ValidateDetail(dgvDetail, iRemainCount)
            If iRemainCount <> 0 Then
                Call ErrorProvider.SetError(dgvDetail, resourcesError.GetString("FixErr"))
                Return False
            End If

            Return True
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Duplicate check against other setups of the same group. iType 0 compares Code and any other
    ''' value compares Description, both using the trimmed text with quotes doubled.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Dim dstValidate As DataSet
        Dim sSQL As String
        Dim sMsg As String
        Dim dtbValidate As DataTable

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            dstValidate = New DataSet

            sMsg = txtValidatedObj.Text.Trim
            sMsg = sMsg.Replace("'", "''")

            sSQL = "SELECT * FROM M_Compare_TBCodeCat_Main WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND "
            If iType = 0 Then
                sSQL = sSQL & "Code = '" & sMsg & "'"
            Else
                sSQL = sSQL & "Description = '" & sMsg & "'"
            End If


            ' With sFinCode set, the setup itself is excluded. For example, editing key 15 with
            ' code ABC clashes only if a row of this group with a key other than 15 already has
            ' Code ABC.
            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_Compare_TBCodeCat_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dstValidate = gf_ExecuteDataset(sSQL)
            With dstValidate
                If .Tables.Count > 0 Then
                    dtbValidate = .Tables(0)
                    If dtbValidate.Rows.Count > 0 Then
                        sMsg = ""
                        If iType = 0 Then
                            sMsg = "RedundantName"
                        Else
                            sMsg = "redundantDescription"
                        End If
                        Call ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(sMsg))
                        Return False
                    End If
                    dtbValidate = Nothing
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function


    ''' <summary>
    ''' Rejects the save when another setup of the group, other than the one being edited, already
    ''' uses this entity. The entity ID is read from the lookup's Fin_Entity_Main_Code field, not
    ''' from its shown description.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Dim dstValidate As DataSet
        Dim sSQL As String
        Dim dtbValidate As DataTable

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            dstValidate = New DataSet
            sSQL = "SELECT * FROM M_Compare_TBCodeCat_Main WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND " & _
            "EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"

            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_Compare_TBCodeCat_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dstValidate = gf_ExecuteDataset(sSQL)
            With dstValidate
                If .Tables.Count > 0 Then
                    dtbValidate = .Tables(0)
                    If dtbValidate.Rows.Count > 0 Then
                        Call ErrorProvider.SetError(cboEntity, resourcesError.GetString("redundantEntity"))
                        Return False
                    End If
                    dtbValidate = Nothing
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Marks cell errors row by row and returns their number through iCount. A row is in use when
    ''' From or To has a value or the main category cell has a Tag. An in-use row needs From and To
    ''' of at most 20 characters and a main category, while its sub category is optional. Unused
    ''' rows get every error text cleared so stale marks disappear.
    ''' </summary>
    Private Sub gs_ValidateDetail(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iCount As Integer)
        Dim iCtr1 As Integer

        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' iCount is reset only when the grid has rows; otherwise it keeps the caller's
                    ' value, which gf_Validate sets to 0 beforehand.
                    iCount = 0
                    For iCtr1 = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(iCtr1).Cells("FromTBCode").Value) <> "" Or IsDBStrNull(.Rows(iCtr1).Cells("ToTBCode").Value) <> "" _
                            Or IsDBStrNull(.Rows(iCtr1).Cells("CompareMainCat").Tag) <> "" Then
                            If IsDBStrNull(.Rows(iCtr1).Cells("FromTBCode").Value) = "" Then
                                .Rows(iCtr1).Cells("FromTBCode").ErrorText = resourcesError.GetString("DefineData")
                                iCount = iCount + 1
                            ElseIf (.Rows(iCtr1).Cells("FromTBCode").Value.ToString.Length > 20) Then
                                .Rows(iCtr1).Cells("FromTBCode").ErrorText = resourcesError.GetString("MaxLength20")
                                iCount = iCount + 1
                            End If

                            If IsDBStrNull(.Rows(iCtr1).Cells("ToTBCode").Value) = "" Then
                                .Rows(iCtr1).Cells("ToTBCode").ErrorText = resourcesError.GetString("DefineData")
                                iCount = iCount + 1
                            ElseIf (.Rows(iCtr1).Cells("ToTBCode").Value.ToString.Length > 20) Then
                                .Rows(iCtr1).Cells("ToTBCode").ErrorText = resourcesError.GetString("MaxLength20")
                                iCount = iCount + 1
                            End If

                            If IsDBStrNull(.Rows(iCtr1).Cells("CompareMainCat").Tag) = "" Then
                                .Rows(iCtr1).Cells("CompareMainCat").ErrorText = resourcesError.GetString("DefineData")
                                iCount = iCount + 1
                            End If

                            .Rows(iCtr1).Cells("CompareSubCat").ErrorText = ""
                        Else
                            .Rows(iCtr1).Cells("FromTBCode").ErrorText = ""
                            .Rows(iCtr1).Cells("ToTBCode").ErrorText = ""
                            .Rows(iCtr1).Cells("CompareMainCat").ErrorText = ""
                            .Rows(iCtr1).Cells("CompareSubCat").ErrorText = ""
                        End If
                    Next

                    ' The range check runs only when every in-use row passed the first loop, so
                    ' range errors never mix with missing-value errors. For example, From 5000
                    ' with To 4000 puts ErrRange on the To cell, while From 4000 with To 5000
                    ' clears it.
                    If iCount = 0 Then
                        For iCtr1 = 0 To .Rows.Count - 1
                            If IsDBStrNull(.Rows(iCtr1).Cells("FromTBCode").Value) <> "" And IsDBStrNull(.Rows(iCtr1).Cells("ToTBCode").Value) <> "" Then
                                If .Rows(iCtr1).Cells("FromTBCode").Value > .Rows(iCtr1).Cells("ToTBCode").Value Then
                                    .Rows(iCtr1).Cells("ToTBCode").ErrorText = resourcesError.GetString("ErrRange")
                                    iCount = iCount + 1
                                Else
                                    .Rows(iCtr1).Cells("ToTBCode").ErrorText = ""
                                End If
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Fails with NoData when no grid row is in use, so a setup cannot be saved without at least
    ''' one detail line.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider) As Boolean
        Dim iRowCount As Integer

        Try
            gf_Validate = True
            iRowCount = gf_Validate_DGV_GotDataCount(dgvDetail)
            If iRowCount = 0 Then
                Call ErrorProvider.SetError(dgvDetail, resourcesError.GetString("NoData"))
                Return False
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts in-use rows with the same test gs_ValidateDetail applies: a From or To value, or a
    ''' main category Tag. On error it returns 0, which the caller treats as an empty grid.
    ''' </summary>
    Private Function gf_Validate_DGV_GotDataCount(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Integer
        Dim iCount As Integer
        Dim iCtr As Integer
        Dim item As DataGridViewRow

        Try
            iCount = 0
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iCtr = 0 To .Rows.Count - 1
                        item = .Rows(iCtr)
                        If IsDBStrNull(item.Cells("FromTBCode").Value) <> "" Or IsDBStrNull(item.Cells("ToTBCode").Value) <> "" Or _
                            IsDBStrNull(item.Cells("CompareMainCat").Tag) <> "" Then
                            iCount = iCount + 1
                        End If
                    Next
                End If
            End With

            Return iCount
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Saves header and details in one transaction. A new setup (empty sFinCode) goes through the
    ''' insert procedure. For an existing one, its detail rows are deleted, the update procedure
    ''' runs, and the details are reinserted from the grid. The audit row is written before the
    ''' procedure calls and records the code, the action and, on edit, a note when the code changed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        Dim pParam_MainPrimaryKey As SqlParameter
        Dim pParam_GroupCode As SqlParameter
        Dim pParam_Code As SqlParameter
        Dim pParam_Description As SqlParameter
        Dim pParam_EntityCode As SqlParameter
        Dim pParam_ReturnCode As SqlParameter
        Dim sSQL, sExistingCode, sMsg, sAction As String

        Try
            sAction = ""
            sMsg = ""
            sExistingCode = ""

            ' Code is declared up to 20 and Description up to 100 characters. The Int parameters
            ' are given string values such as sFinCode, which are converted when the command
            ' executes.
            pParam_MainPrimaryKey = New SqlParameter("@Fin_Compare_TBCodeCat_Code", SqlDbType.Int)
            pParam_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pParam_Code = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            pParam_Description = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            pParam_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            pParam_ReturnCode = New SqlParameter("@Fin_Compare_TBCodeCat_ReturnCode", SqlDbType.Int)

            Call gf_BeginTrans()

            If sFinCode = "" Then
                sSQL = "Finproc_M_Compare_TBCodeCat_MainInsert"
                ' On insert the return-code parameter is an output, and its Value after the call
                ' is what pf_SaveDetail receives as the header key for the detail rows.
                With pParam_ReturnCode
                    .Direction = ParameterDirection.Output
                    .Value = ""
                End With
                pParam_MainPrimaryKey.Value = 0
                sAction = "Insert"
            Else
                ' The stored code is read before anything changes so the audit note can compare it
                ' with the new text. For example, changing A1 to A2 records Code has been change
                ' from "A1" to "A2".
                sExistingCode = gf_RetrieveExistingCode(sFinCode)
                If sExistingCode <> txtCode.Text Then
                    sMsg = "Code has been change from """ & sExistingCode & """ to """ & txtCode.Text & """"
                End If

                sSQL = "Finproc_M_Compare_TBCodeCat_MainUpdate"
                pParam_MainPrimaryKey.Value = sFinCode
                ' For an update, the existing key doubles as the return code, so pf_SaveDetail
                ' gets the right key either way.
                pParam_ReturnCode.Value = sFinCode

                ' bAll False makes gf_DeleteRecord remove only the detail rows inside this
                ' transaction, with no transaction of its own, no audit row and no header delete.
                ' The grid rows are then inserted afresh, so details are replaced, not merged.
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    Call gf_RollBackTrans()
                    Exit Function
                End If
                sAction = "Update"
            End If

            pParam_GroupCode.Value = GroupId
            pParam_Code.Value = txtCode.Text
            pParam_Description.Value = txtDescription.Text
            pParam_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")


            If Not gf_AuditTrialInsert(sFormName, "", "", "", pParam_Code.Value, _
                                   "", "", "", "", "", "", "", "", sMsg, sAction, True, "") Then
                Return False
            End If

            ' The IIf yields pParam_ReturnCode only for inserts; for updates the last argument is
            ' Nothing, so the update procedure gets no return-code parameter.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, pParam_MainPrimaryKey, pParam_GroupCode, _
                                           pParam_Code, pParam_Description, pParam_EntityCode, IIf(sFinCode = "", pParam_ReturnCode, Nothing))

            ' pf_SaveDetail returns False on any failure, and the whole transaction, header change
            ' included, is then rolled back.
            If Not pf_SaveDetail(pParam_ReturnCode.Value, dgvDetail) Then
                Call gf_RollBackTrans()
                Return False
            End If

            Call gf_CommitTrans()
            Return True
        Catch ex As Exception
            Call gf_RollBackTrans()
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row per grid row that has From, To and a main category Tag; partly filled
    ''' rows are skipped. The same parameter objects are reused for every row, with new values each
    ''' time.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim iCount As Integer
        Dim sSQL As String
        Dim pParam_MainPrimaryKey, pParam_CompareMainCat, pParam_CompareSubCat As SqlParameter
        Dim pParam_FromTBCode, pParam_ToTBCode As SqlParameter

        Try
            pf_SaveDetail = True
            sSQL = "Finproc_M_Compare_TBCodeCat_DetailInsert"

            pParam_MainPrimaryKey = New SqlParameter("@Fin_Compare_TBCodeCat_Code", SqlDbType.Int)
            pParam_FromTBCode = New SqlParameter("@FromTBCode", SqlDbType.NVarChar, 100)
            pParam_ToTBCode = New SqlParameter("@ToTBCode", SqlDbType.NVarChar, 100)
            pParam_CompareMainCat = New SqlParameter("@CompareMainCat", SqlDbType.Int)
            pParam_CompareSubCat = New SqlParameter("@CompareSubCat", SqlDbType.Int)

            With dgvDetail
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(iCount).Cells("FromTBCode").Value) <> "" And IsDBStrNull(.Rows(iCount).Cells("ToTBCode").Value) <> "" And _
                            IsDBStrNull(.Rows(iCount).Cells("CompareMainCat").Tag) <> "" Then
                            pParam_MainPrimaryKey.Value = sFinCode
                            pParam_FromTBCode.Value = .Rows(iCount).Cells("FromTBCode").Value
                            pParam_ToTBCode.Value = .Rows(iCount).Cells("ToTBCode").Value
                            pParam_CompareMainCat.Value = .Rows(iCount).Cells("CompareMainCat").Tag
                            ' A blank shown sub category writes 0; otherwise the ID in the cell
                            ' Tag is written. That 0 matches the blank row unioned in by
                            ' gf_RetrieveRecord's query, so such details still load, with an empty
                            ' sub category.
                            If IsDBStrNull(.Rows(iCount).Cells("CompareSubCat").Value) = "" Then
                                pParam_CompareSubCat.Value = "0"
                            Else
                                pParam_CompareSubCat.Value = .Rows(iCount).Cells("CompareSubCat").Tag
                            End If

                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, pParam_MainPrimaryKey, _
                                                           pParam_FromTBCode, pParam_ToTBCode, pParam_CompareMainCat, pParam_CompareSubCat)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the Code for the given key within the current group, or an empty string when no row
    ''' matches or the query fails.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim dstRecord As DataSet
        Dim sSQL As String

        Try
            gf_RetrieveExistingCode = ""
            dstRecord = New DataSet
            sSQL = "SELECT Code FROM M_Compare_TBCodeCat_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Compare_TBCodeCat_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dstRecord = gf_ExecuteDataset(sSQL)
            With dstRecord
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' With bAll True this is a full delete in its own transaction: details first, then the audit
    ''' row, then the header. With bAll False it only deletes the details and relies on the caller's
    ''' transaction, as gf_SaveRecord does. An empty sFinCode exits at once and returns False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim pParam_MainPrimaryKey As SqlParameter
        Dim sSQL As String
        Dim sExistingCode As String

        Try
            sExistingCode = ""
            If sFinCode = "" Then Exit Function

            If bAll Then Call gf_BeginTrans()

            pParam_MainPrimaryKey = New SqlParameter("@Fin_Compare_TBCodeCat_Code", SqlDbType.Int)
            pParam_MainPrimaryKey.Value = sFinCode

            sSQL = "Finproc_M_Compare_TBCodeCat_DetailDelete"
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, pParam_MainPrimaryKey)

            If bAll Then
                ' The code is fetched before the header delete; afterwards gf_RetrieveExistingCode
                ' would find no row, and the audit would record an empty code.
                sExistingCode = gf_RetrieveExistingCode(sFinCode)
                If Not gf_AuditTrialInsert(sFormName, "", "", "", sExistingCode, _
                                       "", "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    Return False
                End If

                sSQL = "Finproc_M_Compare_TBCodeCat_MainDelete"
                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, pParam_MainPrimaryKey)
            End If

            If bAll Then Call gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Rolls back only when this call began the transaction. With bAll False the failure
            ' still returns False, and gf_SaveRecord then rolls back its own transaction.
            If bAll Then Call gf_RollBackTrans()
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads one setup into the controls: header fields first, then the grid is rebuilt and filled
    ''' with its details. The entity lookup is configured before ReturnID selects the stored
    ''' EntityCode by its Fin_Entity_Main_Code field. The header query filters by key alone, not by
    ''' GroupId.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim dstRetrieve As DataSet
        Dim sSQL As String
        Dim drwDetail As DataGridViewRow
        Dim i As Integer

        Try
            dstRetrieve = New DataSet
            sSQL = "SELECT * FROM M_Compare_TBCodeCat_Main WITH (NOLOCK) WHERE Fin_Compare_TBCodeCat_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dstRetrieve = gf_ExecuteDataset(sSQL)

            With dstRetrieve
                If .Tables.Count > 0 Then
                    Call gf_IntializeForm(cboEntity)

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = IsDBStrNull(.Item("Code"))
                                txtDescription.Text = IsDBStrNull(.Item("Description"))
                                cboEntity.ReturnID(Trim(IsDBStrNull(.Item("EntityCode"))), "Fin_Entity_Main_Code")
                            End With
                        End If
                    End With
                End If
            End With

            dgvDetail.Enabled = True
            Call gf_Initializeform(dgvDetail)
            ' Both joins are inner joins. A detail row shows only if its main category is a
            ' CompareMainCat parameter and its sub category ID is either a CompareSubCat parameter
            ' or 0. The 0 case comes from the UNION ALL row, which has a blank description, so a
            ' detail saved with CompareSubCat 0 shows an empty sub-category cell.
            sSQL = "SELECT FromTBCode, ToTBCode, CompareMainCat, B.Description AS CompareMainCatDesc, " & _
             "C.CompareSubCat,        C.Description AS CompareSubCatDesc " & _
             "FROM M_Compare_TBCodeCat_Detail A WITH (NOLOCK) " & _
             "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
             "     A.CompareMainCat = B.ParameterID " & _
             "     INNER JOIN " & _
             "     (SELECT ParameterID, ParameterID AS CompareSubCat, Description FROM M_SystemParameter WITH (NOLOCK) " & _
             "      WHERE ParameterType = 'CompareSubCat' " & _
             "      UNION ALL " & _
             "      SELECT 0 AS ParameterID, '' AS CompareSubCat, '' AS Description) C ON A.CompareSubCat = C.ParameterID WHERE " & _
             "Fin_Compare_TBCodeCat_Code = '" & Replace(sFinCode, "'", "''") & "' AND B.ParameterType = 'CompareMainCat'"
            dstRetrieve.Dispose()
            dstRetrieve = gf_NewExecuteDataset(sSQL)
            With dstRetrieve
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call and then filled by index. The grid
                            ' was just cleared by gf_Initializeform, so table row i maps to grid
                            ' row i.
                            dgvDetail.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                drwDetail = dgvDetail.Rows(i)
                                With .Rows(i)
                                    ' Cells keep the shown text in Value and the key in Tag. For
                                    ' TB codes both hold the code itself; the category cells show
                                    ' the description and keep the ID in Tag.
                                    drwDetail.Cells("FromTBCode").Value = .Item("FromTBCode")
                                    drwDetail.Cells("FromTBCode").Tag = .Item("FromTBCode")
                                    drwDetail.Cells("ToTBCode").Value = .Item("ToTBCode")
                                    drwDetail.Cells("ToTBCode").Tag = .Item("ToTBCode")
                                    ' Loaded cells are unlocked and turned white, overriding their
                                    ' columns' read-only beige defaults so existing lines can be
                                    ' edited.
                                    drwDetail.Cells("ToTBCode").Style.BackColor = Color.White
                                    drwDetail.Cells("ToTBCode").ReadOnly = False
                                    drwDetail.Cells("CompareMainCat").Value = .Item("CompareMainCatDesc")
                                    drwDetail.Cells("CompareMainCat").Tag = .Item("CompareMainCat")
                                    drwDetail.Cells("CompareMainCat").Style.BackColor = Color.White
                                    drwDetail.Cells("CompareMainCat").ReadOnly = False
                                    drwDetail.Cells("CompareSubCat").Value = .Item("CompareSubCatDesc")
                                    drwDetail.Cells("CompareSubCat").Tag = .Item("CompareSubCat")
                                    drwDetail.Cells("CompareSubCat").Style.BackColor = Color.White
                                    drwDetail.Cells("CompareSubCat").ReadOnly = False
                                End With
                            Next

                            dgvDetail.ClearSelection()
                        End If
                    End With
                End If
            End With

            Return True
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True asks whether the user's group may save on the CompareModuleSetup form; False
    ''' asks whether it may delete. An error goes to the handler with False as its second argument,
    ''' and the result is False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("CompareModuleSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("CompareModuleSetup", UserGroupId)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
