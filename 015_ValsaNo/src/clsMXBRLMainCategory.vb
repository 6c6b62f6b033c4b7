' Maintains XBRL main category records. Each record is a row in M_XBRL_MainCat_Main, tied to the
' current GroupId and an XBRL set, plus rows in M_XBRL_MainCat_Detail holding the ticked
' ObreRixSource parameter IDs. A form drives it through the overloads that take its controls:
' gf_IntializeForm fills the summary grid and set lookup and builds the filter grid,
' gf_RetrieveRecord loads one record, and gf_Validate checks input before gf_SaveRecord. The
' gf_Validate(sFinCode) overload and gf_DeleteRecord handle removal. In the save, validate and
' delete paths an empty sFinCode marks a new record, and a non-empty one is the existing
' Fin_XBRL_MainCat_Code. Saves and deletes run in a clsConnection transaction, write an audit
' trail entry through clsExtended, and roll back together if any step fails.
Option Explicit On

Imports FMergeBusiness
Imports System.Data.SqlClient
Imports DrateTix
Imports System.Windows.Forms

''' <summary>
''' The base clsData members are overridden with empty bodies, and the real work is done by the
''' overloads below that take the form's controls as arguments.
''' </summary>
Public Class clsMXBRLMainCategory
    Inherits clsData

#Region "Variable Declaration"

#End Region

    ''' <summary>
    ''' The empty Boolean overrides return False, the default for a function that never sets its
    ''' result. gf_RetrieveRecord returns Nothing explicitly.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        'For Blank Function, inherits from base Data class
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        'For Blank Function, inherits from base Data class
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        'For Blank Function, inherits from base Data class
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'For Blank Function, inherits from base Data class
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'For Blank Function, inherits from base Data class
    End Function

    ''' <summary>
    ''' Fills the summary grid with every main category of the current group, joined to its XBRL set
    ''' and sorted by set code and then main category code. It also gives the set lookup the query
    ''' parts it needs to list the group's sets.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext _
                                                       , ByRef cboXBRLSet As FMerge_LookUp) _
                                                        As Boolean
        Try
            Dim sSQLString As String
            sSQLString = "SELECT Fin_XBRL_MainCat_Code, A.Fin_XBRL_Set_Code, B.Code AS SetCode, " & _
                         "B.Description AS SetDesc, A.Code, A.Description FROM M_XBRL_MainCat_Main A WITH (NOLOCK) " & _
                         "INNER JOIN M_XBRL_Set B WITH (NOLOCK) ON " & _
                         "A.Fin_XBRL_Set_Code = B.Fin_XBRL_Set_Code WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                         "ORDER BY B.Code, A.Code"

            ' Only the first table of the result is bound. The column names used below must match
            ' the aliases in the SELECT, or the lookup by name throws and lands in the Catch.
            Dim dsData As DataSet = clsConnection.gf_ExecuteDataset(sSQLString)

            With dgvSummary.dgvData
                .DataSource = dsData.Tables(0)
                .Refresh()

                ' Set the column captions, widths and visibility

                .Columns("Fin_XBRL_MainCat_Code").Visible = False
                ' The key columns are hidden from view but stay in the bound table, so the row's
                ' keys can still be read from the grid.
                .Columns("Fin_XBRL_Set_Code").Visible = False
                .Columns("SetCode").Visible = False
                .Columns("SetDesc").HeaderText = "XBRL Set"
                .Columns("SetDesc").Width = 200
                .Columns("Code").HeaderText = "XBRL Worksheet Code"
                .Columns("Code").Width = 100
                .Columns("Description").HeaderText = "XBRL Worksheet"
                .Columns("Description").Width = 210
            End With

            ' The lookup receives a connection string and split query pieces rather than rows.
            ' gf_Validate and gf_SaveRecord later read Text("Fin_XBRL_Set_Code") and Text("Code")
            ' from it, so both columns must stay in this SELECT list.
            With cboXBRLSet
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_Set_Code, Code, Description FROM M_XBRL_Set WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the filter grid from scratch: a hidden ParameterID column, a read-only Description
    ''' column, one row per parameter, then a two-state Select checkbox column added last.
    ''' gf_RetrieveRecord calls it too, so that the ticks start cleared before the stored ones are
    ''' applied.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvFilter As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsData As New DataSet
            Dim sSQLString As String

            With dgvFilter
                ' Turning off the new-row placeholder keeps the grid's row count equal to the
                ' number of parameter rows, which the index-based loops here and in the validate
                ' and save code depend on.
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()

                ' Hide the ParameterID column
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                ' The column Name is the key used by every Cells("ParameterID") lookup in this
                ' class, so it must not change.
                .Columns(0).HeaderText = "ParameterID"
                .Columns(0).Tag = "ParameterID"
                .Columns(0).Name = "ParameterID"
                .Columns(0).Visible = False

                ' Description is inserted at index 1 right after ParameterID. The Select column is
                ' appended only after the rows exist.
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "ParameterID"
                .Columns(1).Name = "Description"
                .Columns(1).Width = 370
                .Columns(1).ReadOnly = True

                .ScrollBars = ScrollBars.Both
                .RowHeadersVisible = False
            End With

            'Get the parameters
            sSQLString = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " & _
                         "WHERE ParameterType = 'XBRLType' AND ParameterID IN ('5', '6', '7') " & _
                         "ORDER BY ParameterID"

            ' Only the XBRLType parameters with IDs '5', '6' and '7' are listed, ordered by
            ' ParameterID. If none are found, the grid keeps its columns but has no rows, so
            ' gf_Validate can only report that none is ticked.
            dsData = clsConnection.gf_ExecuteDataset(sSQLString)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim iCount As Integer

                            ' Since the rows were cleared, Rows.Add puts each new row at index
                            ' iCount. The ParameterID goes into the Tag and Value of the id cell
                            ' and the Tag of the Description cell: gf_SaveRecord and
                            ' gf_RetrieveRecord use the Tag, while gf_Validate_DGVFilter uses the
                            ' Value.
                            For iCount = 0 To .Rows.Count - 1
                                dgvFilter.Rows.Add()
                                dgvFilter.Rows(iCount).Cells("ParameterID").Tag = .Rows(iCount).Item("ParameterID")
                                dgvFilter.Rows(iCount).Cells("ParameterID").Value = .Rows(iCount).Item("ParameterID")
                                dgvFilter.Rows(iCount).Cells("Description").Tag = .Rows(iCount).Item("ParameterID")
                                dgvFilter.Rows(iCount).Cells("Description").Value = .Rows(iCount).Item("Description")
                            Next

                        End If
                    End With
                End If
            End With
            ' The checkbox column is added after the rows, so every Select cell starts with no
            ' value. That reads as False both in CBool during the save and in the = True tests
            ' during validation.
            Dim filterColumn As New DataGridViewCheckBoxColumn
            With filterColumn
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            With dgvFilter
                .Columns.Add(filterColumn)
                .Columns("Select").Width = 100
                .AllowUserToAddRows = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Handles the user clearing a tick in row iClickRow of a saved record. If the stored detail
    ''' row for that parameter is referenced by either taxonomy linkage table, a message is shown
    ''' and the tick is restored. Nothing is checked when a box is ticked.
    ''' </summary>
    Public Overloads Function gf_Validate_DGVFilter(ByRef ErrorProvider As ErrorProvider _
                                                            , ByRef dgvFilter As FMerge_DataGridViewEntry _
                                                            , ByRef iClickRow As Integer _
                                                            , ByRef sFinCode As String) As Boolean
        Try
            ErrorProvider.Clear()


            '*************************************************************************************************
            'To check whether the selected parameters are referred by the 'XBRL Setup Taxonomy Linkage'
            '*************************************************************************************************
            Dim iFilterExistCount As Integer = 0
            Dim dsTax As New DataSet
            Dim sSQLStringDetail As String
            Dim sMessage As String
            Dim srtMsg As DialogResult

            ' An unsaved record has no detail rows for any linkage to refer to, so there is
            ' nothing to check.
            If sFinCode = "" Then Exit Function

            'Validation of Filter Uncheck
            If dgvFilter.Rows(iClickRow).Cells("Select").Value = True Then Exit Function

            'It will also check 'XBRL Setup Taxonomy Linkgage'
            sSQLStringDetail = "SELECT * FROM M_XBRL_Linkage_Extra A WITH (NOLOCK) " & _
                                            "INNER JOIN M_XBRL_SubCat B WITH (NOLOCK) ON " & _
                                            "     A.Fin_XBRL_SubCat_Code = B.Fin_XBRL_SubCat_Code " & _
                                            "     INNER JOIN M_XBRL_MainCat_Main C WITH (NOLOCK) ON " & _
                                            "B.Fin_XBRL_MainCat_Code = C.Fin_XBRL_MainCat_Code " & _
                                            "     INNER JOIN M_XBRL_MainCat_Detail D WITH (NOLOCK) ON " & _
                                            "C.Fin_XBRL_MainCat_Code = D.Fin_XBRL_MainCat_Code " & _
                                            "WHERE B.GroupCode = '" & GroupId & "' AND C.Fin_XBRL_MainCat_Code = '" & Replace(sFinCode, "'", "''") & "' AND " & _
                                            "      D.ObreRixSource = '" & Replace(dgvFilter.Rows(iClickRow).Cells("ParameterID").Value & "", "'", "''") & "'"

            ' The query joins through M_XBRL_MainCat_Detail on the clicked ObreRixSource, so it
            ' can only find a match when this parameter was already saved as ticked for this
            ' record. Ticks that are changed but not yet saved never block.
            dsTax = clsConnection.gf_ExecuteDataset(sSQLStringDetail)

            'Count the occurance
            gs_Validate_DGVFilterDetail(dsTax, iFilterExistCount)

            'To check whether the selected parameters are referred by the 'XBRL Setup Taxonomy Linkage Exception'
            sSQLStringDetail = "SELECT * FROM M_XBRL_Linkage_ExceptionCol A WITH (NOLOCK) " & _
                                            "INNER JOIN M_XBRL_SubCat B WITH (NOLOCK) ON " & _
                                            "     A.Fin_XBRL_SubCat_Code = B.Fin_XBRL_SubCat_Code " & _
                                            "     INNER JOIN M_XBRL_MainCat_Main C WITH (NOLOCK) ON " & _
                                            "B.Fin_XBRL_MainCat_Code = C.Fin_XBRL_MainCat_Code " & _
                                            "     INNER JOIN M_XBRL_MainCat_Detail D WITH (NOLOCK) ON " & _
                                            "C.Fin_XBRL_MainCat_Code = D.Fin_XBRL_MainCat_Code " & _
                                            "WHERE B.GroupCode = '" & GroupId & "' AND C.Fin_XBRL_MainCat_Code = '" & Replace(sFinCode, "'", "''") & "' AND " & _
                                            "      D.ObreRixSource = '" & Replace(dgvFilter.Rows(iClickRow).Cells("ParameterID").Value & "", "'", "''") & "'"

            ' This repeats the same joins and filters against M_XBRL_Linkage_ExceptionCol, and
            ' both results add to the same counter.
            dsTax = clsConnection.gf_ExecuteDataset(sSQLStringDetail)

            'Count the occurance
            gs_Validate_DGVFilterDetail(dsTax, iFilterExistCount)

            'if do have existing record then prompt
            If iFilterExistCount > 0 Then
                ' The row's Description text is put into the message so the user sees which
                ' parameter is still linked.
                sMessage = "Cannot uncheck " & dgvFilter.Rows(iClickRow).Cells("Description").Value & " due to that it has transaction " & _
                    "reference in XBRL Taxonomy Linkgage setup. "

                ' This gf_ErrorHandler overload returns the DialogResult of the box it shows. With
                ' only an OK button, pressing OK re-ticks the cell and undoes the user's uncheck.
                srtMsg = gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)

                If srtMsg = DialogResult.OK Then
                    ' Setting the value in code keeps the grid consistent with the detail rows
                    ' still held in the database.
                    dgvFilter.Rows(iClickRow).Cells("Select").Value = True
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    ''' <summary>
    ''' Adds one per dataset whose first table has any rows, not one per row. For example, three
    ''' matches in the Extra table and none in ExceptionCol give a count of 1, and matches in both
    ''' give 2.
    ''' </summary>
    Private Sub gs_Validate_DGVFilterDetail(ByRef lDataSet As DataSet _
                                                        , ByRef iFilterExistCount As Integer)
        With lDataSet
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        iFilterExistCount += 1
                    End If
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the form checks before a save and stops at the first failure, so only one ErrorProvider
    ''' message shows at a time. The order is: required fields, spaces in Code, spaces at the ends
    ''' of Description, duplicate Code, duplicate Description, and finally exactly one ticked
    ''' filter.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                                , ByRef txtCode As FMerge_TextBox _
                                                , ByRef txtDescription As FMerge_TextBox _
                                                , ByRef cboXBRLSet As FMerge_LookUp _
                                                , ByRef sFinCode As String _
                                                , ByRef dgvFilter As FMerge_DataGridViewEntry _
                                                ) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' Each required test trims first, so text made only of spaces counts as empty.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidXBRLMainCatCode"))
                Return False
            ElseIf txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            ElseIf cboXBRLSet.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSet, clsError.resourcesError.GetString("SelectXBRLSet"))
                Return False
            Else
                'To validate if the code got any space
                Dim sCode As String = txtCode.Text

                ' The untrimmed text is tested, so any space is rejected, including one at either
                ' end. Both "AB 1" and "AB " fail here.
                If sCode.Contains(" ") Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    Return False
                End If

                ' The trimmed description is known to be non-empty at this point, so the text has
                ' at least one character and both Substring calls stay in range. " Cash" fails the
                ' front test and "Cash " fails the back test.
                If txtDescription.Text.Trim <> "" Then
                    Dim sMsg As String = txtDescription.Text.Substring(0, 1)

                    If sMsg = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        Return False
                    End If

                    sMsg = txtDescription.Text.Substring(txtDescription.Text.Length() - 1, 1)

                    If sMsg = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        Return False
                    End If
                End If

                ' The set key comes from the lookup's selected row. Duplicates are checked only
                ' within this set, so the same Code may exist under a different set.
                Dim sFinXBRLSetCode As String = cboXBRLSet.Text("Fin_XBRL_Set_Code")

                ' Code is checked before Description. The helper clears the ErrorProvider itself,
                ' which does no harm here because no error has been set yet on this path.
                If gf_Validate(ErrorProvider, 0, txtCode, sFinXBRLSetCode, sFinCode) = False Then
                    Return False
                ElseIf gf_Validate(ErrorProvider, 1, txtDescription, sFinXBRLSetCode, sFinCode) = False Then
                    Return False
                End If

                Dim iCount As Integer
                Dim iCountSelected As Integer = 0

                ' Counts the ticked rows. Although the detail table and the save loop allow
                ' several, exactly one tick is accepted: 0 raises OneObreRixSource and 2 or more
                ' raises OneObreRixSourceOnly.
                With dgvFilter
                    If .Rows.Count > 0 Then
                        For iCount = 0 To .Rows.Count - 1
                            If .Rows(iCount).Cells("Select").Value = True Then
                                iCountSelected += 1
                            End If
                        Next
                    End If
                End With

                If iCountSelected = 0 Then
                    ErrorProvider.SetError(dgvFilter, clsError.resourcesError.GetString("OneObreRixSource"))
                    Return False
                ElseIf iCountSelected > 1 Then
                    ErrorProvider.SetError(dgvFilter, clsError.resourcesError.GetString("OneObreRixSourceOnly"))
                    Return False
                End If

            End If

        Catch ex As Exception
            ' Any exception is reported without stopping the form and turns into a failed
            ' validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks whether another main category in the same group and set already has this Code (iType
    ''' 0) or Description (any other iType). On a match it sets the resource message RedundantName
    ''' or redundantDescription on the control and returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                                , ByRef iType As Integer _
                                                , ByRef txtValidatedObj As FMerge_TextBox _
                                                , ByRef sFinXBRLSetCode As String _
                                                , ByRef sFinCode As String _
                                                ) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            '*************************************************************************
            'iType = 0 : Code
            'iType = 1 : Description
            '*************************************************************************

            Dim dsCheck As New DataSet
            Dim sSQLString As String
            Dim sValidatedData As String

            ' The trimmed value is compared and single quotes are doubled so they survive inside
            ' the SQL literal. For example, O'Brien is sent as O''Brien.
            sValidatedData = txtValidatedObj.Text.Trim
            sValidatedData = sValidatedData.Replace("'", "''")

            sSQLString = "SELECT * FROM M_XBRL_MainCat_Main WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & GroupId & "' AND Fin_XBRL_Set_Code = '" & Replace(sFinXBRLSetCode, "'", "''") & "' AND "

            If iType = 0 Then
                sSQLString = sSQLString & "Code = '" & sValidatedData & "'"
            Else
                sSQLString = sSQLString & "Description = '" & sValidatedData & "'"
            End If

            'Add this for edit purpose to exclude the current table
            If sFinCode <> "" Then
                ' When editing, the record itself is left out. Editing record 12 while keeping its
                ' own code "BS" therefore finds no match and passes.
                sSQLString = sSQLString & " AND Fin_XBRL_MainCat_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsCheck = clsConnection.gf_ExecuteDataset(sSQLString)

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim sErrorMsg As String = ""

                            If iType = 0 Then
                                sErrorMsg = "RedundantName"
                            Else
                                sErrorMsg = "redundantDescription"
                            End If

                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sErrorMsg))

                            Return False
                        End If
                    End With
                End If
            End With

            ' This is reached only when no matching row was found, so it returns True.
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks before a delete whether the record may be removed. An empty key returns False. A
    ''' failing stored-procedure call also returns False, and so does any positive count, which
    ''' additionally shows the LevelThreeFour message.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Try
            gf_Validate = True

            If sFinCode = "" Then
                Return False
            End If

            Dim iCountValidated As Integer = 0

            ' The private overload fills iCountValidated by reference and returns False only when
            ' its call throws.
            If gf_Validate(sFinCode, iCountValidated) = False Then
                Return False
            End If

            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)

                Return False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_M_XBRL_MainCat_DeleteValidated for this key and group, and returns the
    ''' procedure's output count through iCountValidated.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String _
                                                    , ByRef iCountValidated As Integer) _
                                                    As Boolean
        Try
            gf_Validate = True

            Dim dsCheck As New DataSet

            Dim sSQLStoredProcedure As String = "Finproc_M_XBRL_MainCat_DeleteValidated"

            Dim sqlFinXBRLMainCatCode As New SqlParameter("@Fin_XBRL_MainCat_Code", SqlDbType.Int)
            Dim sqlGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlCountValidated As New SqlParameter("@iCountValidated", SqlDbType.Int)

            ' sFinCode is a string put into an Int parameter. It is converted when the command
            ' runs, and a value that cannot convert throws into the Catch, which returns False.
            sqlFinXBRLMainCatCode.Value = sFinCode
            sqlGroupCode.Value = GroupId
            sqlCountValidated.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure _
            (CommandType.StoredProcedure, sSQLStoredProcedure, sqlFinXBRLMainCatCode, sqlGroupCode, sqlCountValidated)

            ' The output value is read from the same SqlParameter object after the call, so the
            ' parameter must be passed by object and not rebuilt.
            iCountValidated = sqlCountValidated.Value
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    'Save the recod
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String _
                                        , ByRef txtSectionCode As FMerge_TextBox _
                                        , ByRef txtDescription As FMerge_TextBox _
                                        , ByRef cboXBRLSet As FMerge_LookUp _
                                        , ByRef dgvFilter As FMerge_DataGridViewEntry _
                                        , ByRef sFormName As String _
                                        ) _
                                        As Boolean
        ' Saves the record in one transaction. For an update, the existing detail rows are deleted
        ' and audit remarks are built. The audit entry is written, then the main row is inserted
        ' or updated, and then one detail row is inserted per ticked filter before the commit. A
        ' failure at any step rolls the whole change back.
        Try
            'Audit Trial
            Dim sAction As String = ""
            Dim sRemarks As String = ""
            Dim sExistingCode As String = ""
            Dim sExistingDesc As String = ""
            Dim sExistingSetCode As String = ""
            Dim sExistingSetDesc As String = ""

            ' Define the SQL components
            gf_SaveRecord = True
            Dim sProcName As String

            ' @Fin_XBRL_MainCat_Code is the input key: 0 on insert and sFinCode on update. The
            ' separate @Fin_XBRL_MainCat_CodeReturn is passed only on insert, to receive the new
            ' key.
            Dim sqlFinXBRLMainCatCodeRe As New SqlParameter("@Fin_XBRL_MainCat_Code", SqlDbType.Int)
            Dim sqlGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sqlDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sqlFinXBRLSetCode As New SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            Dim sqlFinXBRLMainCatCode As New SqlParameter("@Fin_XBRL_MainCat_CodeReturn", SqlDbType.Int) 'SQLOUTPUT

            ' The transaction starts before gf_DeleteRecord, which with bDelete False opens no
            ' transaction of its own, so its detail deletion is committed or rolled back together
            ' with the rest of this save.
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                sProcName = "Finproc_M_XBRL_MainCat_MainInsert"
                sqlFinXBRLMainCatCode.Direction = ParameterDirection.Output
                sqlFinXBRLMainCatCode.Value = ""
                sqlFinXBRLMainCatCodeRe.Value = 0
                sAction = "Insert"
            Else
                'To dump all item in existing "M_XBRL_MainCat_Detail" table
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    ' gf_DeleteRecord does not roll back in this mode, so this method must undo
                    ' the transaction itself when it fails.
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                Else
                    ' The main row is unaffected by the detail delete, so its old values are still
                    ' readable. The return value is ignored, and if the row is not found the old
                    ' values stay "", which makes both comparisons below report a change.
                    gf_RetrieveExisting(sFinCode, sExistingCode, sExistingDesc, sExistingSetCode, sExistingSetDesc)

                    'For audit trial if the code changes then mark down the changes
                    If sExistingCode <> txtSectionCode.Text Then
                        ' Only Code and set changes go into the remarks; a Description change
                        ' leaves them empty. Changing "BS" to "BS1" gives: Code has been change
                        ' from "BS" to "BS1".
                        sRemarks = "Code has been change from """ & sExistingCode & """ to """ & _
                                        txtSectionCode.Text & """"
                    End If

                    ' The set is compared by its display Code, taken from the lookup column, and
                    ' not by its key.
                    If sExistingSetCode <> cboXBRLSet.Text("Code") Then
                        If sRemarks <> "" Then
                            sRemarks = sRemarks & vbCrLf
                        End If

                        ' When both the code and the set change, the two remarks are joined by a
                        ' line break in a single audit entry.
                        sRemarks = sRemarks & "XBRL Set code has been change from """ & sExistingSetCode & """ to """ & _
                                        cboXBRLSet.Text("Code") & """"
                    End If

                    sProcName = "Finproc_M_XBRL_MainCat_MainUpdate"
                    ' An update sends the existing key as input, and no output parameter is used.
                    sqlFinXBRLMainCatCodeRe.Value = sFinCode
                    sAction = "Update"
                End If
            End If

            'INSERT INTO M_XBRL_MainCat_Main 1st table
            sqlGroupCode.Value = GroupId
            ' The untrimmed text is saved. The validation already rejects spaces in Code and at
            ' the ends of Description.
            sqlCode.Value = txtSectionCode.Text
            sqlDescription.Value = txtDescription.Text
            sqlFinXBRLSetCode.Value = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            'Audit Trial
            If clsExtended.gf_AuditTrialInsert(sFormName _
                                         , , , , sqlCode.Value _
                                         , , , , , cboXBRLSet.Text("Code") _
                                         , , , , sRemarks _
                                         , sAction _
                                         ) = False Then
                ' The audit entry is written before the main row, so if it fails the rollback
                ' leaves no partial save.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' On insert the output parameter is passed as the last argument. On update Nothing is
            ' passed in its place.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, sqlFinXBRLMainCatCodeRe _
                                                , sqlGroupCode, sqlCode, sqlDescription _
                                                , sqlFinXBRLSetCode, IIf(sFinCode = "", sqlFinXBRLMainCatCode, Nothing))

            If sFinCode = "" Then
                ' The new key is copied into the input parameter object that the detail inserts
                ' reuse below. The ByRef sFinCode itself is not updated here.
                sqlFinXBRLMainCatCodeRe.Value = sqlFinXBRLMainCatCode.Value
            End If

            'INSERT INTO M_XBRL_MainCat_Detail 2nd table
            sProcName = "Finproc_M_XBRL_MainCat_DetailInsert"

            ' One parameter object is reused for every detail row, with its value replaced each
            ' time.
            Dim sqlObreRixSource As New SqlParameter("@ObreRixSource", SqlDbType.Int)

            'Save selected filter into the 2nd table
            With dgvFilter
                If .Rows.Count > 0 Then
                    Dim iCount As Integer

                    For iCount = 0 To .Rows.Count - 1
                        If CBool(.Rows(iCount).Cells("Select").Value) Then
                            ' The key comes from the Tag set by gf_IntializeForm. CBool reads an
                            ' untouched Select cell, which has no value, as False.
                            sqlObreRixSource.Value = .Rows(iCount).Cells("ParameterID").Tag

                            ' Each call passes the same main key parameter, which on insert now
                            ' holds the key returned by the insert procedure.
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName _
                                                                    , sqlFinXBRLMainCatCodeRe, sqlObreRixSource)

                        End If
                    Next
                End If
            End With

            ' The commit is reached only when every earlier call returned without throwing.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' The rollback undoes the detail deletion and audit entry as well as any partial
            ' inserts.
            gf_SaveRecord = False

            clsConnection.gf_RollbackTrans()

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored Code, Description, set Code and set Description of one record so the audit
    ''' entries can record the old values. If no row matches, the outputs keep what the caller
    ''' passed in, which is "" at both call sites. Any exception is caught with no handling, with
    ''' the same result.
    ''' </summary>
    Private Function gf_RetrieveExisting(ByRef sFinCode As String _
                                                    , ByRef sExistingCode As String _
                                                    , ByRef sExistingDesc As String _
                                                    , ByRef sExistingSetCode As String _
                                                    , ByRef sExistingSetDesc As String _
                                                    ) As Boolean
        Try
            Dim dsData As New DataSet
            Dim sSQLString As String

            sSQLString = "SELECT A.Code, A.Description, B.Code AS SetCode, B.Description AS SetDesc " & _
                         "FROM M_XBRL_MainCat_Main A WITH (NOLOCK) " & _
                         "INNER JOIN M_XBRL_Set B WITH (NOLOCK) ON " & _
                         "     A.Fin_XBRL_Set_Code = B.Fin_XBRL_Set_Code " & _
                         "WHERE A.GroupCode = '" & GroupId & "' AND Fin_XBRL_MainCat_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQLString)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used. Since the key and group identify one
                            ' record, a match is expected to be a single row.
                            sExistingCode = .Rows(0).Item("Code")
                            sExistingDesc = .Rows(0).Item("Description")
                            sExistingSetCode = .Rows(0).Item("SetCode")
                            sExistingSetDesc = .Rows(0).Item("SetDesc")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
        End Try
    End Function

    'To delete the record
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String _
                                            , ByRef bDelete As Boolean _
                                            , ByRef sFormName As String _
                                            ) _
                                            As Boolean
        ' Works in two modes. With bDelete True it removes the detail rows, writes a Delete audit
        ' entry and removes the main row, all in its own transaction. With bDelete False it
        ' removes only the detail rows inside the caller's transaction, as gf_SaveRecord uses it.
        Try
            gf_DeleteRecord = True

            'for audit trial
            Dim sExistingCode As String = ""
            Dim sExistingDesc As String = ""
            Dim sExistingSetCode As String = ""
            Dim sExistingSetDesc As String = ""

            If sFinCode = "" Then
                ' An empty key returns True without touching the database.
                Exit Function
            End If

            If bDelete = True Then
                ' The transaction is opened, committed and rolled back here only in full-delete
                ' mode. Otherwise the caller owns it.
                clsConnection.gf_BeginTrans()
            End If

            ' Define the SQL string for the object type
            Dim sqlFinXBRLMainCatCode As New SqlParameter("@Fin_XBRL_MainCat_Code", SqlDbType.Int)

            Dim sSQLStoredProcedure As String

            'Delete it detail first
            sSQLStoredProcedure = "Finproc_M_XBRL_MainCat_DetailDelete"
            sqlFinXBRLMainCatCode.Value = sFinCode
            ' The detail rows go first, ahead of the main row they reference by
            ' Fin_XBRL_MainCat_Code. In update mode this is the only step taken.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLStoredProcedure, sqlFinXBRLMainCatCode)

            'to delete the main only
            If bDelete = True Then
                ' The old values are read while the main row still exists. Doing this after the
                ' main delete would log empty values.
                Call gf_RetrieveExisting(sFinCode, sExistingCode, sExistingDesc, sExistingSetCode, sExistingSetDesc)

                'Audit Trial
                If clsExtended.gf_AuditTrialInsert(sFormName _
                                             , , , , sExistingCode _
                                             , , , , , sExistingSetCode _
                                             , , , , , "Delete" _
                                             ) = False Then
                    ' A failed audit entry undoes the detail deletion, so the record stays whole.
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sSQLStoredProcedure = "Finproc_M_XBRL_MainCat_MainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLStoredProcedure, sqlFinXBRLMainCatCode)
            End If

            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If
        Catch ex As Exception

            ' Rollback happens here only when this call opened the transaction. In save mode,
            ' gf_SaveRecord rolls back when this call returns False.
            If bDelete = True Then clsConnection.gf_RollbackTrans()

            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'retrieve the table
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String _
                                            , ByRef txtCode As FMerge_TextBox _
                                            , ByRef txtDescription As FMerge_TextBox _
                                            , ByRef cboXBRLSet As FMerge_LookUp _
                                            , ByRef dgvFilter As FMerge_DataGridViewEntry _
                                            ) _
                                            As Boolean
        ' Loads one record into the form. The main row sets Code, Description and the selected
        ' set. The filter grid is then rebuilt and each row whose parameter is stored in
        ' M_XBRL_MainCat_Detail is ticked. If the main row is missing, the text boxes keep their
        ' contents but the grid is still rebuilt.
        Try
            gf_RetrieveRecord = True

            Dim dsRetrieve As New DataSet
            Dim sSQLString As String

            sSQLString = "SELECT Code, Description, Fin_XBRL_Set_Code FROM M_XBRL_MainCat_Main WITH (NOLOCK) WHERE GroupCode = '" & _
                                clsData.GroupId & "' AND Fin_XBRL_MainCat_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsRetrieve = clsConnection.gf_ExecuteDataset(sSQLString)

            'Retrieve the main table
            With dsRetrieve
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                                ' The lookup is positioned by matching the stored set key in its
                                ' Fin_XBRL_Set_Code column, not by display text.
                                cboXBRLSet.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_XBRL_Set_Code")), "Fin_XBRL_Set_Code")
                            End With
                        End If
                    End With
                End If
            End With

            'Retieve the 1st detail table
            'Set the default value to the filters
            gf_IntializeForm(dgvFilter)
            '************************************************************************************************************
            'START: 1st Detail - Retrieve the detail table data and put in the filter
            '************************************************************************************************************
            sSQLString = "SELECT ObreRixSource FROM M_XBRL_MainCat_Detail WITH (NOLOCK) WHERE Fin_XBRL_MainCat_Code = '" & _
                         Replace(sFinCode, "'", "''") & "'"

            ' The detail rows are selected by the main key alone, without a GroupCode filter.
            dsRetrieve = clsConnection.gf_ExecuteDataset(sSQLString)

            With dsRetrieve
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim iCount As Integer
                            Dim iCountSub As Integer

                            ' Each stored detail row is compared with every grid row. For example,
                            ' a stored ObreRixSource of 6 ticks the grid row whose ParameterID tag
                            ' is 6.
                            For iCount = 0 To .Rows.Count - 1
                                If dgvFilter.Rows.Count > 0 Then
                                    For iCountSub = 0 To dgvFilter.Rows.Count - 1
                                        ' Matching uses the cell Tag against ObreRixSource. A
                                        ' stored value with no matching grid row, outside 5, 6 and
                                        ' 7, is silently not shown.
                                        If dgvFilter.Rows(iCountSub).Cells("ParameterID").Tag = .Rows(iCount).Item("ObreRixSource") Then
                                            dgvFilter.Rows(iCountSub).Cells("Select").Value = True
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            '************************************************************************************************************
            'END: 1st Detail - Retrieve the detail table data and put in the filter
            '************************************************************************************************************
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False

            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the current user group may save (blnIsSave True) or delete (False) on the
    ''' XBRLSetup form. An exception counts as not allowed.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("XBRLSetup", CStr(clsData.UserGroupId))
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("XBRLSetup", CStr(clsData.UserGroupId))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

End Class
