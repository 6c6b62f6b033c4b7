' Backs a maintenance screen for SOCIE transaction descriptions. Each record is a main row (code,
' sub-group, entity) tied to the current group, plus detail rows: one per transaction type and
' year/period code, each holding main and sub description text. The form initializes the summary
' and detail grids, validates, then saves or deletes; retrieval fills the same controls back.
' Group, login and user-group ids come from clsData, and clsConnection supplies queries and the
' transaction calls that bracket saves and deletes. Saving an existing record deletes its detail
' rows and reinserts every grid row, so the grid is the whole source of detail data.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports DrateTix

''' <summary>
''' Inherits clsData. The form-specific overloads in the Custom region take the screen's controls by
''' reference and fill or read them directly.
''' </summary>
Public Class clsMSOCIETranxDesc
    Inherits clsData

#Region "Form Methods"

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

#End Region

#Region "Custom"
    ''' <summary>
    ''' Sets up the list view and the two lookups for the current group. The summary grid is bound
    ''' straight to the query result, so the column names used below must match the SELECT aliases.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim query As String
            Dim ds As DataSet


            ' The LEFT JOINs keep records that have no sub-group or entity. ISNULL(...,0) on the
            ' join keys and ISNULL(...,'-') on the descriptions make such rows show '-' instead of
            ' being dropped.
            With dgvSummary.dgvData
                '//Cell Headers
                query = "SELECT Fin_SOCIE_Tranx_Desc_Code, Code, ISNULL(B.Description,'-') AS SubGroup, ISNULL(C.Description,'-') AS Entity FROM M_SOCIE_Tranx_Desc_Main A WITH (NOLOCK) " & _
                        "LEFT JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                        "     ISNULL(A.SubGroupCode, 0) = B.Fin_Entity_Main_Code " & _
                        "     LEFT JOIN M_Entity_Main C WITH (NOLOCK) ON ISNULL(A.EntityCode, 0) = C.Fin_Entity_Main_Code " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
                ds = clsConnection.gf_ExecuteDataset(query)
                ' Refresh follows binding so the column collection exists before the header and
                ' width settings below address columns by name.
                .DataSource = ds.Tables(0)
                .Refresh()

                ' The key column stays hidden but is still needed in the bound table so the form
                ' can pick the selected record's key.
                .Columns("Fin_SOCIE_Tranx_Desc_Code").Visible = False

                .Columns("Code").HeaderText = "Transaction Description Code"
                .Columns("Code").Width = 100

                .Columns("SubGroup").HeaderText = "Sub Group"
                .Columns("SubGroup").Width = 200

                .Columns("Entity").HeaderText = "Entity"
                .Columns("Entity").Width = 200
            End With

            '//combo box data source
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' The group lookup lists only entities flagged IsGroup for the current group. Its
                ' query joins the detail table to get the description shown in the box.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' The entity lookup lists every entity of the current group, with no IsGroup
                ' filter.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid's eight columns from scratch. When blnLoadDefaultData is True, it
    ''' also fills one row per transaction type and year/period combination for a new record.
    ''' gf_RetrieveRecord calls this with False to get the bare layout before loading saved rows.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef blnLoadDefaultData As Boolean) As Boolean
        Try
            Dim ds As New DataSet
            Dim query As String
            ' Two separate button column objects are needed because a DataGridView column instance
            ' can sit in only one position of a grid.
            Dim objBtnCol = New DataGridViewButtonColumn, objBtnCol2 = New DataGridViewButtonColumn

            With objBtnCol
                .HeaderText = "Reset"
                .Text = "Reset"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With objBtnCol2
                .HeaderText = "Reset"
                .Text = "Reset"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvDetails
                ' Clearing rows and columns first lets the method be called again on the same grid
                ' without duplicating columns.
                .Rows.Clear()
                .Columns.Clear()

                '//hide ParameterID, code
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "ParameterID"
                .Columns(0).Name = "ParameterID"
                ' Widths scale with header length. For example, "ParameterID" has 11 characters,
                ' so 11 * 21 = 231 pixels; "Description" gives 11 * 36 = 396.
                .Columns(0).Width = (Len(.Columns(0).HeaderText)) * 21
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Name = "Description"
                .Columns(1).Width = (Len(.Columns(1).HeaderText)) * 36
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Code"
                .Columns(2).Name = "Code"
                .Columns(2).Width = (Len(.Columns(2).HeaderText)) * 36
                .Columns(2).Visible = False

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "Year / Period"
                .Columns(3).Name = "YearPeriod"
                .Columns(3).Width = (Len(.Columns(3).HeaderText)) * 21
                .Columns(3).ReadOnly = True


                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Main Transaction Description"
                .Columns(4).Name = "MainTranxDesc"
                ' "Main Transaction Description" has 28 characters, giving 280 pixels. The sub
                ' column uses factor 8, so its 27 characters give 216.
                .Columns(4).Width = (Len(.Columns(4).HeaderText)) * 10


                .Columns.Insert(5, objBtnCol)
                .Columns(5).Name = "MainReset"
                .Columns(5).Width = 80

                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "Sub Transaction Description"
                .Columns(6).Name = "SubTranxDesc"
                .Columns(6).Width = (Len(.Columns(6).HeaderText)) * 8

                .Columns.Insert(7, objBtnCol2)
                .Columns(7).Name = "SubReset"
                .Columns(7).Width = 80
            End With

            ' The query gives each transaction type not in the listed five ids one row with code
            ' 113 and 'n/a'. Each of the five listed ids gets two rows: 159 'Year' and 174
            ' 'Period'. Ordering by ParameterID then ACode puts the Year row before the Period row
            ' for the same type.
            If blnLoadDefaultData = True Then
                'load data into gridview based on M_Systemparameter where ParameterType = 'SOCIE_Tranx_Type'
                query = ";WITH tblTemp(ParameterID, Description, ACode, ADesc) AS " & _
                        "    ( " & _
                        "        SELECT ParameterID, Description, ACode, ADesc " & _
                        "        FROM  " & _
                        "            (SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " & _
                        "             WHERE ParameterType = 'SOCIE_Tranx_Type' AND ParameterID NOT IN ('175', '211', '256', '264', '591')) K " & _
                        "             CROSS JOIN " & _
                        "            (SELECT 113 AS ACode, 'n/a' AS ADesc) L " & _
                        "        UNION ALL " & _
                        "        SELECT ParameterID, Description, ACode, ADesc " & _
                        "        FROM  " & _
                        "            (SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " & _
                        "             WHERE ParameterType = 'SOCIE_Tranx_Type' AND ParameterID IN ('175', '211', '256', '264', '591')) K " & _
                        "             CROSS JOIN " & _
                        "            (SELECT 159 AS ACode, 'Year' AS ADesc " & _
                        "             UNION ALL " & _
                        "             SELECT 174 AS ACode, 'Period' AS ADesc) L " & _
                        "    ) SELECT * FROM tblTemp ORDER BY ParameterID, ACode"

                ds = clsConnection.gf_ExecuteDataset(query)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                dgvDetails.Enabled = True
                                ' Rows.Add(count) creates all rows at once, and the loop then
                                ' fills them by index. This relies on the grid being empty after
                                ' the Clear calls above.
                                dgvDetails.Rows.Add(.Rows.Count)
                                Dim dr As DataGridViewRow, dtRow As DataRow, strTemp As String
                                For i As Integer = 0 To .Rows.Count - 1
                                    dr = dgvDetails.Rows(i)
                                    dtRow = .Rows(i)
                                    dr.Cells("ParameterID").Value = dtRow("ParameterID")
                                    dr.Cells("Description").Value = dtRow("Description")
                                    dr.Cells("Code").Value = dtRow("ACode")
                                    dr.Cells("YearPeriod").Value = dtRow("ADesc")
                                    ' Rows with a year/period get the period appended in lower
                                    ' case. For example, description "Dividends" with ADesc "Year"
                                    ' becomes "Dividends for the year". 'n/a' rows keep the plain
                                    ' description.
                                    If dtRow("ADesc") <> "n/a" Then
                                        strTemp = CStr(dtRow("ADesc"))
                                        dr.Cells("MainTranxDesc").Value = dtRow("Description") & " for the " & strTemp.ToLower
                                        dr.Cells("SubTranxDesc").Value = dtRow("Description") & " for the " & strTemp.ToLower
                                    Else
                                        dr.Cells("MainTranxDesc").Value = dtRow("Description")
                                        dr.Cells("SubTranxDesc").Value = dtRow("Description")
                                    End If
                                    dtRow = Nothing

                                    ' Rows whose ParameterID is "139" are hidden but stay in the
                                    ' grid, so the save loop still stores them.
                                    If dr.Cells("ParameterID").Value = "139" Then
                                        dr.Visible = False
                                    End If
                                Next
                                ' Default rows are left disabled after loading. Only
                                ' gf_RetrieveRecord enables the grid after filling it.
                                dgvDetails.ClearSelection()
                                dgvDetails.Enabled = False
                            End If
                        End With
                    End If
                End With

            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs the form-level checks in order and stops at the first failure, jumping past the Try
    ''' block to EndWithDG. Only that one error is shown, set on the control it concerns. The return
    ''' value is True only when every check passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
        ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
        ByRef cboGroup As DrateTix.FMerge_LookUp, _
        ByRef cboEntity As DrateTix.FMerge_LookUp, _
        ByRef sFinSubCategoryCode As String, _
        ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If txtSubCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("InvalidSubCatCode"))
                gf_Validate = False
                GoTo EndWithDG
            End If

            ' Fails only when both lookups are blank; either a sub-group or an entity alone is
            ' enough.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                GoTo EndWithDG
            End If

            Dim strCodeName As String = txtSubCategoryCode.Text
            ' Checks the untrimmed text, so an embedded space fails here, while a code of only
            ' spaces was already caught above.
            If strCodeName.Contains(" ") = True Then
                ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                GoTo EndWithDG
            End If

            '//Validation for textbox
            If gf_Validate(ErrorProvider, txtSubCategoryCode, sFinSubCategoryCode) = False Then
                ' The two private overloads below each clear the ErrorProvider again. They run
                ' only after the earlier checks passed, so nothing set here is lost.
                gf_Validate = False
                GoTo EndWithDG
            End If

            '//Validation for datagridview
            If gf_Validate(ErrorProvider, dgvDetails) = False Then
                gf_Validate = False
                GoTo EndWithDG
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
EndWithDG:
    End Function

    ''' <summary>
    ''' Rejects a code already used by another record in the current group. When sFinCode holds the
    ''' record being edited, that record's own key is excluded, so re-saving an unchanged code
    ''' passes.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
        ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
        ByRef sFinCode As String) As Boolean
        Try
            Dim ds As New DataSet, strsql As String, strSubCatCode As String, strErr As String
            ErrorProvider.Clear()
            gf_Validate = True
            ' Apostrophes are doubled so the value stays inside the quoted SQL literal.
            strSubCatCode = txtValidatedObj.Text.Trim : strSubCatCode = strSubCatCode.Replace("'", "''")
            strsql = "SELECT * FROM M_SOCIE_Tranx_Desc_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND Code = '" & strSubCatCode & "'"
            If sFinCode <> "" Then
                strsql = strsql & " AND Fin_SOCIE_Tranx_Desc_Code <> '" & sFinCode.Replace("'", "''") & "'"
            End If
            ds = clsConnection.gf_ExecuteDataset(strsql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any returned row means the code is taken; the "RedundantName" resource
                        ' message is attached to the text box.
                        If .Rows.Count > 0 Then
                            strErr = "" : strErr = "RedundantName"
                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(strErr))
                            gf_Validate = False
                            GoTo EndWithDT
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
        ' Exit Function keeps normal flow from falling into the label, which only the GoTo above
        ' reaches.
        Exit Function
EndWithDT:
    End Function

    ''' <summary>
    ''' Checks every grid row with a ParameterID for leading or trailing spaces in the main and sub
    ''' descriptions. Failing cells get ErrorText, and all problems are counted before one summary
    ''' error is set on the grid.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                  ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strFirstChar As String, strLastChar As String
            Dim intErr As Integer = 0, strDesc As String
            ErrorProvider.Clear()
            gf_Validate = True

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Old cell errors are cleared each pass, so a corrected cell loses its
                        ' marker on the next validation.
                        .Rows(i).Cells("MainTranxDesc").ErrorText = ""
                        .Rows(i).Cells("SubTranxDesc").ErrorText = ""

                        If clsExtended.IsDBStrNull(.Rows(i).Cells("ParameterID").Value) <> "" Then
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("MainTranxDesc").Value) <> "" Then
                                strDesc = CStr(.Rows(i).Cells("MainTranxDesc").Value)

                                ' The non-empty check above keeps Substring from running on an
                                ' empty description.
                                strFirstChar = strDesc.Substring(0, 1)
                                If strFirstChar = " " Then
                                    .Rows(i).Cells("MainTranxDesc").ErrorText = clsError.resourcesError.GetString("SpaceInFrontDesc")
                                    intErr += 1
                                End If

                                strLastChar = strDesc.Substring(strDesc.Length - 1, 1)
                                ' When a text has both a leading and a trailing space, this
                                ' message replaces the leading-space one and intErr rises by 2.
                                ' Only the trailing-space message is shown in the cell.
                                If strLastChar = " " Then
                                    .Rows(i).Cells("MainTranxDesc").ErrorText = clsError.resourcesError.GetString("SpaceAtBackDesc")
                                    intErr += 1
                                End If
                            End If


                            If clsExtended.IsDBStrNull(.Rows(i).Cells("SubTranxDesc").Value) <> "" Then
                                strDesc = CStr(.Rows(i).Cells("SubTranxDesc").Value)

                                strFirstChar = strDesc.Substring(0, 1)
                                If strFirstChar = " " Then
                                    .Rows(i).Cells("SubTranxDesc").ErrorText = clsError.resourcesError.GetString("SpaceInFrontDesc")
                                    intErr += 1
                                End If

                                strLastChar = strDesc.Substring(strDesc.Length - 1, 1)
                                If strLastChar = " " Then
                                    .Rows(i).Cells("SubTranxDesc").ErrorText = clsError.resourcesError.GetString("SpaceAtBackDesc")
                                    intErr += 1
                                End If
                            End If
                        End If
                    Next
                End If

                ' Any counted cell error fails the whole grid with the "SolveErr" message.
                If intErr <> 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SolveErr"))
                    gf_Validate = False
                    GoTo EndWithDV
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
        Exit Function
EndWithDV:
    End Function


    ''' <summary>
    ''' Writes one record inside a single transaction. An empty sFinCode inserts a new main row;
    ''' otherwise the main row is updated after its details are deleted. All grid rows are then
    ''' inserted as details, and any failure rolls the whole transaction back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef sFormName As String) As Boolean
        Try
            Dim sType As String, sql As String, strOldValue As String = "", strDetails As String = ""
            gf_SaveRecord = True

            Dim sParam_Code = New SqlParameter("@Fin_SOCIE_Tranx_Desc_Code", SqlDbType.Int)
            Dim sParam_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sParam_SubCategoryCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sParam_SubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim sParam_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim objParam_LoginId = New SqlParameter("@LoginID", SqlDbType.Int)
            Dim sParam_ReturnCode = New SqlParameter("@Fin_SOCIE_Tranx_DescReturn", SqlDbType.Int)

            ' The transaction opened here also covers the detail delete, audit entry, main write
            ' and detail inserts.
            clsConnection.gf_BeginTrans()

            ' For an insert, the key is sent as 0 and the new key comes back through the output
            ' parameter.
            If sFinCode = "" Then
                sql = "Finproc_M_SOCIE_Tranx_Desc_MainInsert"
                sParam_ReturnCode.Direction = ParameterDirection.Output
                sParam_ReturnCode.Value = ""
                sParam_Code.Value = 0
                sType = "Insert"
            Else
                ' bDelete = False makes gf_DeleteRecord remove only the detail rows, inside this
                ' transaction, without starting or committing its own.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    GoTo EndWithST
                End If
                ' The stored code is read before the update so a change can be logged. For
                ' example, "A1" changed to "A2" gives: Code has been change from "A1" to "A2".
                strOldValue = gf_RetrieveExistingCode(sFinCode)
                If strOldValue <> txtSubCategoryCode.Text Then
                    strDetails = "Code has been change from """ & strOldValue & """ to """ & txtSubCategoryCode.Text & """"
                End If

                sql = "Finproc_M_SOCIE_Tranx_Desc_MainUpdate"
                sParam_Code.Value = sFinCode
                sType = "Update"
            End If

            sParam_GroupCode.Value = clsData.GroupId
            sParam_SubCategoryCode.Value = txtSubCategoryCode.Text
            ' The lookups supply the selected row's entity key column rather than the displayed
            ' description.
            sParam_SubGroupCode.Value = clsExtended.IsDBNumberNull(cboGroup.Text("FIn_Entity_Main_Code"))
            sParam_EntityCode.Value = clsExtended.IsDBNumberNull(cboEntity.Text("FIn_Entity_Main_Code"))
            objParam_LoginId.Value = clsData.LoginId

            ' The audit entry is written before the main row. A failed audit rolls back the detail
            ' delete already done for an update.
            If clsExtended.gf_AuditTrialInsert(sFormName, , , , sParam_SubCategoryCode.Value, , , , , , , , , strDetails, sType) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                GoTo EndWithST
            End If

            ' The output parameter goes into the array only for an insert; an update passes
            ' Nothing in that slot.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, _
                        New System.Data.SqlClient.SqlParameter() {sParam_Code, sParam_GroupCode, sParam_SubCategoryCode, sParam_SubGroupCode, sParam_EntityCode, _
                                     objParam_LoginId, IIf(sFinCode = "", sParam_ReturnCode, Nothing)})

            If sFinCode = "" Then
                ' The new main key replaces 0 so every detail insert below links to the row just
                ' created.
                sParam_Code.Value = sParam_ReturnCode.Value
            End If

            '//SOCIE_Tranx_Type stored in detail table
            sql = "Finproc_M_SOCIE_Tranx_Desc_DetailInsert"

            Dim objParam_SOCIE_TYPECode As New SqlParameter("@Fin_SOCIE_TranxType_Code", SqlDbType.Int), _
                objParam_SOCIE_YearPeriodCode As New SqlParameter("@YearPeriodCode", SqlDbType.NVarChar, 20), _
                objParam_SOCIE_YearPeriod As New SqlParameter("@YearPeriod", SqlDbType.NVarChar, 20), _
                objParam_SOCIE_MainDesc As New SqlParameter("@MainTranxDesc", SqlDbType.NVarChar, 100), _
                objParam_SOCIE_SubDesc As New SqlParameter("@SubTranxDesc", SqlDbType.NVarChar, 100)

            ' The same parameter objects are reused for every row, with their values overwritten
            ' before each call. Rows without a ParameterID are skipped; hidden rows are still
            ' saved.
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("ParameterID").Value) <> "" Then
                            objParam_SOCIE_TYPECode.Value = .Rows(i).Cells("ParameterID").Value
                            objParam_SOCIE_YearPeriodCode.Value = .Rows(i).Cells("Code").Value
                            objParam_SOCIE_YearPeriod.Value = .Rows(i).Cells("YearPeriod").Value
                            objParam_SOCIE_MainDesc.Value = clsExtended.IsDBStrNull(.Rows(i).Cells("MainTranxDesc").Value)
                            objParam_SOCIE_SubDesc.Value = clsExtended.IsDBStrNull(.Rows(i).Cells("SubTranxDesc").Value)
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, _
                                New System.Data.SqlClient.SqlParameter() {sParam_Code, objParam_SOCIE_TYPECode, objParam_SOCIE_YearPeriodCode, objParam_SOCIE_YearPeriod, objParam_SOCIE_MainDesc, objParam_SOCIE_SubDesc})
                        End If
                    Next
                End If
            End With

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' Any exception from a step inside the transaction ends up here and undoes all of it.
            gf_SaveRecord = False
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
EndWithST:
    End Function

    ''' <summary>
    ''' Returns the stored code of a record in the current group, or "" when no row matches or the
    ''' query throws.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim sql As String, ds As New DataSet
        Try
            gf_RetrieveExistingCode = ""

            sql = "SELECT Code FROM M_SOCIE_Tranx_Desc_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_SOCIE_Tranx_Desc_Code = '" & sFinCode.Replace("'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sql)
            With ds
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
    ''' With bDelete True, deletes a whole record in its own transaction: details, audit entry, then
    ''' the main row. With False, it only deletes the detail rows and relies on the caller's
    ''' transaction, as gf_SaveRecord does. An empty key returns True without doing anything.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Dim sql As String, strOldValue As String = ""
        Try
            gf_DeleteRecord = True
            If sFinSubCategoryCode = "" Then Exit Function
            If bDelete = True Then clsConnection.gf_BeginTrans()

            Dim sParam_Code = New SqlParameter("@Fin_SOCIE_Tranx_Desc_Code", SqlDbType.Int)

            '//delete detail table (SOCIE_Tranx_Type)
            sql = "Finproc_M_SOCIE_Tranx_Desc_DetailDelete"
            sParam_Code.Value = sFinSubCategoryCode

            ' Details go first, before the main row they belong to, in both modes.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, _
                        New System.Data.SqlClient.SqlParameter() {sParam_Code})

            If bDelete = True Then
                ' The code is fetched while the main row still exists; after the main delete the
                ' lookup would return "".
                strOldValue = gf_RetrieveExistingCode(sFinSubCategoryCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, , , , strOldValue, , , , , , , , , , "Delete") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    GoTo EndWithDL
                End If

                '//delete main table
                sql = "Finproc_M_SOCIE_Tranx_Desc_MainDelete"

                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sql, _
                            New System.Data.SqlClient.SqlParameter() {sParam_Code})
            End If

            If bDelete = True Then clsConnection.gf_CommitTrans()
        Catch ex As Exception
            ' Rollback happens here only when this method opened the transaction; otherwise the
            ' False result makes the caller roll back.
            If bDelete = True Then clsConnection.gf_RollbackTrans()
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
EndWithDL:
    End Function

    ''' <summary>
    ''' Loads a saved record into the form: the code and lookup selections from the main row, then
    ''' detail rows joined to their transaction type descriptions. It returns False only when an
    ''' exception occurs, not when no row matches.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String, _
                                ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim ds As DataSet, strsql As String
        Try
            gf_RetrieveRecord = True
            ds = New DataSet
            strsql = "SELECT Code, SubGroupCode, EntityCode FROM M_SOCIE_Tranx_Desc_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_SOCIE_Tranx_Desc_Code = '" & sFinSubCategoryCode.Replace("'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strsql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dtrow As DataRow
                            dtrow = .Rows(0)

                            txtSubCategoryCode.Text = clsExtended.IsDBStrNull(dtrow("Code"))
                            ' ReturnID selects the lookup entry whose Fin_Entity_Main_Code matches
                            ' the stored id.
                            cboGroup.ReturnID(clsExtended.IsDBStrNull(dtrow("SubGroupCode")), "Fin_Entity_Main_Code")
                            cboEntity.ReturnID(clsExtended.IsDBStrNull(dtrow("EntityCode")), "Fin_Entity_Main_Code")
                            dtrow = Nothing
                        End If
                    End With
                End If
            End With

            ' The join to M_SystemParameter supplies each type's description. Ordering by type
            ' then year/period code matches the order used for default rows.
            strsql = "SELECT ParameterID, Description, YearPeriodCode, YearPeriod, MainTranxDesc, SubTranxDesc " & _
                     "FROM M_SOCIE_Tranx_Desc_Detail A WITH (NOLOCK) " & _
                     "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                     "     Fin_SOCIE_TranxType_Code = ParameterID " & _
                     "WHERE Fin_SOCIE_Tranx_Desc_Code = '" & sFinSubCategoryCode.Replace("'", "''") & "' AND ParameterType = 'SOCIE_Tranx_Type' ORDER BY Fin_SOCIE_TranxType_Code, YearPeriodCode"

            ds = clsConnection.gf_ExecuteDataset(strsql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The grid is rebuilt without default rows and then filled with the
                            ' saved rows. When the record has no detail rows, the grid is left as
                            ' it was.
                            Call gf_IntializeForm(dgvDetails, False)
                            dgvDetails.Enabled = True

                            dgvDetails.Rows.Add(.Rows.Count)
                            Dim dr As DataGridViewRow, dtRow As DataRow
                            For i As Integer = 0 To .Rows.Count - 1
                                dr = dgvDetails.Rows(i)
                                dtRow = .Rows(i)
                                dr.Cells("ParameterID").Value = dtRow("ParameterID")
                                dr.Cells("Description").Value = dtRow("Description")
                                dr.Cells("Code").Value = dtRow("YearPeriodCode")
                                dr.Cells("YearPeriod").Value = dtRow("YearPeriod")
                                dr.Cells("MainTranxDesc").Value = dtRow("MainTranxDesc")
                                dr.Cells("SubTranxDesc").Value = dtRow("SubTranxDesc")
                                dtRow = Nothing

                                ' The same "139" rule as the default load hides those rows.
                                If dr.Cells("ParameterID").Value = "139" Then
                                    dr.Visible = False
                                End If
                            Next
                            dgvDetails.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True checks save rights and False checks delete rights, both for the "SOCIESetup"
    ''' form and the current user group. An exception counts as no permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("SOCIESetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("SOCIESetup", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

End Class
