' Maintains XBRL sections (M_XBRL_SectionMain) and their filter sources (M_XBRL_SectionDetail) for
' the current group, working directly on the form controls passed in. One initialization overload
' fills the summary grid and configures the set lookup. The other builds the ParameterID,
' Description and Select columns of the filter grid, which the validate, save and retrieve methods
' later find by those names. Saving runs inside one transaction: an update first clears its detail
' rows through gf_DeleteRecord with bDelete False, then writes an audit row, inserts or updates
' the main row, and inserts one detail row per ticked filter row. Deleting clears details, audits
' and removes the main row, and gf_Validate(sFinCode) asks a stored procedure for a count of
' references that block removal.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix

''' <summary>
''' The class keeps no fields of its own, so every method reads or fills the controls handed to it.
''' Shared state comes only from clsData.GroupId, clsConnection and the column names the grids are
''' built with.
''' </summary>
Public Class clsMXBRLSection
    'no need for this form, leave it blank
    Inherits FMergeBusiness.clsData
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

#Region "Form Intialization"
    ''' <summary>
    ''' Fills the summary grid with every section of the current group, joined to its set and
    ''' ordered by set code, then section code. It also points cboXBRLSet at the sets of the same
    ''' group, so the lookup offers only sets the summary can show. Errors are reported to gclsError
    ''' with True as the second argument.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                    ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sqlString As String
            Dim dSet As DataSet

            'Retrieve Existing Data
            sqlString = "SELECT Fin_XBRL_Section_Code, A.Fin_XBRL_Set_Code, B.Code AS SetCode, " & _
                                "B.Description AS SetDesc, A.Code, A.Description FROM M_XBRL_SectionMain A WITH (NOLOCK) " & _
                                "INNER JOIN M_XBRL_Set B WITH (NOLOCK) ON A.Fin_XBRL_Set_Code = B.Fin_XBRL_Set_Code " & _
                                "WHERE A.GroupCode = '" & clsData.GroupId & "' ORDER BY B.Code, A.Code"

            ' The first table of the returned DataSet is bound as is. The column settings below
            ' use the SELECT aliases (SetCode, SetDesc), so renaming an alias in the query breaks
            ' those lines.
            dSet = clsConnection.gf_ExecuteDataset(sqlString)
            With dgvSummary.dgvData
                .DataSource = dSet.Tables(0)
                .Refresh()
                ' The two key columns stay in the data source but are hidden, so a selected grid
                ' row still carries Fin_XBRL_Section_Code.
                .Columns("Fin_XBRL_Section_Code").Visible = False
                .Columns("Fin_XBRL_Set_Code").Visible = False
                .Columns("SetCode").HeaderText = "XBRL Set Code"
                .Columns("SetCode").Width = 100
                .Columns("SetDesc").HeaderText = "XBRL Set"
                .Columns("SetDesc").Width = 200
                .Columns("Code").HeaderText = "XBRL Section Code"
                .Columns("Code").Width = 120
                .Columns("Description").HeaderText = "XBRL Section"
                .Columns("Description").Width = 240
            End With

            ' The set query is handed over in parts (select, where, order). The where part uses
            ' the same GroupId filter as the summary grid above.
            With cboXBRLSet
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_Set_Code, Code, Description FROM M_XBRL_Set WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the filter grid from scratch. It adds a hidden ParameterID column and a read-only
    ''' Description column, loads one row per M_SystemParameter entry of type XBRLType ordered by
    ''' ParameterID, then appends an editable Select checkbox column. gf_RetrieveRecord calls it to
    ''' drop old ticks before it applies a section's saved sources.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvFilter As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dSet As New DataSet
            Dim sqlString As String
            Dim i As Integer
            Dim chk As New DataGridViewCheckBoxColumn

            'Initialize Detail Table
            With dgvFilter
                ' With no new-row placeholder, Rows.Count equals the number of loaded parameters.
                ' The validate and save loops walk every row up to Rows.Count - 1.
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False
                ' Clearing both collections makes each call start from an empty grid. Without it,
                ' a second call would add more columns with the same names.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "ParameterID"
                .Columns.Item(0).Tag = "ParameterID"
                .Columns.Item(0).Name = "ParameterID"
                .Columns.Item(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Tag = "ParameterID"
                .Columns.Item(1).Name = "Description"
                .Columns.Item(1).Width = 370
                .Columns.Item(1).ReadOnly = True

                .ScrollBars = ScrollBars.Both
                .RowHeadersVisible = False
            End With

            sqlString = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " & _
                        "WHERE ParameterType = 'XBRLType' ORDER BY ParameterID"
            dSet = clsConnection.gf_ExecuteDataset(sqlString)

            'add rows
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Grid row i matches table row i because the grid was emptied and
                            ' Rows.Add appends in order. For example, three XBRLType parameters
                            ' give grid rows 0, 1 and 2.
                            For i = 0 To .Rows.Count - 1
                                dgvFilter.Rows.Add()
                                ' The Tag keeps the ParameterID. gf_SaveRecord reads it as
                                ' @ObreRixSource and gf_RetrieveRecord matches saved sources
                                ' against it.
                                dgvFilter.Rows(i).Cells("ParameterID").Tag = .Rows(i).Item("ParameterID")
                                dgvFilter.Rows(i).Cells("ParameterID").Value = .Rows(i).Item("ParameterID")

                                dgvFilter.Rows(i).Cells("Description").Tag = .Rows(i).Item("ParameterID")
                                dgvFilter.Rows(i).Cells("Description").Value = .Rows(i).Item("Description")
                            Next
                        End If
                    End With
                End If
            End With

            ' The checkbox column is added after the rows exist, so every loaded row gets an
            ' unticked Select cell. ThreeState False limits it to ticked or not ticked.
            With chk
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            With dgvFilter
                .Columns.Add(chk)
                .Columns.Item("Select").Width = 100
                ' Set again after the column change so no blank entry row appears at the bottom.
                .AllowUserToAddRows = False
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Validate DGV Filter"
    ''' <summary>
    ''' Given the row index of a Select cell, this blocks unticking a filter source that XBRL
    ''' linkage data still refers to. It exits early for a new section (empty sFinCode) or when the
    ''' row still reads as ticked. Otherwise it queries M_XBRL_Linkage_Main and
    ''' M_XBRL_Linkage_ExceptionRow. Each is joined through item, section main and section detail
    ''' for this section and the row's ParameterID. Any match shows an error and re-ticks the row.
    ''' </summary>
    Public Function gf_Validate_DGVFilter(ByRef ErrorProvider As ErrorProvider, _
                                            ByRef dgvFilter As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef iClickRow As Integer, _
                                            ByRef sFinCode As String) As Boolean
        Try
            Dim iFilterExistCount As Integer
            Dim dSet As DataSet
            Dim sqlString As String
            Dim ret As DialogResult
            Dim strTempMessage As String

            ErrorProvider.Clear()
            iFilterExistCount = 0
            dSet = New DataSet

            ' An unsaved section has no linkage rows yet, so there is nothing to protect.
            If sFinCode = "" Then  'mean Insert one
                Exit Function
            End If

            ' Only an unticked row needs checking, because adding a source cannot break existing
            ' linkage.
            If dgvFilter.Rows(iClickRow).Cells("Select").Value = True Then
                Exit Function
            End If

            ' The query matches linkage rows whose item belongs to this section and whose section
            ' detail still names the clicked row's source value.
            sqlString = "SELECT * FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_XBRL_Item B WITH (NOLOCK) ON " & _
                        "A.Fin_XBRL_Item_Code = B.Fin_XBRL_Item_Code " & _
                        "     INNER JOIN M_XBRL_SectionMain C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code " & _
                        "     INNER JOIN M_XBRL_SectionDetail D WITH (NOLOCK) ON C.Fin_XBRL_Section_Code = D.Fin_XBRL_Section_Code " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' AND C.Fin_XBRL_Section_Code = '" & Replace(sFinCode, "'", "''") & "' AND " & _
                        "      D.ObreRixSource = '" & dgvFilter.Rows(iClickRow).Cells("ParameterID").Value & "'"
            dSet = clsConnection.gf_ExecuteDataset(sqlString)

            ' Each of the two queries adds at most one to iFilterExistCount, so the counter ends
            ' at 0, 1 or 2. Any nonzero value blocks the untick.
            gs_Validate_DGVFilterDetail(dSet, iFilterExistCount)

            'Validate linkage in exception row
            sqlString = "SELECT * FROM M_XBRL_Linkage_ExceptionRow A WITH (NOLOCK) INNER JOIN M_XBRL_Item B WITH (NOLOCK) ON " & _
                        "     A.Fin_XBRL_Item_Code = B.Fin_XBRL_Item_Code " & _
                        "     INNER JOIN M_XBRL_SectionMain C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code " & _
                        "     INNER JOIN M_XBRL_SectionDetail D WITH (NOLOCK) ON C.Fin_XBRL_Section_Code = D.Fin_XBRL_Section_Code " & _
                        "WHERE B.GroupCode = '" & clsData.GroupId & "' AND C.Fin_XBRL_Section_Code = '" & Replace(sFinCode, "'", "''") & "' AND " & _
                        "      D.ObreRixSource = '" & dgvFilter.Rows(iClickRow).Cells("ParameterID").Value & "'"
            dSet = clsConnection.gf_ExecuteDataset(sqlString)

            gs_Validate_DGVFilterDetail(dSet, iFilterExistCount)

            ' The message names the row by its Description. When the user answers OK, the Select
            ' cell is set back to True, undoing the click.
            If iFilterExistCount > 0 Then
                strTempMessage = "Cannot uncheck " & dgvFilter.Rows(iClickRow).Cells("Description").Value & _
                                 " due to that it has transaction " & "reference in XBRL Taxonomy Linkgage setup. "
                ret = gclsError.gf_ErrorHandler(strTempMessage, _
                                          MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                If ret = Windows.Forms.DialogResult.OK Then
                    dgvFilter.Rows(iClickRow).Cells("Select").Value = True
                End If
            End If
        Catch ex As Exception
            ' Errors here are reported with False as the second argument, unlike the save and
            ' retrieve paths, which pass True.
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Adds one to the caller's counter when the first table has any rows, however many there are.
    ''' A DataSet with no tables, or an empty first table, leaves the counter unchanged. The ByRef
    ''' counter is the only way the result gets back.
    ''' </summary>
    Private Sub gs_Validate_DGVFilterDetail(ByRef lDataSet As DataSet, ByRef iFilterExistCount As Integer)
        With lDataSet
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        iFilterExistCount = iFilterExistCount + 1
                    End If
                End With
            End If
        End With
    End Sub
#End Region

#Region "Validate"
    ''' <summary>
    ''' Checks the entry form in a fixed order and stops at the first failure, setting one
    ''' ErrorProvider message and returning False. The order is: code, description and set are
    ''' required; the code has no space; the description has no leading or trailing space; code and
    ''' description are unique within the chosen set; exactly one filter source is ticked. It
    ''' returns True only when every check passes, and an exception counts as a failure.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtSectionCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                ByRef sFinCode As String, _
                                ByRef dgvFilter As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iRec As Integer

            ErrorProvider.Clear()
            gf_Validate = True

            ' Trim makes a code of only spaces count as empty.
            If txtSectionCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSectionCode, clsError.resourcesError.GetString("InvalidXBRLSectionCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            If cboXBRLSet.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSet, clsError.resourcesError.GetString("SelectXBRLSet"))
                gf_Validate = False
                Exit Function
            End If

            'Check Section code cannot with space
            Dim sTempCode As String
            Dim sTempDesc As String
            Dim sFinXBRLSetCode As String
            Dim iCount As Integer

            sTempCode = txtSectionCode.Text
            ' Contains also catches inner spaces. For example, "AB C" passes the empty check above
            ' but fails here.
            If sTempCode.Contains(" ") Then
                ErrorProvider.SetError(txtSectionCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            'Check Description for any space in front or back
            If txtDescription.Text.Trim() <> "" Then
                'Check for space in front
                sTempDesc = txtDescription.Text.Substring(0, 1)
                ' Text is not trimmed at this point, so " Revenue" yields " " and fails. The Trim
                ' check above guarantees at least one character, so both Substring calls stay in
                ' range.
                If sTempDesc = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                'Check for space at back
                sTempDesc = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sTempDesc = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Check for duplicate Code and Description within the XBRL Set
            sFinXBRLSetCode = cboXBRLSet.Text("Fin_XBRL_Set_Code")
            ' Both duplicate checks are scoped to the key of the set chosen in the lookup, so the
            ' same code may exist in another set. iType 0 checks Code and 1 checks Description.
            ' Passing sFinCode lets an existing section skip its own row.
            If gf_Validate(ErrorProvider, 0, txtSectionCode, sFinXBRLSetCode, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, 1, txtDescription, sFinXBRLSetCode, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            'to check must have at least and cannot select more than 1 Filter Source
            iCount = 0
            ' Counts ticked Select cells over all rows. For example, ticks on rows 0 and 2 give
            ' iCount 2, which fails the check below.
            With dgvFilter
                If .Rows.Count > 0 Then
                    For iRec = 0 To .Rows.Count - 1
                        If .Rows(iRec).Cells("Select").Value = True Then
                            iCount = iCount + 1
                        End If
                    Next iRec
                End If
            End With

            ' Zero ticked rows gives OneObreRixSource, and two or more give
            ' OneObreRixSourceOnly.
            If iCount = 0 Then
                ErrorProvider.SetError(dgvFilter, clsError.resourcesError.GetString("OneObreRixSource"))
                gf_Validate = False
                Exit Function
            ElseIf iCount > 1 Then
                ErrorProvider.SetError(dgvFilter, clsError.resourcesError.GetString("OneObreRixSourceOnly"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            ' An exception is reported and turns the whole validation into a failure.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether another M_XBRL_SectionMain row in the same group and set already has the
    ''' given code (iType 0) or description (any other iType). When sFinCode is not empty, the row
    ''' with that key is excluded, so an existing section that keeps its values does not clash with
    ''' itself. A match puts RedundantName or redundantDescription on the checked text box and
    ''' returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef iType As Integer, _
                                ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
                                ByRef sFinXBRLSetCode As String, _
                                ByRef sFinCode As String) As Boolean
        Try
            Dim dSet As New DataSet
            Dim sqlstr As String
            Dim ValidateValue As String
            Dim strTemp As String

            ErrorProvider.Clear()
            gf_Validate = True

            ' Comparing the trimmed text matches what gets saved. The public overload has already
            ' rejected any space in the code and leading or trailing spaces in the description.
            ValidateValue = txtValidatedObj.Text.Trim()
            ValidateValue = ValidateValue.Replace("'", "''")

            sqlstr = "SELECT * FROM M_XBRL_SectionMain WITH (NOLOCK) " & _
                        "WHERE GroupCode='" & clsData.GroupId & "' AND Fin_XBRL_Set_Code = '" & Replace(sFinXBRLSetCode, "'", "''") & "' AND "

            ' Any value other than 0 falls through to the description comparison.
            If iType = 0 Then
                sqlstr = sqlstr & "Code = '" & ValidateValue & "'"
            Else
                sqlstr = sqlstr & "Description = '" & ValidateValue & "'"
            End If

            If sFinCode <> "" Then
                sqlstr = sqlstr & " AND Fin_XBRL_Section_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            'Run in connection string to valid is duplicate before
            dSet = clsConnection.gf_ExecuteDataset(sqlstr)
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strTemp = ""
                            If iType = 0 Then
                                strTemp = "RedundantName"
                            Else
                                strTemp = "redundantDescription"
                            End If

                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(strTemp))
                            Return False
                        End If
                    End With
                End If
            End With

            ' Returns the True set at the start when no row matched.
            Return gf_Validate
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Pre-check before removing a section. An empty sFinCode returns False with no message.
    ''' Otherwise the private overload fetches a reference count; a count above zero shows an error
    ''' built from "LevelThreeFour" and returns False. A failed count call also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Try
            Dim iCountValidated As Integer

            gf_Validate = True

            If sFinCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            iCountValidated = 0
            If gf_Validate(sFinCode, iCountValidated) = False Then
                Return False
            End If

            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", _
                                         MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    Private Overloads Function gf_Validate(ByRef sFinCode As String, _
                                 ByRef iCountValidated As Integer) As Boolean
        Try
            Dim dSet As DataSet
            Dim prmFin_XBRL_Item_Code As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCountValidated As SqlParameter
            Dim sStoreName As String

            gf_Validate = True
            dSet = New DataSet
            sStoreName = "Finproc_M_XBRL_SectionDeleteValidated"
            prmFin_XBRL_Item_Code = New SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCountValidated = New SqlParameter("@iCountValidated", SqlDbType.Int)
            prmFin_XBRL_Item_Code.Value = sFinCode
            prmGroupCode.Value = clsData.GroupId
            ' Only this parameter is an output; the key and group stay as inputs.
            prmCountValidated.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreName, prmFin_XBRL_Item_Code, prmGroupCode, prmCountValidated)

            ' The output is read only after the procedure call returns, and it is converted to
            ' Integer on assignment.
            iCountValidated = prmCountValidated.Value
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
#End Region

#Region "Save & Delete"
    ''' <summary>
    ''' Saves one section and its filter sources in one transaction. A new section (empty sFinCode)
    ''' uses the insert procedure, which returns the new key through an output parameter. An
    ''' existing section first loses its detail rows, gets an audit text describing code and set
    ''' changes, and uses the update procedure. After the audit row and the main row, one detail
    ''' insert is run per ticked row. Any failure rolls back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                ByRef txtSectionCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                ByRef dgvFilter As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef sFormName As String) As Boolean
        Try
            Dim sAction As String
            Dim sAuditTrail As String
            Dim prmFin_XBRL_Section_Code As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmFin_XBRL_Set_Code As SqlParameter
            Dim prmFin_XBRL_Section_CodeReturn As SqlParameter
            Dim prmObreRixSource As SqlParameter

            Dim sExistingCode As String
            Dim sExistingDesc As String
            Dim sExistingSetCode As String
            Dim sExistingSetDesc As String
            Dim sStoreName As String

            'Add in two more parameter for Audit Trail Purpose
            sAction = ""
            sAuditTrail = ""
            sExistingCode = ""
            sExistingDesc = ""
            sExistingSetCode = ""
            sExistingSetDesc = ""

            gf_SaveRecord = True

            prmFin_XBRL_Section_Code = New SqlParameter("@Fin_XBRL_Section_Code", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
            prmFin_XBRL_Set_Code = New SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            prmFin_XBRL_Section_CodeReturn = New SqlParameter("@Fin_XBRL_Section_CodeReturn", SqlDbType.Int)

            'Begin Transaction
            clsConnection.gf_BeginTrans()

            ' The transaction begins before this branch so that the detail delete done for an
            ' update is inside it. gf_DeleteRecord opens no transaction of its own when bDelete is
            ' False.
            If sFinCode = "" Then
                sStoreName = "Finproc_M_XBRL_SectionMainInsert"
                ' Only the insert gets the output parameter, and the input key is 0 because the
                ' row does not exist yet.
                prmFin_XBRL_Section_CodeReturn.Direction = ParameterDirection.Output
                prmFin_XBRL_Section_CodeReturn.Value = ""
                prmFin_XBRL_Section_Code.Value = 0
                sAction = "Insert"
            Else
                ' Passing False makes gf_DeleteRecord remove only the detail rows, with no audit
                ' and no commit. The ticked sources inserted below then replace the old set.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                'Get the existing value before update
                Call gf_RetrieveExisting(sFinCode, sExistingCode, sExistingDesc, sExistingSetCode, sExistingSetDesc)

                'Check for Code ** Set CANNOT update record **
                If sExistingCode <> txtSectionCode.Text Then
                    ' The existing values come from gf_RetrieveExisting and stay empty if no row
                    ' is found. Example: a code changed from AB to AC gives the text Code has been
                    ' change from "AB" to "AC".
                    sAuditTrail = "Code has been change from " & Chr(34) & _
                                  sExistingCode & Chr(34) & " to " & Chr(34) & _
                                  txtSectionCode.Text & Chr(34)
                End If

                'Check for Set Code
                If sExistingSetCode <> cboXBRLSet.Text("Code") Then
                    ' A second change goes on a new line only when the first text exists, so a
                    ' set-only change has no leading blank line.
                    If sAuditTrail <> "" Then   'mean other field changed
                        sAuditTrail = sAuditTrail & vbNewLine
                    End If
                    sAuditTrail = sAuditTrail & "XBRL Set code has been change from " & Chr(34) & _
                                  sExistingSetCode & Chr(34) & " to " & Chr(34) & _
                                  cboXBRLSet.Text("Code") & Chr(34)
                End If

                sStoreName = "Finproc_M_XBRL_SectionMainUpdate"
                prmFin_XBRL_Section_Code.Value = sFinCode
                sAction = "Update"
            End If

            prmGroupCode.Value = clsData.GroupId
            prmCode.Value = txtSectionCode.Text
            prmDescription.Value = txtDescription.Text
            ' The set key comes from the same lookup column used by the duplicate check in
            ' gf_Validate.
            prmFin_XBRL_Set_Code.Value = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' The audit row is written inside the transaction, before the main save. If it fails,
            ' the rollback also undoes any detail delete already done for an update.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", _
                                               "", "", cboXBRLSet.Text("Code"), "", "", "", sAuditTrail, sAction, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Save M_XBRL_SectionMain 
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreName, _
                                            prmFin_XBRL_Section_Code, prmGroupCode, prmCode, _
                                            prmDescription, prmFin_XBRL_Set_Code, _
                                            IIf(sFinCode = "", prmFin_XBRL_Section_CodeReturn, Nothing))

            ' After an insert, the returned key is copied into @Fin_XBRL_Section_Code so the
            ' detail inserts link to the new row. For an update, the key is already set.
            If sFinCode = "" Then
                prmFin_XBRL_Section_Code.Value = prmFin_XBRL_Section_CodeReturn.Value
            End If

            'Save M_XBRL_SectionDetail 
            sStoreName = "Finproc_M_XBRL_SectionDetailInsert"

            ' One parameter object is reused, with its Value replaced for each ticked row before
            ' each detail insert.
            prmObreRixSource = New SqlParameter("@ObreRixSource", SqlDbType.Int)
            With dgvFilter
                If .Rows.Count > 0 Then
                    For iRec As Integer = 0 To .Rows.Count - 1
                        ' Validation allows exactly one ticked row, but this loop writes a detail
                        ' row for every ticked row it finds.
                        If .Rows(iRec).Cells("Select").Value Then
                            prmObreRixSource.Value = .Rows(iRec).Cells("ParameterID").Tag
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                        sStoreName, prmFin_XBRL_Section_Code, prmObreRixSource)
                        End If
                    Next iRec
                End If
            End With

            'commit transaction
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' The transaction is rolled back before the error is reported.
            gf_SaveRecord = False
            clsConnection.gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads the code, description, set code and set description of one section in the current
    ''' group into the four ByRef strings. When no row matches, or the query throws, they keep the
    ''' values passed in; both callers in this class pass empty strings. The Boolean result is not
    ''' used by either caller.
    ''' </summary>
    Private Function gf_RetrieveExisting(ByRef sFinCode As String, _
                                         ByRef sExistingCode As String, _
                                         ByRef sExistingDesc As String, _
                                         ByRef sExistingSetCode As String, _
                                         ByRef sExistingSetDesc As String) As Boolean
        Try
            Dim dSet As DataSet
            Dim sSearchSQL As String

            'Retrieve Existing Data
            dSet = New DataSet
            sSearchSQL = "SELECT A.Code, A.Description, B.Code AS SetCode, B.Description AS SetDesc " & _
                         "FROM M_XBRL_SectionMain A WITH (NOLOCK) " & _
                         "INNER JOIN M_XBRL_Set B WITH (NOLOCK) ON " & _
                         "     A.Fin_XBRL_Set_Code = B.Fin_XBRL_Set_Code WHERE " & _
                         "A.GroupCode = '" & clsData.GroupId & "' AND " & _
                         "Fin_XBRL_Section_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dSet = clsConnection.gf_ExecuteDataset(sSearchSQL)

            'Assign Values
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first returned row is read.
                            sExistingCode = CStr(.Rows(0).Item("Code"))
                            sExistingDesc = CStr(.Rows(0).Item("Description"))
                            sExistingSetCode = CStr(.Rows(0).Item("SetCode"))
                            sExistingSetDesc = CStr(.Rows(0).Item("SetDesc"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            'no need to handle it
        End Try
    End Function

    ''' <summary>
    ''' Removes the section's detail rows. When bDelete is True, it also writes a Delete audit row
    ''' and removes the main row, inside a transaction it begins and commits itself. With bDelete
    ''' False, it deletes details only and leaves transaction control to the caller, which is how
    ''' gf_SaveRecord uses it. An empty sFinCode returns True without touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Try
            Dim prmFin_XBRL_Section_Code As SqlParameter
            Dim sStoreName As String
            Dim sCode As String
            Dim sDescription As String
            Dim sSetCode As String
            Dim sSetDescription As String

            gf_DeleteRecord = True
            sCode = ""
            sDescription = ""
            sSetCode = ""
            sSetDescription = ""

            If sFinCode = "" Then
                Exit Function
            End If

            'Begin Transaction
            If bDelete = True Then
                ' The transaction is opened only in full-delete mode. In save mode, the
                ' surrounding transaction from gf_SaveRecord is already open.
                clsConnection.gf_BeginTrans()
            End If

            prmFin_XBRL_Section_Code = New SqlParameter("@Fin_XBRL_Section_Code", SqlDbType.Int)
            sStoreName = "Finproc_M_XBRL_SectionDetailDelete"
            prmFin_XBRL_Section_Code.Value = sFinCode
            ' Details are removed first in both modes, before any removal of the main row.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreName, prmFin_XBRL_Section_Code)

            If bDelete = True Then
                'Get the existing value
                Call gf_RetrieveExisting(sFinCode, sCode, sDescription, sSetCode, sSetDescription)

                ' The existing codes are read before the main row is deleted so the audit row can
                ' record the section and set codes. Read afterwards, they would come back empty.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", _
                                     "", "", sSetCode, "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sStoreName = "Finproc_M_XBRL_SectionMainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreName, prmFin_XBRL_Section_Code)
            End If

            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If

        Catch ex As Exception
            ' Rolls back only the transaction this call opened. With bDelete False, gf_SaveRecord
            ' sees the False result and rolls back its own transaction.
            If bDelete = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gf_DeleteRecord = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "RetrieveRecord"

    ''' <summary>
    ''' Loads one section into the form: code, description and set selection from
    ''' M_XBRL_SectionMain. It then rebuilds the filter grid through gf_IntializeForm and ticks the
    ''' rows that match the section's saved sources. If no main row matches, the text boxes and
    ''' lookup keep their previous values, but the grid is still reset with no ticks.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                ByRef txtSectionCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                ByRef dgvFilter As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dSet As DataSet
            Dim sSQL As String
            Dim iRec As Integer
            Dim jRec As Integer
            Dim dtRow As DataRow

            gf_RetrieveRecord = True

            'Retrieve Existing Data
            dSet = New DataSet
            sSQL = "SELECT Code, Description, Fin_XBRL_Set_Code " & _
                   "FROM M_XBRL_SectionMain WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_XBRL_Section_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dSet = clsConnection.gf_ExecuteDataset(sSQL)

            'Display the Header
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dtRow = .Rows(0)
                            txtSectionCode.Text = clsExtended.IsDBStrNull(dtRow.Item("Code"))
                            txtDescription.Text = clsExtended.IsDBStrNull(dtRow.Item("Description"))
                            ' The set is chosen by its key against the Fin_XBRL_Set_Code column,
                            ' not by the displayed description.
                            cboXBRLSet.ReturnID(clsExtended.IsDBStrNull(dtRow.Item("Fin_XBRL_Set_Code")), "Fin_XBRL_Set_Code")
                        End If
                    End With
                End If
            End With

            'Intialize Detail with fresh empty record
            Call gf_IntializeForm(dgvFilter)

            ' The detail rows are filtered by section key alone, without a GroupCode condition.
            sSQL = "SELECT ObreRixSource FROM M_XBRL_SectionDetail WITH (NOLOCK) " & _
                   "WHERE Fin_XBRL_Section_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dSet = clsConnection.gf_ExecuteDataset(sSQL)

            'Display Detail Table
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRec = 0 To .Rows.Count - 1
                                ' Each saved ObreRixSource ticks every grid row whose
                                ' ParameterID Tag equals it. For example, a saved source 3 ticks
                                ' the row loaded with ParameterID 3.
                                If dgvFilter.Rows.Count > 0 Then
                                    For jRec = 0 To dgvFilter.Rows.Count - 1
                                        If dgvFilter.Rows(jRec).Cells("ParameterID").Tag = .Rows(iRec).Item("ObreRixSource") Then
                                            dgvFilter.Rows(jRec).Cells("Select").Value = True
                                        End If
                                    Next jRec
                                End If
                            Next iRec
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region

#Region "Validate User Securities"
    ''' <summary>
    ''' Chooses which permission check to run for the XBRLSetup form and the user's group. blnIsSave
    ''' True checks the right to save and False checks the right to delete. The clsData result is
    ''' returned as is, and an exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("XBRLSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("XBRLSetup", clsData.UserGroupId)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region


End Class
