' Lays out a batch-compare grid of entities and auto-matches Excel files in a chosen folder to
' those entities by their short description. gf_dgvInitialize binds the grid and adds the
' FileName, Progress, Status and Select columns. gf_AISelect, gf_ValidateCompareCommonCopy and the
' calling form then read and write those columns by name, so the grid must be initialised first.
' gf_AISelect calls the gf_Validate overload to check the folder before reading it. Separate
' helpers append import error rows to a caller's log table and check save, delete and process
' permissions for the current UserGroupId.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports GlobalModule.gclsError
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.IO

Public Class clsTrxCompareBatchCommon
    Inherits FMergeBusiness.clsData

#Region "Data Modification Functions"
    ''' <summary>
    ''' The overrides required by clsData have no body, so they return the default False or Nothing.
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
#End Region

    ''' <summary>
    ''' Binds the current group's entities of the given type to the grid, hides key columns, and
    ''' inserts four columns at positions 8 to 11. Column widths follow the calling form's name, and
    ''' any exception is swallowed by the empty Catch.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef IEntityType As Integer, ByRef sFormName As String) As Boolean
        Try
            Dim ds As DataSet
            Dim dt As DataTable
            Dim parameters As SqlParameter
            Dim IEntitytypeParam As SqlParameter


            parameters = New SqlParameter("@Group_Code", SqlDbType.Int)
            IEntitytypeParam = New SqlParameter("@IEntityType", SqlDbType.Int)
            Dim sSQLCmd As String = "Finproc_M_Entity_MainSelect"
            parameters.Value = GroupId
            IEntitytypeParam.Value = IEntityType
            ' The procedure receives GroupId as @Group_Code and the caller's entity type as
            ' @IEntityType.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQLCmd, parameters, IEntitytypeParam)

            ' dt becomes a copy of the first result table ordered by Description, then GroupName.
            ' For example, Description values B, A, A with GroupName Y, Z, X come out as A/X, A/Z,
            ' B/Y.
            dt = New DataTable
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0).Clone()
                    Dim dv As DataView = New DataView(.Tables(0))
                    dv.Sort = "Description, GroupName"
                    dt = dv.ToTable("")
                End If
            End With
            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                ' Both tables share the same column names, so the name lookups below work
                ' whichever one is finally bound; the sorted copy is the one left in place.
                .DataSource = ds.Tables(0)
                .Refresh()
                .DataSource = dt
                .Refresh()
                ' add hidden columns


                .Columns("Fin_Entity_Main_Code").Visible = False
                ' Columns are found by name; if the procedure's result lacks one of these names,
                ' the lookup gives Nothing, the property set throws, and the empty Catch leaves
                ' the rest of the setup undone.
                .Columns("Group_Code").Visible = False

                .Columns("IsGroup").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("Description").HeaderText = "Entity"
                .Columns("Description").ReadOnly = True

                'columns for home tab
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                ' Insert at index 8 requires at least eight bound columns; bound columns from
                ' index 8 onward shift right. The names set here are the ones other methods look
                ' up.
                .Columns.Item(8).HeaderText = "File Name"
                .Columns.Item(8).Name = "FileName"

                .Columns.Insert(9, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns.Item(9).HeaderText = "Progress"
                .Columns.Item(9).Name = "Progress"
                .Columns.Item(9).ReadOnly = True

                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns.Item(10).HeaderText = "Status"
                .Columns.Item(10).Name = "Status"
                .Columns.Item(10).ReadOnly = True

                ' The Select column is unbound, so its cells hold Nothing until the user ticks
                ' them or gf_AISelect sets them.
                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns.Item(11).HeaderText = "Select"
                .Columns.Item(11).Name = "Select"
                .Columns.Item(11).ReadOnly = False

                'set perfect width for data grid view 
                If sFormName <> "Rpt_Compare_Rpt_Batch" Then
                    .Columns("Description").Width = 280
                    .Columns("FileName").Width = 180
                    .Columns("Progress").Width = 90
                    .Columns("Status").Width = 190
                    .Columns("Select").Width = 70
                Else
                    .Columns("Description").Width = 170
                    .Columns("FileName").Width = 130
                    .Columns("Progress").Width = 80
                    .Columns("Status").Width = 130
                    .Columns("Select").Width = 50
                End If


            End With
            dgvSummary.RowHeadersVisible = False
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any row is ticked or has a non-blank FileName, and False for an
    ''' empty grid, for no such row, or on any exception. For example, if row 0 is unticked with no
    ''' file and row 1 holds a.xls, the method returns True at i = 1.
    ''' </summary>
    Public Function gf_ValidateCompareCommonCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCompareCommonCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Or does not short-circuit, so both cells are read on every row. A
                            ' Select cell still holding Nothing compares as not True.
                            If .Cells("Select").Value = True Or IsDBStrNull(.Cells("FileName").Value) <> "" Then
                                gf_ValidateCompareCommonCopy = True
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ValidateCompareCommonCopy = False
        End Try
    End Function


    ''' <summary>
    ''' Appends one row to tblErrorLog, which must have ColumnIndex, RowCode and ErrorMsg columns,
    ''' and builds the message from iErrorType. For example, type "1" with "50" gives "Maximum
    ''' number of characters is 50". Type 3 passes the caller's text through unchanged, and an
    ''' unlisted type leaves the message empty.
    ''' </summary>
    Public Function ps_ImportCompareCommonExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, ByRef iErrorType As String, ByRef sErrorMsgPassIn As String) As Boolean
        Try

            With tblErrorLog
                .Rows.Add()
                ' Rows.Add() appends a blank row, so Count - 1 is the index of that new row.
                Dim iRecordCount As Integer = tblErrorLog.Rows.Count - 1
                .Rows(iRecordCount)("ColumnIndex") = sColumnIndex
                .Rows(iRecordCount)("RowCode") = sRowCode
                Dim sErrorMsg As String = ""

                ' iErrorType is a String compared against numeric cases, so it is converted to a
                ' number. A non-numeric value throws, and the empty Catch leaves the new row with
                ' ColumnIndex and RowCode but no ErrorMsg.
                Select Case iErrorType
                    Case 0 'Required field is required
                        sErrorMsg = sErrorMsgPassIn & " is missing"
                    Case 1 'Maximum number of characters 
                        sErrorMsg = "Maximum number of characters is " & sErrorMsgPassIn
                    Case 2 'Description has space in front 
                        sErrorMsg = sErrorMsgPassIn & " contains ""space"" in front of the code/description. Please remove the space in front of the code/description before import"
                    Case 3
                        sErrorMsg = sErrorMsgPassIn
                    Case 4
                        sErrorMsg = "This new " & sErrorMsgPassIn & " code has duplicated records but the description are different."
                    Case 5
                        sErrorMsg = "This new " & sErrorMsgPassIn & " description has duplicated records but the codes are different."
                    Case 6
                        sErrorMsg = "Duplicated records detected."
                    Case 7 'check the code/desc exists in the database
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system."

                    Case 8
                        sErrorMsg = "Current Profit/Loss account code are not allow to be used in mapping process."
                    Case 9
                        sErrorMsg = "Current Profit/Loss(Pre-Acqusition) account code are not allow to be used in mapping process."
                    Case 10
                        sErrorMsg = "This field must be numeric"

                    Case 11
                        sErrorMsg = "You are only allowed to enter amount with maximum 2 decimal places"
                End Select
                .Rows(iRecordCount)("ErrorMsg") = sErrorMsg
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Picks the save check when blnIsSave is True and the delete check otherwise; both use
    ''' UserGroupId. An exception is reported and yields False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean, ByRef sFunction As String) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                Return gf_ValidateAllowSaveForm(sFunction, UserGroupId)
            Else
                Return gf_ValidateAllowDeleteForm(sFunction, UserGroupId)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' The process permission is always checked against the fixed function key
            ' CompareModuleTranx.
            Return gf_ValidateAllowProcessForm("CompareModuleTranx", UserGroupId)
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates the folder text box. Blank or all-space text sets LocationBlank and moves focus to
    ''' the box; a folder that does not exist sets locationNotExists without moving focus. Otherwise
    ''' it returns True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                Return False
            End If


            ' The existence check receives the untrimmed text, while the blank check above trims
            ' it.
            If CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("locationNotExists"))
                Return False
            End If

            Return gf_Validate
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Fills FileName in the grid with the Excel file whose padded lower-case name contains the
    ''' entity's short description as a whole space-separated run. ChkAll is ticked before the work
    ''' starts and is cleared only when at least one row matched. It therefore stays ticked if the
    ''' group has no entities, the folder has no Excel files, or nothing matched.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef ChkAll As CheckBox)

        Try
            ErrorProvider.Clear()
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then Exit Sub
            ChkAll.Checked = True

            Dim dsEntity As New DataSet

            ' Loads code and short description for every entity in GroupId, ordered by
            ' EntityFrontCode. An empty result exits silently.
            Dim sEntitySQL As String = "SELECT Fin_Entity_Main_Code, Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' ORDER BY EntityFrontCode "
            dsEntity = gf_ExecuteDataset(sEntitySQL)

            If dsEntity.Tables.Count > 0 Then
                With dsEntity.Tables(0)
                    If .Rows.Count = 0 Then Exit Sub
                End With
            End If

            Dim sFileName As String = ""


            Dim dir As New DirectoryInfo(txtImportLocation.Text)
            Dim dtExcel As New DataTable

            With dtExcel
                .Columns.Add("FileName", GetType(String))

                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                ' The padded copy of the name, with one space on each side, lets a LIKE pattern
                ' with spaces around the description match whole words at the start or end of the
                ' name. For example, abc matches abc 2020.xls but not abcd 2020.xls.
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))

                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))

            End With

            'get all file in path
            Try
                ' A pattern with a three-letter extension also returns files whose extension only
                ' starts with it, such as .xlsx. The extension test below keeps .xlsx files out of
                ' this loop, so the next loop adds each of them only once.
                For Each File As FileInfo In dir.GetFiles("*.xls")
                    If String.Equals(File.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then

                        Dim sFileFullName As String = File.Name
                        Dim sFileExt As String = File.Extension
                        Dim sFileNameNoExt As String = File.Name
                        ' The name is lower-cased because descriptions are lower-cased before
                        ' matching. For example, Acme TB.XLSX is stored as acme tb.
                        sFileNameNoExt = sFileNameNoExt.Replace(sFileExt, "")
                        sFileNameNoExt = sFileNameNoExt.ToLower
                        Dim drNewRowT2 As DataRow = dtExcel.NewRow()
                        drNewRowT2.Item("FileName") = sFileFullName
                        drNewRowT2.Item("ExtName") = sFileExt
                        drNewRowT2.Item("FileNameNoExt") = sFileNameNoExt
                        drNewRowT2.Item("FileNameNoExtWithSpace") = " " & sFileNameNoExt & " "
                        drNewRowT2.Item("FullName") = File.FullName
                        drNewRowT2.Item("Location") = txtImportLocation.Text
                        dtExcel.Rows.Add(drNewRowT2)
                    End If
                Next

                ' If listing files throws, the empty Catch keeps whatever rows were already
                ' gathered. Only a completely empty list raises NoExcelFolder.
                For Each File As FileInfo In dir.GetFiles("*.xlsx")

                    Dim sFileFullName As String = File.Name
                    Dim sFileExt As String = File.Extension
                    Dim sFileNameNoExt As String = File.Name
                    sFileNameNoExt = sFileNameNoExt.Replace(sFileExt, "")
                    sFileNameNoExt = sFileNameNoExt.ToLower
                    Dim drNewRowT2 As DataRow = dtExcel.NewRow()
                    drNewRowT2.Item("FileName") = sFileFullName
                    drNewRowT2.Item("ExtName") = sFileExt
                    drNewRowT2.Item("FileNameNoExt") = sFileNameNoExt
                    drNewRowT2.Item("FileNameNoExtWithSpace") = " " & sFileNameNoExt & " "
                    drNewRowT2.Item("FullName") = File.FullName
                    drNewRowT2.Item("Location") = txtImportLocation.Text
                    dtExcel.Rows.Add(drNewRowT2)
                Next

            Catch ex As Exception

            End Try

            If dtExcel.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            'Auto Match
            Dim EntityCode As String = ""
            Dim EntityDesc As String = ""
            Dim iSelectedRowCount As Integer = 0
            ' Exit For stops at the first ticked row, so iSelectedRowCount only ever ends as 0 or
            ' 1 and acts as a flag choosing the matching mode.
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            iSelectedRowCount = iSelectedRowCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            Dim iMatchCount As Integer = 0
            ' With nothing ticked, every row is tried; matched rows get the file and a tick, and
            ' unmatched rows keep their current FileName. With some rows ticked, only those rows
            ' are matched, their ticks are left alone, and a failed match clears FileName.
            If iSelectedRowCount = 0 Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            EntityCode = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                            EntityDesc = ""

                            Dim drEntity As DataRow() = dsEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & EntityCode & "'")
                            If drEntity.Length > 0 Then
                                EntityDesc = drEntity(0).Item("Short_Description")
                                gs_ReplaceFileNameNotAllowSpecialChar(EntityDesc)
                                ' Single quotes are doubled to keep DataTable.Select string
                                ' literals intact. Brackets and % are wrapped in brackets so LIKE
                                ' treats them literally. The equality test uses the unescaped
                                ' text, since = has no wildcards.
                                EntityDesc = EntityDesc.ToLower.Replace("'", "''")
                                Dim EntityLike As String = System.Text.RegularExpressions.Regex.Replace(EntityDesc, "[\[\]%]", "[$0]")

                                ' Example: description Acme (M) becomes acme (m), which matches Q1
                                ' Acme (M) TB.xlsx through its padded name " q1 acme (m) tb ", and
                                ' matches acme (m).xls exactly.
                                Dim dr As DataRow() = dtExcel.Select("FileNameNoExtWithSpace LIKE '% " & EntityLike & " %' OR FileNameNoExtWithSpace = ' " & EntityDesc & " ' OR FileNameNoExtWithSpace LIKE '% " & EntityLike & " '")
                                'show excel found
                                If dr.Length > 0 Then
                                    ' When several files match, only the first returned row is
                                    ' used; .xls rows were added before .xlsx rows.
                                    .Rows(i).Cells("FileName").Value = dr(0).Item("FileName")
                                    .Rows(i).Cells("Select").Value = True
                                    iMatchCount = iMatchCount + 1
                                End If
                            End If
                        Next
                    End If
                End With
            Else
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                EntityCode = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                EntityDesc = ""

                                Dim drEntity As DataRow() = dsEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & EntityCode & "'")
                                If drEntity.Length > 0 Then
                                    EntityDesc = drEntity(0).Item("Short_Description")
                                    gs_ReplaceFileNameNotAllowSpecialChar(EntityDesc)
                                    EntityDesc = EntityDesc.ToLower.Replace("'", "''")
                                    Dim EntityLike As String = System.Text.RegularExpressions.Regex.Replace(EntityDesc, "[\[\]%]", "[$0]")

                                    Dim dr As DataRow() = dtExcel.Select("FileNameNoExtWithSpace LIKE '% " & EntityLike & " %' OR FileNameNoExtWithSpace = ' " & EntityDesc & " ' OR FileNameNoExtWithSpace LIKE '% " & EntityLike & " '")
                                    'show excel found
                                    If dr.Length > 0 Then
                                        .Rows(i).Cells("FileName").Value = dr(0).Item("FileName")
                                        iMatchCount = iMatchCount + 1
                                    Else
                                        .Rows(i).Cells("FileName").Value = ""
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If

            ' NoFileNameMatch is reported only when no row at all matched in the chosen mode.
            If iMatchCount = 0 Then
                Call gclsError.gf_ErrorHandler("NoFileNameMatch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                ChkAll.Checked = False
            End If


        Catch ex As Exception
            ' Unexpected errors go to the shared handler with the extra True argument, unlike the
            ' permission checks above.
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub

End Class
