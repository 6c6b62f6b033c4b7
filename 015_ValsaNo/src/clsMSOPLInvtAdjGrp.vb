' Maintains a group record (a code and description in M_SOPLInvtAdj_Grp_Main) and the set of
' inventory adjustment setups linked to it through M_SOPLInvtAdj_Grp_Detail. The form first calls
' gf_IntializeForm to fill the summary grid and build the setup grid, and calls gf_RetrieveRecord
' to load one group and tick its setups. It then calls gf_Validate before gf_SaveRecord, which
' writes the main row through a stored procedure and re-creates one detail row per ticked setup
' inside a single transaction. Every method shares one contract: the setup grid's column names,
' its cell Tags holding internal COA keys, and the Select checkbox, which drives validation,
' saving and the row filter in gf_initializeSetup.
Imports DralaNorBusiness
Imports System.Data.SqlClient

''' <summary>
''' The parameterless base-class overrides have no body, so the form works through the overloads
''' that take its controls as arguments.
''' </summary>
Public Class clsMSOPLInvtAdjGrp
    '***********************************************************************
    '** FileName      : clsMSOPLInvtAdjGrp.vb
    '***********************************************************************
    Inherits DralaNorBusiness.clsData
    ''' <summary>
    ''' The body is empty, so this returns False; deletion goes through the overload that takes
    ''' sFinCode.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Lists every group of the current GroupId in the summary grid, ordered by Code, then rebuilds
    ''' the setup grid with no ticks and applies the visibility filter.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                    ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef sFinCode As String, _
                                    ByRef chkShowAll As CheckBox) As Boolean
        Try
            Dim sSQL As String
            Dim ds As New DataSet
            Dim iRow As Integer
            Dim dr As DataRow

            '---------------------------
            'Initialize Summary Grid
            '---------------------------
            sSQL = "SELECT Fin_SOPLInvtAdjGrp_Code, Code, Description FROM M_SOPLInvtAdj_Grp_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
            ' The summary query is filtered by clsData.GroupId, so only groups of the active
            ' company group appear.
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                .Columns.Clear()
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                ' Columns.Clear() above removed the old columns, so the grid regenerates them from
                ' the query's column names when it binds; the Columns("...") lookups below only
                ' succeed after this binding.
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The internal key stays in the bound row so the form can still read it from the
                ' selected row, but the user never sees it.
                .Columns("Fin_SOPLInvtAdjGrp_Code").Visible = False
                .Columns("Code").Width = 150
            End With

            '---------------
            'Initialize dgvSetup
            '---------------
            gf_initializedgvSetup(dgvSetup, sFinCode, chkShowAll)
        Catch ex As Exception
            ' True makes the handler report the error to the user; the function then returns its
            ' default False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the setup grid from nothing: it defines eight columns by position, loads every
    ''' setup of the current GroupId with its opening and closing COA code and description, and
    ''' finally hands off to gf_initializeSetup for row visibility. All Select ticks are lost, so
    ''' callers that need ticks set them after this returns.
    ''' </summary>
    Private Function gf_initializedgvSetup(ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef sFinCode As String, _
                                            ByRef chkShowAll As CheckBox) As Boolean
        Try
            Dim sSQL As String
            Dim dsSetup As New DataSet
            Dim dr As DataRow
            Dim iRow As Integer

            '---------------------------
            'Initialize Grid Layout
            '---------------------------
            With dgvSetup
                ' Rows are cleared before columns because rows cannot outlive the columns that
                ' hold their cells.
                .Rows.Clear()
                .Columns.Clear()

                ' Columns are created by index but read everywhere else by Name. Each Name must
                ' match an alias in the setup query and the cell names read in gf_Validate and
                ' pf_SaveDetail.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_SOPLInvtAdj_Code"
                .Columns(0).Name = "Fin_SOPLInvtAdj_Code"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Invt Adj Setup Code"
                .Columns(1).Name = "Code"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Invt Adj Setup Description"
                .Columns(2).Name = "Description"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "Opening Invt COA Code"
                ' The column Tag only records which key field the column stands for; the actual
                ' key values sit in each cell's Tag, filled in the load loop below.
                .Columns(3).Tag = "Fin_OpenInv_COA_Code"
                .Columns(3).Name = "OpenCOACode"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Opening Invt COA Description"
                .Columns(4).Tag = "Fin_OpenInv_COA_Code"
                .Columns(4).Name = "OpenCOA"
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Closing Invt COA Code"
                .Columns(5).Tag = "Fin_CLoseInv_COA_Code"
                .Columns(5).Name = "CloseCOACode"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "Closing Invt COA Description"
                .Columns(6).Tag = "Fin_CLoseInv_COA_Code"
                .Columns(6).Name = "CloseCOA"
                .Columns(6).ReadOnly = True

                ' Select is the only column the user can edit. An untouched checkbox cell holds
                ' Nothing, which every If test in this class treats as not selected.
                .Columns.Insert(7, New DataGridViewCheckBoxColumn)
                .Columns(7).HeaderText = "Select"
                .Columns(7).Name = "Select"

                .Columns("Code").Width = 100
                .Columns("Description").Width = 170
                .Columns("OpenCOACode").Width = 120
                .Columns("OpenCOA").Width = 200
                .Columns("CloseCOACode").Width = 120
                .Columns("CloseCOA").Width = 200
                .Columns("Select").Width = 50
                ' With no blank new-row line, Rows.Count equals the number of loaded setups, so
                ' the index loops in this class only visit real setups.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            '---------------
            'Initialize dgvSetup
            '---------------
            sSQL = "SELECT Fin_SOPLInvtAdj_Code, Code, A.Description, Fin_OpenInv_COA_Code, B.COA_Code AS OpenCOACode, " & _
                    "       B.Description AS OpenCOA, Fin_CLoseInv_COA_Code, C.COA_Code AS CloseCOACode, C.Description AS CloseCOA " & _
                    "FROM M_SOPLInvtAdj A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                    "     A.Fin_OpenInv_COA_Code = B.Fin_COA_COde " & _
                    "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.Fin_CLoseInv_COA_Code = C.Fin_COA_Code " & _
                    "WHERE A.GroupCode = '" & clsData.GroupId & "' ORDER BY Code"

            ' The setup query uses INNER JOINs, so a setup whose opening or closing COA key has no
            ' row in M_COA_LevelFour is not listed at all.
            dsSetup.Dispose()
            dsSetup = clsConnection.gf_ExecuteDataset(sSQL)
            With dsSetup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All empty rows are added at once and then filled by index, so grid
                            ' row i always matches table row i in Code order.
                            dgvSetup.Rows.Add(.Rows.Count)

                            For iRow = 0 To .Rows.Count - 1
                                dgvSetup.Rows(iRow).Cells("Fin_SOPLInvtAdj_Code").Value = .Rows(iRow)("Fin_SOPLInvtAdj_Code")
                                dgvSetup.Rows(iRow).Cells("Code").Value = .Rows(iRow)("Code")
                                dgvSetup.Rows(iRow).Cells("Description").Value = .Rows(iRow)("Description")

                                dgvSetup.Rows(iRow).Cells("OpenCOACode").Value = .Rows(iRow)("OpenCOACode")
                                ' The code cell and the description cell both carry the same
                                ' internal COA key in Tag. gf_Validate reads the keys from the
                                ' CloseCOACode and OpenCOACode cells.
                                dgvSetup.Rows(iRow).Cells("OpenCOACode").Tag = .Rows(iRow)("Fin_OpenInv_COA_Code")
                                dgvSetup.Rows(iRow).Cells("OpenCOA").Value = .Rows(iRow)("OpenCOA")
                                dgvSetup.Rows(iRow).Cells("OpenCOA").Tag = .Rows(iRow)("Fin_OpenInv_COA_Code")

                                dgvSetup.Rows(iRow).Cells("CloseCOACode").Value = .Rows(iRow)("CloseCOACode")
                                dgvSetup.Rows(iRow).Cells("CloseCOACode").Tag = .Rows(iRow)("Fin_CLoseInv_COA_Code")
                                dgvSetup.Rows(iRow).Cells("CloseCOA").Value = .Rows(iRow)("CloseCOA")
                                dgvSetup.Rows(iRow).Cells("CloseCOA").Tag = .Rows(iRow)("Fin_CLoseInv_COA_Code")
                            Next
                        End If
                    End With
                End If
            End With

            '---------------------------
            'Initialize Setup Grid
            '---------------------------
            gf_initializeSetup(dgvSetup, sFinCode, chkShowAll)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Sets row visibility only and leaves the Select values unchanged. With an empty sFinCode (a
    ''' new group), every row is shown whether or not chkShowAll is checked. When editing, a checked
    ''' chkShowAll shows every row; otherwise only ticked rows stay visible. Example: editing a
    ''' group with five setups, two of them ticked, with chkShowAll unchecked hides three rows.
    ''' </summary>
    Public Function gf_initializeSetup(ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef sFinCode As String, _
                                        ByRef chkShowAll As CheckBox) As Boolean
        Try
            Dim iRow As Integer

            With dgvSetup
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If sFinCode = "" Then
                            If chkShowAll.Checked Then
                                .Rows(iRow).Visible = True
                            Else
                                .Rows(iRow).Visible = True
                            End If
                        Else
                            If chkShowAll.Checked Then
                                .Rows(iRow).Visible = True
                            Else
                                ' Hidden rows keep their ticks, and the validate and save loops
                                ' walk every row, so hiding a row never drops it from the group.
                                If .Rows(iRow).Cells("Select").Value Then
                                    .Rows(iRow).Visible = True
                                Else
                                    .Rows(iRow).Visible = False
                                End If
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, attaching the message to
    ''' the offending control through ErrorProvider. The order is: blank code, blank description,
    ''' space in code, leading or trailing space in the description, code already used, description
    ''' already used, no setup ticked, and two ticked setups sharing a closing COA.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                 ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                 ByRef sFinCode As String, _
                                 ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iSelect As Integer
            Dim dtDupDetail As DataTable
            Dim dtDupInvt As DataTable
            Dim iDupDetail As Integer
            Dim sCode As String
            Dim sSpaceDesc As String
            Dim iRow As Integer
            Dim iInnerRow As Integer
            Dim dr As DataRow
            Dim dr2 As DataRow
            Dim drDup() As DataRow
            Dim sErrCode As String
            Dim iErrRowIdx As Integer
            Dim iErrCount As Integer

            ' Removes the errors left by any earlier run from every control this provider marks.
            ErrorProvider.Clear()

            gf_Validate = True

            ' Trim makes a code made only of spaces count as empty.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            End If
            If txtDesc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            '----------------------
            'Check Space in Code
            '----------------------
            sCode = txtCode.Text
            ' Any space anywhere in the code is rejected; for example, "AB C" fails here.
            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            '----------------------
            'Check Space in front and back of Description
            '----------------------
            If txtDesc.Text.Trim <> "" Then
                ' The description has at least one non-space character at this point, so Substring
                ' at index 0 and at Length - 1 stays in range. " Raw" fails on the front check and
                ' "Raw " fails on the back check.
                sSpaceDesc = txtDesc.Text.Substring(0, 1)
                If sSpaceDesc = " " Then
                    ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sSpaceDesc = txtDesc.Text.Substring(txtDesc.Text.Length - 1, 1)
                If sSpaceDesc = " " Then
                    ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The private overload with iType 0 checks the code against the stored groups. It
            ' clears the provider again, which loses nothing here because every earlier check has
            ' passed.
            If Not gf_Validate(ErrorProvider, txtCode, sFinCode, 0) Then 'Validate Code
                gf_Validate = False
                Exit Function
            End If
            ' iType 1 runs the same database check against Description.
            If Not gf_Validate(ErrorProvider, txtDesc, sFinCode, 1) Then 'Validate Description
                gf_Validate = False
                Exit Function
            End If

            '------------------------------
            'Check if at least one setup is checked
            '------------------------------
            iSelect = 0
            ' Counts ticked rows, hidden ones included, because all ticked rows are saved.
            With dgvSetup
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        With .Rows(iRow)
                            If .Cells("Select").Value = True Then
                                iSelect = iSelect + 1
                            End If
                        End With
                    Next
                End If
            End With
            If iSelect = 0 Then
                ErrorProvider.SetError(dgvSetup, clsError.resourcesError.GetString("InvalidSOPLInvtAdjSetup"))
                gf_Validate = False
                Exit Function
            End If

            '-----------------------
            'Check Detail
            '-----------------------
            iDupDetail = 0
            ' dtDupInvt collects each ticked row with its grid index in RowIndex, and dtDupDetail
            ' collects the closing COA keys found more than once.
            dtDupInvt = New DataTable
            dtDupDetail = New DataTable
            'Check Duplicate Detail & Invt
            With dtDupInvt
                .Columns.Add("Fin_SOPLInvtAdj_Code", GetType(String))
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Description", GetType(String))

                .Columns.Add("Fin_OpenInv_COA_Code", GetType(String))
                .Columns.Add("OpenCOACode", GetType(String))
                .Columns.Add("OpenCOA", GetType(String))

                .Columns.Add("Fin_CLoseInv_COA_Code", GetType(String))
                .Columns.Add("CloseCOACode", GetType(String))
                .Columns.Add("CloseCOA", GetType(String))

                .Columns.Add("RowIndex", GetType(String))
            End With

            With dtDupDetail
                .Columns.Add("Fin_CLoseInv_COA_Code", GetType(String))
            End With

            With dgvSetup
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        With .Rows(iRow)
                            ' Old cell errors are cleared first, so a row fixed since the last run
                            ' loses its mark even when no duplicate remains.
                            .Cells("CloseCOACode").ErrorText = ""
                            .Cells("CloseCOA").ErrorText = ""

                            If .Cells("Select").Value = True Then
                                dr = dtDupInvt.NewRow
                                dr("Fin_SOPLInvtAdj_Code") = .Cells("Fin_SOPLInvtAdj_Code").Value
                                dr("Code") = .Cells("Code").Value
                                dr("Description") = .Cells("Description").Value
                                dr("Fin_OpenInv_COA_Code") = .Cells("OpenCOACode").Tag
                                dr("OpenCOACode") = .Cells("OpenCOACode").Value
                                dr("OpenCOA") = .Cells("OpenCOA").Value
                                dr("Fin_CLoseInv_COA_Code") = .Cells("CloseCOACode").Tag
                                dr("CloseCOACode") = .Cells("CloseCOACode").Value
                                dr("CloseCOA") = .Cells("CloseCOA").Value
                                dr("RowIndex") = iRow

                                ' The row is added before the Select, so the match count includes
                                ' the row itself, and a count above 1 means an earlier ticked row
                                ' shares this closing key. With three ticked rows on closing key
                                ' 7, key 7 is recorded twice, once at the second row and once at
                                ' the third.
                                dtDupInvt.Rows.Add(dr)
                                drDup = dtDupInvt.Select("Fin_CLoseInv_COA_Code = '" & .Cells("CloseCOACode").Tag & "'")
                                If drDup.Length > 1 Then
                                    dr2 = dtDupDetail.NewRow
                                    dr2("Fin_CLoseInv_COA_Code") = .Cells("CloseCOACode").Tag
                                    dtDupDetail.Rows.Add(dr2)
                                End If
                            End If
                        End With
                    Next
                End If
            End With

            ' Any recorded key fails validation, and every ticked row that uses it is marked.
            iDupDetail = dtDupDetail.Rows.Count
            If iDupDetail <> 0 Then
                'SetError
                With dtDupDetail
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            ' The message lists the codes of all rows sharing the key, for example
                            ' "Duplicate closing inventory COA Code: A01, A02". The Substring then
                            ' cuts off the final ", ".
                            sErrCode = "Duplicate closing inventory COA Code: "
                            drDup = dtDupInvt.Select("Fin_CLoseInv_COA_Code = '" & .Rows(iRow)("Fin_CLoseInv_COA_Code") & "'")
                            If drDup.Length > 0 Then
                                For iInnerRow = 0 To drDup.Length - 1
                                    sErrCode = sErrCode & drDup(iInnerRow)("Code") & ", "
                                Next
                            End If
                            sErrCode = sErrCode.Substring(0, sErrCode.Length - 2)

                            If drDup.Length > 0 Then
                                For iInnerRow = 0 To drDup.Length - 1
                                    ' RowIndex was stored as text and converts back to the grid
                                    ' row index. This holds because the grid has not changed since
                                    ' the collection loop.
                                    iErrRowIdx = drDup(iInnerRow)("RowIndex")
                                    ' Both closing COA cells of each clashing row show the
                                    ' message, and the grid as a whole also gets the resource
                                    ' error below.
                                    dgvSetup.Rows(iErrRowIdx).Cells("CloseCOACode").ErrorText = sErrCode
                                    dgvSetup.Rows(iErrRowIdx).Cells("CloseCOA").ErrorText = sErrCode
                                Next
                            End If
                        Next
                    End If
                End With

                ErrorProvider.SetError(dgvSetup, clsError.resourcesError.GetString("DuplicateSOPLInvtAdjCloseInvt"))
                gf_Validate = False
                Exit Function
            End If

            'End Of Valdiate Detail
            '--------------------------------
            'End Of Validate Save
            '--------------------------------
            gf_Validate = gf_Validate
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Looks in M_SOPLInvtAdj_Grp_Main, within the current group, for another record with the same
    ''' code (iType 0) or the same description (any other iType). Single quotes are doubled so the
    ''' text fits the SQL literal, for example O'Neil becomes O''Neil. When sFinCode is set, the
    ''' record being edited is excluded, so saving it with an unchanged code or description passes.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                   ByRef txtObjext As DrateTix.FMerge_TextBox, _
                                   ByRef sFinCode As String, _
                                   ByRef iType As Integer) As Boolean
        Try
            Dim dsGroup As DataSet
            Dim sSQL As String
            Dim sText As String

            gf_Validate = True
            ErrorProvider.Clear()

            sText = txtObjext.Text
            sText = sText.Replace("'", "''")

            sSQL = "SELECT * FROM M_SOPLInvtAdj_Grp_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.intGroupId & "' "
            If iType = 0 Then
                sSQL = sSQL & " AND Code = '" & sText & "' "
            Else
                sSQL = sSQL & " AND Description = '" & sText & "' "
            End If
            If Not (sFinCode = "") Then
                sSQL = sSQL & "AND Fin_SOPLInvtAdjGrp_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If
            dsGroup = clsConnection.gf_ExecuteDataset(sSQL)
            With dsGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any returned row means the value is taken, and the matching resource
                        ' message is set on the text box.
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' An exception counts as a failed check, so the caller stops before saving.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the main row and its details in one transaction. With an empty sFinCode the insert
    ''' procedure creates the group and returns the new key through an output parameter. Otherwise,
    ''' the old code is read for the audit text, the existing detail rows are deleted, and the
    ''' update procedure runs with the existing key. After an audit entry, the ticked setups are
    ''' inserted as details. Each failure path rolls back; only full success commits.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                  ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        Try
            Dim sSQL As String

            sSQL = ""
            Dim sQLOperType As String = ""
            Dim sOldValue As String = ""
            Dim strCode As String = ""
            Dim spName As String = ""
            Dim paramGrpCode As SqlParameter
            Dim paramCode As SqlParameter
            Dim paramDesc As SqlParameter
            Dim paramReturnCode As SqlParameter

            paramGrpCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paramDesc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paramReturnCode = New SqlParameter("@Fin_SOPLInvtAdjGrp_ReturnCode", SqlDbType.Int)

            ' The transaction opens before any write, and every exit below either rolls back or
            ' commits it.
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                spName = "Finproc_M_SOPLInvtAdj_Grp_MainInsert"
                ' The insert procedure writes the new group key into this output parameter, and
                ' pf_SaveDetail reads it afterwards.
                paramReturnCode.Direction = ParameterDirection.Output
                paramReturnCode.Value = ""
                paramReturnCode.Value = 0
                sQLOperType = "Insert"
            Else ' Edit Mode
                ' The old code is read before anything is changed; strCode stays empty when the
                ' code is unchanged.
                sOldValue = gf_RetrieveRecord(sFinCode)
                If sOldValue <> Trim(txtCode.Text) Then
                    ' For example, renaming GRP1 to GRP2 gives: Code has been change from "GRP1"
                    ' to "GRP2"; Chr(34) is the double quote.
                    strCode = "Code has been change from " & Chr(34) & sOldValue & Chr(34) & " to " & Chr(34) & Trim(txtCode.Text) & Chr(34)
                End If
                spName = "Finproc_M_SOPLInvtAdj_Grp_MainUpdate"

                ' In edit mode the same variable now points to an input parameter carrying the
                ' existing key, so after the procedure runs paramReturnCode.Value holds the group
                ' key in both modes.
                paramReturnCode = New SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
                paramReturnCode.Value = sFinCode

                ' With bAll False, gf_DeleteRecord removes only the detail rows and neither opens
                ' nor closes a transaction, so the deletion belongs to this save's transaction.
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                sQLOperType = "Update"
            End If

            paramGrpCode.Value = clsData.GroupId
            paramCode.Value = Trim(txtCode.Text)
            paramDesc.Value = Trim(txtDesc.Text)

            ' The audit entry is written before the main row; if it fails, nothing has been saved.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", paramCode.Value, _
                                                 "", "", "", "", "", "", "", "", strCode, _
                                                 sQLOperType, True, "") Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If


            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, spName, paramGrpCode, paramCode, paramDesc, paramReturnCode)

            ' The key of the new or edited group becomes the parent of each detail row.
            If Not pf_SaveDetail(paramReturnCode.Value, dgvSetup) Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
            Exit Function
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()

            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts one detail row for each ticked grid row, hidden rows included. It reuses the same
    ''' two parameters for each call and relies on the caller's transaction and on earlier deletion
    ''' of the old details. For example, with rows 0 and 3 of five ticked, the procedure runs twice.
    ''' An exception returns False so the caller rolls back.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, _
                                    ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sSQL As String
        Dim paramGrpCode As SqlParameter
        Dim paramCode As SqlParameter
        Dim iRow As Integer

        Try
            pf_SaveDetail = True
            sSQL = "Finproc_M_SOPLInvtAdj_Grp_DetailInsert"
            paramGrpCode = New SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
            paramCode = New SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)

            With dgvSetup
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        With .Rows(iRow)
                            If .Cells("Select").Value Then
                                ' The parameter values are overwritten for each ticked row before
                                ' the procedure call.
                                paramGrpCode.Value = sFinCode
                                paramCode.Value = .Cells("Fin_SOPLInvtAdj_Code").Value
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, paramGrpCode, paramCode)
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed Code of the given group key within the current GroupId, or "" when no
    ''' row is found or the query throws. Save uses it for the rename text and delete uses it for
    ''' the audit entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim sSQL As String

        Try
            gf_RetrieveRecord = ""
            ds = New DataSet

            sSQL = "SELECT Code FROM M_SOPLInvtAdj_Grp_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_SOPLInvtAdjGrp_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0)("Code"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' With an empty key it exits at once and returns False without touching the database. With
    ''' bAll True it runs a full delete in its own transaction: detail rows, then the audit entry,
    ''' then the main row, then commit. With bAll False it only deletes detail rows, and the caller
    ''' owns the transaction, as gf_SaveRecord does.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                     ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Try
            Dim paramReturnCode As SqlParameter
            Dim sSQL As String
            Dim sCode As String
            If sFinCode = "" Then Exit Function


            sCode = ""
            If bAll Then clsConnection.gf_BeginTrans()

            paramReturnCode = New SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
            paramReturnCode.Value = sFinCode

            sSQL = "Finproc_M_SOPLInvtAdj_Grp_Detail_Delete"
            ' Detail rows are deleted first, in both modes.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, paramReturnCode)

            If bAll Then
                ' The code is read before the main row is deleted, because afterwards the lookup
                ' would return "" and the audit entry would lose the code.
                sCode = gf_RetrieveRecord(sFinCode)
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", _
                                                       "", "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
                sSQL = "Finproc_M_SOPLInvtAdj_Grp_Main_Delete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, paramReturnCode)
            End If

            If bAll Then clsConnection.gf_CommitTrans()

            gf_DeleteRecord = True
        Catch ex As Exception
            ' Rolls back only a transaction this call opened; with bAll False, rollback is the
            ' caller's job.
            If bAll Then clsConnection.gf_RollbackTrans()

            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads one group into the form. The main row fills the code and description boxes, the setup
    ''' grid is rebuilt, each grid row whose setup key appears among the group's detail rows is
    ''' ticked, and visibility is applied last. The rebuild must come before the ticking because it
    ''' clears all rows, and visibility must come after it because the filter reads Select.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                       ByRef txtCode As DrateTix.FMerge_TextBox, _
                                       ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                       ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef chkShowAll As CheckBox) As Boolean
        Try
            Dim dsGroup As DataSet
            Dim sSQL As String
            Dim iRow As Integer
            Dim drSelect() As DataRow

            dsGroup = New DataSet
            iRow = 0

            sSQL = "SELECT * FROM M_SOPLInvtAdj_Grp_Main WITH (NOLOCK) " & _
                    "WHERE Fin_SOPLInvtAdjGrp_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ' This query finds the main row by key alone, without the GroupId filter used
            ' elsewhere.
            dsGroup = clsConnection.gf_ExecuteDataset(sSQL)
            With dsGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = Trim(clsExtended.IsDBStrNull(.Item("Code")))
                                txtDesc.Text = Trim(clsExtended.IsDBStrNull(.Item("Description")))
                            End With
                        End If
                    End With
                End If
            End With

            '---------------------------
            'Initialize Setup Grid
            '---------------------------
            gf_initializedgvSetup(dgvSetup, sFinCode, chkShowAll)

            '-----------------------------
            'ListOut The Detail
            '-----------------------------
            sSQL = "SELECT Fin_SOPLInvtAdj_Code FROM M_SOPLInvtAdj_Grp_Detail WITH (NOLOCK) " & _
                    "WHERE Fin_SOPLInvtAdjGrp_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsGroup.Dispose()
            dsGroup = clsConnection.gf_NewExecuteDataset(sSQL)
            With dgvSetup
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' If the group has no detail rows, the Select cells keep the Nothing left
                        ' by the rebuild, so no row is ticked.
                        If dsGroup.Tables.Count > 0 Then
                            If dsGroup.Tables(0).Rows.Count > 0 Then
                                ' Filters the detail rows by the grid row's setup key, for example
                                ' Fin_SOPLInvtAdj_Code = '12'; any match ticks the row and no
                                ' match unticks it.
                                drSelect = dsGroup.Tables(0).Select("Fin_SOPLInvtAdj_Code = '" & _
                                                                    .Rows(iRow).Cells("Fin_SOPLInvtAdj_Code").Value & "'")

                                'Set As Checked
                                If drSelect.Length > 0 Then
                                    .Rows(iRow).Cells("Select").Value = True
                                Else
                                    .Rows(iRow).Cells("Select").Value = False
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            '---------------------------
            'Initialize Setup Grid
            '---------------------------
            gf_initializeSetup(dgvSetup, sFinCode, chkShowAll)

            ' True is returned even when no main row is found; the text boxes are then left as
            ' they were.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True asks whether the current user group may save the SOPLInvAdjSetup form, and
    ''' False asks about deleting it; an exception answers False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                Return clsData.gf_ValidateAllowSaveForm("SOPLInvAdjSetup", clsData.UserGroupId)
            Else
                Return clsData.gf_ValidateAllowDeleteForm("SOPLInvAdjSetup", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks a group before deletion. An empty key fails at once. Otherwise
    ''' Finproc_M_SOPLInvtAdj_Grp_Validated returns a count, and a count above zero shows the
    ''' LevelThreeFour message and blocks the delete.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Try
            Dim iCount As Integer

            gf_Validate = True

            If sFinCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            iCount = 0
            ' A failed procedure call returns False before the count is read, so a count left at 0
            ' after an error never lets the check pass.
            If gf_Validate(sFinCode, iCount) = False Then Return False
            If iCount > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the validation procedure with the group key and the current GroupId and copies its
    ''' output count into the ByRef argument; an exception returns False and leaves the count
    ''' unchanged.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, _
                                   ByRef iCountValidated As Integer) As Boolean
        Try
            Dim spName As String
            Dim ds As DataSet
            Dim paramFinCode As SqlParameter
            Dim paramGroupCode As SqlParameter
            Dim paramCountValidated As SqlParameter

            gf_Validate = True
            ds = New DataSet

            spName = "Finproc_M_SOPLInvtAdj_Grp_Validated"
            paramFinCode = New SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramCountValidated = New SqlParameter("@iCountValidated", SqlDbType.Int)

            paramFinCode.Value = sFinCode
            paramGroupCode.Value = clsData.GroupId
            paramCountValidated.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, spName, paramFinCode, paramGroupCode, paramCountValidated)
            ' The output value is assigned to the ByRef Integer, so the caller's iCount receives
            ' it.
            iCountValidated = paramCountValidated.Value
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
End Class
