' Maintains intercompany offset exclusion setups for the current group: a main row with a code and
' description, and detail rows that each pair two entities with either one level-four account or
' an exclude-all flag. An entity is either a company from M_Entity_Main or a reference entity from
' M_EntityReference, and the grids carry it in cell Tags as "code|No" or "code|Yes". The form
' fills its grids through gf_IntializeForm, fills lookup cells through
' gf_COA_ExcludeDatagridLookupColumn and gf_GetChartOfAccDesc, and expands ticked entities into
' pairs with gf_GenerateEntityExclusion. It then calls gf_Validate and finally gf_SaveRecord,
' which writes the audit trail, the main row and the detail rows in one transaction. The
' "code|No/Yes" key format is built by the lookup query and the detail retrieval query and is
' split again when saving, so those three places must change together.
Imports FMergeBusiness
Imports RalviRel
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
''' <summary>
''' Inherits clsData, so the parameterless members below are overrides of that base class; the
''' working logic is in the Overloads versions, which take the form's controls as arguments.
''' </summary>
Public Class clsMIntercoOffSetExcludeSetup
    Inherits clsData

    ''' <summary>
    ''' Account lookup helper used only by gf_GetChartOfAccDesc. It resolves a Fin_COA_Code into the
    ''' COA_Code and Description shown in the sibling account column.
    ''' </summary>
    Private pclsCOA_LevelFour As New clsCOA_LevelFour

    ''' <summary>
    ''' This parameterless override has no body, so it returns the type's default (False); deletion
    ''' goes through the three-argument overload.
    ''' </summary>
    Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Has no body, so it returns False; the form is initialised through the overloads that receive
    ''' the grids.
    ''' </summary>
    Overrides Function gf_IntializeForm() As Boolean


    End Function

    ''' <summary>
    ''' Has no body, so it returns Nothing; records are read through the two-argument overload.
    ''' </summary>
    Overrides Function gf_RetrieveRecord() As DataSet


    End Function

    ''' <summary>
    ''' Has no body, so it returns False; saving goes through the overload that receives the code,
    ''' the text boxes and the exclusion grid.
    ''' </summary>
    Overrides Function gf_SaveRecord() As Boolean


    End Function
    ''' <summary>
    ''' Has no body, so it returns False; validation goes through the overload that receives the
    ''' error provider and the controls.
    ''' </summary>
    Overrides Function gf_Validate() As Boolean

    End Function
    'Purpose: Show data in data gridview control.
    '         This function also refresh data grid.
    'Input:   Form control ; Frmdbo_frmFin_InterCoOffset_Exclude
    'Output:  True or False
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsInterCo As DataSet
            Dim strSQL As String

            ' The two-grid overload runs first, so every refresh of the summary also rebuilds the
            ' exclusion grid's columns and reloads the selectable entity list.
            gf_IntializeForm(dgCOAExclude, dgEntityExclude)

            dsInterCo = New DataSet
            ' Only rows of the current GroupId are listed, sorted by Code. The key column is still
            ' fetched so the form can read a row's Fin_Interco_OffSetExclude_Code even though it
            ' is hidden below.
            strSQL = "SELECT Fin_Interco_OffSetExclude_Code, Code, Description " & _
                     "FROM M_Interco_OffsetExclude_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "' ORDER BY Code"

            dsInterCo = clsConnection.gf_ExecuteDataset(strSQL)
            With dgvSummary.dgvData
                .DataSource = dsInterCo.Tables(0)
                .Refresh()
                ' The column must be hidden by its exact name, so renaming it in the query would
                ' make this line throw and fall into the error handler.
                .Columns("Fin_Interco_OffSetExclude_Code").Visible = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function
    Public Overloads Function gf_IntializeForm(ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim clmDGChk As DataGridViewCheckBoxColumn
            Dim strSQL As String
            Dim dsEntity As DataSet

            dsEntity = New DataSet

            'Chart Of Account Exclude Listing 
            With dgCOAExclude
                ' Clearing both rows and columns makes the method repeatable: each call discards
                ' any pairs already entered and recreates the same five columns at the same
                ' indexes.
                .Rows.Clear()
                .Columns.Clear()

                ' The column Tag is the lookup key passed to AddLookupData in
                ' gf_COA_ExcludeDatagridLookupColumn. Each cell's Tag later receives the chosen
                ' "code|No" or "code|Yes" value, and gf_Validate and gf_SaveDetail read the cell
                ' by the Name "EntityI".
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity I"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "EntityI"
                ' Width is the header length times a factor: "Entity I" has 8 characters, so the
                ' width is 8 × 20 = 160.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Entity II"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Name = "EntityII"
                ' "Entity II" has 9 characters, so the width is 9 × 38 = 342. gf_Validate and
                ' gf_SaveDetail require this column's Tag together with EntityI's.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 38

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Account Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "AccCode"
                ' "Account Code" has 12 characters, so the width is 12 × 17 = 204. The cell Tag
                ' receives Fin_COA_Code, which gf_SaveDetail sends when the row is not
                ' exclude-all.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 17
                .Columns(2).Visible = False

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Account Description"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "AccDesc"
                ' "Account Description" has 19 characters, so the width is 19 × 13 = 247. It
                ' shares the Fin_COA_Code lookup key with column 2, and gf_GetChartOfAccDesc keeps
                ' the two columns in step.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 13
                .Columns(3).Visible = False

                ' Its checked state decides in gf_SaveDetail whether a row is stored as
                ' exclude-all, with COA code 0, or tied to the account in AccCode's Tag.
                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                .Columns(4).HeaderText = "Exclude all Account Codes"
                .Columns(4).Name = "Exclude"
                ' The width reuses column 2's header length rather than this column's own header:
                ' 12 × 6 = 72.
                .Columns(4).Width = Len(.Columns(2).HeaderText) * 6
                .Columns(4).ReadOnly = False
                .Columns(4).Visible = False

                .ReadOnly = True
            End With

            'Entity Listing
            strSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference) AS " & _
                     "    ( " & _
                     "        SELECT Fin_Entity_Main_Code, Description, 'No' FROM M_Entity_Main WITH (NOLOCK) " & _
                     "        WHERE Group_Code='" & GroupId & "' " & _
                     "        UNION ALL " & _
                     "        SELECT Fin_EntityReference_Code, Description, 'Yes' FROM M_EntityReference WITH (NOLOCK) " & _
                     "        WHERE GroupCode = '" & GroupId & "' " & _
                     "    ) SELECT * FROM tblTemp ORDER BY Description"

            ' The query unions companies, flagged 'No', and reference entities, flagged 'Yes',
            ' under one code column and sorts them by description. The 'Yes'/'No' text becomes the
            ' EntityReference value that gf_GenerateEntityExclusion copies into each generated
            ' pair. The empty dataset created earlier is disposed before the variable is replaced.
            dsEntity.Dispose()
            dsEntity = clsConnection.gf_ExecuteDataset(strSQL)

            'Create datagridview check box control
            clmDGChk = New DataGridViewCheckBoxColumn()
            ' A two-state check box, so a ticked row's Value compares equal to True in
            ' gf_GenerateEntityExclusion, while an untouched row's Value is empty and is not
            ' selected.
            With clmDGChk
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            'Bind Entity Ex Master into Data Grid View control
            With dgEntityExclude
                ' Clearing the columns first removes the Select column added by an earlier call,
                ' so repeated initialisation does not stack check box columns. Adding Select after
                ' binding places it after the bound columns.
                .Columns.Clear()
                .DataSource = dsEntity.Tables(0)
                .Refresh()
                ' The hidden key, the description and the reference flag are read back by these
                ' column names in gf_GenerateEntityExclusion, so the query's aliases must stay as
                ' they are.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Description").HeaderText = "Entity"
                .Columns("EntityReference").HeaderText = "Reference Entity"
                .Columns.Add(clmDGChk)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function
    'Purpose: Get main or detail record of Fin_Interco_OffSetExclude_Code 
    'Input:   Fin_Interco_OffSetExclude_Code, record type
    'Output:  Dataset
    '         Error return Nothing
    Public Overloads Function gf_RetrieveRecord(ByRef sInterCoCode As String, ByRef sType As String) As DataSet
        Dim strSQL As String
        Dim ds As DataSet

        Try
            strSQL = ""
            ' "Main" returns the header row of the record; any other sType returns its detail
            ' rows.
            If sType = "Main" Then
                strSQL = "SELECT * FROM M_Interco_OffsetExclude_Main WITH (NOLOCK) " & _
                         "WHERE Groupcode = '" & GroupId & "' " & _
                         "AND Fin_Interco_OffSetExclude_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            Else
                ' The detail query rebuilds the same "code|No"/"code|Yes" strings that the lookup
                ' stores in cell Tags. It joins each entity code and its IsReference bit to a
                ' union of companies (bit 0, 'No') and reference entities (bit 1, 'Yes'); for
                ' example, EntityCodeI 12 with Entity1IsReference 1 becomes "12|Yes". Because
                ' those joins are inner joins, a detail row whose entity is not in the group's
                ' lists is dropped. The LEFT JOIN to ListCOA keeps exclude-all rows, whose
                ' Fin_COA_Code is 0.
                strSQL = "SELECT CAST(EntityCodeI AS NVARCHAR) + '|' + B.EnReference AS EntityCodeI, B.Description AS DescEntityI, " & _
                         "       CAST(EntityCodeII AS NVARCHAR) + '|' + C.EnReference AS EntityCodeII, C.Description AS DescEntityII, " & _
                         "       CASE WHEN A.Fin_COA_Code = 0 THEN '' ELSE A.Fin_COA_Code END AS Fin_COA_Code, " & _
                         "       CASE WHEN COA_Code = '' THEN '' ELSE COA_Code END AS COA_Code, " & _
                         "       CASE WHEN Level4 = '' THEN '' ELSE Level4 END AS Level4, ExcludeAllCode " & _
                         "FROM M_Interco_OffsetExclude_Detail A WITH (NOLOCK) INNER JOIN " & _
                         "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                         "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                         "      UNION ALL " & _
                         "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                         "             'Yes' AS EnReference " & _
                         "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                         "     EntityCodeI = B.EntityCode AND Entity1IsReference = B.EntityReference " & _
                         "     INNER JOIN " & _
                         "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                         "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                         "      UNION ALL " & _
                         "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                         "             'Yes' AS EnReference " & _
                         "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                         "     EntityCodeII = C.EntityCode AND Entity2IsReference = C.EntityReference " & _
                         "     LEFT JOIN ListCOA D WITH (NOLOCK) ON A.Fin_COA_Code=D.Fin_COA_Code " & _
                         "WHERE Fin_Interco_OffSetExclude_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(strSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' On any error the caller receives Nothing instead of a DataSet, so the result must be
            ' checked before its Tables are used.
            ds = Nothing
        End Try

        Return ds
    End Function

    'Purpose: Validate user before save data
    'Input:   Form controls
    'Output:  True or False
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, _
                                ByRef sInterCoCode As String, _
                                ByRef TabEntityCOASelection As TabControl, _
                                ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef btnGenExclusion As Button) As Boolean
        Try
            Dim strDes As String
            Dim intCount As Integer
            ' Earlier error marks are cleared first. Each check exits on its first failure, so at
            ' most one control carries an error after a call.
            ErrorProvider.Clear()
            gf_Validate = True

            'Check Code and Description empty
            ' Check whether the description is empty or not.
            If (txtCode.Text.Trim = "") Then
                ' A code of spaces only counts as empty because of Trim. The message comes from
                ' the shared resource file under the key "DefineData".
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            If (txtIntercoDesc.Text.Trim = "") Then
                ' A description of spaces only is rejected here with the resource key
                ' "InvalidRegionDescription".
                ErrorProvider.SetError(txtIntercoDesc, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            ' Check code with spaces.
            strDes = txtCode.Text
            ' The untrimmed text is tested, so a code with a space anywhere is rejected, including
            ' a leading or trailing one; for example, "AB 1" and "AB1 " both fail.
            If strDes.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            If (txtIntercoDesc.Text.Trim <> "") Then
                ' The blank check above guarantees at least one non-space character here, so
                ' Substring is never called on an empty string. " ABC" fails this first-character
                ' test.
                strDes = txtIntercoDesc.Text.Substring(0, 1)
                If (strDes = " ") Then
                    ErrorProvider.SetError(txtIntercoDesc, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The last character is checked the same way: "ABC " fails with the resource key
                ' "SpaceAtBackDesc".
                strDes = txtIntercoDesc.Text.Substring(txtIntercoDesc.Text.Length - 1, 1)
                If (strDes = " ") Then
                    ErrorProvider.SetError(txtIntercoDesc, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Check whether the code and description is duplicated.
            If (Not gf_Validate(txtCode, 1, sInterCoCode, ErrorProvider)) Then
                gf_Validate = False
                Exit Function
            End If

            If (Not gf_Validate(txtIntercoDesc, 2, sInterCoCode, ErrorProvider)) Then
                gf_Validate = False
                Exit Function
            End If

            ' Counts exclusion rows whose two entity cells both carry a lookup Tag. Rows still
            ' missing either entity do not count, which matches how gf_SaveDetail skips them.
            intCount = 0
            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For Row = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(Row).Cells("EntityI").Tag) <> "" And _
                           clsExtended.IsDBStrNull(.Rows(Row).Cells("EntityII").Tag) <> "" Then
                            intCount += 1
                        End If
                    Next
                End If
            End With

            If intCount = 0 Then
                ' With no complete pair, the error is placed on the generate button and the entity
                ' tab is brought forward, pointing the user to gf_GenerateEntityExclusion's input.
                ErrorProvider.SetError(btnGenExclusion, clsError.resourcesError.GetString("GenerateExlList"))
                TabEntityCOASelection.SelectTab("TabEntityExclude")
                gf_Validate = False
                Exit Function
            End If

            Exit Function
        Catch ex As Exception
            ' An unexpected error fails validation, so a save never proceeds after an exception
            ' here.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns False when another row of the same group already has this code (iType 1) or
    ''' description (any other iType). The error is set on txtObj.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef txtObj As DrateTix.FMerge_TextBox, _
                                 ByRef iType As Integer, _
                                 ByRef sInterCoCode As String, _
                                 ByRef ErrorProvider As System.Windows.Forms.ErrorProvider) As Boolean
        Try
            Dim dtInterCoRecord As DataTable
            Dim dsInterCo As DataSet
            Dim strErrorDesc As String
            Dim strSQL As String
            Dim strFilter As String
            Dim strDesc As String

            gf_Validate = True

            dsInterCo = New DataSet
            strFilter = ""
            strErrorDesc = ""

            'Code or Description
            strDesc = txtObj.Text.Trim
            'Check whether the Entity Exclusion Code/Description have quote(ex: C'Fulham).
            strDesc = strDesc.Replace("'", "''")

            If iType = 1 Then
                strFilter = "Code"
            Else
                strFilter = "Description"
            End If

            strSQL = "SELECT Fin_Interco_OffSetExclude_Code, Code, Description " & _
                     "FROM M_Interco_OffsetExclude_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "' AND " & strFilter & " = '" & strDesc & "'"

            ' When an existing record is edited, its own row is excluded, so saving it with an
            ' unchanged code or description is not reported as a duplicate.
            If sInterCoCode <> "" Then
                strSQL = strSQL + "AND Fin_Interco_OffSetExclude_Code <> '" & Replace(sInterCoCode, "'", "''") & "'"
            End If

            dsInterCo = clsConnection.gf_ExecuteDataset(strSQL)

            ' Any returned row means the value is taken. The resource key depends on the type:
            ' "RedundantName" for a code, "redundantDescription" for a description.
            With dsInterCo
                If .Tables.Count > 0 Then
                    dtInterCoRecord = .Tables(0)
                    If dtInterCoRecord.Rows.Count > 0 Then
                        If iType = 1 Then
                            strErrorDesc = "RedundantName"
                        Else
                            strErrorDesc = "redundantDescription"
                        End If

                        ErrorProvider.SetError(txtObj, _
                                               clsError.resourcesError.GetString(strErrorDesc))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    Public Overloads Function gf_SaveRecord(ByRef sInterCoCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, _
                                  ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        Dim paramGroupCode As SqlParameter
        Dim paramCode As SqlParameter
        Dim paramDesc As SqlParameter
        Dim paramUserUpdate As SqlParameter
        Dim paramIntercoReturnCode As SqlParameter
        Dim strActionCode As String
        Dim strStoredProc As String
        Dim strCodeChanged As String
        Dim strIntercoCode_Old As String

        Try
            strActionCode = ""
            strCodeChanged = ""
            strIntercoCode_Old = ""

            ' The output key parameter is created here for the insert path; the update path
            ' replaces it further down.
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paramDesc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paramUserUpdate = New SqlParameter("@LoginID", SqlDbType.Int)
            paramIntercoReturnCode = New SqlParameter("@Fin_Interco_OffSetExclude_ReturnCode", SqlDbType.Int)

            'Begins the transaction process.
            clsConnection.gf_BeginTrans()

            'Add or Update a new record into table "M_Interco_OffsetExclude_Main"
            If sInterCoCode = "" Then
                ' An empty sInterCoCode means a new record. The insert procedure returns the new
                ' key through the output parameter, and that key is then passed to gf_SaveDetail.
                strStoredProc = "Finproc_M_Interco_OffsetExclude_MainInsert"
                paramIntercoReturnCode.Direction = ParameterDirection.Output
                paramIntercoReturnCode.Value = ""
                paramIntercoReturnCode.Value = 0
                strActionCode = "Insert"
            Else
                ' The stored code is read before anything changes, so the audit text can record a
                ' rename, for example: Code has been change from "A1" to "A2".
                strIntercoCode_Old = gf_RetrieveRecord(sInterCoCode)

                If strIntercoCode_Old <> txtCode.Text Then
                    strCodeChanged = "Code has been change from """ & strIntercoCode_Old & _
                                     """ to """ & txtCode.Text & """"
                End If

                strStoredProc = "Finproc_M_Interco_OffsetExclude_MainUpdate"
                ' On update, the same variable is repointed at an input parameter holding the
                ' existing key. Both paths can then pass paramIntercoReturnCode.Value to
                ' gf_SaveDetail as the record key.
                paramIntercoReturnCode = New SqlParameter("@Fin_Interco_OffSetExclude_Code", SqlDbType.Int)
                paramIntercoReturnCode.Value = sInterCoCode

                'Wher action is update then delete record at level three, oonly intercompany code that not delete
                If gf_DeleteRecord(sInterCoCode, False, sFormName) = False Then
                    ' On update, gf_DeleteRecord with bAll False only deletes the existing detail
                    ' rows inside this transaction, without starting or committing its own. The
                    ' grid's rows are then reinserted in full. If that delete fails, everything is
                    ' rolled back and the function returns False.
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                strActionCode = "Update"
            End If

            'Set the parameter values for add a new record into table "M_Interco_OffsetExclude_Main"
            paramGroupCode.Value = GroupId
            ' Code and description are stored trimmed; gf_Validate has already rejected leading or
            ' trailing spaces in the description.
            paramCode.Value = Trim(txtCode.Text)
            paramDesc.Value = Trim(txtIntercoDesc.Text)
            paramUserUpdate.Value = LoginId

            'Insert record into table M_Audit_Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", paramCode.Value, _
                                       "", "", "", "", "", _
                                       "", "", "", strCodeChanged, strActionCode, True, "") = False Then
                ' The audit row is written inside the transaction before the main row, so a failed
                ' audit insert leaves nothing saved.
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            'Insert Into M_Interco_OffsetExclude_Main Table
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, _
                                                            paramGroupCode, _
                                                            paramCode, _
                                                            paramDesc, _
                                                            paramUserUpdate, _
                                                            paramIntercoReturnCode)

            'Insert detail into table "M_Interco_OffsetExclude_Detail"
            If gf_SaveDetail(paramIntercoReturnCode.Value, dgCOAExclude) = False Then
                'Rollback the transaction process
                gf_SaveRecord = False
                ' A failure on any detail row rolls back the audit entry and the main insert or
                ' update too, so the main row is never committed without its details.
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            'Commit the transaction process.
            clsConnection.gf_CommitTrans()
            ' True is set only after the commit, so every exit through the other paths returns
            ' False.
            gf_SaveRecord = True

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Any exception, from the stored procedures or the detail save, rolls back the
            ' transaction begun above.
            clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function

    Private Function gf_SaveDetail(ByRef sFinCode As String, _
                                   ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim strStoredProc As String

        Dim paramIntercoCode As SqlParameter
        Dim paramEntityCodeI As SqlParameter
        Dim paramEntityCodeII As SqlParameter
        Dim paramEntity1IsReference As SqlParameter
        Dim paramEntity2IsReference As SqlParameter
        Dim paramCOACode As SqlParameter
        Dim paramExcludeAllCode As SqlParameter

        Try
            ' The result stays True unless an exception occurs. Rows that lack a pair are skipped
            ' silently rather than failing the save.
            gf_SaveDetail = True
            strStoredProc = "Finproc_M_Interco_OffsetExclude_DetailInsert"

            ' One set of parameters is created and reused for every row, and each value is
            ' overwritten before each call.
            paramIntercoCode = New SqlParameter("@Fin_Interco_OffSetExclude_Code", SqlDbType.Int)
            paramEntityCodeI = New SqlParameter("@EntityCodeI", SqlDbType.Int)
            paramEntityCodeII = New SqlParameter("@EntityCodeII", SqlDbType.Int)
            paramEntity1IsReference = New SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            paramEntity2IsReference = New SqlParameter("@Entity2IsReference", SqlDbType.Bit)
            paramCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            paramExcludeAllCode = New SqlParameter("@ExcludeAllCode", SqlDbType.Bit)

            With dgCOAExclude
                If .Rows.Count > 0 Then
                    Dim strEntityI() As String
                    Dim strEntityII() As String
                    Dim dgRow As DataGridViewRow

                    For Row = 0 To .Rows.Count - 1
                        dgRow = .Rows(Row)

                        ' INSERT INTO M_Interco_OffsetExclude_Detail
                        If clsExtended.IsDBStrNull(dgRow.Cells("EntityI").Tag) > "" And _
                           clsExtended.IsDBStrNull(dgRow.Cells("EntityII").Tag) > "" Then
                            ' The Tags hold the lookup keys; for example, "12|Yes" splits into
                            ' "12" and "Yes", giving EntityCodeI 12 and a reference flag of True.
                            strEntityI = Split(Trim(dgRow.Cells("EntityI").Tag), "|")
                            strEntityII = Split(Trim(dgRow.Cells("EntityII").Tag), "|")

                            If strEntityI.Length > 0 Then
                                If strEntityII.Length > 0 Then
                                    paramIntercoCode.Value = sFinCode
                                    paramEntityCodeI.Value = strEntityI(0)
                                    paramEntityCodeII.Value = strEntityII(0)

                                    ' Only the exact text "No" marks a company; any other second
                                    ' part is stored as a reference entity.
                                    If strEntityI(1) = "No" Then
                                        paramEntity1IsReference.Value = False
                                    Else
                                        paramEntity1IsReference.Value = True
                                    End If

                                    If strEntityII(1) = "No" Then
                                        paramEntity2IsReference.Value = False
                                    Else
                                        paramEntity2IsReference.Value = True
                                    End If

                                    ' A checked Exclude cell stores ExcludeAllCode 1 with COA code
                                    ' 0, the value the detail query treats as "no account".
                                    ' Otherwise the account's Fin_COA_Code is taken from the
                                    ' AccCode cell's Tag.
                                    If dgRow.Cells("Exclude").Value = True Then
                                        paramExcludeAllCode.Value = 1
                                        paramCOACode.Value = 0
                                    Else
                                        paramExcludeAllCode.Value = 0
                                        paramCOACode.Value = dgRow.Cells("AccCode").Tag
                                    End If

                                    ' One insert procedure call per complete grid row, made within
                                    ' the transaction the caller opened.
                                    Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, _
                                                                                 paramIntercoCode, _
                                                                                 paramEntityCodeI, _
                                                                                 paramEntityCodeII, _
                                                                                 paramEntity1IsReference, _
                                                                                 paramEntity2IsReference, _
                                                                                 paramCOACode, _
                                                                                 paramExcludeAllCode)
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            Exit Function
        Catch ex As Exception
            ' An exception on any row returns False, and gf_SaveRecord then rolls back the detail
            ' rows already inserted.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveDetail = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the Code of the given record, or "" when the key is not found. Any exception also
    ''' yields "" and is not reported. gf_SaveRecord uses the result for its rename text and
    ''' gf_DeleteRecord for its audit entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim strSQL As String
        Dim dsInterCo As DataSet
        Dim dtInterCo As DataTable

        Try
            gf_RetrieveRecord = ""
            dsInterCo = New DataSet

            strSQL = "SELECT Code FROM M_Interco_OffsetExclude_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "' AND Fin_Interco_OffSetExclude_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsInterCo = clsConnection.gf_ExecuteDataset(strSQL)

            With dsInterCo
                If .Tables.Count > 0 Then
                    dtInterCo = dsInterCo.Tables(0)
                    If dtInterCo.Rows.Count > 0 Then
                        ' Only the first row is read; the lookup is by key within the group, so at
                        ' most one row is expected.
                        gf_RetrieveRecord = dtInterCo.Rows(0)("Code")
                    End If
                End If
            End With

            Exit Function
        Catch ex As Exception
            gf_RetrieveRecord = ""
            Exit Function
        End Try
    End Function

    'Purpose: Delete record in Table "M_Interco_OffsetExclude_Detail"; "M_Interco_OffsetExclude_Main"
    'Input:   Intercompany code
    'Output:  True or False
    Public Overloads Function gf_DeleteRecord(ByRef sInterCoCode As String, ByRef bAll As Boolean, _
                                    ByRef sFormName As String) As Boolean
        Dim paramInterCoCode As SqlParameter
        Dim strStoredProc As String
        Dim strCodeChanged As String

        Try
            strCodeChanged = ""

            ' An empty key returns False at once, without opening a transaction or touching the
            ' database.
            If sInterCoCode = "" Then
                Exit Function
            End If

            ' bAll True is a full delete that owns its transaction. bAll False is the detail-only
            ' delete used by gf_SaveRecord inside the caller's transaction, so it must not begin,
            ' commit or roll back here.
            If bAll = True Then
                'Begins the transaction process.
                clsConnection.gf_BeginTrans()
            End If

            paramInterCoCode = New SqlParameter("@Fin_Interco_OffSetExclude_Code", SqlDbType.Int)
            paramInterCoCode.Value = sInterCoCode

            strStoredProc = "Finproc_M_Interco_OffsetExclude_DetailDelete"
            ' The detail rows are deleted before the main row, so no details remain that point to
            ' a removed main record.
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, paramInterCoCode)

            If bAll = True Then
                ' The code is read while the main row still exists, so the audit entry can name
                ' the record being deleted.
                strCodeChanged = gf_RetrieveRecord(sInterCoCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", strCodeChanged, _
                                   "", "", "", "", "", _
                                   "", "", "", "", "Delete", True, "") = False Then
                    ' If the audit insert fails, the detail delete is rolled back too, and the
                    ' function returns False.
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                strStoredProc = "Finproc_M_Interco_OffsetExclude_MainDelete"
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, paramInterCoCode)
            End If

            If bAll = True Then
                ' The commit covers the detail delete, the audit entry and the main delete
                ' together.
                clsConnection.gf_CommitTrans()
            End If

            gf_DeleteRecord = True
        Catch ex As Exception
            If bAll = True Then
                ' Only a transaction this call began is rolled back; in detail-only mode the
                ' caller's transaction is left for the caller to handle.
                clsConnection.gf_RollbackTrans()
            End If

            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Prepares the lookup list for a clicked exclusion grid column. Entity columns list every
    ''' company and reference entity of the group, and account columns list level-four accounts.
    ''' Clicks on any other column do nothing.
    ''' </summary>
    Public Sub gf_COA_ExcludeDatagridLookupColumn(ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                                  ByRef iClickColumn As Integer, _
                                                  ByVal iClickRow As Integer)
        Dim strSQL As String = ""
        Dim strFilter As String = ""
        Dim strField As String = ""

        Try
            Select Case iClickColumn
                Case 0, 1
                    ' Each list value is the "code|No" or "code|Yes" key that later lands in the
                    ' cell Tag. Users search on the Description field, and a company and a
                    ' reference entity with the same code stay distinct.
                    strSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS  " & _
                             " ( " & _
                             "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK) " & _
                             "      WHERE Group_Code='" & GroupId & "' " & _
                             "      UNION ALL " & _
                             "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK) " & _
                             "      WHERE GroupCode = '" & GroupId & "' " & _
                             "  ) SELECT * FROM tblTemp ORDER BY Description"

                    strFilter = ""
                    strField = "Description"

                    dgCOAExclude.AddLookupData(dgCOAExclude.Columns(iClickColumn).Tag, _
                                           clsConnection.strConnection, _
                                           strSQL, strFilter, strField, "", "", "", _
                                           True)
                Case 2, 3
                    ' The level-four accounts are joined up through levels three, two and one, so
                    ' that the level-one code can be used in the filter below.
                    strSQL = "SELECT Fin_COA_Code, COA_Code AS [Account], A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"

                    ' The level-one filter keeps codes below 50 and codes above 59 whose level
                    ' code is not 97 or 98. For example, level one 55 is never offered, while 45
                    ' is offered whatever its level code.
                    strFilter = "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                                "      (COA_LevelOne_Code < 50 OR (COA_LevelOne_Code > 59 AND COA_Level_Code NOT IN (97, 98))) ORDER BY COA_Code"

                    ' Column 2 searches on the account code and column 3 on the account
                    ' description. Both share the Fin_COA_Code column Tag.
                    If iClickColumn = 2 Then
                        strField = "Account"
                    Else
                        strField = "Description"
                    End If

                    dgCOAExclude.AddLookupData(dgCOAExclude.Columns(iClickColumn).Tag, _
                                                       clsConnection.strConnection, _
                                                       strSQL, strFilter, strField, "", "ObreRix", "M_COA_LevelFour", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' After an account lookup, copies the chosen account into the sibling column: a pick in column
    ''' 2 fills column 3's description, and a pick in column 3 fills column 2's code. Both Tags end
    ''' up holding Fin_COA_Code. Only the first selected cell is used, and any error is swallowed
    ''' without a message.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgCOA As FMerge_DataGridViewEntry, ByRef iCol As Integer)
        Dim dsCOA As New DataSet

        Try
            With dgCOA
                ' An emptied cell also loses its Tag, so no stale account key is saved or carried
                ' into a regenerated list.
                If clsExtended.IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    .SelectedCells(0).Tag = ""
                    Exit Try
                End If

                If (clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "") Then
                    ' The account is fetched by the Fin_COA_Code held in the selected cell's Tag.
                    ' The code assumes at least one row comes back; an empty result raises an
                    ' error that is swallowed.
                    dsCOA = pclsCOA_LevelFour.gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "All")
                    Select Case iCol
                        Case 2, 3
                            If iCol = 2 Then
                                .Item(3, .SelectedCells(0).RowIndex).Tag = dsCOA.Tables(0).Rows(0)("Fin_COA_Code")
                                .Item(3, .SelectedCells(0).RowIndex).Value = dsCOA.Tables(0).Rows(0)("Description")
                            Else
                                .Item(2, .SelectedCells(0).RowIndex).Tag = dsCOA.Tables(0).Rows(0)("Fin_COA_Code")
                                .Item(2, .SelectedCells(0).RowIndex).Value = dsCOA.Tables(0).Rows(0)("COA_Code")
                            End If
                    End Select
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Expands the ticked entities into pairs and merges them with the pairs already in the
    ''' exclusion grid. The combined list is returned through dtCOAExcludeTemp, and the grid itself
    ''' is emptied at the end.
    ''' </summary>
    Public Function gf_GenerateEntityExclusion(ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef dtCOAExcludeTemp As DataTable) As Boolean
        Dim dtEntityExclude As DataTable
        Dim dtEntityExcludeOut As DataTable
        Dim dsCOAExclude As DataSet

        Dim strEntityCode As String
        Dim strEntityDesc As String
        Dim strEntityCode2 As String
        Dim strEntityDesc2 As String
        Dim strReference1 As String
        Dim strReference2 As String

        Dim drEntity As DataRow
        Dim drEntityOut As DataRow
        Dim drCOAExclude As DataRow

        Try
            dtEntityExclude = New DataTable
            dtEntityExcludeOut = New DataTable
            dsCOAExclude = New DataSet

            With dtEntityExclude
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("EntityDesc", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
            End With

            With dtEntityExcludeOut
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("EntityCodeII", GetType(String))
                .Columns.Add("EntityDesc", GetType(String))
                .Columns.Add("EntityDescII", GetType(String))
                .Columns.Add("FinCOACode", GetType(String))
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("EntityReferenceII", GetType(String))
            End With

            ' The ByRef table is replaced with an empty copy of the output schema, so anything the
            ' caller passed in is discarded.
            dtCOAExcludeTemp = dtEntityExcludeOut.Copy

            With dgEntityExclude
                If .RowCount > 0 Then
                    For i = 0 To .RowCount - 1
                        ' Only rows whose Select box is ticked are collected. The bound entity key
                        ' column and the 'Yes'/'No' reference text are copied as separate fields.
                        If .Rows(i).Cells("Select").Value = True Then
                            drEntity = dtEntityExclude.NewRow
                            drEntity("EntityCode") = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                            drEntity("EntityDesc") = .Rows(i).Cells("Description").Value
                            drEntity("EntityReference") = .Rows(i).Cells("EntityReference").Value

                            dtEntityExclude.Rows.Add(drEntity)
                        End If
                    Next
                End If
            End With

            With dtEntityExclude
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        strEntityCode = .Rows(i)("EntityCode")
                        strEntityDesc = .Rows(i)("EntityDesc")
                        strReference1 = .Rows(i)("EntityReference")

                        ' j starts at i, so each pair is produced once, in one orientation only.
                        ' With ticked entities A, B and C, the pairs are A-B, A-C and B-C; n
                        ' ticked entities give n(n-1)/2 pairs.
                        For j = i To .Rows.Count - 1
                            strEntityCode2 = .Rows(j)("EntityCode")
                            strEntityDesc2 = .Rows(j)("EntityDesc")
                            strReference2 = .Rows(j)("EntityReference")

                            ' A pair is skipped only when code and reference flag both match, so a
                            ' company and a reference entity with the same code are paired.
                            If Not (strEntityCode = strEntityCode2 And strReference1 = strReference2) Then
                                drEntityOut = dtEntityExcludeOut.NewRow
                                drEntityOut("EntityCode") = strEntityCode
                                drEntityOut("EntityCodeII") = strEntityCode2
                                drEntityOut("EntityDesc") = strEntityDesc
                                drEntityOut("EntityDescII") = strEntityDesc2
                                drEntityOut("EntityReference") = strReference1
                                drEntityOut("EntityReferenceII") = strReference2

                                dtEntityExcludeOut.Rows.Add(drEntityOut)
                            End If
                        Next
                    Next
                End If
            End With

            With dgCOAExclude
                If .RowCount > 0 Then
                    For i = 0 To .RowCount - 1
                        ' Existing grid rows without a first entity are not carried over.
                        If Not .Rows(i).Cells(0).Value = Nothing Then
                            drCOAExclude = dtCOAExcludeTemp.NewRow
                            Dim strEntityI() As String
                            Dim strEntityII() As String

                            ' The existing Tags are split back into code and reference flag; for
                            ' example, "7|No" gives EntityCode "7" and EntityReference "No". This
                            ' matches the separate fields of the generated pairs.
                            strEntityI = Split(Trim(clsExtended.IsDBStrNull(dgCOAExclude.Rows(i).Cells(0).Tag)), "|")
                            strEntityII = Split(Trim(clsExtended.IsDBStrNull(dgCOAExclude.Rows(i).Cells(1).Tag)), "|")

                            If strEntityI.Length > 0 Then drCOAExclude("EntityCode") = clsExtended.IsDBStrNull(strEntityI(0))
                            If strEntityII.Length > 0 Then drCOAExclude("EntityCodeII") = clsExtended.IsDBStrNull(strEntityII(0))
                            drCOAExclude("EntityDesc") = dgCOAExclude.Rows(i).Cells(0).Value
                            drCOAExclude("EntityDescII") = dgCOAExclude.Rows(i).Cells(1).Value
                            ' The account key comes from the AccCode cell's Tag, and the display
                            ' code and description from the two account cells.
                            drCOAExclude("FinCOACode") = dgCOAExclude.Rows(i).Cells(2).Tag
                            drCOAExclude("AccCode") = dgCOAExclude.Rows(i).Cells(2).Value
                            drCOAExclude("AccDesc") = dgCOAExclude.Rows(i).Cells(3).Value
                            If strEntityI.Length > 0 Then drCOAExclude("EntityReference") = clsExtended.IsDBStrNull(strEntityI(1))
                            If strEntityII.Length > 0 Then drCOAExclude("EntityReferenceII") = clsExtended.IsDBStrNull(strEntityII(1))

                            dtCOAExcludeTemp.Rows.Add(drCOAExclude)
                        End If
                    Next
                End If
            End With

            With dtEntityExcludeOut
                For i = 0 To .Rows.Count - 1
                    strEntityCode = .Rows(i)("EntityCode")
                    strEntityCode2 = .Rows(i)("EntityCodeII")
                    strReference1 = .Rows(i)("EntityReference")
                    strReference2 = .Rows(i)("EntityReferenceII")

                    ' An existing row for the same two entities is removed in either orientation.
                    ' For example, a stored B-A row is dropped when A-B is generated, so the
                    ' merged list holds that pair only once.
                    Dim rowsEntity1() As DataRow = dtCOAExcludeTemp.Select("EntityCode = " & strEntityCode & _
                                                                           " AND EntityCodeII = " & strEntityCode2 & _
                                                                           " AND EntityReference = '" & strReference1 & _
                                                                           "' AND EntityReferenceII = '" & strReference2 & "'")

                    If rowsEntity1.Length > 0 Then
                        For x = rowsEntity1.Length - 1 To 0 Step -1
                            ' These rows were added and never accepted, so Delete removes them
                            ' from the table outright, and Merge only sees the rows that remain.
                            rowsEntity1(x).Delete()
                        Next
                    End If


                    ' This is the reversed match: EntityCodeII is compared with the first entity
                    ' and EntityCode with the second.
                    Dim rowsEntity2() As DataRow = dtCOAExcludeTemp.Select("EntityCode = " & strEntityCode2 & _
                                                                           " AND EntityCodeII = " & strEntityCode & _
                                                                           " AND EntityReference = '" & strReference2 & _
                                                                           "' AND EntityReferenceII = '" & strReference1 & "'")

                    If rowsEntity2.Length > 0 Then
                        For x = rowsEntity2.Length - 1 To 0 Step -1
                            rowsEntity2(x).Delete()
                        Next
                    End If
                Next
            End With

            ' The merge adds the generated pairs after the surviving existing rows. The generated
            ' pairs carry no account data.
            dtCOAExcludeTemp.Merge(dtEntityExcludeOut)
            dgCOAExclude.Refresh()
            ' The grid is emptied after the merge, so the combined list is held only in
            ' dtCOAExcludeTemp for the caller.
            dgCOAExclude.Rows.Clear()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Purpose: Validate user level with specific Tag value
    'Input:   Boolean value to define whether the current process is "Save" or "Delete"
    '* Note   Tag value as below
    '           - "frmInterCoOffExclude"
    'Output:  True or False
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        ' Checks the user group's save permission when blnIsSave is True and delete permission
        ' otherwise, both under the key "InterCoSetup". Any error is reported and denies the
        ' action.
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("InterCoSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("InterCoSetup", UserGroupId)
            End If

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try
    End Function

    'Purpose: Validate user level with specific Tag value
    'Input:   Boolean value to define whether the current process is "Process"
    '* Note   Tag value as below
    '           - "frmInterCoOffExclude"
    'Output:  True or False
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        ' Checks the user group's process permission under the same "InterCoSetup" key; an error
        ' is reported and returns False.
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("InterCoSetup", UserGroupId)
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
            Exit Function
        End Try
    End Function
End Class
