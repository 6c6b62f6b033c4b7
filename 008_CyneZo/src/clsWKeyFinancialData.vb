' Maintains key-financial items: each item is a header row plus numbered detail lines, and each
' line pairs a group description with a from/to chart-of-accounts range and a nature. The class
' loads the headers into a selection grid and builds a five-column criteria grid for editing
' lines. It validates that grid and saves the header and its lines through stored procedures
' inside one transaction. It also renders an Excel template from four in-memory tables, and
' imports a filled template back into the criteria grid after two validation passes. Throughout, a
' criteria cell's Value holds the visible code or description and its Tag holds the database key;
' retrieve, import, validation and save all depend on that split.
Option Explicit On
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms

Public Class clsWKeyFinancialData
    Inherits FMergeBusiness.clsData

#Region "Private variable"

    '*** Import Excel ***
    Dim pclsAutomationCOA As New RalviRel.clsAutomationCOA

    ''' <summary>
    ''' Export dataset passed whole to gf_ExecuteExcel, which registers every table in it as a
    ''' report data source under the table's own name, so the four table names below are what the
    ''' report definition sees.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' One row per filled criteria-grid row, copied by gf_InitializeExcel; its columns only exist
    ''' after gf_BuildDatatable has run.
    ''' </summary>
    Dim dtblExport As DataTable = lDSExport.Tables.Add("Export")
    ''' <summary>
    ''' Single-column list of nature descriptions, exported so the template can offer them.
    ''' </summary>
    Dim dtblExport2 As DataTable = lDSExport.Tables.Add("Export2")
    ''' <summary>
    ''' Account codes with their level-four descriptions for the chosen account type, exported as
    ''' the account list.
    ''' </summary>
    Dim dtblExport3 As DataTable = lDSExport.Tables.Add("Export3")
    ''' <summary>
    ''' Two fixed sample lines added by SampleCustomReport, in the same column layout as Export.
    ''' </summary>
    Dim dtblExport4 As DataTable = lDSExport.Tables.Add("Export4")

    ''' <summary>
    ''' gf_ValidateExcelColumnName renames the first four imported sheet columns to these names, and
    ''' both import validators then read cells only by these names, so the four values must stay
    ''' equal to the criteria grid's column names used elsewhere.
    ''' </summary>
    Dim sDSCol1Name As String = "GroupDesc"
    Dim sDSCol2Name As String = "FromRange"
    Dim sDSCol3Name As String = "ToRange"
    Dim sDSCol4Name As String = "Nature"

    ''' <summary>
    ''' Worksheet name used three ways: export renames Sheet1 to it, import checks for it
    ''' case-insensitively, and error sheets refer back to it. The OLE DB read in
    ''' gf_ImportKeyFinancial passes the literal "KeyFinancialSetup$" rather than this field, so
    ''' both must change together.
    ''' </summary>
    Private sKeyFinancialSetupWsName As String = "KeyFinancialSetup"
    ''' <summary>
    ''' Name of the worksheet that import deletes before reading and rewrites with the error log
    ''' when validation fails; it is also quoted in the failure message.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

#End Region

#Region "Procedure"

#Region "Interface"

    ''' <summary>
    ''' The base-class overrides have empty bodies and return the Boolean default False; the screen
    ''' works through the overloads further down.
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

#Region "Basic function"

    ''' <summary>
    ''' Binds the current group's items to the object grid, appends a Select checkbox column,
    ''' rebuilds the criteria grid and points the report-type lookup at its parameter query. Any
    ''' exception is swallowed, so a failed query leaves the controls partly set up with no message.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgCriteria As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboReportType As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim ds As New DataSet
            Dim sql As String

            '*** Object grid view ***
            Dim chk As New DataGridViewCheckBoxColumn
            ' Two-state, editable and not data-bound, so the ticked state lives only in the grid;
            ' it is added after binding so it appears to the right of the bound columns.
            With chk
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            ' The item key and report type are selected with the visible columns so they stay
            ' reachable from each grid row even though they are hidden below.
            sql = "SELECT Fin_BI_KeyFinancial_Item_Code, Code, Description, BI_KeyFinan_Rpt_Type FROM M_BI_KeyFinancial_Item_Main " & _
            "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY Code"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sql)

            'fill at data grid view
            With dgObject
                ' Clearing first removes both the previously generated columns and the earlier
                ' Select column, so repeated calls add exactly one checkbox column.
                .Columns.Clear()
                .DataSource = ds.Tables(0)
                .Columns("Fin_BI_KeyFinancial_Item_Code").Visible = False
                .Columns("BI_KeyFinan_Rpt_Type").Visible = False
                .Columns("Code").ReadOnly = True
                .Columns("Code").Width = 180
                .Columns("Description").Width = 370
                .Columns("Description").ReadOnly = True
                .Columns.Add(chk)
                .Columns("Select").Width = 100
                ' The object grid only lists saved items; users cannot type new ones into it.
                .AllowUserToAddRows = False
            End With

            '*** Entry & Criteria grid view ***
            Call gf_IntializeForm(dgCriteria)

            ' Report types come from system parameters of type Report_Custom_Type, minus the IDs
            ' BR and BBS. The box shows Description, while gf_SaveRecord reads the chosen row's
            ' ParameterID.
            With cboReportType
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description, ParameterType FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Report_Custom_Type' AND ParameterID NOT IN ('BR', 'BBS')"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Resets the criteria grid to an empty five-column layout; import calls it too, via
    ''' gf_InitializeDataGrid, so any unsaved lines are discarded. With AllowUserToAddRows on, the
    ''' grid always ends in an uncommitted new row, which is why every loop over it stops at
    ''' Rows.Count - 2.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef dgCriteria As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgCriteria
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()
                ' Columns are inserted by index and then addressed by index, so the order No,
                ' GroupDesc, FromRange, ToRange, Nature must match the Case values 2, 3 and 4 in
                ' gf_DatagridLookupColumn.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "No."
                .Columns(0).Tag = "No"
                ' Widths are header length times a factor: "No." gives 3 × 3 = 9, "Group
                ' Description" 17 × 36 = 612, "From Range" 10 × 21 = 210, "To Range" 8 × 21 = 168
                ' and "Nature" 6 × 9 = 54 pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 3
                .Columns(0).Name = "No"
                .Columns(0).CellTemplate.Style.BackColor = Color.Silver
                ' Nothing in this class writes the No cell, yet gf_SaveRecord sends its value as
                ' @Line for each detail row.
                .Columns(0).ReadOnly = True
                '----
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Group Description"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 36
                .Columns(1).Name = "GroupDesc"
                '----
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "From Range"
                ' Each lookup column's Tag is passed as the first argument of AddLookupData when
                ' the column is clicked; the range columns share the same Tag.
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 21
                .Columns(2).Name = "FromRange"
                '----
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "To Range"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 21
                .Columns(3).Name = "ToRange"
                '----
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Nature"
                ' The Nature cell's Tag carries the parameter ID, and that ID, not the shown
                ' description, is what gets saved.
                .Columns(4).Tag = "ParameterID"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 9
                .Columns(4).Name = "Nature"
                '-----
                dgCriteria.RowHeadersVisible = True
            End With


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks that the code (iValidateType 0) or the description (any other value) typed in
    ''' objTextBox is not already used by another item in the current group. On a clash it sets the
    ''' matching resource message on ErrorProvider and returns False. An exception is reported and
    ''' also gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef objTextBox As DrateTix.FMerge_TextBox, _
                                ByRef iValidateType As Integer, _
                                ByRef sFinCustomReport As String, _
                                ByRef ErrorProvider As ErrorProvider) As Boolean
        Try
            gf_Validate = True
            Dim dsValid As New DataSet
            Dim sql As String
            Dim sVal As String = CType(objTextBox, TextBox).Text
            ' Single quotes are doubled so the text stays inside the SQL literal, e.g. A'B becomes
            ' A''B.
            sVal = sVal.Replace("'", "''")

            sql = "SELECT * FROM M_BI_KeyFinancial_Item_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND "
            If iValidateType = 0 Then '** Code
                sql = sql & "Code = '" & sVal & "'"
            Else
                sql = sql & "Description = '" & sVal & "'"
            End If

            ' When an item key is given, that item's own row is excluded.
            If sFinCustomReport <> "" Then
                ' The exclusion lets an item being edited keep its own code and description
                ' without matching itself.
                sql = sql & " AND Fin_BI_KeyFinancial_Item_Code <> '" & Replace(sFinCustomReport, "'", "''") & "'"
            End If

            ' Any returned row means another item in the group already holds the value.
            dsValid = FMergeBusiness.clsConnection.gf_ExecuteDataset(sql)

            With dsValid
                If .Tables.Count > 0 Then
                    Dim dtblValid As DataTable = .Tables(0)
                    If dtblValid.Rows.Count > 0 Then
                        If iValidateType = 0 Then
                            ErrorProvider.SetError(objTextBox, FMergeBusiness.clsError.resourcesError.GetString("InvalidCodeUsed"))
                        Else
                            ErrorProvider.SetError(objTextBox, FMergeBusiness.clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                        End If
                        Return False
                    End If
                    dtblValid = Nothing
                End If
            End With
            dsValid = Nothing

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the criteria grid in three stages, each returning False before the next runs: the
    ''' grid must not be empty, each line's cells must pass their checks, and no group description
    ''' may repeat. Failing cells get ErrorText instead of a message box.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgCriteria As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_Validate = True
            Dim dtblDuplicate As DataTable
            Dim iErrCount As Integer = 0, i As Integer
            Dim strVal As String
            Dim iCount As Integer
            Dim drNewRow As DataRow
            Dim dr() As DataRow
            Dim strSelect As String
            Dim drNewRow2 As DataRow

            '*** No record found ***
            With dgCriteria
                ' A grid with one row holds only the new-row placeholder, or one line; it counts
                ' as empty when the description and both range Tags are blank, i.e. nothing was
                ' typed and no account was picked.
                If .Rows.Count = 0 Then
                    gclsError.gf_ErrorHandler("AddRow", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    Return False
                ElseIf .Rows.Count = 1 Then
                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Cells("GroupDesc").Value) = "" And _
                    FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Cells("FromRange").Tag) = "" And _
                    FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Cells("ToRange").Tag) = "" Then
                        gclsError.gf_ErrorHandler("AddRow", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        Return False
                    End If
                End If
            End With

            '*** Check Existing dgv ***
            iCount = 0
            With dgCriteria
                If .Rows.Count > 0 Then
                    ' The upper bound skips the trailing new row: with four rows, indices 0 to 2
                    ' are checked.
                    For i = 0 To .Rows.Count - 2
                        '*** On Screen validation ***
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("GroupDesc").Value) = "" Then
                            .Rows(i).Cells("GroupDesc").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvGroupDesc")
                            iCount = iCount + 1
                        End If

                        ' The 20-character limit matches the import check, although the save
                        ' parameter for the description allows 100.
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("GroupDesc").Value).Length > 20 Then
                            .Rows(i).Cells("GroupDesc").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("MaxLength20")
                            iCount = iCount + 1
                        End If

                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("GroupDesc").Value).Length > 0 Then
                            ' Only the first character is tested, so leading spaces are rejected
                            ' while trailing ones pass.
                            strVal = .Rows(i).Cells("GroupDesc").Value.ToString.Substring(0, 1)
                            If strVal = " " Then
                                .Rows(i).Cells("GroupDesc").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("ErrGroupDesc")
                                iCount = iCount + 1
                            End If
                        End If

                        ' Presence is checked on the visible Value, but the order test below needs
                        ' both Tags, which are set only when an account came from the lookup, a
                        ' retrieve or an import.
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("FromRange").Value) = "" Then
                            .Rows(i).Cells("FromRange").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidRange")
                            iCount = iCount + 1
                        End If

                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("ToRange").Value) = "" Then
                            .Rows(i).Cells("ToRange").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidRange")
                            iCount = iCount + 1
                        End If

                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("FromRange").Tag) <> "" And FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("ToRange").Tag) <> "" Then
                            ' Values are compared as numbers, so From 500 with To 300 puts
                            ' InvRange on the To cell, while From 300 with To 500 passes.
                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("FromRange").Value) > FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("ToRange").Value) Then
                                .Rows(i).Cells("ToRange").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvRange")
                                iCount = iCount + 1
                            End If
                        End If

                    Next
                End If
            End With

            '*** No validation error, proceed with cross checking at grid level ***
            If iCount > 0 Then
                Return False
            End If

            ' Duplicates are found by collecting descriptions into a one-column table and querying
            ' it with Select. DataTable comparison is case-insensitive by default, so Revenue,
            ' Cost, REVENUE flags the third line.
            iErrCount = 0
            dtblDuplicate = New DataTable
            dtblDuplicate.Columns.Add("GroupDesc", GetType(System.String))
            With dgCriteria
                If .Rows.Count > 0 Then
                    For j As Integer = 0 To .Rows.Count - 2
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(j).Cells("GroupDesc").Value).Length > 0 Then
                            If j = 0 Then
                                drNewRow = dtblDuplicate.NewRow()
                                drNewRow("GroupDesc") = .Rows(j).Cells("GroupDesc").Value
                                dtblDuplicate.Rows.Add(drNewRow)
                            Else
                                strSelect = .Rows(j).Cells("GroupDesc").Value
                                strSelect = strSelect.Replace("'", "''")
                                ' Quotes are doubled because the value sits inside a quoted filter
                                ' expression.
                                dr = dtblDuplicate.Select("GroupDesc='" & strSelect & "'")
                                If dr.Length = 0 Then
                                    drNewRow2 = dtblDuplicate.NewRow()
                                    drNewRow2("GroupDesc") = .Rows(j).Cells("GroupDesc").Value
                                    dtblDuplicate.Rows.Add(drNewRow2)
                                Else
                                    .Rows(j).Cells("GroupDesc").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("DuplicateDesc")
                                    iErrCount = iErrCount + 1
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' Only the later repeats carry the DuplicateDesc error; the first occurrence stays
            ' clean.
            If iErrCount > 0 Then
                Return False
            End If

        Catch ex As Exception
            gf_Validate = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "KeyFinancial Grid"

    ''' <summary>
    ''' Loads the detail lines of one item into the criteria grid, ordered by Line. An empty key
    ''' returns True without touching the grid, and when the item has no lines the grid is also left
    ''' as it was.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef sFinBIKeyFinancialItemCode As String) As Boolean
        Try
            gf_RetrieveRecord = True
            If sFinBIKeyFinancialItemCode = "" Then Exit Function

            Dim ds As DataSet
            Dim strSelect As String = ""

            ds = New DataSet
            ' The inner join to M_SystemParameter drops any line whose nature is not a
            ' Report_Custom_Nature parameter. The two left joins to M_COA_LevelFour turn each
            ' range code into its Fin_COA_Code within the item's group, giving 0 when no account
            ' matches.
            strSelect = "SELECT Line, RangeGroupDesc, ISNULL(D.Fin_COA_Code,0) AS FinCOAFrom, COARangeFrom, " & _
                        "ISNULL(E.Fin_COA_Code,0) AS FinCOATo, " & _
                        "       COARangeTo, ParameterID AS NatureParameterID, B.Description AS Nature FROM M_BI_KeyFinancial_Item_Detail A WITH (NOLOCK) INNER JOIN " & _
                        "M_SystemParameter B WITH (NOLOCK) ON " & _
                        "     A.Nature = B.ParameterID " & _
                        "     INNER JOIN M_BI_KeyFinancial_Item_Main C WITH (NOLOCK) ON " & _
                        "     A.Fin_BI_KeyFinancial_Item_Code = C.Fin_BI_KeyFinancial_Item_Code " & _
                        "     LEFT JOIN M_COA_LevelFour D WITH (NOLOCK) ON COARangeFrom = D.COA_Code AND C.GroupCode = D.GroupCode " & _
                        "     LEFT JOIN M_COA_LevelFour E WITH (NOLOCK) ON COARangeTo = E.COA_Code AND C.GroupCode = E.GroupCode " & _
                        "WHERE A.Fin_BI_KeyFinancial_Item_Code = '" & Replace(sFinBIKeyFinancialItemCode, "'", "''") & "' AND ParameterType = 'Report_Custom_Nature' " & _
                        "ORDER BY Line"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSelect)
            With ds
                If .Tables.Count > 0 Then
                    Dim dt As DataTable = ds.Tables(0)

                    If dt.Rows.Count > 0 Then
                        ' Rows.Add with a count creates that many blank rows ahead of the new-row
                        ' placeholder, so grid row i lines up with data row i.
                        dgFormula.Rows.Clear()
                        dgFormula.Rows.Add(dt.Rows.Count)
                        Dim oRow As DataRow
                        Dim dgRow As DataGridViewRow
                        Dim i As Integer

                        For i = 0 To dt.Rows.Count - 1
                            oRow = dt.Rows(i)
                            dgRow = dgFormula.Rows(i)
                            dgRow.Cells("GroupDesc").Value = FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("RangeGroupDesc"))
                            dgRow.Cells("FromRange").Value = FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("COARangeFrom"))

                            ' A 0 or empty key leaves the Tag blank; gf_Validate then skips the
                            ' range-order check for that line.
                            If FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("FinCOAFrom")) = "0" Or _
                               FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("FinCOAFrom")) = "" Then
                                dgRow.Cells("FromRange").Tag = ""
                            Else
                                dgRow.Cells("FromRange").Tag = FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("FinCOAFrom"))
                            End If

                            dgRow.Cells("ToRange").Value = FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("COARangeTo"))
                            If FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("FinCOATo")) = "0" Or _
                               FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("FinCOATo")) = "" Then
                                dgRow.Cells("ToRange").Tag = ""
                            Else
                                dgRow.Cells("ToRange").Tag = FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("FinCOATo"))
                            End If

                            dgRow.Cells("Nature").Value = FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("Nature"))
                            ' Value shows the nature description while Tag keeps the ParameterID
                            ' that gf_SaveRecord sends as @Nature.
                            dgRow.Cells("Nature").Tag = FMergeBusiness.clsExtended.IsDBStrNull(oRow.Item("NatureParameterID"))
                            oRow = Nothing
                        Next

                        dgFormula.ClearSelection()
                    End If
                    dt = Nothing
                End If
            End With
            ds = Nothing
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Saves one item and all its lines inside a single transaction. For an existing item it
    ''' records the code change, deletes the old lines and updates the header; for a new one it
    ''' inserts the header and takes the key from the output parameter. Either way it writes the
    ''' audit row, inserts every grid line and commits. Any failure rolls back and returns False; an
    ''' exception does so without a message.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef txtReportCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtReportName As DrateTix.FMerge_TextBox, _
                                  ByRef cboReportType As DrateTix.FMerge_LookUp, _
                                  ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True

            Dim sp_Name As String
            Dim strTemp As String = "", strAuditTrailValues As String = ""
            Dim sPreviousCode As String = ""
            Dim sCurrentCode As String = ""

            sp_Name = "Finproc_M_BI_KeyFinancial_Item_MainInsert"
            ' The code text box's Tag holds the item key of the loaded record; an empty Tag means
            ' a new item.
            sCurrentCode = FMergeBusiness.clsExtended.IsDBStrNull(CType(txtReportCode, Control).Tag)

            '*** Main ***
            Dim sFinBIKeyFinancialItemCode As New SqlParameter("@FinBIKeyFinancialItemCode", SqlDbType.Int)
            Dim iGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sType As New SqlParameter("@BI_KeyFinan_Rpt_Type", SqlDbType.NVarChar, 20)
            Dim sLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim sFinBIKeyFinancialItemCodeValue As New SqlParameter("@Fin_BIKeyFinanReturnCode", SqlDbType.Int)

            '------------------------------------------
            FMergeBusiness.clsConnection.gf_BeginTrans()
            '------- Start transaction ----------------

            If sCurrentCode <> "" Then

                ' A String argument selects the private overload, which returns the item's current
                ' Code, or "" when the key is not found in the group.
                sPreviousCode = gf_RetrieveRecord(sCurrentCode)

                If sPreviousCode <> txtReportCode.Text Then
                    ' Chr(34) is a double quote, so KF01 renamed to KF02 yields: Code has been
                    ' change from "KF01" to "KF02".
                    strTemp = "Code has been change from " & Chr(34) & sPreviousCode & Chr(34) & " to " & Chr(34) & txtReportCode.Text & Chr(34)
                End If

                sp_Name = "Finproc_M_BI_KeyFinancial_Item_MainUpdate"
                sFinBIKeyFinancialItemCode.Value = CType(txtReportCode, Control).Tag
                '*** Delete record ***
                If gf_DeleteRecord(sCurrentCode, False, False, sFormName) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                strAuditTrailValues = "Update"

            Else
                sFinBIKeyFinancialItemCode.Value = 0
                ' Only the insert uses the output parameter. The IIf on the procedure call passes
                ' Nothing instead when the key is above 0, so an update receives one parameter
                ' fewer.
                sFinBIKeyFinancialItemCodeValue.Direction = ParameterDirection.Output
                strAuditTrailValues = "Insert"
            End If

            iGroupCode.Value = FMergeBusiness.clsData.GroupId
            sCode.Value = CType(txtReportCode, TextBox).Text
            sDescription.Value = FMergeBusiness.clsExtended.IsDBStrNull(CType(txtReportName, TextBox).Text)
            ' Report type is stored by the chosen lookup row's ParameterID, not by its displayed
            ' description.
            sType.Value = cboReportType.Text("ParameterID")
            sLoginId.Value = FMergeBusiness.clsData.LoginId

            '--------------------------------------------------------------------------------------------------------------------------------------
            '****  Audit Log ****
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode.Value, "", "", "", "", "", "", "", "", strTemp, strAuditTrailValues, True) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If
            '--------------------------------------------------------------------------------------------------------------------------------------
            If FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                         CommandType.StoredProcedure, _
                                         sp_Name, _
                                         sFinBIKeyFinancialItemCode, _
                                         iGroupCode, _
                                         sCode, _
                                         sDescription, _
                                         sType, _
                                         sLoginId, _
                                         IIf(sFinBIKeyFinancialItemCode.Value > 0, Nothing, sFinBIKeyFinancialItemCodeValue)) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' Lines are written under the existing key for an update, or under the key the insert
            ' procedure returned for a new item.
            If gf_SaveRecord(IIf(sCurrentCode <> "", sFinBIKeyFinancialItemCode.Value, sFinBIKeyFinancialItemCodeValue.Value), dgFormula) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If
            ' Storing the key in the Tag makes the next save on the same screen an update rather
            ' than a second insert.
            CType(txtReportCode, Control).Tag = IIf(sCurrentCode <> "", sFinBIKeyFinancialItemCode.Value, sFinBIKeyFinancialItemCodeValue.Value)

            '------------------------------------------------------
            FMergeBusiness.clsConnection.gf_CommitTrans()
            '------- End transaction ----------------------------

        Catch ex As Exception
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the Code of an item key within the current group, "" when no row matches, and "" on
    ''' any exception. Save and delete use it to build their audit text.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinBIKeyFinancialItemCode As String) As String
        Try
            gf_RetrieveRecord = ""
            Dim strSelect As String
            Dim ds As New DataSet

            strSelect = "SELECT Code FROM M_BI_KeyFinancial_Item_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " & _
                        "AND Fin_BI_KeyFinancial_Item_Code = '" & Replace(sFinBIKeyFinancialItemCode, "'", "''") & "'"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSelect)

            With ds
                If .Tables.Count > 0 Then
                    Dim dt As DataTable = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        gf_RetrieveRecord = dt.Rows(0)("Code")
                    End If

                    dt = Nothing
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per grid line, skipping the trailing new row, and stops with False at
    ''' the first procedure call that returns 0. It opens no transaction, so it relies on the
    ''' caller's.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByVal sFinBIKeyFinancialItemCode As Integer, _
                                   ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveRecord = True
            Dim sp_Name As String

            '*** Store sproc - Insert detail data ***
            sp_Name = "Finproc_M_BI_KeyFinancial_Item_DetailInsert"

            '*** Parameters ***
            Dim BiKeyFinancialItemCode As New SqlParameter("@FinBIKeyFinancialItemCode", SqlDbType.Int)
            Dim iLine As New SqlParameter("@Line", SqlDbType.Int)
            Dim sRangeGroupDesc As New SqlParameter("@RangeGroupDesc", SqlDbType.NVarChar, 100)
            Dim sFromRange As New SqlParameter("@RangeFrom", SqlDbType.NVarChar, 20)
            Dim sToRange As New SqlParameter("@RangeTo", SqlDbType.NVarChar, 20)
            Dim sNature As New SqlParameter("@Nature", SqlDbType.NVarChar, 20)

            ' The same parameter objects are reused for every line; only their values change on
            ' each pass.
            BiKeyFinancialItemCode.Value = sFinBIKeyFinancialItemCode

            With dgFormula
                If .Rows.Count > 0 Then
                    For iCount As Integer = 0 To .Rows.Count - 2
                        iLine.Value = .Rows(iCount).Cells("No").Value
                        sRangeGroupDesc.Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCount).Cells("GroupDesc").Value)
                        ' The visible account codes are saved, not the Tag keys; gf_RetrieveRecord
                        ' maps these codes back to keys through M_COA_LevelFour.
                        sFromRange.Value = .Rows(iCount).Cells("FromRange").Value
                        sToRange.Value = .Rows(iCount).Cells("ToRange").Value
                        ' A line with no picked nature is saved as "+"; imported lines with a
                        ' blank nature already carry "+" in the Tag.
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCount).Cells("Nature").Tag) = "" Then
                            sNature.Value = "+"
                        Else
                            sNature.Value = .Rows(iCount).Cells("Nature").Tag
                        End If

                        If FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                     CommandType.StoredProcedure, _
                                                     sp_Name, _
                                                     BiKeyFinancialItemCode, _
                                                     iLine, _
                                                     sRangeGroupDesc, _
                                                     sFromRange, _
                                                     sToRange, _
                                                     sNature) = 0 Then
                            gf_SaveRecord = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes item data by key. With bAll True it opens its own transaction, audits, deletes the
    ''' lines and then the header, and commits. With bAll False it deletes only the lines and leaves
    ''' the transaction to the caller. bRemoveTrans additionally clears the item's transaction rows
    ''' first. An empty key returns True and does nothing.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinBIKeyFinancialItemCode As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef bRemoveTrans As Boolean, _
                                    ByRef sFormName As String) As Boolean

        Try
            gf_DeleteRecord = True

            Dim sp_Name As String = ""
            Dim sCode As String = ""

            If sFinBIKeyFinancialItemCode = "" Then Exit Function

            If bAll = True Then FMergeBusiness.clsConnection.gf_BeginTrans()

            Dim sFinBIKeyFinancialItemCode1 As New SqlParameter("@FinBIKeyFinancialItemCode", SqlDbType.Int)
            ' The key arrives as a string and is assigned to an Int parameter, so a non-numeric
            ' key fails only when the procedure runs.
            sFinBIKeyFinancialItemCode1.Value = sFinBIKeyFinancialItemCode

            If bRemoveTrans Then
                Dim sFinBIKeyFinancialCode As New SqlParameter("@Fin_BIKeyFinancialCode", SqlDbType.Int)
                sFinBIKeyFinancialCode.Value = 0

                ' Dependent rows are removed first: transaction rows, then detail lines, then the
                ' header row.
                sp_Name = "Finproc_Trx_BI_KeyFinancial_MainDelete"
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sp_Name, sFinBIKeyFinancialCode, sFinBIKeyFinancialItemCode1)
            End If

            sp_Name = "Finproc_M_BI_KeyFinancial_Item_DetailDelete"
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sp_Name, sFinBIKeyFinancialItemCode1)

            If bAll = True Then

                ' The code is read before the header is deleted; afterwards the lookup would
                ' return "" and the audit would lose it.
                sCode = gf_RetrieveRecord(sFinBIKeyFinancialItemCode)

                '--------------------------------------------------------------------------------------------------------------------------------------
                '****  Audit Log ****
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", "", "", "Delete", True) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
                '--------------------------------------------------------------------------------------------------------------------------------------


                sp_Name = "Finproc_M_BI_KeyFinancial_Item_MainDelete"
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sp_Name, sFinBIKeyFinancialItemCode1)
            End If

            If bAll = True Then FMergeBusiness.clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gf_DeleteRecord = False
            ' The rollback only happens when this call opened the transaction. With bAll False the
            ' exception is swallowed and False is returned, and gf_SaveRecord then rolls back its
            ' own transaction.
            If bAll = True Then FMergeBusiness.clsConnection.gf_RollbackTrans()
        Finally
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Sets up the lookup list for a clicked criteria column: columns 2 and 3 list accounts of the
    ''' current group, column 4 lists natures, and any other column does nothing. strAccountType
    ''' "BS" limits accounts to COA_LevelOne_Code below 60; any other value, including "", selects
    ''' 60 and above.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef ClickColumn As Integer, _
                                       ByRef strAccountType As String)
        Try
            Dim strColumn As String
            Dim strQuerry As String
            Dim strWhere As String = ""

            Select Case ClickColumn
                Case 2, 3 'From Range & To Range 
                    Dim sLevelFour As String = ""
                    If strAccountType = "BS" Then
                        sLevelFour = "COA_LevelOne_Code < 60"
                    Else
                        sLevelFour = "COA_LevelOne_Code >= 60"
                    End If

                    strQuerry = "SELECT Fin_COA_Code, COA_Code AS Code, Level4 AS Description FROM ListCOA WITH (NOLOCK)"
                    ' Casting to NUMERIC sorts codes by value, so 99 comes before 100, where text
                    ' order would put 100 first.
                    strWhere = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & sLevelFour & " ORDER BY CAST(COA_Code AS NUMERIC)"
                    strColumn = "Code"
                    dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strQuerry, strWhere, strColumn, "", "", "", True)

                Case 4 ' Nature
                    strQuerry = " SELECT ParameterID, Description FROM M_SystemParameter  WITH (NOLOCK) "
                    strWhere = "WHERE ParameterType = 'Report_Custom_Nature'"
                    strColumn = "Description"
                    dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strQuerry, strWhere, strColumn, "", "", "", True)

            End Select

        Catch ex As Exception

        End Try
    End Sub

#Region "Function - Import/Export"

    ''' <summary>
    ''' Resets all four export tables, dropping both rows and columns, then recreates their columns.
    ''' gf_InitializeExcel only clears rows, so this must run before it at least once. Export and
    ''' Export4 share one layout.
    ''' </summary>
    Public Sub gf_BuildDatatable()

        dtblExport.Rows.Clear()
        dtblExport.Columns.Clear()

        dtblExport2.Rows.Clear()
        dtblExport2.Columns.Clear()

        dtblExport3.Rows.Clear()
        dtblExport3.Columns.Clear()

        dtblExport4.Rows.Clear()
        dtblExport4.Columns.Clear()

        With dtblExport
            .Columns.Add("GroupDesc", GetType(System.String))
            .Columns.Add("FromRange", GetType(System.String))
            .Columns.Add("ToRange", GetType(System.String))
            .Columns.Add("Nature", GetType(System.String))
        End With

        With dtblExport2
            .Columns.Add("Nature", GetType(System.String))
        End With

        With dtblExport3
            .Columns.Add("AccCode", GetType(System.String))
            .Columns.Add("Desc", GetType(System.String))
        End With

        With dtblExport4
            .Columns.Add("GroupDesc", GetType(System.String))
            .Columns.Add("FromRange", GetType(System.String))
            .Columns.Add("ToRange", GetType(System.String))
            .Columns.Add("Nature", GetType(System.String))
        End With


    End Sub

    ''' <summary>
    ''' Fills the four export tables with the current grid lines, all natures, the accounts for the
    ''' account type and the two sample lines, ready for gf_ExportToExcel. An exception returns
    ''' False with no message, leaving the tables partly filled.
    ''' </summary>
    Public Function gf_InitializeExcel(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef txtReportCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtReportName As DrateTix.FMerge_TextBox, _
                                      ByRef strAccountType As String) As Boolean


        Try
            gf_InitializeExcel = True
            Dim lDsSearch As New DataSet

            dtblExport.Rows.Clear()
            dtblExport2.Rows.Clear()
            dtblExport3.Rows.Clear()
            dtblExport4.Rows.Clear()

            Dim drNewRow As DataRow
            Dim drNewRow2 As DataRow
            Dim drNewRow3 As DataRow
            Dim dgRow As DataGridViewRow
            Dim i As Integer

            '*** populate group description ***
            With dgFormula
                If .Rows.Count > 0 Then
                    ' Stops before the new-row placeholder, so the export never carries the blank
                    ' trailing row.
                    For i = 0 To .Rows.Count - 2
                        dgRow = .Rows(i)
                        drNewRow = dtblExport.NewRow
                        drNewRow.Item("GroupDesc") = FMergeBusiness.clsExtended.IsDBStrNull(dgRow.Cells("GroupDesc").Value)
                        drNewRow.Item("FromRange") = FMergeBusiness.clsExtended.IsDBStrNull(dgRow.Cells("FromRange").Value)
                        drNewRow.Item("ToRange") = FMergeBusiness.clsExtended.IsDBStrNull(dgRow.Cells("ToRange").Value)
                        drNewRow.Item("Nature") = FMergeBusiness.clsExtended.IsDBStrNull(dgRow.Cells("Nature").Value)
                        dtblExport.Rows.Add(drNewRow)
                        dgRow = Nothing
                    Next
                End If
            End With

            '*** populate nature source ***
            Dim strSelect As String
            ' Natures come from Report_Custom_Nature parameters, with null descriptions turned
            ' into "".
            strSelect = "SELECT ISNULL(Nature,'') AS Nature FROM (SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description AS Nature " & _
                        "      FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Report_Custom_Nature') A"
            lDsSearch = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSelect)

            With lDsSearch
                If .Tables.Count > 0 Then
                    Dim dt As DataTable = lDsSearch.Tables(0)

                    If dt.Rows.Count > 0 Then
                        For i = 0 To dt.Rows.Count - 1
                            drNewRow2 = dtblExport2.NewRow
                            drNewRow2.Item("Nature") = dt.Rows(i).Item("Nature")
                            dtblExport2.Rows.Add(drNewRow2)
                        Next
                    End If
                    dt = Nothing
                End If
            End With
            '------------------
            Dim sLevelFour As String = ""
            If strAccountType = "BS" Then
                sLevelFour = "COA_LevelOne_Code < 60"
            Else
                sLevelFour = "COA_LevelOne_Code >= 60"
            End If

            ' The account list uses the same level-one split as the lookup, so the template shows
            ' only accounts that import will accept for this account type.
            strSelect = "SELECT COA_Code, Level4 FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & sLevelFour & " ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
            lDsSearch = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSelect)

            With lDsSearch
                If .Tables.Count > 0 Then
                    Dim dt As DataTable = lDsSearch.Tables(0)

                    If dt.Rows.Count > 0 Then
                        For i = 0 To dt.Rows.Count - 1
                            drNewRow3 = dtblExport3.NewRow
                            drNewRow3.Item("AccCode") = dt.Rows(i).Item("COA_Code")
                            drNewRow3.Item("Desc") = dt.Rows(i).Item("Level4")
                            dtblExport3.Rows.Add(drNewRow3)
                        Next
                    End If
                    dt = Nothing
                End If
            End With

            ' Sample rows are added last, after all lookups have succeeded.
            Call SampleCustomReport()

        Catch ex As Exception
            gf_InitializeExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Adds two fixed example lines to Export4 for the template's sample sheet; the exception
    ''' handler is empty, so a missing column ends the method silently.
    ''' </summary>
    Private Sub SampleCustomReport()

        Try
            Dim drNewRow As DataRow

            drNewRow = dtblExport4.NewRow
            drNewRow.Item("GroupDesc") = "Revenue"
            drNewRow.Item("FromRange") = "6010118130"
            drNewRow.Item("ToRange") = "6010458489"
            drNewRow.Item("Nature") = "-"
            dtblExport4.Rows.Add(drNewRow)

            Dim drNewRow2 As DataRow = dtblExport4.NewRow
            drNewRow2.Item("GroupDesc") = "Cost of Sales"
            drNewRow2.Item("FromRange") = "6010118130"
            drNewRow2.Item("ToRange") = "6010458489"
            drNewRow2.Item("Nature") = "-"
            dtblExport4.Rows.Add(drNewRow2)

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Renders the export tables to an .xls file, then reopens it in Excel to adjust the sheets.
    ''' Sheet1 becomes the setup sheet that import later looks for; Sheet2 to Sheet4 lose their
    ''' first row and become Option, Account and Sample. After gridlines and wrapping are set on
    ''' every sheet, the workbook is saved, Excel is closed and success is reported.
    ''' </summary>
    Public Function gf_ExportToExcel(ByRef txtReportName As DrateTix.FMerge_TextBox, _
                                   ByRef sExportPath As String, _
                                   ByRef sExportFileName As String) As Boolean
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet

        Try
            Dim sPeriod As String = ""
            Dim RptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim sReportName As String
            Dim sDatasetSource As String
            Dim sEmbeddedReportName As String
            Dim sCompanyName As String

            sReportName = "KeyFinancialTemplate.rdlc"
            sDatasetSource = "DS_Temp_Rpt_QuanliyingSummary"
            sEmbeddedReportName = "TemplateReport"
            sCompanyName = "ABC"

            ' gf_ExecuteExcel writes to its location, a backslash, the file name and .xls, so path
            ' X with name Y gives X\Y.xls, the same name opened just below.
            Call gf_ExecuteExcel(True, _
                                 RptViewer, _
                                 lDSExport, _
                                 sEmbeddedReportName, _
                                 sDatasetSource, _
                                 sReportName, _
                                 sExportFileName, _
                                 sCompanyName, _
                                 sPeriod, _
                                 sExportPath)

            '--------------- Delete unwanted worksheet ----------------------------' 
            xlBook = xlApp.Workbooks.Open(sExportPath & "\" & sExportFileName & ".xls")
            ' Renaming to the setup name is what lets gf_ImportKeyFinancial accept this file
            ' later.
            Dim xlSheet1 As Microsoft.Office.Interop.Excel.Worksheet = xlBook.Sheets("Sheet1")
            xlSheet1.Name = Me.sKeyFinancialSetupWsName

            ' Sheet 2
            Dim xlSheet3 As Microsoft.Office.Interop.Excel.Worksheet = xlBook.Sheets("Sheet2")
            ' Deleting the entire first row shifts each list sheet's content up by one row.
            xlSheet3.Range("A1", "A1").EntireRow.Delete()
            xlSheet3.Name = "Option"

            Dim xlSheet4 As Microsoft.Office.Interop.Excel.Worksheet = xlBook.Sheets("Sheet3")
            xlSheet4.Range("A1", "A1").EntireRow.Delete()
            xlSheet4.Name = "Account"

            Dim xlSheet5 As Microsoft.Office.Interop.Excel.Worksheet = xlBook.Sheets("Sheet4")
            xlSheet5.Range("A1", "A1").EntireRow.Delete()
            xlSheet5.Name = "Sample"

            For Each xlSheet In xlBook.Worksheets
                xlSheet.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True

                ' Wrapping is turned off only in A2:E3000, so content beyond row 3000 or column E
                ' keeps the rendered setting.
                xlSheet.Range("A2", "E3000").WrapText = False

            Next

            ' The setup sheet is selected before saving, so the file opens on it.
            xlSheet1.Select()

            xlBook.Save()
            Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlBook)
            Call gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

        Catch ex As Exception
            Dim strMessage As String = ex.Message
            ' The file-in-use message from the file stream is matched by its English text; that is
            ' also how an export over an open file ends up here.
            If strMessage.Contains("The process cannot access the file") And strMessage.Contains("because it is being used by another process") Then
                strMessage = "The process cannot access to the Excel file because it is already open"
            End If
            Call gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            xlApp.DisplayAlerts = False 'to avoid default dialog show, if not will hang at the import file part
            Call FMergeBusiness.clsExtended.gf_KillExcelProcess(xlApp, xlBook)

        End Try
    End Function

    ''' <summary>
    ''' Arguments are matched by position. From gf_ExportToExcel, the fourth argument
    ''' "TemplateReport" therefore arrives as sReportName and the sixth,
    ''' "KeyFinancialTemplate.rdlc", arrives as sEmbeddedReportName. The resource loaded is
    ''' CyneZo.KeyFinancialTemplate.rdlc, and the ReportName parameter receives
    ''' TemplateReport.
    ''' </summary>
    Public Function gf_ExecuteExcel(ByRef blnSpecial As Boolean, _
                                    ByRef RptViewer As Microsoft.Reporting.WinForms.ReportViewer, _
                                    ByVal inDataset As DataSet, _
                                    ByRef sReportName As String, _
                                    ByRef sDatasetSource As String, _
                                    ByRef sEmbeddedReportName As String, _
                                    ByRef stringName As String, _
                                    Optional sCompanyName As String = "", _
                                    Optional sPeriod As String = "", _
                                    Optional strLocation As String = "") As Boolean

        Dim warnings As Warning() = Nothing
        Dim streamIds As String() = Nothing
        Dim mimeType As String = String.Empty
        Dim encoding As String = String.Empty
        Dim extension As String = String.Empty
        ' The target name joins the location, a backslash, the given name and the .xls extension.
        Dim strFileName As String = strLocation & "\" & stringName & ".xls"

        Dim reportParameters(1) As ReportParameter
        RptViewer.Reset()
        ' The report definition is loaded from an embedded resource, so the name must match the
        ' resource's full name exactly.
        RptViewer.LocalReport.ReportEmbeddedResource = "CyneZo." & sEmbeddedReportName
        RptViewer.Name = sReportName

        ' An empty dataset returns False before any rendering or file creation.
        If inDataset.Tables.Count > 0 Then
            For i As Integer = 0 To inDataset.Tables.Count - 1
                RptViewer.LocalReport.DataSources.Add(New ReportDataSource(inDataset.Tables(i).TableName, inDataset.Tables(i)))
            Next

        Else
            Return False
        End If

        reportParameters(0) = New ReportParameter("ReportName", sReportName)
        reportParameters(1) = New ReportParameter("CompanyName", sCompanyName)
        ' Both parameters are set together, so the report must declare ReportName and CompanyName.
        RptViewer.LocalReport.SetParameters(New ReportParameter() {reportParameters(0), reportParameters(1)})

        RptViewer.Refresh()

        ' Render with format "Excel" returns the whole workbook as one byte array, and the mime
        ' type, extension, stream ids and warnings come back through the ByRef arguments.
        Dim bytes As [Byte]() = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, encoding, extension, streamIds, warnings)
        ' FileMode.Create overwrites an existing file. It is outside the Try, so an open-file
        ' error propagates to the caller's catch.
        Dim fs As New System.IO.FileStream(strFileName, FileMode.Create)
        Dim ex As Exception
        Try
            ' Write the bytes to disk
            fs.Write(bytes, 0, bytes.Length)
        Catch ex
            Return False
        Finally
            ' Flush and Dispose run after both a good write and a failed one, and the viewer
            ' passed in is disposed, so it cannot be reused after this call.
            fs.Flush()
            fs.Dispose()
            RptViewer.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Imports a filled template into dgCriteria. It opens the workbook to check for the setup
    ''' sheet and a non-empty last row, removes any old error sheet and closes Excel. It then reads
    ''' the sheet through pclsAutomationCOA and checks the headers. Rows go through two validation
    ''' passes; if either fails, the error log is written to the workbook as the error sheet. Only
    ''' when both passes succeed is the grid replaced with the imported lines.
    ''' </summary>
    Public Function gf_ImportKeyFinancial(ByRef dgCriteria As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef ImportPath As String, _
                                       ByRef strAccountType As String) As Boolean
        Dim lAppExcel As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim lBookExcel As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Try
            gf_ImportKeyFinancial = True

            Dim dsImport As New DataSet
            Dim blnWorkSheetExist As Boolean = False
            Dim dtblError As DataTable
            Dim dtblImport As DataTable
            Dim sFileName As String = ImportPath
            Dim lSheetExcel As Microsoft.Office.Interop.Excel.Worksheet
            Dim iLastRow As Integer

            '*** Defined structure of error log ***
            dtblError = New DataTable
            dtblImport = New DataTable
            ' Creates the error-log and import-table columns before any validation writes to them.
            Call gf_BuildImportDataTable(dtblError, dtblImport)

            '*** Open Excel file ***
            lAppExcel = New Microsoft.Office.Interop.Excel.ApplicationClass
            ' IgnoreRemoteRequests stops other programs from routing their workbooks into this
            ' hidden Excel instance while it is open.
            lAppExcel.IgnoreRemoteRequests = True
            lBookExcel = lAppExcel.Workbooks.Open(sFileName)

            '*** Check Worksheet - KeyFinancialSetup ***
            For Each lSheetExcel In lBookExcel.Worksheets
                ' The sheet name is matched case-insensitively, so a sheet named keyfinancialsetup
                ' is accepted.
                If lSheetExcel.Name.ToLower = Me.sKeyFinancialSetupWsName.ToLower Then
                    blnWorkSheetExist = True
                End If
            Next

            If blnWorkSheetExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(lAppExcel, lBookExcel)
                Return False
            End If

            '*** Check Blank worksheet ***
            iLastRow = pclsAutomationCOA.gf_FindLastRow(lAppExcel, lBookExcel, lSheetExcel, Me.sKeyFinancialSetupWsName)
            ' A last row of 0 means the sheet is blank, so import stops before any data is read.
            If iLastRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportKeyFinancial = False
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(lAppExcel, lBookExcel)
                Exit Function
            End If

            '*** Delete Error Worksheet ***
            pclsAutomationCOA.gf_DeleteErrorWs(lAppExcel, lBookExcel, lSheetExcel, sFileName, Me.strErrorWsNme)
            ' Excel is closed here, before the sheet is read through the connection and before the
            ' error sheet may be rewritten.
            Call FMergeBusiness.clsExtended.gf_KillExcelProcess(lAppExcel, lBookExcel)
            lAppExcel = Nothing

            '*** Process the file ****
            If pclsAutomationCOA.gf_ExcelConnection(sFileName, "KeyFinancialSetup$", dsImport, iLastRow, "D") Then

                '*** Column Name Checking ***
                If gf_ValidateExcelColumnName(dsImport) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_ImportKeyFinancial = False
                    Exit Function
                End If

                '*** Perform excel data validation before proceeding ***
                If pf_ImportCOAExcelValidation(dsImport, dtblError, Me.sKeyFinancialSetupWsName) = False Then
                    '*** Export the error worksheet ***
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sFileName, dtblError, Me.sKeyFinancialSetupWsName, Me.strErrorWsNme, True)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                "(Note: Please refer to """ & Me.strErrorWsNme & """ worksheet for list of cells with other errors.)", MessageBoxButtons.OK, MessageBoxIcon.Stop, True)
                    gf_ImportKeyFinancial = False

                Else

                    ' The log is cleared so the error sheet written after the second pass holds
                    ' only that pass's findings.
                    dtblError.Rows.Clear()
                    If gf_ValidatedImportCOAExcel(dsImport, dtblError, dtblImport, Me.sKeyFinancialSetupWsName, strAccountType) = False Then
                        pclsAutomationCOA.gf_ExportErrorWorkSheet(sFileName, dtblError, Me.sKeyFinancialSetupWsName, Me.strErrorWsNme, True)
                        gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                    "(Note: Please refer to """ & Me.strErrorWsNme & """ worksheet for list of cells with other errors.)", MessageBoxButtons.OK, MessageBoxIcon.Stop, True)
                        gf_ImportKeyFinancial = False
                    Else
                        ' The grid is replaced only after every row has passed both passes.
                        If gf_InitializeDataGrid(dgCriteria, dtblImport) = False Then
                            gf_ImportKeyFinancial = False
                        End If
                    End If

                End If

            End If

        Catch ex As Exception
            ' On an exception the error is shown and Excel is closed if it is still held.
            gclsError.gf_ErrorHandler(ex, False)
            If lAppExcel IsNot Nothing Then Call FMergeBusiness.clsExtended.gf_KillExcelProcess(lAppExcel, lBookExcel)

            gf_ImportKeyFinancial = False
        End Try
    End Function


#Region "Functions & Procedures - Import Excel"

    ''' <summary>
    ''' Error rows record the column letter, the row number and the message. The import table keeps
    ''' each field twice, once as typed and once as its database key, to fill both Value and Tag of
    ''' the grid cells.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef tblErrorLog As DataTable, _
                                        ByRef dtblImport As DataTable)

        With tblErrorLog
            .Columns.Add("ColumnIndex", Type.GetType("System.String"))
            .Columns.Add("RowCode", Type.GetType("System.String"))
            .Columns.Add("ErrorMsg", Type.GetType("System.String"))
        End With

        With dtblImport
            .Columns.Add("GroupDesc", GetType(System.String))
            .Columns.Add("FinFromRangeCode", GetType(System.String))
            .Columns.Add("FromRange", GetType(System.String))
            .Columns.Add("FinToRangeCode", GetType(System.String))
            .Columns.Add("ToRange", GetType(System.String))
            .Columns.Add("FinNatureCode", GetType(System.String))
            .Columns.Add("Nature", GetType(System.String))
        End With
    End Sub

    ''' <summary>
    ''' Compares the first four column captions, case-insensitively, with Group Description, From
    ''' Range, To Range and Nature, and renames each one that matches to its internal name. All four
    ''' are checked, so a bad header still lets the others be renamed. A sheet with no data rows
    ''' returns True with nothing renamed, and fewer than four columns raises an exception that
    ''' returns False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Columns(0).Caption.ToString.ToLower <> "group description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = Me.sDSCol1Name
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "from range" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = Me.sDSCol2Name
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "to range" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = Me.sDSCol3Name
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "nature" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = Me.sDSCol4Name
                            End If


                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' First pass over every row: the description must be present, at most 20 characters and free
    ''' of a leading space; both range cells must be present; and From must not exceed To
    ''' numerically. blnHas holds back the later checks once a row has failed, so each row reports
    ''' only its earliest problems. An empty sheet shows NoData and returns False.
    ''' </summary>
    Private Function pf_ImportCOAExcelValidation(ByRef lExcelDataset As DataSet, _
                                                 ByRef tblErrorLog As DataTable, _
                                                 ByRef sOrWorksheetName As String) As Boolean

        Try
            pf_ImportCOAExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            Return False
                        End If

                        For i As Integer = 0 To .Rows.Count - 1
                            Dim blnHas As Boolean = True

                            '*** 1. Group Description ***
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item(Me.sDSCol1Name)).Length = 0 Then
                                ' RowCode is the zero-based data row plus one, so the first data
                                ' row is reported as 1, here with the message "Group description
                                ' is missing".
                                Call ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, 0, "Group description", sOrWorksheetName, "")
                                pf_ImportCOAExcelValidation = False
                                blnHas = False

                            End If

                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item(Me.sDSCol1Name)) <> "" Then
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item(Me.sDSCol1Name)).Length > 20 Then
                                    ' Error type 1 turns the passed "20" into "The maximum length
                                    ' for this field is 20".
                                    Call ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, 1, "20", sOrWorksheetName, "")
                                    pf_ImportCOAExcelValidation = False
                                    blnHas = False
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item(Me.sDSCol1Name)).Length > 0 Then
                                    Dim strVal As String

                                    strVal = .Rows(i).Item(Me.sDSCol1Name).ToString.Substring(0, 1)
                                    If strVal = " " Then
                                        '*** Return error message if having space in front
                                        Call ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, 2, "Group description", sOrWorksheetName, "")
                                        pf_ImportCOAExcelValidation = False
                                        blnHas = False
                                    End If
                                End If

                            End If
                            '-------------------------------

                            '*** 2. From Range & To Range ***
                            If blnHas = True Then
                                ' The From and To presence checks are independent, so one row can
                                ' log both missing-cell errors.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item(Me.sDSCol2Name)).Length = 0 Then
                                    Call ps_ImportCOAExcelValidation(tblErrorLog, "B", i + 1, 0, "From range", sOrWorksheetName, "")
                                    pf_ImportCOAExcelValidation = False
                                    blnHas = False
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item(Me.sDSCol3Name)).Length = 0 Then
                                    Call ps_ImportCOAExcelValidation(tblErrorLog, "C", i + 1, 0, "To range", sOrWorksheetName, "")
                                    pf_ImportCOAExcelValidation = False
                                    blnHas = False
                                End If
                            End If
                            '-------------------------------

                            '*** compare input range ***
                            If blnHas = True Then
                                ' The order error is logged against column C with type 9, which
                                ' passes the resource text through unchanged.
                                If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Item(Me.sDSCol2Name)) > FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Item(Me.sDSCol3Name)) Then
                                    Call ps_ImportCOAExcelValidation(tblErrorLog, "C", i + 1, 9, FMergeBusiness.clsError.resourcesError.GetString("InvRange"), sOrWorksheetName, "")
                                    pf_ImportCOAExcelValidation = False
                                    blnHas = False
                                End If
                            End If


                        Next
                    End With
                End If
            End With

        Catch ex As Exception

            pf_ImportCOAExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Appends one row to the error log and builds its message from iErrorType: 0 missing, 1
    ''' maximum length, 2 leading space, 3 and 4 unknown code or description, 5 unknown code or
    ''' wrong account type, 9 the given text as is. Any other type leaves the message empty.
    ''' </summary>
    Private Function ps_ImportCOAExcelValidation(ByRef tblErrorLog As DataTable, _
                                                 ByRef sColumnIndex As String, _
                                                 ByRef sRowCode As String, _
                                                 ByRef iErrorType As String, _
                                                 ByRef sErrorMsgPassIn As String, _
                                                 ByRef sOriWorksheetName As String, _
                                                 ByRef sControlDesc As String) As Boolean

        Try
            Dim iCount As Integer
            Dim sMsg As String

            With tblErrorLog
                ' Rows.Add with no values appends an empty row, and Count - 1 is its index.
                .Rows.Add()
                iCount = tblErrorLog.Rows.Count - 1
                .Rows(iCount).Item("ColumnIndex") = (sColumnIndex)
                .Rows(iCount).Item("RowCode") = (sRowCode)

                sMsg = ""
                Select Case iErrorType
                    Case 0
                        '*** Retrieve the compulsory field error msg ***
                        sMsg = sErrorMsgPassIn & " is missing"
                    Case 1
                        sMsg = "The maximum length for this field is " & sErrorMsgPassIn
                    Case 2
                        '*** Return error message if having space in front
                        sMsg = sErrorMsgPassIn & " contains ""space"" in front of the description. Please remove the space in front of the description before import"
                    Case 3
                        sMsg = "This " & sErrorMsgPassIn & " code doesn’t exists in system."
                    Case 4
                        sMsg = "This " & sErrorMsgPassIn & " description doesn’t exists in system."
                    Case 5
                        sMsg = "This " & sErrorMsgPassIn & " code doesn’t exists in system or you are select wrong account type"
                    Case 9
                        '*** Populated from bottom validation ***
                        sMsg = sErrorMsgPassIn

                End Select

                .Rows(iCount).Item("ErrorMsg") = (sMsg)

            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Second pass over every row: a description that repeats an earlier row is flagged, both range
    ''' codes must exist in ListCOA for the account type, and a non-blank nature must match a nature
    ''' description. Each passing row is added to dtblImport with its keys. The function returns
    ''' False if any row failed, in which case the caller never uses dtblImport.
    ''' </summary>
    Private Function gf_ValidatedImportCOAExcel(ByRef lExcelDataset As DataSet, _
                                              ByRef tblErrorLog As DataTable, _
                                              ByRef dtblImport As DataTable, _
                                              ByRef sOrWorksheetName As String, _
                                              ByRef strAccountType As String) As Boolean


        Try
            gf_ValidatedImportCOAExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' The duplicate table is created only when rows exist; with no rows the
                        ' loop below never runs, so it is never read.
                        Dim dtblDuplicate As DataTable
                        If .Rows.Count > 0 Then
                            dtblDuplicate = New DataTable
                            dtblDuplicate.Columns.Add("GroupDesc", GetType(System.String))
                        End If
                        Dim drNewRow As DataRow
                        Dim drNewRow2 As DataRow
                        Dim drNewRow3 As DataRow
                        Dim dr() As DataRow
                        Dim strSelect As String

                        For iRowsIndex As Integer = 0 To .Rows.Count - 1
                            Dim blnHas As Boolean = True
                            Dim sFinFromRangeCode As String = ""
                            Dim sFinToRangeCode As String = ""
                            Dim sFinNatureCode As String = ""

                            '*** 1. Group Description ***
                            If iRowsIndex = 0 Then
                                drNewRow = dtblDuplicate.NewRow()
                                ' Descriptions are trimmed before comparison, so "Revenue" and
                                ' "Revenue  " count as duplicates, and the comparison is
                                ' case-insensitive by default.
                                drNewRow("GroupDesc") = Trim(.Rows(iRowsIndex).Item(sDSCol1Name))
                                dtblDuplicate.Rows.Add(drNewRow)

                            Else
                                strSelect = Trim(.Rows(iRowsIndex).Item(Me.sDSCol1Name))
                                strSelect = strSelect.Replace("'", "''")
                                dr = dtblDuplicate.Select("GroupDesc='" & strSelect & "'")
                                If dr.Length = 0 Then
                                    drNewRow2 = dtblDuplicate.NewRow()
                                    drNewRow2("GroupDesc") = Trim(.Rows(iRowsIndex).Item(Me.sDSCol1Name))
                                    dtblDuplicate.Rows.Add(drNewRow2)
                                Else
                                    ' The first occurrence is kept and each later one is logged:
                                    ' Sales, Cost, Sales flags only row 3.
                                    Call ps_ImportCOAExcelValidation(tblErrorLog, "A", iRowsIndex + 1, 9, FMergeBusiness.clsError.resourcesError.GetString("DuplicateDesc"), sOrWorksheetName, "")
                                    gf_ValidatedImportCOAExcel = False
                                    blnHas = False

                                End If
                            End If
                            '-------------------------------

                            '*** 2. From Range ***
                            If blnHas = True Then
                                ' On success the account key comes back through sFinFromRangeCode
                                ' for the FinFromRangeCode column.
                                If gf_ValidatedCOALevel(Trim(.Rows(iRowsIndex).Item(Me.sDSCol2Name)), sFinFromRangeCode, strAccountType) = False Then
                                    Call ps_ImportCOAExcelValidation(tblErrorLog, "B", iRowsIndex + 1, 5, "from range", sOrWorksheetName, "")
                                    gf_ValidatedImportCOAExcel = False
                                    blnHas = False

                                End If
                            End If
                            '-------------------------------

                            '*** 3. To Range ***
                            If blnHas = True Then
                                If gf_ValidatedCOALevel(Trim(.Rows(iRowsIndex).Item(Me.sDSCol3Name)), sFinToRangeCode, strAccountType) = False Then
                                    Call ps_ImportCOAExcelValidation(tblErrorLog, "C", iRowsIndex + 1, 5, "to range", sOrWorksheetName, "")
                                    gf_ValidatedImportCOAExcel = False
                                    blnHas = False

                                End If
                            End If
                            '-------------------------------

                            '*** 4. Nature ***
                            If blnHas = True Then
                                ' A blank nature is not an error; it is stored as "+" below.
                                If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowsIndex).Item(Me.sDSCol4Name))) <> "" Then
                                    If gf_ValidatedNature(Trim(.Rows(iRowsIndex).Item(Me.sDSCol4Name)), sFinNatureCode) = False Then
                                        Call ps_ImportCOAExcelValidation(tblErrorLog, "D", iRowsIndex + 1, 4, "nature", sOrWorksheetName, "")
                                        gf_ValidatedImportCOAExcel = False
                                        blnHas = False

                                    End If
                                End If

                            End If
                            '-------------------------------

                            '*** Read all parameter from Excel ***
                            If blnHas = True Then

                                drNewRow3 = dtblImport.NewRow
                                drNewRow3.Item("GroupDesc") = Trim(.Rows(iRowsIndex).Item(Me.sDSCol1Name))
                                drNewRow3.Item("FinFromRangeCode") = sFinFromRangeCode
                                drNewRow3.Item("FromRange") = Trim(.Rows(iRowsIndex).Item(Me.sDSCol2Name))
                                drNewRow3.Item("FinToRangeCode") = sFinToRangeCode
                                drNewRow3.Item("ToRange") = Trim(.Rows(iRowsIndex).Item(Me.sDSCol3Name))

                                ' "+" is used both as the key and as the text shown for a blank
                                ' nature.
                                If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowsIndex).Item(Me.sDSCol4Name))) = "" Then
                                    drNewRow3.Item("FinNatureCode") = "+"
                                    drNewRow3.Item("Nature") = "+"

                                Else
                                    drNewRow3.Item("FinNatureCode") = sFinNatureCode
                                    drNewRow3.Item("Nature") = Trim(.Rows(iRowsIndex).Item(Me.sDSCol4Name))

                                End If

                                dtblImport.Rows.Add(drNewRow3)

                            End If
                            '-------------------------------

                        Next

                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidatedImportCOAExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the code within the current group under the account-type filter, where "BS" means
    ''' level-one below 60 and anything else 60 and above. It returns True with Fin_COA_Code from
    ''' the first match. No match or an exception returns False, which the caller logs as error type
    ''' 5.
    ''' </summary>
    Private Function gf_ValidatedCOALevel(ByRef sCode As String, _
                                          ByRef sFinCOACode As String, _
                                          ByRef strAccountType As String) As Boolean

        '*** First validation for each cell (code checking) ***
        Try
            '*** Initialize ***
            gf_ValidatedCOALevel = False
            Dim sqlStr As String = ""
            Dim dsExist As New DataSet
            Dim strVal As String
            strVal = sCode
            strVal = strVal.Replace("'", "''")

            Dim sDrill As String = ""
            If strAccountType = "BS" Then
                sDrill = "COA_LevelOne_Code < 60"
            Else
                sDrill = "COA_LevelOne_Code >= 60"
            End If
            sqlStr = "SELECT * FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND COA_Code = '" & strVal & "' AND " & sDrill
            dsExist = FMergeBusiness.clsConnection.gf_ExecuteDataset(sqlStr)

            With dsExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The key is written back through the ByRef parameter only when a row
                            ' is found; otherwise the caller's "" stays.
                            sFinCOACode = .Rows(0)("Fin_COA_Code")
                            Return True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCOALevel = False
        End Try
    End Function

    ''' <summary>
    ''' Finds a Report_Custom_Nature parameter whose Description equals the cell text, after
    ''' trimming by the caller. It returns its ParameterID through sNatureParameterID and True; no
    ''' match or an exception returns False.
    ''' </summary>
    Private Function gf_ValidatedNature(ByRef sDesc As String, _
                                          ByRef sNatureParameterID As String) As Boolean
        Try
            gf_ValidatedNature = False
            Dim dsExist As New DataSet
            Dim sqlStr As String
            Dim strVal As String
            strVal = sDesc
            strVal = strVal.Replace("'", "''")

            sqlStr = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Report_Custom_Nature' AND Description = '" & strVal & "'"
            dsExist = FMergeBusiness.clsConnection.gf_ExecuteDataset(sqlStr)

            With dsExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sNatureParameterID = .Rows(0)("ParameterID")
                            Return True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedNature = False
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the criteria grid and then fills one line per import row, with Value taken from the
    ''' typed text and Tag from the key. This is the same layout gf_RetrieveRecord produces, so
    ''' gf_Validate and gf_SaveRecord treat imported lines like loaded ones.
    ''' </summary>
    Private Function gf_InitializeDataGrid(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef dtblImport As DataTable) As Boolean
        Try
            gf_InitializeDataGrid = True

            gf_IntializeForm(dgFormula)

            With dtblImport
                If .Rows.Count > 0 Then
                    ' Adding all rows at once places them ahead of the new-row placeholder, so
                    ' grid row i matches import row i.
                    dgFormula.Rows.Add(.Rows.Count)
                    For i As Integer = 0 To .Rows.Count - 1
                        dgFormula.Rows(i).Cells("GroupDesc").Value = .Rows(i).Item("GroupDesc")

                        dgFormula.Rows(i).Cells("FromRange").Value = .Rows(i).Item("FromRange")
                        dgFormula.Rows(i).Cells("FromRange").Tag = .Rows(i).Item("FinFromRangeCode")

                        dgFormula.Rows(i).Cells("ToRange").Value = .Rows(i).Item("ToRange")
                        dgFormula.Rows(i).Cells("ToRange").Tag = .Rows(i).Item("FinToRangeCode")

                        dgFormula.Rows(i).Cells("Nature").Value = .Rows(i).Item("Nature")
                        dgFormula.Rows(i).Cells("Nature").Tag = .Rows(i).Item("FinNatureCode")

                    Next
                End If
            End With

        Catch ex As Exception

            Call gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeDataGrid = False
        End Try
    End Function
#End Region

#End Region

#Region "Validate User securities"
    ''' <summary>
    ''' Returns whether the current user group may delete on the KeyFinanceSetup form; an exception
    ''' is shown and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities() As Boolean
        Try
            gf_ValidateUserSecurities = True

            gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm("KeyFinanceSetup", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception

            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Returns whether the current user group may run processing on the KeyFinanceSetup form; an
    ''' exception is shown and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("KeyFinanceSetup", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception

            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

#End Region

End Class
