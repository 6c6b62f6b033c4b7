' Keeps named batches of group or entity rows, each with an exclusion list, account type, posting
' account, aggregate text and threshold range, and runs them one row at a time. The initialization
' overloads build the entity grid and set up the lookups, the two gf_Validate overloads gate a
' save or a run, gf_SaveRecord replaces a batch by name inside one transaction, and
' gf_RetrieveRecord reads it back and ticks its rows. gf_ProcessData walks the ticked rows of the
' batch form and calls a stored procedure for each one. The procedure's lines go into the form's
' result grid and are totalled, and a journal is then either generated or the previous one
' removed. Every method finds the grid columns by the names set in the three-parameter
' gf_IntializeForm, so that overload must have run first.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports System.Data.SqlClient
Imports DrateTix.FMerge_DataGridViewEntry
''' <summary>
''' Inherits clsData, whose shared members GroupId, UserGroupId, TransactionYearType and the
''' year-lock and permission checks are read throughout the methods below.
''' </summary>
Public Class clsTrxSmallBalEliBatch
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Used only by gf_RemovePrevJournal, to read the selected period's EndDate as the journal
    ''' date.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Used only to reset the result grid, through gf_ReversalInitialize with 0, before each row's
    ''' result lines are added.
    ''' </summary>
    Dim pclsTrxReversalJournalReminder As New FMergeBusiness.clsTrxReversalJournalReminder
    ''' <summary>
    ''' Does the journal work for a processed row: gf_GenerateJournal when the result totals are not
    ''' both zero, and gf_ReversePreviousJournal (inside gf_RemovePrevJournal) when they are or when
    ''' no result rows come back.
    ''' </summary>
    Dim pclsTrxRJEBatch As New clsTrxRJEBatch
    ''' <summary>
    ''' Copied from clsData.TransactionYearType each time the grid is initialized, and shown in the
    ''' period label.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' These parameterless base overrides have empty bodies, so each hands back its type's default
    ''' value (False, or Nothing for the DataSet). The overloads that take form controls carry the
    ''' actual work.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Prepares the whole batch form. The grid and period lookup come first. Each lookup then gets
    ''' a connection, a base query, a where clause limited to the current group where its table has
    ''' one, an order and the column it returns. The two allocation segment lookups get their
    ''' choices and defaults last.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
        ByRef lblPeriod As System.Windows.Forms.Label, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, _
        ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboExclList As DrateTix.FMerge_LookUp, ByRef cboAccType As DrateTix.FMerge_LookUp, _
        ByRef cboGrpAllocateSegment As DrateTix.FMerge_LookUp, ByRef cboEntityAllocateSegment As DrateTix.FMerge_LookUp) As Boolean

        Try
            ' Must run first, because it clears and rebuilds the detail grid columns that every
            ' later method finds by name, and it fills the period lookup.
            gf_IntializeForm(dgDetailEntry, cboPeriod, lblPeriod)

            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' DISTINCT lists each batch name once. Saving, loading and the existence check all
                ' find a batch by its name within the group, so the name acts as the batch key.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_SmallBalEli_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .ReturnValue = "Description"
            End With

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' Only entities flagged IsGroup are offered, and their description comes from
                ' M_Entity_Details rather than M_Entity_Main.
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "Order By M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Entities come from Trx_Entity_History, so only entities that have history rows
                ' appear in this lookup.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main WITH (NOLOCK) " & _
                             "ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY travels inside the where text, so the history rows collapse to one
                ' row per entity code and description before the ORDER BY is applied.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                               "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboExclList
                .ConnectionString = clsConnection.strConnection
                ' Fin_SmallBalExclList_Code is the column gf_SaveRecord and gf_ProcessData read
                ' from the chosen item, so it must stay in the select list.
                .SetQuerry = "SELECT Fin_SmallBalExclList_Code, Code, Description FROM M_SmallBalExclList_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            With cboAccType
                .ConnectionString = clsConnection.strConnection
                ' ParameterID is returned twice, once renamed Code for ordering. The raw
                ' ParameterID is the column later compared with "1000" and sent as @AccType.
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'SmallBalAccType'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' The group segment lookup is limited to IDs 1 and 3 with 3 preselected. The entity
            ' lookup on the next line gets 1, 2 and 3 with 2 preselected.
            gf_IntializeForm(cboGrpAllocateSegment, False)
            gf_IntializeForm(cboEntityAllocateSegment, True)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from scratch and loads one row per group and per entity of the
    ''' current group. Columns are created in a fixed order, but every other method finds them by
    ''' Name. Renaming a column therefore breaks saving, loading, validating and processing alike.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
    ByRef lblPeriod As System.Windows.Forms.Label) As Boolean

        Dim lDataset As System.Data.DataSet
        Dim strSQL As String
        Dim I As Integer

        Try
            pgTransactionYearType = clsData.TransactionYearType
            With dgDetailEntry
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_TextBox)
                .Columns(0).HeaderText = "Sub Group / Entity"
                .Columns(0).Name = "Entity"
                ' The column Tag records which key the cells hold. Each Entity cell's own Tag
                ' receives that Fin_Entity_Main_Code further down. Save, load and process all read
                ' the cell Tag, not the displayed description.
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                ' Each width is the header length times a factor. "Sub Group / Entity" has 18
                ' characters, giving 18 × 7 = 126; "Remark" gives 6 × 60 = 360 and "Status" 6 × 30
                ' = 180.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 7
                .Columns(0).ReadOnly = True

                ' Hide the Etype column
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                ' Etype is 1 for a group row and 2 for an entity row. It stays hidden, but it
                ' decides IsGroup when saving, loading and processing, and it drives the group and
                ' entity rules in gf_Validate.
                .Columns(1).HeaderText = "Etype"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 8
                .Columns(1).Name = "Etype"
                .Columns(1).Visible = False

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Remark"
                .Columns(2).Name = "Remark"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 60
                .Columns(2).ReadOnly = False

                ' Progress runs from 0 to 100 during gf_ProcessData. It moves in steps of 25 and
                ' is set to 100 when a row completes.
                .Columns.Insert(3, New ProgressColumn)
                .Columns(3).HeaderText = "Progress"
                .Columns(3).Name = "Progress"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 15
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New FMerge_TextBox)
                .Columns(4).HeaderText = "Status"
                .Columns(4).Name = "Status"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 30
                .Columns(4).ReadOnly = True

                ' A ticked Select cell puts the row into the batch. A row never ticked holds
                ' Nothing, which the late-bound If tests elsewhere read as False.
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Select"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10
                .Columns(5).Name = "Select"
                .Columns(5).ReadOnly = False
                ' With no new-row placeholder, Rows.Count equals the number of loaded entities,
                ' and the index-based loops here and in the other methods depend on that.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' Two sets are unioned. Etype 1 lists the group's IsGroup entities with their detail
            ' description, and Etype 2 lists every entity of the group from M_Entity_Main without
            ' an IsGroup filter. UNION ALL keeps both, so a group entity can appear twice, once
            ' per Etype, which is why loading matches EntityCode and IsGroup together. Ordering by
            ' EType puts all group rows above the entity rows.
            strSQL = ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype) AS " & _
                     "    ( " & _
                     "        SELECT A.Fin_Entity_Main_Code, B.Description, 1 AS Etype " & _
                     "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                     "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                     "        WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup = 1 " & _
                     "        UNION ALL " & _
                     "        SELECT Fin_Entity_Main_Code, Description, 2 AS Etype FROM M_Entity_Main WITH (NOLOCK) " & _
                     "        WHERE Group_Code = '" & clsData.GroupId & "' " & _
                     "    ) SELECT Fin_Entity_Main_Code, Description, Etype FROM tblTmp ORDER BY EType, Description"
            lDataset = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All blank rows are added in one call and then filled by index. The
                            ' indexes line up with the result rows only because the grid was
                            ' cleared above.
                            dgDetailEntry.Rows.Add(.Rows.Count)

                            For I = 0 To .Rows.Count - 1
                                dgDetailEntry.Rows(I).Cells("Entity").Value = .Rows(I)("Description")
                                dgDetailEntry.Rows(I).Cells("Entity").Tag = .Rows(I)("Fin_Entity_Main_Code")
                                ' Etype keeps the numeric value from the query. Later comparisons
                                ' with "1" and "2" rely on VB's late-bound conversion between the
                                ' number and the string.
                                dgDetailEntry.Rows(I).Cells("Etype").Value = .Rows(I)("Etype")
                            Next
                        End If
                    End With
                End If
            End With
            ' Fills the period lookup through the shared helper, and the label then shows the year
            ' type saved at the start of this method.
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
            dgDetailEntry.RowHeadersVisible = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Configures one allocation segment lookup. With blnEntity False it allows ParameterIDs 1 and
    ''' 3 and preselects 3; with True it allows 1, 2 and 3 and preselects 2. The IDs go straight
    ''' into an IN list, so strAllocateSegmentValue must stay a comma-separated list of numbers.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, ByRef blnEntity As Boolean) As Boolean
        Dim strAllocateSegmentValue As String

        Try
            strAllocateSegmentValue = "1,2,3"

            If blnEntity = False Then
                strAllocateSegmentValue = "1,3"
            End If
            With cboAllocateSegment
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'RJESegment' AND ParameterID IN (" & strAllocateSegmentValue & ")"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                If blnEntity = False Then
                    .ReturnID("3", "ParameterID")
                End If
                If blnEntity = True Then
                    .ReturnID("2", "ParameterID")
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the posting account lookup after the account type changes. It reads the type's
    ''' ParameterID, takes the group profile's two default accounts and limits the chart of accounts
    ''' to one range of level-one codes. It then preselects the matching default and sets the
    ''' aggregate text for that type.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboAccType As DrateTix.FMerge_LookUp, ByRef cboPostAccCode As DrateTix.FMerge_LookUp, _
                                     ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox) As Boolean
        Dim strMisAcc, strMisAcc_Open As String
        Dim lDataSet As System.Data.DataSet
        Dim strFilter, strTmpAccType, strSQL As String

        Try
            ' Both start at "0", so a group with no profile row still gives ReturnID a value
            ' instead of an unset string.
            strMisAcc = "0"
            strMisAcc_Open = "0"
            strFilter = ""
            lDataSet = New System.Data.DataSet
            ' Text("ParameterID") reads a column of the selected item, not the description the
            ' lookup displays.
            strTmpAccType = cboAccType.Text("ParameterID")
            ' The posting account is cleared before the query changes, so an account from the
            ' other code range is not left showing.
            cboPostAccCode.Text = ""

            strSQL = "SELECT MiscAcc, MiscAcc_Open FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            lDataSet = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first profile row is read, and the two values are taken as
                            ' strings for ReturnID below.
                            strMisAcc = .Rows(0)("MiscAcc")
                            strMisAcc_Open = .Rows(0)("MiscAcc_Open")
                        End If
                    End With
                End If
            End With

            ' The two filters split the level-one codes with no overlap and no gap. Type "1000"
            ' keeps codes up to 59, and any other value, including an empty one, keeps codes from
            ' 60 up. Code 59 therefore appears only for "1000" and code 60 only for the rest.
            If strTmpAccType = "1000" Then
                strFilter = "COA_LevelOne_Code < 60"
            Else
                strFilter = "COA_LevelOne_Code > 59"
            End If

            With cboPostAccCode
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code AS Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                ' The account held in gCurrentPL is left out of the list whichever account type is
                ' chosen.
                .WhereClause = "WHERE A.GroupCode = '" & GroupId & "' AND Fin_COA_Code <> '" & gCurrentPL & "' AND " & strFilter
                ' COA_Code is cast to NUMERIC so the codes sort as numbers, with 9 before 10
                ' rather than after it as text would sort.
                .OrderBy = "ORDER BY CAST(COA_Code as NUMERIC)"
                .ReturnValue = "Description"
                ' Type "1000" preselects MiscAcc_Open and any other type preselects MiscAcc. The
                ' two conditions are exact opposites, so exactly one ReturnID runs.
                If strTmpAccType = "1000" Then .ReturnID(strMisAcc_Open, "Fin_COA_Code")
                If strTmpAccType <> "1000" Then .ReturnID(strMisAcc, "Fin_COA_Code")
            End With

            ' The aggregate text follows the same "1000" split as the account filter, so the text
            ' and the account list always change together.
            If strTmpAccType = "1000" Then
                txtAggregateCode2.Text = "Small SOFP bal adj (for SOFP items)"
            Else
                txtAggregateCode2.Text = "Small SOPL bal adj (for SOPL items)"
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the header controls in a fixed order and stops at the first failure, so only one
    ''' error marker shows at a time. It then hands over to the grid and period check, and last to
    ''' the year-lock check. sType = "Save" adds the batch name checks, which a run without a save
    ''' skips.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
        ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboExclList As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
        ByRef sType As String, ByRef cboAccType As DrateTix.FMerge_LookUp, ByRef cboPostAccCode As DrateTix.FMerge_LookUp, _
        ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, ByRef cboGrpAllocateSegment As DrateTix.FMerge_LookUp, _
        ByRef txtMinThres As DrateTix.FMerge_NumberBox, ByRef txtMaxThres As DrateTix.FMerge_NumberBox) As Boolean

        Dim blnIsValidated As Boolean
        Dim I As Integer
        Dim intSelect As Integer, intEtypeGrp As Integer, intEtypeEnt As Integer

        Try

            gf_Validate = True
            ErrorProvider.Clear()

            If (sType = "Save") Then
                If cboBatch.Text = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If

                ' 250 matches the NVarChar(250) size of @BatchName in gf_SaveRecord, so a longer
                ' name never reaches that parameter.
                If cboBatch.Text.Length > 250 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max250Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboExclList.Text.Trim = "" Then
                ErrorProvider.SetError(cboExclList, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            If cboGrpAllocateSegment.Text.Trim = "" Then
                ErrorProvider.SetError(cboGrpAllocateSegment, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            If cboAccType.Text.Trim = "" Then
                ErrorProvider.SetError(cboAccType, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            If cboPostAccCode.Text.Trim = "" Then
                ErrorProvider.SetError(cboPostAccCode, clsError.resourcesError.GetString("InvalidLevel4AccCodeDesc"))
                gf_Validate = False
                Exit Function
            End If

            If txtAggregateCode2.Text.Trim = "" Then
                ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                gf_Validate = False
                Exit Function
            End If

            ' A blank box fails here, so the numeric checks below only ever see non-empty text.
            If txtMinThres.Text.Trim = "" Then
                ErrorProvider.SetError(txtMinThres, clsError.resourcesError.GetString("SmallBalEliMinThres"))
                gf_Validate = False
                Exit Function
            End If

            ' Together the three tests accept only values from -10 up to but not including 0. For
            ' example -10 and -0.5 pass, while -10.01, 0 and 3 fail, all with the same message.
            If txtMinThres.Text.Trim <> "" Then
                If FMergeBusiness.clsExtended.IsDBNumberNull(txtMinThres.Text) < -10 Then
                    ErrorProvider.SetError(txtMinThres, clsError.resourcesError.GetString("SmallBalEliMinThres"))
                    gf_Validate = False
                    Exit Function
                End If

                If FMergeBusiness.clsExtended.IsDBNumberNull(txtMinThres.Text) = 0 Then
                    ErrorProvider.SetError(txtMinThres, clsError.resourcesError.GetString("SmallBalEliMinThres"))
                    gf_Validate = False
                    Exit Function
                End If

                If FMergeBusiness.clsExtended.IsDBNumberNull(txtMinThres.Text) > 0 Then
                    ErrorProvider.SetError(txtMinThres, clsError.resourcesError.GetString("SmallBalEliMinThres"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If txtMaxThres.Text.Trim = "" Then
                ErrorProvider.SetError(txtMaxThres, clsError.resourcesError.GetString("SmallBalEliMaxThres"))
                gf_Validate = False
                Exit Function
            End If

            ' Mirrors the minimum on the positive side: only values above 0 up to 10 pass. For
            ' example 10 and 0.25 pass, while 0, -1 and 10.5 fail.
            If txtMaxThres.Text.Trim <> "" Then
                If FMergeBusiness.clsExtended.IsDBNumberNull(txtMaxThres.Text) < 0 Then
                    ErrorProvider.SetError(txtMaxThres, clsError.resourcesError.GetString("SmallBalEliMaxThres"))
                    gf_Validate = False
                    Exit Function
                End If

                If FMergeBusiness.clsExtended.IsDBNumberNull(txtMaxThres.Text) = 0 Then
                    ErrorProvider.SetError(txtMaxThres, clsError.resourcesError.GetString("SmallBalEliMaxThres"))
                    gf_Validate = False
                    Exit Function
                End If

                If FMergeBusiness.clsExtended.IsDBNumberNull(txtMaxThres.Text) > 10 Then
                    ErrorProvider.SetError(txtMaxThres, clsError.resourcesError.GetString("SmallBalEliMaxThres"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Besides checking the period and the ticked rows, this call blanks the Status and
            ' Progress cells of every row.
            If gf_Validate(ErrorProvider, dgvDetails, cboPeriod) = False Then
                gf_Validate = False
                GoTo Terminate
            End If

            ' Reached only when the grid check has passed, so the year lock is always checked
            ' last, against the selected period.
            If Not FMergeBusiness.clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

Terminate:
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Any exception during validation counts as a failed validation.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the period and the grid selection on their own. Before the selection is counted,
    ''' every row's Status is blanked, its Progress set to 0 and its Status colour set back to
    ''' white, whatever the outcome.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim I As Integer
        Dim lDataSet As System.Data.DataSet
        Dim intSelect As Integer, intEtypeGrp As Integer, intEtypeEnt As Integer

        Try

            gf_Validate = True
            ErrorProvider.Clear()
            lDataSet = New System.Data.DataSet

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                GoTo Terminate
            End If

            With dgvDetails
                For I = 0 To .Rows.Count - 1
                    .Rows(I).Cells("Status").Value = ""
                    .Rows(I).Cells("Progress").Value = 0
                    .Rows(I).Cells("Status").Style.BackColor = Color.White
                Next
                ' This first pass only detects whether any row is ticked. It stops at the first
                ' one, so intSelect ends at 0 or 1.
                intSelect = 0
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1
                        If .Rows(I).Cells("Select").Value Then
                            intSelect = intSelect + 1
                            Exit For
                        End If
                    Next
                End If
                If intSelect = 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SelectRecordProceed"))
                    gf_Validate = False
                    GoTo Terminate
                End If
                intEtypeGrp = 0
                intEtypeEnt = 0
                intSelect = 0
                ' The second pass counts ticked group rows (Etype 1) and ticked entity rows (Etype
                ' 2) separately.
                For I = 0 To .Rows.Count - 1
                    If .Rows(I).Cells("Select").Value Then
                        If .Rows(I).Cells("Etype").Value = "1" Then
                            intEtypeGrp = intEtypeGrp + 1
                        End If
                        If .Rows(I).Cells("Etype").Value = "2" Then
                            intEtypeEnt = intEtypeEnt + 1
                        End If
                    End If
                Next
                ' A batch may hold exactly one group or any number of entities. One group alone
                ' passes, and so do five entities. A group mixed with any entity fails, and so do
                ' two groups, each case with its own message.
                If intEtypeGrp > 0 And intEtypeEnt > 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SmallBalEliBatchGrpEnt"))
                    gf_Validate = False
                    GoTo Terminate
                End If
                If intEtypeGrp > 1 And intEtypeEnt = 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SmallBalEliBatch1Grp"))
                    gf_Validate = False
                    GoTo Terminate
                End If
            End With

Terminate:
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the batch named in cboBatch within one transaction. The old batch is deleted by
    ''' name. When at least one row is ticked, a header row is inserted, followed by one detail row
    ''' per ticked grid row. Audit entries are written for the delete, when the name already
    ''' existed, and for the insert. Any exception rolls the whole save back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, _
        ByRef cboExclList As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtAggregateCode As DrateTix.FMerge_TextBox, _
        ByRef cboAccType As DrateTix.FMerge_LookUp, ByRef cboPostAccCode As DrateTix.FMerge_LookUp, ByRef txtMinThres As DrateTix.FMerge_NumberBox, _
        ByRef txtMaxThres As DrateTix.FMerge_NumberBox, ByRef sFormName As String, ByRef cboGrpAllocateSegment As DrateTix.FMerge_LookUp, _
        ByRef cboEntityAllocateSegment As DrateTix.FMerge_LookUp) As Boolean

        Dim sSPName As String
        Dim Trx_SmallBalEli_BatchSqlConnection As SqlParameter
        Dim Trx_SmallBalEli_BatchSQLTransaction As SqlParameter
        Dim Fin_SmallBalExclList_CodeSqlConnection As SqlParameter
        Dim AccTypeSqlConnection As SqlParameter
        Dim DefaultPostingAccSqlConnection As SqlParameter
        Dim AggregateCodeSqlConnection As SqlParameter
        Dim MinThresholdSqlConnection As SqlParameter
        Dim MaxThresholdSqlConnection As SqlParameter
        Dim GrpJrAlllocateSegmentSqlConnection As SqlParameter
        Dim EntityJrAlllocateSegmentSqlConnection As SqlParameter
        Dim Fin_SmallBalEli_Batch_ReturnCodeSqlConnection As SqlParameter
        Dim I, intNotSelect As Integer
        Dim Fin_SmallBalEli_BatchSqlConnection As SqlParameter
        Dim EntityCodeSqlConnection As SqlParameter
        Dim IsGroupSqlConnection As SqlParameter
        Dim RemarksSqlConnection As SqlParameter
        Dim intNeedDelete As Integer

        Try
            ' Despite the variable names, this parameter carries @GroupCode and the next one
            ' carries @BatchName. Both are passed to the delete procedure and again to the header
            ' insert.
            Trx_SmallBalEli_BatchSqlConnection = New SqlParameter("@GroupCode", SqlDbType.Int)
            Trx_SmallBalEli_BatchSQLTransaction = New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            Fin_SmallBalExclList_CodeSqlConnection = New SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
            AccTypeSqlConnection = New SqlParameter("@AccType", SqlDbType.Int)
            DefaultPostingAccSqlConnection = New SqlParameter("@DefaultPostingAcc", SqlDbType.Int)
            AggregateCodeSqlConnection = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            MinThresholdSqlConnection = New SqlParameter("@MinThreshold", SqlDbType.Decimal)
            MaxThresholdSqlConnection = New SqlParameter("@MaxThreshold", SqlDbType.Decimal)
            GrpJrAlllocateSegmentSqlConnection = New SqlParameter("@GrpJrAlllocateSegment", SqlDbType.Int)
            EntityJrAlllocateSegmentSqlConnection = New SqlParameter("@EntityJrAlllocateSegment", SqlDbType.Int)
            Fin_SmallBalEli_Batch_ReturnCodeSqlConnection = New SqlParameter("@Fin_SmallBalEli_Batch_ReturnCode", SqlDbType.Int)

            sSPName = "Finproc_Trx_SmallBalEli_Batch_Delete"
            ' Everything from here to the commit runs in one transaction, so a failed detail
            ' insert also undoes the delete of the old batch.
            clsConnection.gf_BeginTrans()

            Trx_SmallBalEli_BatchSqlConnection.Value = GroupId
            Trx_SmallBalEli_BatchSQLTransaction.Value = cboBatch.Text
            ' gf_RetrieveDeleteRecord returns 1 when the name already exists in the group, and
            ' only then is a Delete audit entry written. The delete procedure itself runs either
            ' way.
            intNeedDelete = gf_RetrieveDeleteRecord(cboBatch.Text)
            If intNeedDelete = 1 Then
                ' A failed audit insert rolls back and returns False before the delete procedure
                ' has run.
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, Trx_SmallBalEli_BatchSqlConnection, Trx_SmallBalEli_BatchSQLTransaction)

            ' intNotSelect only records whether any row is ticked, stopping at the first one. With
            ' nothing ticked, the transaction commits with the old batch deleted and nothing
            ' inserted.
            intNotSelect = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1
                        If .Rows(I).Cells("Select").Value = True Then
                            intNotSelect = intNotSelect + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If intNotSelect <> 0 Then
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                sSPName = "Finproc_Trx_SmallBalEli_Batch_MainInsert"
                ' The header values come from the lookups' key columns, not their displayed
                ' descriptions. The thresholds go through IsDBNumberNull, the same conversion used
                ' in validation.
                Fin_SmallBalExclList_CodeSqlConnection.Value = cboExclList.Text("Fin_SmallBalExclList_Code")
                AccTypeSqlConnection.Value = cboAccType.Text("ParameterID")
                DefaultPostingAccSqlConnection.Value = cboPostAccCode.Text("Fin_COA_Code")
                AggregateCodeSqlConnection.Value = txtAggregateCode.Text
                MinThresholdSqlConnection.Value = FMergeBusiness.clsExtended.IsDBNumberNull(txtMinThres.Text)
                MaxThresholdSqlConnection.Value = FMergeBusiness.clsExtended.IsDBNumberNull(txtMaxThres.Text)
                GrpJrAlllocateSegmentSqlConnection.Value = cboGrpAllocateSegment.Text("ParameterID")
                EntityJrAlllocateSegmentSqlConnection.Value = cboEntityAllocateSegment.Text("ParameterID")
                ' Set to Output before the call so the procedure can hand back the new batch key,
                ' which every detail row needs.
                Fin_SmallBalEli_Batch_ReturnCodeSqlConnection.Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, Trx_SmallBalEli_BatchSqlConnection, Trx_SmallBalEli_BatchSQLTransaction, Fin_SmallBalExclList_CodeSqlConnection _
                        , AccTypeSqlConnection, DefaultPostingAccSqlConnection, AggregateCodeSqlConnection, MinThresholdSqlConnection, MaxThresholdSqlConnection, GrpJrAlllocateSegmentSqlConnection, _
                         EntityJrAlllocateSegmentSqlConnection, Fin_SmallBalEli_Batch_ReturnCodeSqlConnection)

                ' The detail parameters are created once, and only their values change for each
                ' ticked row.
                Fin_SmallBalEli_BatchSqlConnection = New SqlParameter("@Fin_SmallBalEli_Batch_Code", SqlDbType.Int)
                EntityCodeSqlConnection = New SqlParameter("@EntityCode", SqlDbType.Int)
                IsGroupSqlConnection = New SqlParameter("@IsGroup", SqlDbType.Bit)
                RemarksSqlConnection = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

                sSPName = "Finproc_Trx_SmallBalEli_Batch_DetailInsert"
                ' Every detail row is tied to the header just inserted, through the key read back
                ' from the output parameter.
                Fin_SmallBalEli_BatchSqlConnection.Value = Fin_SmallBalEli_Batch_ReturnCodeSqlConnection.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For I = 0 To .Rows.Count - 1
                            If .Rows(I).Cells("Select").Value = True Then
                                EntityCodeSqlConnection.Value = .Rows(I).Cells("Entity").Tag
                                ' IsGroup is what tells apart the group row and the entity row
                                ' that share one entity code. Loading later filters on the same
                                ' EntityCode and IsGroup pair.
                                If .Rows(I).Cells("Etype").Value = "1" Then
                                    IsGroupSqlConnection.Value = True
                                Else
                                    IsGroupSqlConnection.Value = False
                                End If
                                RemarksSqlConnection.Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(I).Cells("Remark").Value)
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, Fin_SmallBalEli_BatchSqlConnection, EntityCodeSqlConnection, IsGroupSqlConnection, RemarksSqlConnection)
                            End If
                        Next
                    End If
                End With

            End If

            ' Reached whether or not any row was ticked, so an empty selection also commits.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch into the header controls and ticks the matching grid rows.
    ''' In a reloaded batch, only the ticked rows stay visible. A failure is shown in a message.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, _
        ByRef cboExclList As DrateTix.FMerge_LookUp, ByRef chkAll As System.Windows.Forms.CheckBox, ByRef txtAggregateCode As DrateTix.FMerge_TextBox, _
        ByRef cboAccType As DrateTix.FMerge_LookUp, ByRef cboPostAccCode As DrateTix.FMerge_LookUp, ByRef txtMinThres As DrateTix.FMerge_NumberBox, _
        ByRef txtMaxThres As DrateTix.FMerge_NumberBox, ByRef cboGrpAllocateSegment As DrateTix.FMerge_LookUp, _
        Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim sSPName As String
        Dim lDataset As System.Data.DataSet
        Dim lDatatable As System.Data.DataTable
        Dim Trx_SmallBalEli_BatchSqlConnection As SqlParameter
        Dim Trx_SmallBalEli_BatchSQLTransaction As SqlParameter
        Dim rowArray() As System.Data.DataRow
        Dim I, J, intListCount, intTotalRecord As Integer
        Dim boolIsGroup As Boolean

        Try
            ' This read names the group parameter @Group_Code, unlike the @GroupCode used by the
            ' save procedures.
            Trx_SmallBalEli_BatchSqlConnection = New SqlParameter("@Group_Code", SqlDbType.Int)
            Trx_SmallBalEli_BatchSQLTransaction = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            sSPName = "Finproc_Trx_SmallBalEli_Batch_Select"
            Trx_SmallBalEli_BatchSqlConnection.Value = GroupId
            Trx_SmallBalEli_BatchSQLTransaction.Value = cboBatch.Text

            ' Each result row carries the batch header columns together with one detail line
            ' (EntityCode, IsGroup, Remarks). The header values are read from the first row.
            lDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, Trx_SmallBalEli_BatchSqlConnection, Trx_SmallBalEli_BatchSQLTransaction)

            ' With bIsValidatedData True the call is only an existence test. It returns whether
            ' the batch has any rows and changes no control.
            If bIsValidatedData = True Then
                If lDataset.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
            ' A found batch sets bBatchValidate, which goes back to the caller ByRef. A missing
            ' batch leaves it False, so after this block the flag matches whether the batch
            ' exists.
            If lDataset.Tables(0).Rows.Count > 0 Then
                lDatatable = lDataset.Tables(0)
                ' Uncheck show all
                If chkShowAll IsNot Nothing Then
                    chkShowAll.Checked = False
                End If
                ' Uncheck select all
                chkAll.Checked = False
                ' First time load Should not cause the grid highlight
                bBatchValidate = True
            Else
                If bBatchValidate = True Then
                    bBatchValidate = False
                End If
            End If
            ' End cater first time load , Should not cause the grid highlight

            With dgvDetail
                ' Nothing is loaded into the controls when the grid has no rows, even if the batch
                ' exists.
                If .Rows.Count > 0 Then
                    If lDataset.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = lDataset.Tables(0).Rows(0)("BatchName").ToString()
                        cboExclList.ReturnID(lDataset.Tables(0).Rows(0)("Fin_SmallBalExclList_Code"), "Fin_SmallBalExclList_Code")
                        cboAccType.ReturnID(lDataset.Tables(0).Rows(0)("AccType"), "ParameterID")
                        cboPostAccCode.ReturnID(lDataset.Tables(0).Rows(0)("DefaultPostingAcc"), "Fin_COA_Code")
                        txtAggregateCode.Text = lDataset.Tables(0).Rows(0)("AggregateCode").ToString()
                        ' The thresholds pass through IsDBNumberNull and then the number-box
                        ' formatter before they are written back as text.
                        txtMinThres.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(lDataset.Tables(0).Rows(0)("MinThreshold")))
                        txtMaxThres.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(lDataset.Tables(0).Rows(0)("MaxThreshold")))
                        cboGrpAllocateSegment.ReturnID(lDataset.Tables(0).Rows(0)("GrpJrAlllocateSegment"), "ParameterID")
                        For I = 0 To .Rows.Count - 1
                            If .Rows(I).Cells("Etype").Value = "1" Then
                                boolIsGroup = True
                            Else
                                boolIsGroup = False
                            End If
                            ' Concatenating a Boolean turns the flag into "True" or "False". For a
                            ' group row whose Tag is 42, the filter reads EntityCode=42 AND
                            ' IsGroup = 'True'. Matching both columns keeps the group row and the
                            ' entity row for code 42 apart.
                            rowArray = lDataset.Tables(0).Select("EntityCode=" & .Rows(I).Cells("Entity").Tag & " AND IsGroup = '" & boolIsGroup & "'")
                            If rowArray.Length > 0 Then
                                .Rows(I).Cells("Remark").Value = FMergeBusiness.clsExtended.IsDBStrNull(rowArray(0)("Remarks").ToString())
                                .Rows(I).Cells("Select").Value = True
                            Else
                                ' Rows outside the batch are unticked and their remark cleared, so
                                ' no tick or remark from an earlier batch survives the load.
                                .Rows(I).Cells("Remark").Value = ""
                                .Rows(I).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' After a stored batch loads, only its ticked rows stay visible. When no batch was
            ' found, row visibility is left as it was.
            If lDataset.Tables(0).Rows.Count > 0 Then
                intListCount = 0
                intTotalRecord = dgvDetail.RowCount - 1
                For I = intListCount To intTotalRecord
                    If dgvDetail.Rows(I).Cells("Select").Value = False Then
                        dgvDetail.Rows(I).Visible = False
                    Else
                        dgvDetail.Rows(I).Visible = True
                    End If
                Next
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the group already has at least one batch row with this name, and 0 otherwise.
    ''' It also returns 0 when the query returns no table or no row.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim strSQL, strBatchName As String
        Dim lDataset As System.Data.DataSet
        Dim intNoOfBatch As Integer
        Dim intSucess As Integer
        Try
            lDataset = New System.Data.DataSet
            intSucess = 0
            ' Single quotes are doubled for the SQL literal, so Q1 'adj' becomes Q1 ''adj''. The
            ' ByRef argument itself is not changed.
            strBatchName = sBatchName.Replace("'", "''")
            strSQL = _
            "SELECT COUNT(*) AS NoOfBatch " & _
            "FROM Trx_SmallBalEli_Batch_Main WITH (NOLOCK) " & _
            "WHERE GroupCode = '" & GroupId & "' " & _
            "AND BatchName = '" & strBatchName & "' "
            lDataset = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            intNoOfBatch = .Rows(0)("NoOfBatch")
                            If intNoOfBatch > 0 Then
                                intSucess = 1
                            Else
                                intSucess = 0
                            End If
                        End If
                    End With
                End If
            End With
            Return intSucess
        Catch ex As Exception
            ' Any failure reads as no existing batch, so gf_SaveRecord then skips the Delete audit
            ' entry.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Runs every ticked row of the batch form in turn. For each row it points the form's group or
    ''' entity lookup at the row and calls Movement_SmallBalEli_Process in its own transaction. It
    ''' copies the result into the form's result grid and totals it, then generates a journal or
    ''' removes the previous one, and writes the outcome to the row's Status and Progress. An
    ''' earlier row's commit survives a later failure, but an exception ends the loop.
    ''' </summary>
    Public Function gf_ProcessData(ByRef Trx_SmallBalEli_Batch As Trx_SmallBalEli_Batch) As Boolean
        Dim I As Integer

        Dim strPeriodCode, strRemarks, strBatchName, strBatchErrorStatus, strTmpSQL As String
        Dim lDataset As System.Data.DataSet
        Dim boolIsGroup, bIsExecuted As Boolean

        Dim GroupCodeSqlParameter, EntityCodeSqlParameter, bGroupOnlySqlParameter, Fin_Period_CodeSqlParameter, AccTypeSqlParameter As SqlParameter
        Dim Fin_SmallBalExclList_CodeSqlParameter, MinThresholdSqlParameter, MaxThresholdSqlParameter, GrpJrAlllocateSegmentSqlParameter, EntityJrAlllocateSegmentSqlParameter As SqlParameter
        Dim AggregateCode2SqlParameter, DefaultPostingAccSqlParameter As SqlParameter
        Dim sSPName, sFinancialYear, sPeriod As String
        Dim chkAutoPostGroup As System.Windows.Forms.CheckBox
        Dim chkAutoPostEntity As System.Windows.Forms.CheckBox
        Dim chkAutoPost As System.Windows.Forms.CheckBox
        Dim strRJEAggregateRemark, strGenerateJournalRemark As String
        Dim strGroupCode, strTransactionYearType As String
        Dim numTotalConsoDebit, numTotalConsoCredit As Double
        Dim bInTrans As Boolean = False

        Try
            gf_ProcessData = True

            strPeriodCode = ""
            strBatchName = ""
            strGenerateJournalRemark = ""
            lDataset = New System.Data.DataSet

            ' The period code is read once and used for every row's audit entry.
            strPeriodCode = Trx_SmallBalEli_Batch.cboPeriod.Text("Fin_Period_Code")

            With Trx_SmallBalEli_Batch.dgvDetails
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1
                        ' Status, Progress and colour are reset on every row before the run, so
                        ' only this run's results show.
                        .Rows(I).Cells("Status").Value = ""
                        .Rows(I).Cells("Progress").Value = 0
                        .Rows(I).Cells("Status").Style.BackColor = Color.White
                    Next
                    ' The user's scroll position is saved here and restored after the loop.
                    ' Meanwhile each iteration scrolls the grid to the row being worked on.
                    .Get_UserChoose_first_VerticalScrollRowIndex_Display()
                    For I = 0 To .Rows.Count - 1
                        .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(I)
                        If .Rows(I).Cells("Select").Value = True Then
                            ' DoEvents lets the grid repaint between steps, so progress shows
                            ' while the loop runs on the UI thread.
                            System.Windows.Forms.Application.DoEvents()
                            Trx_SmallBalEli_Batch.BringToFront()

                            ' Despite its name, strGroupCode holds the row's entity code from the
                            ' Entity cell Tag, for group rows and entity rows alike.
                            strGroupCode = .Rows(I).Cells("Entity").Tag
                            If .Rows(I).Cells("Etype").Value = "1" Then
                                boolIsGroup = True
                            Else
                                boolIsGroup = False
                            End If
                            strRemarks = .Rows(I).Cells("Remark").Value
                            strBatchName = ""

                            ' Exactly one of the two lookups is set and the other cleared. The
                            ' parameter block below decides between group and entity by which
                            ' lookup is empty.
                            If boolIsGroup = True Then
                                Trx_SmallBalEli_Batch.cboGroup.ReturnID(strGroupCode, "Fin_Entity_Main_Code")
                                Trx_SmallBalEli_Batch.cboEntity.Text = ""
                            Else
                                Trx_SmallBalEli_Batch.cboGroup.Text = ""
                                Trx_SmallBalEli_Batch.cboEntity.ReturnID(strGroupCode, "Fin_Entity_Main_Code")
                            End If
                            Trx_SmallBalEli_Batch.chkIsGroup.Checked = boolIsGroup
                            Trx_SmallBalEli_Batch.BringToFront()

                            ' Progress climbs 25 per step: 25 here, 50 once result rows arrive, 75
                            ' after the result grid is filled, and 100 on completion.
                            .Rows(I).Cells("Status").Value = "Processing..."
                            .Rows(I).Cells("Progress").Value = .Rows(I).Cells("Progress").Value + 25
                            System.Windows.Forms.Application.DoEvents()
                            Trx_SmallBalEli_Batch.BringToFront()

                            ' Fresh parameter objects are created for every row, so nothing from
                            ' the previous row's call is carried over.
                            GroupCodeSqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
                            EntityCodeSqlParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
                            bGroupOnlySqlParameter = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
                            Fin_Period_CodeSqlParameter = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                            AccTypeSqlParameter = New SqlParameter("@AccType", SqlDbType.Int)
                            Fin_SmallBalExclList_CodeSqlParameter = New SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
                            MinThresholdSqlParameter = New SqlParameter("@MinThreshold", SqlDbType.Decimal)
                            MaxThresholdSqlParameter = New SqlParameter("@MaxThreshold", SqlDbType.Decimal)
                            GrpJrAlllocateSegmentSqlParameter = New SqlParameter("@GrpJrAlllocateSegment", SqlDbType.Int)
                            EntityJrAlllocateSegmentSqlParameter = New SqlParameter("@EntityJrAlllocateSegment", SqlDbType.Int)
                            AggregateCode2SqlParameter = New SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)
                            DefaultPostingAccSqlParameter = New SqlParameter("@DefaultPostingAcc", SqlDbType.Int)

                            sSPName = "Movement_SmallBalEli_Process"
                            GroupCodeSqlParameter.Value = GroupId
                            ' An empty group key means an entity row, so the entity code is sent
                            ' with @bGroupOnly True. Otherwise the group code is sent with
                            ' @bGroupOnly False.
                            If Trx_SmallBalEli_Batch.cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                                EntityCodeSqlParameter.Value = Trx_SmallBalEli_Batch.cboEntity.Text("Fin_Entity_Main_Code")
                                bGroupOnlySqlParameter.Value = True
                            Else
                                EntityCodeSqlParameter.Value = Trx_SmallBalEli_Batch.cboGroup.Text("Fin_Entity_Main_Code")
                                bGroupOnlySqlParameter.Value = False
                            End If
                            Fin_Period_CodeSqlParameter.Value = Trx_SmallBalEli_Batch.cboPeriod.Text("Fin_Period_Code")
                            AccTypeSqlParameter.Value = Trx_SmallBalEli_Batch.cboAccType.Text("ParameterID")
                            Fin_SmallBalExclList_CodeSqlParameter.Value = Trx_SmallBalEli_Batch.cboExclList.Text("Fin_SmallBalExclList_Code")
                            MinThresholdSqlParameter.Value = FMergeBusiness.clsExtended.IsDBNumberNull(Trx_SmallBalEli_Batch.txtMinThres.Text)
                            MaxThresholdSqlParameter.Value = FMergeBusiness.clsExtended.IsDBNumberNull(Trx_SmallBalEli_Batch.txtMaxThres.Text)
                            GrpJrAlllocateSegmentSqlParameter.Value = Trx_SmallBalEli_Batch.cboGrpAllocateSegment.Text("ParameterID")
                            EntityJrAlllocateSegmentSqlParameter.Value = Trx_SmallBalEli_Batch.cboEntityAllocateSegment.Text("ParameterID")

                            AggregateCode2SqlParameter.Value = FMergeBusiness.clsExtended.IsDBStrNull(Trx_SmallBalEli_Batch.txtAggregateCode2.Text)
                            DefaultPostingAccSqlParameter.Value = Trx_SmallBalEli_Batch.cboPostAccCode.Text("Fin_COA_Code")

                            ' Each row gets its own transaction around the audit entry and the
                            ' procedure call. bInTrans lets the Catch roll back only while that
                            ' transaction is open.
                            clsConnection.gf_BeginTrans()
                            bInTrans = True
                            sFinancialYear = "" : sPeriod = ""
                            FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(strPeriodCode, sFinancialYear, sPeriod)
                            ' A failed audit insert rolls back and ends the whole run. This row is
                            ' left at Processing... and later rows are not touched.
                            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Trx_SmallBalEli_Batch.Name, "", "", "", "", "", "", Trx_SmallBalEli_Batch.cboGroup.Text, Trx_SmallBalEli_Batch.cboEntity.Text, "", "", sFinancialYear, sPeriod, "", "Process Data", True, "") = False Then
                                clsConnection.gf_RollbackTrans()
                                gf_ProcessData = False
                                Exit Function
                            End If

                            lDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, sSPName, GroupCodeSqlParameter _
                                    , EntityCodeSqlParameter, bGroupOnlySqlParameter, Fin_Period_CodeSqlParameter _
                                    , AccTypeSqlParameter, Fin_SmallBalExclList_CodeSqlParameter, MinThresholdSqlParameter _
                                    , MaxThresholdSqlParameter, GrpJrAlllocateSegmentSqlParameter _
                                    , EntityJrAlllocateSegmentSqlParameter, AggregateCode2SqlParameter, DefaultPostingAccSqlParameter)
                            ' The commit happens before the journal steps, so an error while
                            ' generating or removing a journal does not undo the procedure's work
                            ' for this row.
                            clsConnection.gf_CommitTrans()
                            bInTrans = False

                            If lDataset.Tables.Count > 0 Then
                                If lDataset.Tables(0).Rows.Count > 0 Then
                                    ' Generate Result into datagrid
                                    Trx_SmallBalEli_Batch.BringToFront()
                                    .Rows(I).Cells("Status").Value = "Processing..."
                                    .Rows(I).Cells("Progress").Value = .Rows(I).Cells("Progress").Value + 25
                                    System.Windows.Forms.Application.DoEvents()
                                    Trx_SmallBalEli_Batch.BringToFront()
                                    ' The result grid is reset before lines are added, so it only
                                    ' ever holds the current row's result.
                                    pclsTrxReversalJournalReminder.gf_ReversalInitialize(Trx_SmallBalEli_Batch.dgResult, 0)
                                    gf_GenerateDataGridView(Trx_SmallBalEli_Batch.dgResult, lDataset)
                                    Trx_SmallBalEli_Batch.BringToFront()
                                    .Rows(I).Cells("Status").Value = "Processing..."
                                    .Rows(I).Cells("Progress").Value = .Rows(I).Cells("Progress").Value + 25
                                    System.Windows.Forms.Application.DoEvents()
                                    Trx_SmallBalEli_Batch.BringToFront()
                                    numTotalConsoDebit = 0
                                    numTotalConsoCredit = 0
                                    ' Both totals are zeroed just above because TotalBalance adds
                                    ' onto the values it receives.
                                    TotalBalance(Trx_SmallBalEli_Batch.dgResult, numTotalConsoDebit, numTotalConsoCredit)

                                    ' Only when both sides total zero is the row treated as having
                                    ' nothing to post. In that case any earlier journal for this
                                    ' group or entity and period is removed instead.
                                    If numTotalConsoDebit = 0 And numTotalConsoCredit = 0 Then
                                        strRJEAggregateRemark = ""
                                        ' strRJEAggregateRemark comes back holding the journal
                                        ' code found, or stays empty when there was none, and that
                                        ' choice picks the status message below.
                                        gf_RemovePrevJournal(Trx_SmallBalEli_Batch.cboGroup, Trx_SmallBalEli_Batch.cboEntity _
                                                           , Trx_SmallBalEli_Batch.chkIsGroup, Trx_SmallBalEli_Batch.txtAggregateCode2, _
                                                           Trx_SmallBalEli_Batch.cboPeriod, strRemarks, _
                                                           strGenerateJournalRemark, strRJEAggregateRemark)
                                        With .Rows(I)
                                            .Cells("Progress").Value = 0
                                            With .Cells("Status")
                                                strTransactionYearType = clsData.TransactionYearType.ToLower()
                                                If strRJEAggregateRemark = "" Then
                                                    .Value = "No journal was generated because no acc balance is within the defined threshold range"
                                                Else
                                                    .Value = "The system has removed an existing journal because no account balance now falls within the defined threshold range."
                                                End If

                                                .Style.BackColor = Color.LightGoldenrodYellow
                                            End With
                                        End With

                                        System.Windows.Forms.Application.DoEvents()
                                        Trx_SmallBalEli_Batch.BringToFront()

                                    Else
                                        chkAutoPostGroup = New System.Windows.Forms.CheckBox
                                        chkAutoPostEntity = New System.Windows.Forms.CheckBox
                                        chkAutoPost = New System.Windows.Forms.CheckBox
                                        chkAutoPostGroup.Checked = False
                                        chkAutoPostEntity.Checked = False
                                        chkAutoPost.Checked = False

                                        ' The three auto-post boxes are created here unchecked and
                                        ' serve only as arguments. strGenerateJournalRemark comes
                                        ' back non-empty when the journal step reports a message.
                                        pclsTrxRJEBatch.gf_GenerateJournal(Trx_SmallBalEli_Batch.dgResult, Trx_SmallBalEli_Batch.cboGroup, Trx_SmallBalEli_Batch.cboEntity _
                                                , Trx_SmallBalEli_Batch.chkIsGroup, Trx_SmallBalEli_Batch.txtAggregateCode2, Trx_SmallBalEli_Batch.cboPeriod _
                        , chkAutoPostGroup, chkAutoPostEntity, chkAutoPost, strRemarks, strGenerateJournalRemark)

                                        If strGenerateJournalRemark <> "" Then
                                            .Rows(I).Cells("Progress").Value = 0
                                            .Rows(I).Cells("Status").Value = strGenerateJournalRemark
                                            .Rows(I).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            System.Windows.Forms.Application.DoEvents()
                                            Trx_SmallBalEli_Batch.BringToFront()
                                        End If
                                        Trx_SmallBalEli_Batch.BringToFront()
                                        ' A row still showing Processing... got no message from
                                        ' the journal step and is marked Completed. A message
                                        ' already written to Status leaves the row yellow instead.
                                        If .Rows(I).Cells("Status").Value = "Processing..." Then
                                            .Rows(I).Cells("Status").Value = "Completed"
                                            .Rows(I).Cells("Status").Style.BackColor = Color.LimeGreen
                                            .Rows(I).Cells("Progress").Value = 100
                                        Else
                                            .Rows(I).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        End If

                                        System.Windows.Forms.Application.DoEvents()
                                        Trx_SmallBalEli_Batch.BringToFront()
                                        Trx_SmallBalEli_Batch.Activate()
                                    End If
                                Else
                                    ' When the procedure returns no rows, the previous journal is
                                    ' removed as in the zero-total case, but Progress is left at
                                    ' 25.
                                    strRJEAggregateRemark = ""
                                    gf_RemovePrevJournal(Trx_SmallBalEli_Batch.cboGroup, Trx_SmallBalEli_Batch.cboEntity _
                                                       , Trx_SmallBalEli_Batch.chkIsGroup, Trx_SmallBalEli_Batch.txtAggregateCode2, _
                                                       Trx_SmallBalEli_Batch.cboPeriod, strRemarks, _
                                                       strGenerateJournalRemark, strRJEAggregateRemark)
                                    With .Rows(I)
                                        With .Cells("Status")
                                            strTransactionYearType = clsData.TransactionYearType.ToLower()
                                            If strRJEAggregateRemark = "" Then
                                                .Value = "No journal was generated because no acc balance is within the defined threshold range"
                                            Else
                                                .Value = "The system has removed an existing journal because no account balance now falls within the defined threshold range."
                                            End If
                                            .Style.BackColor = Color.LightGoldenrodYellow
                                        End With
                                    End With
                                End If
                            End If
                        End If
                    Next
                    ' Restores the scroll position saved before the loop. This is skipped when an
                    ' exception ends the run.
                    .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                End If
            End With
        Catch ex As Exception
            ' Only the open per-row transaction is rolled back, so rows committed earlier keep
            ' their results.
            If bInTrans Then clsConnection.gf_RollbackTrans()
            gf_ProcessData = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Appends one line to dgResult per result row, so dgResult must already have the Fin_COA_Code,
    ''' Description, Debit, Credit, IndustriesCode, CustomerLocation and CustomerAssets columns.
    ''' COA_Code is shown, Level4 becomes the description, and both cells carry Fin_COA_Code in
    ''' their Tag. An exception stops the copy and returns False, keeping the lines already added.
    ''' </summary>
    Private Function gf_GenerateDataGridView(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef lDataset As System.Data.DataSet) As Boolean
        Dim newRow As System.Windows.Forms.DataGridViewRow
        Dim I As Integer

        Try
            gf_GenerateDataGridView = True

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        For I = 0 To .Rows.Count - 1
                            dgResult.Rows.Add(1)
                            newRow = dgResult.Rows(dgResult.RowCount - 1)
                            newRow.Cells("Fin_COA_Code").Value = .Rows(I)("COA_Code")
                            newRow.Cells("Description").Value = .Rows(I)("Level4")
                            newRow.Cells("Fin_COA_Code").Tag = .Rows(I)("Fin_COA_Code")
                            newRow.Cells("Description").Tag = .Rows(I)("Fin_COA_Code")
                            ' The sign of JrAmt picks the side. 250 goes to Debit with Credit 0,
                            ' -150.5 puts 150.5 in Credit with Debit 0, and exactly 0 lands on the
                            ' Debit side.
                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(I)("JrAmt")) >= 0 Then
                                newRow.Cells("Debit").Value = FMergeBusiness.clsExtended.FormatNumber(.Rows(I)("JrAmt"), True)
                                newRow.Cells("Credit").Value = FMergeBusiness.clsExtended.FormatNumber(0, True)
                            Else
                                newRow.Cells("Debit").Value = 0
                                newRow.Cells("Credit").Value = FMergeBusiness.clsExtended.FormatNumber(.Rows(I)("JrAmt") * -1, True)
                            End If
                            ' The three customer keys are kept only as cell Tags, for the journal
                            ' steps that read dgResult afterwards.
                            newRow.Cells("IndustriesCode").Tag = .Rows(I)("Fin_IndustriesCode")
                            newRow.Cells("CustomerLocation").Tag = .Rows(I)("Fin_Customer_Location")
                            newRow.Cells("CustomerAssets").Tag = .Rows(I)("Fin_Customer_Assets")
                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            gf_GenerateDataGridView = False
        End Try
    End Function

    ''' <summary>
    ''' Adds each line's Debit and Credit onto the ByRef totals instead of starting from zero, so
    ''' callers must zero them first. An empty grid sets both totals to 0. Lines debiting 100 and
    ''' crediting 100 give totals of 100 and 100, which still counts as something to post in
    ''' gf_ProcessData.
    ''' </summary>
    Private Sub TotalBalance(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef numTotalDebit As Double, ByRef numTotalCredit As Double)
        Dim I As Integer

        With dgResult
            If .Rows.Count > 0 Then
                For I = 0 To .Rows.Count - 1
                    numTotalDebit = numTotalDebit + FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(I).Cells("Debit").Value)
                    numTotalCredit = numTotalCredit + FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(I).Cells("Credit").Value)
                Next
            Else
                numTotalDebit = 0
                numTotalCredit = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reverses the previous journal for the current group or entity and period, then runs the
    ''' removal through the journal entry form in ObreRix. sFinJournalCode returns the journal
    ''' code found, and it stays empty when there is none. Exceptions before a journal code is found
    ''' are swallowed, so the caller sees the outputs as they were last set; later ones are passed on.
    ''' </summary>
    Private Function gf_RemovePrevJournal(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkIsGroup As System.Windows.Forms.CheckBox, _
                                            ByRef txtAggregateCode As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef strRemark As String, ByRef strBatchErrorStatus As String, ByRef sFinJournalCode As String) As Boolean

        Dim dtmDate As FMergeControl.FMerge_DatePicker
        Dim strRemarks As String

        Dim objAssemb As System.Reflection.Assembly
        Dim objAssembName As System.Reflection.AssemblyName
        Dim frmToLoad As System.Windows.Forms.Form
        Dim tyAssembType As System.Type
        Dim strAssemblyName, strClassName As String

        Try
            ' The date picker is created only to carry the period's end date to the journal form
            ' and is not shown here.
            dtmDate = New FMergeControl.FMerge_DatePicker

            strRemarks = ""

            ' Get JournalDate
            dtmDate.Value = pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")

            ' sFinJournalCode is filled by the reversal. gf_ProcessData reads it back through
            ' strRJEAggregateRemark to choose its status text.
            pclsTrxRJEBatch.gf_ReversePreviousJournal(cboGroup, cboEntity, txtAggregateCode.Text, cboPeriod, sFinJournalCode, strRemarks)


            ' Without a journal code nothing is handed to the journal entry form, and
            ' strBatchErrorStatus keeps the value it came in with.
            If sFinJournalCode = "" Then Exit Function

            strAssemblyName = "ObreRix"
            strClassName = "Trx_JournalEntry"
            objAssembName = New System.Reflection.AssemblyName
            ' ObreRix.exe is loaded from the folder the application started from.
            objAssembName.CodeBase = System.Windows.Forms.Application.StartupPath & "\" & strAssemblyName & ".exe"
            objAssemb = System.Reflection.Assembly.Load(objAssembName)

            frmToLoad = Nothing

            ' The type is looked up ignoring case and throws when it is not found, which ends in
            ' the Catch.
            tyAssembType = objAssemb.GetType(strAssemblyName & "." & strClassName, True, True)

            If Not tyAssembType Is Nothing Then
                ' The form is created through reflection and its methods are reached by name. A
                ' renamed or changed method on that form therefore fails only at run time and
                ' lands in the Catch.
                frmToLoad = CType(System.Activator.CreateInstance(tyAssembType), System.Windows.Forms.Form)
                frmToLoad.StartPosition = Windows.Forms.FormStartPosition.CenterScreen

                ' CallByName passes arguments by position, so their order must match the target
                ' method: entity lookup before group lookup, then the journal date, the aggregate
                ' text, the group flag, two False values, both remarks and the journal code. The
                ' load call must come before the wizard call, whose returned text becomes
                ' strBatchErrorStatus.
                CallByName(frmToLoad, "gf_LoadSmallBalEliRemove", CallType.Method, cboEntity, cboGroup, dtmDate, txtAggregateCode.Text, _
                                                                 chkIsGroup.Checked, False, False, strRemark, strRemarks, sFinJournalCode)
                strBatchErrorStatus = CallByName(frmToLoad, "gf_LoadWizardRemoveRecordBatch", CallType.Method)
            End If
        Catch ex As Exception
            If sFinJournalCode <> "" Then Throw
        End Try
    End Function

    ''' <summary>
    ''' Checks the save right when blnIsSave is True and the delete right otherwise, in both cases
    ''' for the SmallBalElimination form and the current user group. In both branches the first
    ''' argument is the form name and the second is the user group, whatever the local variables are
    ''' called. The group value is written back to clsData.UserGroupId after the check, and an
    ''' exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim sFormName As String
        Dim sUserGrpId As String
        Try

            gf_ValidateUserSecurities = True
            If blnIsSave Then
                sFormName = "SmallBalElimination"
                sUserGrpId = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sFormName, sUserGrpId)
                clsData.UserGroupId = sUserGrpId
            Else
                ' The local names are swapped compared with the save branch: sUserGrpId holds the
                ' form name and sFormName holds the user group id.
                sUserGrpId = "SmallBalElimination"
                sFormName = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sUserGrpId, sFormName)
                clsData.UserGroupId = sFormName
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern for the process right: the form name and user group go in, the
    ''' group value is written back to clsData.UserGroupId, and an exception gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim sFormName, sUserGrpId As String
        Try
            gf_ValidateBatchProcessUserSecurities = True
            sFormName = "SmallBalElimination"
            sUserGrpId = clsData.UserGroupId
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(sFormName, sUserGrpId)
            clsData.UserGroupId = sUserGrpId

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
